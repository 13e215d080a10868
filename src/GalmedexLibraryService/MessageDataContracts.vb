' Defines three serializable records exchanged with a remote service: a scheduled message with its
' media file names, cue points, date window and weekly and daily timing values; a message category
' with a volume offset; and a history entry recording when and on which player a message played.
' Each class keeps its data in private fields behind properties whose setters store a value only
' when it differs from the current one, and then raise PropertyChanged, so bound views refresh
' only on real changes. Each class also keeps any XML elements it does not recognise in
' ExtensionData, so they are written back out when the object is serialized again. Option Strict
' Off allows implicit narrowing conversions and late binding throughout the file.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization

Namespace GalmedexLibraryService
    
    ''' <summary>
    ''' A scheduled message record. The data contract serializer reads and writes its members in the
    ''' order given by each DataMember Order value. Members marked IsRequired must be present in
    ''' incoming XML, or deserialization throws. Strings marked EmitDefaultValue false are left out
    ''' of the output when they are Nothing. The class is also marked Serializable, so binary
    ''' serialization uses the fields directly and skips the property setters.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/", Name:="Message"),  _
     System.SerializableAttribute()>  _
    Public Class Message
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged, System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Holds XML elements that the contract does not define. It is NonSerialized, so binary
        ''' serialization drops it and only data contract round trips keep those unknown elements.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private MessageIDField As System.Guid
        
        Private CategoryIDField As System.Guid
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream that lacks this field; the
        ''' field then stays Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AudioFilenameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VideoFilenameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TitleField As String
        
        Private CueMarkerStartField As Double
        
        Private CueMarkerIntroField As Double
        
        Private CueMarkerMixField As Double
        
        Private LevelReferenceField As Single
        
        Private CommenceDateField As Date
        
        Private ExpireDateField As Date
        
        Private MondayField As Integer
        
        Private TuesdayField As Integer
        
        Private WednesdayField As Integer
        
        Private ThursdayField As Integer
        
        Private FridayField As Integer
        
        Private SaturdayField As Integer
        
        Private SundayField As Integer
        
        Private TimeOfDayStartField As Integer
        
        Private TimeOfDayEndField As Integer
        
        Private SeasonalDateStartField As Integer
        
        Private SeasonalDateEndField As Integer
        
        ''' <summary>
        ''' The data contract serializer fills this with unknown elements on read and writes them
        ''' back on write. The setter raises no change notification, unlike the data properties.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Has no Order value, so the serializer writes it ahead of every member that does have
        ''' one. It is required, so incoming XML without it is rejected.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property MessageID() As System.Guid
            Get
                Return Me.MessageIDField
            End Get
            Set
                ' Guid.Equals compares values, so assigning an equal Guid leaves the field alone
                ' and raises no event.
                If (Me.MessageIDField.Equals(value) <> true) Then
                    Me.MessageIDField = value
                    Me.RaisePropertyChanged("MessageID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order runs from 1 to 21 across the remaining members. Inserting a member between two
        ''' existing numbers changes the element sequence the other side must accept.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property CategoryID() As System.Guid
            Get
                Return Me.CategoryIDField
            End Get
            Set
                If (Me.CategoryIDField.Equals(value) <> true) Then
                    Me.CategoryIDField = value
                    Me.RaisePropertyChanged("CategoryID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing file name produces no element at all. A reader
        ''' that finds the element missing leaves the property as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property AudioFilename() As String
            Get
                Return Me.AudioFilenameField
            End Get
            Set
                ' Strings are compared by reference, not by text. Assigning a different string
                ' instance with the same characters as the current value still stores it and
                ' raises PropertyChanged.
                If (Object.ReferenceEquals(Me.AudioFilenameField, value) <> true) Then
                    Me.AudioFilenameField = value
                    Me.RaisePropertyChanged("AudioFilename")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public Property VideoFilename() As String
            Get
                Return Me.VideoFilenameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VideoFilenameField, value) <> true) Then
                    Me.VideoFilenameField = value
                    Me.RaisePropertyChanged("VideoFilename")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TitleField, value) <> true) Then
                    Me.TitleField = value
                    Me.RaisePropertyChanged("Title")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The three cue values are required Doubles. A missing element fails deserialization
        ''' instead of defaulting to 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property CueMarkerStart() As Double
            Get
                Return Me.CueMarkerStartField
            End Get
            Set
                ' Double.Equals treats NaN as equal to NaN and 0.0 as equal to -0.0. Assigning NaN
                ' over NaN, or -0.0 over 0.0, therefore stores nothing and raises no event.
                If (Me.CueMarkerStartField.Equals(value) <> true) Then
                    Me.CueMarkerStartField = value
                    Me.RaisePropertyChanged("CueMarkerStart")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property CueMarkerIntro() As Double
            Get
                Return Me.CueMarkerIntroField
            End Get
            Set
                If (Me.CueMarkerIntroField.Equals(value) <> true) Then
                    Me.CueMarkerIntroField = value
                    Me.RaisePropertyChanged("CueMarkerIntro")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property CueMarkerMix() As Double
            Get
                Return Me.CueMarkerMixField
            End Get
            Set
                If (Me.CueMarkerMixField.Equals(value) <> true) Then
                    Me.CueMarkerMixField = value
                    Me.RaisePropertyChanged("CueMarkerMix")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property LevelReference() As Single
            Get
                Return Me.LevelReferenceField
            End Get
            Set
                ' Single.Equals follows the same rules as Double, so NaN over NaN raises no event.
                If (Me.LevelReferenceField.Equals(value) <> true) Then
                    Me.LevelReferenceField = value
                    Me.RaisePropertyChanged("LevelReference")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Both dates are required, so each incoming message must carry a commence date and an
        ''' expire date.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=9)>  _
        Public Property CommenceDate() As Date
            Get
                Return Me.CommenceDateField
            End Get
            Set
                ' Date.Equals compares only ticks and ignores Kind. A value with the same ticks
                ' but a different Kind is not stored, and the field keeps its old Kind.
                If (Me.CommenceDateField.Equals(value) <> true) Then
                    Me.CommenceDateField = value
                    Me.RaisePropertyChanged("CommenceDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property ExpireDate() As Date
            Get
                Return Me.ExpireDateField
            End Get
            Set
                If (Me.ExpireDateField.Equals(value) <> true) Then
                    Me.ExpireDateField = value
                    Me.RaisePropertyChanged("ExpireDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The seven weekday values are required Integers with consecutive Order values 11 to 17,
        ''' Monday first.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)>  _
        Public Property Monday() As Integer
            Get
                Return Me.MondayField
            End Get
            Set
                If (Me.MondayField.Equals(value) <> true) Then
                    Me.MondayField = value
                    Me.RaisePropertyChanged("Monday")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)>  _
        Public Property Tuesday() As Integer
            Get
                Return Me.TuesdayField
            End Get
            Set
                If (Me.TuesdayField.Equals(value) <> true) Then
                    Me.TuesdayField = value
                    Me.RaisePropertyChanged("Tuesday")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=13)>  _
        Public Property Wednesday() As Integer
            Get
                Return Me.WednesdayField
            End Get
            Set
                If (Me.WednesdayField.Equals(value) <> true) Then
                    Me.WednesdayField = value
                    Me.RaisePropertyChanged("Wednesday")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=14)>  _
        Public Property Thursday() As Integer
            Get
                Return Me.ThursdayField
            End Get
            Set
                If (Me.ThursdayField.Equals(value) <> true) Then
                    Me.ThursdayField = value
                    Me.RaisePropertyChanged("Thursday")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=15)>  _
        Public Property Friday() As Integer
            Get
                Return Me.FridayField
            End Get
            Set
                If (Me.FridayField.Equals(value) <> true) Then
                    Me.FridayField = value
                    Me.RaisePropertyChanged("Friday")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=16)>  _
        Public Property Saturday() As Integer
            Get
                Return Me.SaturdayField
            End Get
            Set
                If (Me.SaturdayField.Equals(value) <> true) Then
                    Me.SaturdayField = value
                    Me.RaisePropertyChanged("Saturday")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=17)>  _
        Public Property Sunday() As Integer
            Get
                Return Me.SundayField
            End Get
            Set
                If (Me.SundayField.Equals(value) <> true) Then
                    Me.SundayField = value
                    Me.RaisePropertyChanged("Sunday")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The four remaining values (TimeOfDayStart, TimeOfDayEnd, SeasonalDateStart,
        ''' SeasonalDateEnd) are plain required Integers. The code applies no range check, so any
        ''' Integer is stored and sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=18)>  _
        Public Property TimeOfDayStart() As Integer
            Get
                Return Me.TimeOfDayStartField
            End Get
            Set
                If (Me.TimeOfDayStartField.Equals(value) <> true) Then
                    Me.TimeOfDayStartField = value
                    Me.RaisePropertyChanged("TimeOfDayStart")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=19)>  _
        Public Property TimeOfDayEnd() As Integer
            Get
                Return Me.TimeOfDayEndField
            End Get
            Set
                If (Me.TimeOfDayEndField.Equals(value) <> true) Then
                    Me.TimeOfDayEndField = value
                    Me.RaisePropertyChanged("TimeOfDayEnd")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=20)>  _
        Public Property SeasonalDateStart() As Integer
            Get
                Return Me.SeasonalDateStartField
            End Get
            Set
                If (Me.SeasonalDateStartField.Equals(value) <> true) Then
                    Me.SeasonalDateStartField = value
                    Me.RaisePropertyChanged("SeasonalDateStart")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Highest Order in the contract, so this element is written last.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=21)>  _
        Public Property SeasonalDateEnd() As Integer
            Get
                Return Me.SeasonalDateEndField
            End Get
            Set
                If (Me.SeasonalDateEndField.Equals(value) <> true) Then
                    Me.SeasonalDateEndField = value
                    Me.RaisePropertyChanged("SeasonalDateEnd")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by every data property setter after the new value is stored. Handlers run
        ''' synchronously on the thread that set the property.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by all setters in this class. It is Protected, so a derived class can raise the
        ''' event for its own members.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters work the same with
            ' or without listeners.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Category record with an ID, a name and a volume offset. It uses the same change-only setters
    ''' and extension data handling as Message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/", Name:="MessageCategory"),  _
     System.SerializableAttribute()>  _
    Public Class MessageCategory
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged, System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Not written by binary serialization, so unknown XML elements survive only through data
        ''' contract round trips.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private IDField As System.Guid
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        Private VolumeOffsetField As Double
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' None of this class's members set Order, so the serializer writes them alphabetically:
        ''' ID, Name, VolumeOffset.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ID() As System.Guid
            Get
                Return Me.IDField
            End Get
            Set
                If (Me.IDField.Equals(value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Only this member may be absent from incoming XML. A missing Name leaves the property as
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                ' Compared by reference, so an equal but distinct string instance still raises
                ' PropertyChanged.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required Double. Double.Equals makes a NaN-over-NaN assignment a no-op.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property VolumeOffset() As Double
            Get
                Return Me.VolumeOffsetField
            End Get
            Set
                If (Me.VolumeOffsetField.Equals(value) <> true) Then
                    Me.VolumeOffsetField = value
                    Me.RaisePropertyChanged("VolumeOffset")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Record of one playback: which message played, when it played, and on which player number.
    ''' All three members are required, so incomplete entries fail deserialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/", Name:="MessageHistoryItem"),  _
     System.SerializableAttribute()>  _
    Public Class MessageHistoryItem
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged, System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Excluded from binary serialization, like the matching fields in the other classes.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private MessageIDField As System.Guid
        
        Private PlayedTimeField As Date
        
        Private PlayerField As Integer
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Uses the same Guid type as Message.MessageID, so a history item can be matched against a
        ''' message by equal ID.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property MessageID() As System.Guid
            Get
                Return Me.MessageIDField
            End Get
            Set
                If (Me.MessageIDField.Equals(value) <> true) Then
                    Me.MessageIDField = value
                    Me.RaisePropertyChanged("MessageID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Without Order values the members are written alphabetically: MessageID, PlayedTime,
        ''' Player.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property PlayedTime() As Date
            Get
                Return Me.PlayedTimeField
            End Get
            Set
                ' A time that differs only in Kind compares equal, so it is not stored.
                If (Me.PlayedTimeField.Equals(value) <> true) Then
                    Me.PlayedTimeField = value
                    Me.RaisePropertyChanged("PlayedTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Player() As Integer
            Get
                Return Me.PlayerField
            End Get
            Set
                ' Integer comparison by value. Reassigning the same player number raises no event.
                If (Me.PlayerField.Equals(value) <> true) Then
                    Me.PlayerField = value
                    Me.RaisePropertyChanged("Player")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Called only by the setters above, after the field has changed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
