' Declares five serializable data-contract classes for the data-contract serializer: a song with
' its media names, cue markers, dates and Integer day, time and seasonal values, a song-to-set
' mapping, a song characteristic, a song play record and a category. Every class follows one
' pattern. Private backing fields sit behind public properties whose setters store a value and
' raise PropertyChanged only when it differs. An ExtensionData slot keeps incoming elements the
' contract does not know, so a read-then-write round trip preserves them. The classes share no
' state; nothing here checks that Guid values such as SongID or CategoryID refer to existing
' records.
Imports System.Runtime.Serialization

Namespace GalmedexLibraryService
    
    ''' <summary>
    ''' Song carries two media file names, three artist strings, three Double cue markers, a Single
    ''' level reference, a priority, two Dates and Integer day, time-of-day and seasonal values.
    ''' SongID has no Order, so it sorts ahead of every ordered member and is written first; Order 1
    ''' through 24 then run from AudioFilename to SeasonalDateEnd. Renumbering changes the element
    ''' order readers expect. Only the six strings may be absent from incoming data. Every other
    ''' member is IsRequired, so input lacking, say, CueMarkerMix fails with a
    ''' SerializationException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Song", [Namespace]:="http://updates.musiclibrary.example/"),  _
     System.SerializableAttribute()>  _
    Public Class Song
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds elements from incoming data that match no member of this contract, so writing the
        ''' object out again reproduces them. NonSerialized excludes it only from formatter
        ''' serialization under SerializableAttribute; the data-contract serializer reaches it
        ''' through the ExtensionData property instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Guid.Empty is accepted and written out, because IsRequired members keep the default
        ''' EmitDefaultValue of True.
        ''' </summary>
        Private SongIDField As System.Guid
        
        ''' <summary>
        ''' OptionalField lets formatter deserialization accept a stream that lacks this field,
        ''' leaving it Nothing; every String field in these classes carries the same attribute.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AudioFilenameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VideoFilenameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TitleField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Artist1Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Artist2Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Artist3Field As String
        
        ''' <summary>
        ''' The three cue markers are plain Doubles with no range or ordering check; nothing here
        ''' requires Start, Intro and Mix to increase or to be non-negative.
        ''' </summary>
        Private CueMarkerStartField As Double
        
        Private CueMarkerIntroField As Double
        
        Private CueMarkerMixField As Double
        
        ''' <summary>
        ''' Stored as Single, so values pass through with single precision; the setter applies no
        ''' limits.
        ''' </summary>
        Private LevelReferenceField As Single
        
        ''' <summary>
        ''' Accepts any Integer, including zero and negatives; the setter does no validation.
        ''' </summary>
        Private PriorityField As Integer
        
        ''' <summary>
        ''' CommenceDate and ExpireDate are not compared with each other, so an ExpireDate earlier
        ''' than CommenceDate is stored and serialized as given.
        ''' </summary>
        Private CommenceDateField As Date
        
        Private ExpireDateField As Date
        
        ''' <summary>
        ''' The seven day fields are Integers rather than Booleans, so any value round trips
        ''' unchanged; the setters neither clamp nor validate them.
        ''' </summary>
        Private MondayField As Integer
        
        Private TuesdayField As Integer
        
        Private WednesdayField As Integer
        
        Private ThursdayField As Integer
        
        Private FridayField As Integer
        
        Private SaturdayField As Integer
        
        Private SundayField As Integer
        
        ''' <summary>
        ''' The start and end Integers are independent, so an end lower than its start is kept as
        ''' given; the same holds for the seasonal pair below.
        ''' </summary>
        Private TimeOfDayStartField As Integer
        
        Private TimeOfDayEndField As Integer
        
        Private SeasonalDateStartField As Integer
        
        Private SeasonalDateEndField As Integer
        
        ''' <summary>
        ''' Browsable(False) hides this from property grids. Unlike the data members, assigning it
        ''' skips the change test and raises no PropertyChanged.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SongID() As System.Guid
            Get
                Return Me.SongIDField
            End Get
            Set
                ' Guid.Equals compares the full 128-bit value, so assigning an identical Guid from
                ' another variable neither stores nor notifies.
                If (Me.SongIDField.Equals(value) <> true) Then
                    Me.SongIDField = value
                    ' The name handed to listeners is looked up by integer key rather than written
                    ' inline. Key 320241379 is reused for SongID in all four classes that have it,
                    ' so handlers see one name for that property everywhere.
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241379))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue False omits the element when the value is Nothing. Because the member
        ''' is not required, an absent element leaves the field Nothing on reading, so Nothing round
        ''' trips as absence. An empty string is not the default and is written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property AudioFilename() As String
            Get
                Return Me.AudioFilenameField
            End Get
            Set
                ' Strings are compared by reference, not by content. A second String with the same
                ' characters built at run time, such as from New String over a Char array, is
                ' stored and raises the event. Assigning the same instance, or Nothing over
                ' Nothing, does neither.
                If (Object.ReferenceEquals(Me.AudioFilenameField, value) <> true) Then
                    Me.AudioFilenameField = value
                    ' The field is assigned before the event is raised, so a handler that reads
                    ' AudioFilename sees the new value.
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237591))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property VideoFilename() As String
            Get
                Return Me.VideoFilenameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VideoFilenameField, value) <> true) Then
                    Me.VideoFilenameField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237795))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Title takes Order 3, after the two file names; like them it is omitted when Nothing and
        ''' left Nothing when absent on input.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TitleField, value) <> true) Then
                    Me.TitleField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320257577))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The three artist slots are independent. Artist2 or Artist3 may hold a value while
        ''' Artist1 is Nothing, and each is written only when it is not Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property Artist1() As String
            Get
                Return Me.Artist1Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Artist1Field, value) <> true) Then
                    Me.Artist1Field = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241396))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=5)>  _
        Public Property Artist2() As String
            Get
                Return Me.Artist2Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Artist2Field, value) <> true) Then
                    Me.Artist2Field = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241350))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public Property Artist3() As String
            Get
                Return Me.Artist3Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Artist3Field, value) <> true) Then
                    Me.Artist3Field = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241368))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required Doubles are written even when 0.0, so a zero cue marker appears in the output
        ''' rather than being dropped.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property CueMarkerStart() As Double
            Get
                Return Me.CueMarkerStartField
            End Get
            Set
                ' Double.Equals treats NaN as equal to NaN, unlike the = operator, so assigning
                ' NaN over NaN raises nothing. It also treats 0.0 and -0.0 as equal, so switching
                ' between them neither stores the new sign nor notifies.
                If (Me.CueMarkerStartField.Equals(value) <> true) Then
                    Me.CueMarkerStartField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237775))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property CueMarkerIntro() As Double
            Get
                Return Me.CueMarkerIntroField
            End Get
            Set
                If (Me.CueMarkerIntroField.Equals(value) <> true) Then
                    Me.CueMarkerIntroField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237784))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=9)>  _
        Public Property CueMarkerMix() As Double
            Get
                Return Me.CueMarkerMixField
            End Get
            Set
                If (Me.CueMarkerMixField.Equals(value) <> true) Then
                    Me.CueMarkerMixField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237733))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property LevelReference() As Single
            Get
                Return Me.LevelReferenceField
            End Get
            Set
                ' Single.Equals follows the same NaN and signed-zero rules as the Double setters
                ' above.
                If (Me.LevelReferenceField.Equals(value) <> true) Then
                    Me.LevelReferenceField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237744))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)>  _
        Public Property Priority() As Integer
            Get
                Return Me.PriorityField
            End Get
            Set
                ' Example: changing Priority from 3 to 5 stores 5 and raises one PropertyChanged;
                ' setting 5 again raises none.
                If (Me.PriorityField.Equals(value) <> true) Then
                    Me.PriorityField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241322))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)>  _
        Public Property CommenceDate() As Date
            Get
                Return Me.CommenceDateField
            End Get
            Set
                ' DateTime.Equals compares ticks only and ignores Kind. Assigning the same clock
                ' time with a different Kind, Local versus Utc, counts as no change, so the stored
                ' value keeps its old Kind.
                If (Me.CommenceDateField.Equals(value) <> true) Then
                    Me.CommenceDateField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237725))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=13)>  _
        Public Property ExpireDate() As Date
            Get
                Return Me.ExpireDateField
            End Get
            Set
                ' The same tick-only comparison applies here, so ExpireDate's Kind changes only
                ' when its ticks change too.
                If (Me.ExpireDateField.Equals(value) <> true) Then
                    Me.ExpireDateField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237928))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Monday through Sunday take Order 14 to 20 in that sequence, so their elements appear in
        ''' weekday order in the output.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=14)>  _
        Public Property Monday() As Integer
            Get
                Return Me.MondayField
            End Get
            Set
                If (Me.MondayField.Equals(value) <> true) Then
                    Me.MondayField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237945))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=15)>  _
        Public Property Tuesday() As Integer
            Get
                Return Me.TuesdayField
            End Get
            Set
                If (Me.TuesdayField.Equals(value) <> true) Then
                    Me.TuesdayField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237898))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=16)>  _
        Public Property Wednesday() As Integer
            Get
                Return Me.WednesdayField
            End Get
            Set
                If (Me.WednesdayField.Equals(value) <> true) Then
                    Me.WednesdayField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237916))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=17)>  _
        Public Property Thursday() As Integer
            Get
                Return Me.ThursdayField
            End Get
            Set
                If (Me.ThursdayField.Equals(value) <> true) Then
                    Me.ThursdayField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237868))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=18)>  _
        Public Property Friday() As Integer
            Get
                Return Me.FridayField
            End Get
            Set
                If (Me.FridayField.Equals(value) <> true) Then
                    Me.FridayField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237887))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=19)>  _
        Public Property Saturday() As Integer
            Get
                Return Me.SaturdayField
            End Get
            Set
                If (Me.SaturdayField.Equals(value) <> true) Then
                    Me.SaturdayField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237872))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=20)>  _
        Public Property Sunday() As Integer
            Get
                Return Me.SundayField
            End Get
            Set
                If (Me.SundayField.Equals(value) <> true) Then
                    Me.SundayField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237827))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' TimeOfDayStart and TimeOfDayEnd are bare Integers; no unit or range is enforced by this
        ''' class.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=21)>  _
        Public Property TimeOfDayStart() As Integer
            Get
                Return Me.TimeOfDayStartField
            End Get
            Set
                If (Me.TimeOfDayStartField.Equals(value) <> true) Then
                    Me.TimeOfDayStartField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237844))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=22)>  _
        Public Property TimeOfDayEnd() As Integer
            Get
                Return Me.TimeOfDayEndField
            End Get
            Set
                If (Me.TimeOfDayEndField.Equals(value) <> true) Then
                    Me.TimeOfDayEndField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320238049))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The seasonal pair takes the last two Order slots, 23 and 24, so these are the final
        ''' elements written for a Song.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=23)>  _
        Public Property SeasonalDateStart() As Integer
            Get
                Return Me.SeasonalDateStartField
            End Get
            Set
                If (Me.SeasonalDateStartField.Equals(value) <> true) Then
                    Me.SeasonalDateStartField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320238028))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=24)>  _
        Public Property SeasonalDateEnd() As Integer
            Get
                Return Me.SeasonalDateEndField
            End Get
            Set
                If (Me.SeasonalDateEndField.Equals(value) <> true) Then
                    Me.SeasonalDateEndField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320238036))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously inside the setter on the caller's thread, after the field has
        ''' already changed.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so the setters work on instances
        ''' nobody observes. Protected lets a derived class notify for its own members.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The sender is this instance; PropertyName carries the string returned from
            ' ResourceStrings for the changed member.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Song_Category_Mapping links a SongID to a SetID and an MLM_ID. All three are required Guids
    ''' written in the order SongID, SetID, MLM_ID. No uniqueness or pairing rule is enforced, so
    ''' duplicate mappings are representable.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Song_Category_Mapping", [Namespace]:="http://updates.musiclibrary.example/"),  _
     System.SerializableAttribute()>  _
    Public Class Song_Category_Mapping
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same role as in Song: carries unknown incoming elements through a round trip, outside
        ''' formatter serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private SongIDField As System.Guid
        
        Private SetIDField As System.Guid
        
        Private MLM_IDField As System.Guid
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SongID() As System.Guid
            Get
                Return Me.SongIDField
            End Get
            Set
                If (Me.SongIDField.Equals(value) <> true) Then
                    Me.SongIDField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241379))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property SetID() As System.Guid
            Get
                Return Me.SetIDField
            End Get
            Set
                ' Guid value comparison means reassigning the current SetID is silent; only a
                ' different Guid stores and notifies.
                If (Me.SetIDField.Equals(value) <> true) Then
                    Me.SetIDField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320238482))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property MLM_ID() As System.Guid
            Get
                Return Me.MLM_IDField
            End Get
            Set
                If (Me.MLM_IDField.Equals(value) <> true) Then
                    Me.MLM_IDField = value
                    ' Each property in this class raises its event only on an actual Guid change,
                    ' as Song.SongID does.
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241341))
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Neither AttributeID nor SongID carries an Order, so both sort ahead of the ordered members
    ''' and, between themselves, alphabetically. The result is AttributeID, SongID, CategoryID
    ''' (Order 2), AttributeListNumber (Order 3). The gap at Order 1 is harmless, because only
    ''' relative order matters.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SongCharacteristic", [Namespace]:="http://updates.musiclibrary.example/"),  _
     System.SerializableAttribute()>  _
    Public Class SongCharacteristic
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private AttributeIDField As System.Guid
        
        Private SongIDField As System.Guid
        
        Private CategoryIDField As System.Guid
        
        ''' <summary>
        ''' A plain Integer with no range check; zero is a valid, serialized value because the
        ''' member is required.
        ''' </summary>
        Private AttributeListNumberField As Integer
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property AttributeID() As System.Guid
            Get
                Return Me.AttributeIDField
            End Get
            Set
                If (Me.AttributeIDField.Equals(value) <> true) Then
                    Me.AttributeIDField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237670))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Without an Order this member sorts by name among the unordered ones, so it follows
        ''' AttributeID in the output.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SongID() As System.Guid
            Get
                Return Me.SongIDField
            End Get
            Set
                If (Me.SongIDField.Equals(value) <> true) Then
                    Me.SongIDField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241379))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property CategoryID() As System.Guid
            Get
                Return Me.CategoryIDField
            End Get
            Set
                If (Me.CategoryIDField.Equals(value) <> true) Then
                    Me.CategoryIDField = value
                    ' Key 320237684 is shared with SystemCategory.CategoryID, so both classes
                    ' report the same property name for their category Guid.
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237684))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property AttributeListNumber() As Integer
            Get
                Return Me.AttributeListNumberField
            End Get
            Set
                If (Me.AttributeListNumberField.Equals(value) <> true) Then
                    Me.AttributeListNumberField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237637))
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' SongHistoryItem records one play: the song's Guid, the Date it was played and an Integer
    ''' Player. All three are required, so an entry cannot be read unless each is present.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SongHistoryItem", [Namespace]:="http://updates.musiclibrary.example/"),  _
     System.SerializableAttribute()>  _
    Public Class SongHistoryItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private SongIDField As System.Guid
        
        ''' <summary>
        ''' The serializer writes a DateTime with its Kind, so a Local value and a Utc value for the
        ''' same instant produce different output. The setter, though, treats them as equal when
        ''' their ticks match.
        ''' </summary>
        Private PlayedTimeField As Date
        
        ''' <summary>
        ''' Player is an Integer with no validation; any value, including zero, is stored and
        ''' written.
        ''' </summary>
        Private PlayerField As Integer
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SongID() As System.Guid
            Get
                Return Me.SongIDField
            End Get
            Set
                If (Me.SongIDField.Equals(value) <> true) Then
                    Me.SongIDField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241379))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property PlayedTime() As Date
            Get
                Return Me.PlayedTimeField
            End Get
            Set
                If (Me.PlayedTimeField.Equals(value) <> true) Then
                    Me.PlayedTimeField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237954))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property Player() As Integer
            Get
                Return Me.PlayerField
            End Get
            Set
                If (Me.PlayerField.Equals(value) <> true) Then
                    Me.PlayerField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237971))
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' SystemCategory pairs a CategoryID with an AttributeNumber and an optional name. CategoryName
    ''' is the only member that may be absent, and when it is Nothing it is left out of the output.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SystemCategory", [Namespace]:="http://updates.musiclibrary.example/"),  _
     System.SerializableAttribute()>  _
    Public Class SystemCategory
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private CategoryIDField As System.Guid
        
        ''' <summary>
        ''' A required Integer, so zero is written rather than omitted, unlike a Nothing
        ''' CategoryName.
        ''' </summary>
        Private AttributeNumberField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CategoryNameField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property CategoryID() As System.Guid
            Get
                Return Me.CategoryIDField
            End Get
            Set
                If (Me.CategoryIDField.Equals(value) <> true) Then
                    Me.CategoryIDField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320237684))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property AttributeNumber() As Integer
            Get
                Return Me.AttributeNumberField
            End Get
            Set
                If (Me.AttributeNumberField.Equals(value) <> true) Then
                    Me.AttributeNumberField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241294))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property CategoryName() As String
            Get
                Return Me.CategoryNameField
            End Get
            Set
                ' Reference comparison again: a new String equal in text to the current name still
                ' replaces it and raises the event.
                If (Object.ReferenceEquals(Me.CategoryNameField, value) <> true) Then
                    Me.CategoryNameField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241304))
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Same raising rule as in Song: no handlers means no effect, and the event fires only
            ' after the new value is stored.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
