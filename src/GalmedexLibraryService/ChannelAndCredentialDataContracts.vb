Option Strict On
Option Explicit On


Namespace GalmedexLibraryService
    
    ''' <summary>
    ''' IExtensibleDataObject keeps elements this class does not know about in ExtensionData, so a
    ''' record that is read and written back keeps fields added by the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Channel", [Namespace]:="http://updates.example/"),  _
     System.SerializableAttribute()>  _
    Public Class Channel
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This field is excluded from binary serialisation through the Serializable path, so
        ''' unknown data survives only through the data-contract serialiser.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Guid is a structure, so this field is never Nothing and setID always has a value to
        ''' send. During data-contract reading, the serialiser assigns it through the setID setter
        ''' rather than writing the field directly.
        ''' </summary>
        Private setIDField As System.Guid
        
        ''' <summary>
        ''' OptionalField lets binary deserialisation accept a stream that lacks this field; the
        ''' other fields carry no such marker.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private setNameField As String
        
        ''' <summary>
        ''' Integer fields default to 0, and because the members are required, 0 is sent whenever
        ''' nothing was assigned; on receipt an unset value cannot be told apart from a real 0.
        ''' </summary>
        Private setEnabledField As Integer
        
        ''' <summary>
        ''' The contract gives these Integers no range, so any Int32 value round-trips unchanged.
        ''' </summary>
        Private setAttrib_1_amountField As Integer
        
        ''' <summary>
        ''' Each numbered slot owns one amount field and one breakable field. Nothing in the class
        ''' links a slot's pair or checks one against the other, so setting one leaves the other as
        ''' it was.
        ''' </summary>
        Private setAttrib_2_amountField As Integer
        
        Private setAttrib_3_amountField As Integer
        
        Private setAttrib_4_amountField As Integer
        
        ''' <summary>
        ''' Breakable values are Integers rather than Booleans, so the class accepts and sends any
        ''' Int32 here; no setter narrows them to 0 and 1.
        ''' </summary>
        Private setAttrib_1_breakableField As Integer
        
        Private setAttrib_2_breakableField As Integer
        
        Private setAttrib_3_breakableField As Integer
        
        Private setAttrib_4_breakableField As Integer
        
        ''' <summary>
        ''' The three restriction fields back Orders 11 to 13 and, like the slot fields, are stored
        ''' and sent exactly as assigned.
        ''' </summary>
        Private seasonalRestriction_breakableField As Integer
        
        Private dayRestrictions_breakableField As Integer
        
        Private timeRestrictions_breakableField As Integer
        
        ''' <summary>
        ''' The last_play_song_rule fields form a group of an on value plus days and mins. Each is
        ''' set and sent on its own, and the class never combines days and mins into one span.
        ''' </summary>
        Private last_play_song_rule_onField As Integer
        
        Private last_play_song_rule_daysField As Integer
        
        Private last_play_song_rule_minsField As Integer
        
        ''' <summary>
        ''' The yesterday rules each have an on value and a mins value but no days value, unlike the
        ''' last_play_song_rule group above.
        ''' </summary>
        Private yesterday_artist_rule_onField As Integer
        
        Private yesterday_artist_rule_minsField As Integer
        
        Private yesterday_song_rule_onField As Integer
        
        Private yesterday_song_rule_minsField As Integer
        
        Private onlyFromChosenItemsField As Integer
        
        ''' <summary>
        ''' Hidden from property grids, and setting it raises no PropertyChanged, unlike the data
        ''' members.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns Nothing for a Channel built in code until a value is assigned.
                Return Me.extensionDataField
            End Get
            Set
                ' Stores the reference as given, and the serialiser writes whatever it holds back
                ' out. Assigning Nothing therefore discards any unknown elements kept from an
                ' earlier read.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Members with no Order are written first, alphabetically, so setID and then setName come
        ''' before setEnabled at Order 2. If the setID element is missing, deserialisation fails.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property setID() As System.Guid
            Get
                ' Guid is a structure, so the caller receives a copy and cannot change the stored
                ' value through it.
                Return Me.setIDField
            End Get
            Set
                ' Guid and Integer setters compare by value, so assigning the same value again
                ' raises no PropertyChanged.
                If (Me.setIDField.Equals(value) <> true) Then
                    Me.setIDField = value
                    ' The field is assigned before the event, so a handler that reads setID sees
                    ' the new value. The literal must match the property name: renaming the
                    ' property alone would leave handlers receiving the old name.
                    Me.RaisePropertyChanged("setID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Not required and omitted when Nothing, so a channel without a name travels with no
        ''' setName element at all.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property setName() As String
            Get
                ' Nothing here means either that no name was assigned or that no setName element
                ' arrived; the two cases look the same.
                Return Me.setNameField
            End Get
            Set
                ' Strings are compared by reference here, so assigning an equal string held in a
                ' different instance still raises PropertyChanged.
                If (object.ReferenceEquals(Me.setNameField, value) <> true) Then
                    ' Two Nothing values are the same reference, so assigning Nothing to a channel
                    ' with no name raises no event.
                    Me.setNameField = value
                    ' The event arguments carry only the property name, so handlers that need the
                    ' new value read it back from the property.
                    Me.RaisePropertyChanged("setName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Elements must arrive in Order sequence. An element out of place is not matched, and
        ''' because every member here is required, deserialisation then fails.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property setEnabled() As Integer
            Get
                Return Me.setEnabledField
            End Get
            Set
                If (Me.setEnabledField.Equals(value) <> true) Then
                    Me.setEnabledField = value
                    ' Like every setter in this class, the value is stored without any range test
                    ' before the event fires.
                    Me.RaisePropertyChanged("setEnabled")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The numbered amount and breakable members take Orders 3 to 10, one for each slot from 1
        ''' to 4; their positions must stay in step with the service.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property setAttrib_1_amount() As Integer
            Get
                Return Me.setAttrib_1_amountField
            End Get
            Set
                If (Me.setAttrib_1_amountField.Equals(value) <> true) Then
                    Me.setAttrib_1_amountField = value
                    Me.RaisePropertyChanged("setAttrib_1_amount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 4 puts setAttrib_2_amount right after setAttrib_1_amount. Giving two members the
        ''' same Order would not fail, but those two would then be sorted alphabetically between
        ''' themselves.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property setAttrib_2_amount() As Integer
            Get
                Return Me.setAttrib_2_amountField
            End Get
            Set
                If (Me.setAttrib_2_amountField.Equals(value) <> true) Then
                    Me.setAttrib_2_amountField = value
                    Me.RaisePropertyChanged("setAttrib_2_amount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property setAttrib_3_amount() As Integer
            Get
                Return Me.setAttrib_3_amountField
            End Get
            Set
                If (Me.setAttrib_3_amountField.Equals(value) <> true) Then
                    Me.setAttrib_3_amountField = value
                    Me.RaisePropertyChanged("setAttrib_3_amount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property setAttrib_4_amount() As Integer
            Get
                Return Me.setAttrib_4_amountField
            End Get
            Set
                If (Me.setAttrib_4_amountField.Equals(value) <> true) Then
                    Me.setAttrib_4_amountField = value
                    Me.RaisePropertyChanged("setAttrib_4_amount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The breakable members start at Order 7, after all four amounts. The wire therefore
        ''' carries the four amounts first and then the four breakables, rather than alternating
        ''' slot by slot.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property setAttrib_1_breakable() As Integer
            Get
                Return Me.setAttrib_1_breakableField
            End Get
            Set
                If (Me.setAttrib_1_breakableField.Equals(value) <> true) Then
                    Me.setAttrib_1_breakableField = value
                    Me.RaisePropertyChanged("setAttrib_1_breakable")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property setAttrib_2_breakable() As Integer
            Get
                Return Me.setAttrib_2_breakableField
            End Get
            Set
                If (Me.setAttrib_2_breakableField.Equals(value) <> true) Then
                    Me.setAttrib_2_breakableField = value
                    Me.RaisePropertyChanged("setAttrib_2_breakable")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=9)>  _
        Public Property setAttrib_3_breakable() As Integer
            Get
                Return Me.setAttrib_3_breakableField
            End Get
            Set
                If (Me.setAttrib_3_breakableField.Equals(value) <> true) Then
                    Me.setAttrib_3_breakableField = value
                    Me.RaisePropertyChanged("setAttrib_3_breakable")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property setAttrib_4_breakable() As Integer
            Get
                Return Me.setAttrib_4_breakableField
            End Get
            Set
                If (Me.setAttrib_4_breakableField.Equals(value) <> true) Then
                    Me.setAttrib_4_breakableField = value
                    Me.RaisePropertyChanged("setAttrib_4_breakable")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No DataMember here sets a Name, so each element is named exactly like its property,
        ''' underscores included. Renaming a property renames its element, and the service would no
        ''' longer match it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)>  _
        Public Property seasonalRestriction_breakable() As Integer
            Get
                Return Me.seasonalRestriction_breakableField
            End Get
            Set
                If (Me.seasonalRestriction_breakableField.Equals(value) <> true) Then
                    Me.seasonalRestriction_breakableField = value
                    Me.RaisePropertyChanged("seasonalRestriction_breakable")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)>  _
        Public Property dayRestrictions_breakable() As Integer
            Get
                Return Me.dayRestrictions_breakableField
            End Get
            Set
                If (Me.dayRestrictions_breakableField.Equals(value) <> true) Then
                    Me.dayRestrictions_breakableField = value
                    Me.RaisePropertyChanged("dayRestrictions_breakable")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=13)>  _
        Public Property timeRestrictions_breakable() As Integer
            Get
                Return Me.timeRestrictions_breakableField
            End Get
            Set
                If (Me.timeRestrictions_breakableField.Equals(value) <> true) Then
                    Me.timeRestrictions_breakableField = value
                    Me.RaisePropertyChanged("timeRestrictions_breakable")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Orders 14 to 16 keep the on, days and mins values of this rule next to each other on the
        ''' wire.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=14)>  _
        Public Property last_play_song_rule_on() As Integer
            Get
                Return Me.last_play_song_rule_onField
            End Get
            Set
                If (Me.last_play_song_rule_onField.Equals(value) <> true) Then
                    Me.last_play_song_rule_onField = value
                    Me.RaisePropertyChanged("last_play_song_rule_on")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=15)>  _
        Public Property last_play_song_rule_days() As Integer
            Get
                Return Me.last_play_song_rule_daysField
            End Get
            Set
                If (Me.last_play_song_rule_daysField.Equals(value) <> true) Then
                    Me.last_play_song_rule_daysField = value
                    Me.RaisePropertyChanged("last_play_song_rule_days")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=16)>  _
        Public Property last_play_song_rule_mins() As Integer
            Get
                Return Me.last_play_song_rule_minsField
            End Get
            Set
                If (Me.last_play_song_rule_minsField.Equals(value) <> true) Then
                    Me.last_play_song_rule_minsField = value
                    Me.RaisePropertyChanged("last_play_song_rule_mins")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The two yesterday rules take Orders 17 to 20, with the artist pair first and then the
        ''' song pair.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=17)>  _
        Public Property yesterday_artist_rule_on() As Integer
            Get
                Return Me.yesterday_artist_rule_onField
            End Get
            Set
                If (Me.yesterday_artist_rule_onField.Equals(value) <> true) Then
                    Me.yesterday_artist_rule_onField = value
                    Me.RaisePropertyChanged("yesterday_artist_rule_on")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=18)>  _
        Public Property yesterday_artist_rule_mins() As Integer
            Get
                Return Me.yesterday_artist_rule_minsField
            End Get
            Set
                If (Me.yesterday_artist_rule_minsField.Equals(value) <> true) Then
                    Me.yesterday_artist_rule_minsField = value
                    Me.RaisePropertyChanged("yesterday_artist_rule_mins")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=19)>  _
        Public Property yesterday_song_rule_on() As Integer
            Get
                Return Me.yesterday_song_rule_onField
            End Get
            Set
                If (Me.yesterday_song_rule_onField.Equals(value) <> true) Then
                    Me.yesterday_song_rule_onField = value
                    Me.RaisePropertyChanged("yesterday_song_rule_on")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=20)>  _
        Public Property yesterday_song_rule_mins() As Integer
            Get
                Return Me.yesterday_song_rule_minsField
            End Get
            Set
                If (Me.yesterday_song_rule_minsField.Equals(value) <> true) Then
                    Me.yesterday_song_rule_minsField = value
                    Me.RaisePropertyChanged("yesterday_song_rule_mins")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 21 is the last member, so a member added after it needs Order 22 or higher to
        ''' leave this sequence unchanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=21)>  _
        Public Property onlyFromChosenItems() As Integer
            Get
                ' Counting positions: setID is first, setName second when present, setEnabled
                ' third, and this member last. That makes it element 22, or element 21 when
                ' setName is Nothing and omitted.
                Return Me.onlyFromChosenItemsField
            End Get
            Set
                If (Me.onlyFromChosenItemsField.Equals(value) <> true) Then
                    Me.onlyFromChosenItemsField = value
                    Me.RaisePropertyChanged("onlyFromChosenItems")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The event holds no delegate until a handler is attached, so a Channel built in code
        ''' starts with nobody listening.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached; handlers run synchronously on the
        ''' thread that set the property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Sender is always this Channel, so one handler shared by several channels can tell
            ' them apart by the sender argument.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' All four members are required, so a missing element fails deserialisation; unknown elements
    ''' are kept in ExtensionData as in Channel.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ChannelCharacteristic", [Namespace]:="http://updates.example/"),  _
     System.SerializableAttribute()>  _
    Public Class ChannelCharacteristic
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' As in Channel, this field is left out of binary serialisation, so a copy made that way
        ''' starts with Nothing here.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' This is spelled SetID here but setID in Channel. XML element names are case-sensitive,
        ''' so the two contracts send differently named elements for their set identifiers.
        ''' </summary>
        Private SetIDField As System.Guid
        
        ''' <summary>
        ''' These Guid fields carry no OptionalField, so a binary stream that lacks any of them is
        ''' rejected, unlike the Credential fields.
        ''' </summary>
        Private AttributeIDField As System.Guid
        
        Private CategoryIDField As System.Guid
        
        ''' <summary>
        ''' An Integer with no range limit, holding 0 until assigned.
        ''' </summary>
        Private AttributeListNumberField As Integer
        
        ''' <summary>
        ''' The serialiser reaches this property through the IExtensibleDataObject interface that
        ''' the Implements clause maps it to.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Assigning Nothing drops the unknown elements kept from a previous read, as in
                ' Channel.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Order, SetID is written first, ahead of AttributeID, CategoryID and
        ''' AttributeListNumber at Orders 1 to 3.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SetID() As System.Guid
            Get
                Return Me.SetIDField
            End Get
            Set
                If (Me.SetIDField.Equals(value) <> true) Then
                    Me.SetIDField = value
                    ' The name passed must equal the property name exactly, including the capital
                    ' S, for handlers comparing names to match it.
                    Me.RaisePropertyChanged("SetID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 makes AttributeID the second element, directly after the unordered SetID.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property AttributeID() As System.Guid
            Get
                Return Me.AttributeIDField
            End Get
            Set
                If (Me.AttributeIDField.Equals(value) <> true) Then
                    Me.AttributeIDField = value
                    Me.RaisePropertyChanged("AttributeID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' CategoryID at Order 2 is the third element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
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
        ''' Worked order: SetID, AttributeID, CategoryID, then AttributeListNumber as the fourth and
        ''' last element. None of them sets EmitDefaultValue to false, so all four are always
        ''' written, even when never assigned.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property AttributeListNumber() As Integer
            Get
                Return Me.AttributeListNumberField
            End Get
            Set
                If (Me.AttributeListNumberField.Equals(value) <> true) Then
                    Me.AttributeListNumberField = value
                    Me.RaisePropertyChanged("AttributeListNumber")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Holds no delegate until a handler is attached.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This is Protected, so a derived class can raise change notices for its own members
        ''' through the same event. The name is passed on unchecked.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Three strings, none required and each omitted when Nothing, so a partly filled credential
    ''' deserialises without error.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Credential", [Namespace]:="http://updates.example/"),  _
     System.SerializableAttribute()>  _
    Public Class Credential
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' As in the other classes, unknown elements kept here do not survive a binary copy.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField on all three fields lets binary deserialisation accept streams that lack
        ''' any of them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Part1Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Part2Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Part3Field As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns Nothing until the serialiser or a caller assigns a value.
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No member has an Order, so Part1, Part2 and Part3 are written in alphabetical order,
        ''' which here matches their numbering.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Part1() As String
            Get
                ' Returns Nothing both when Part1 was never assigned and when no Part1 element was
                ' received.
                Return Me.Part1Field
            End Get
            Set
                ' Reference comparison as in Channel.setName: an equal string in a different
                ' instance still raises PropertyChanged.
                If (object.ReferenceEquals(Me.Part1Field, value) <> true) Then
                    Me.Part1Field = value
                    ' The field is stored before the event, so handlers that read Part1 already
                    ' see the new value.
                    Me.RaisePropertyChanged("Part1")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Worked example: with Part1 and Part3 set and Part2 Nothing, the record is written as two
        ''' elements, Part1 then Part3. It reads back with Part2 Nothing rather than failing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Part2() As String
            Get
                Return Me.Part2Field
            End Get
            Set
                If (object.ReferenceEquals(Me.Part2Field, value) <> true) Then
                    Me.Part2Field = value
                    Me.RaisePropertyChanged("Part2")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Ordering is by ordinal name, so a new unordered member called Part10 would sort between
        ''' Part1 and Part2 on the wire. Giving it an Order would instead place it after all three.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Part3() As String
            Get
                Return Me.Part3Field
            End Get
            Set
                If (object.ReferenceEquals(Me.Part3Field, value) <> true) Then
                    Me.Part3Field = value
                    Me.RaisePropertyChanged("Part3")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Holds no delegate until a handler is attached.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Sender is always this Credential instance.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
