' Defines the service's data contracts and SOAP message contracts. MessageWheels carries an ID, an
' optional name and an array of MessageSpoke entries. Both of those classes raise PropertyChanged
' from a setter only when the stored value changes. Both also keep unrecognised incoming XML in
' ExtensionData, so that data survives a read-then-write round trip. The remaining classes come in
' request/response pairs for two operations: an outer message class wraps one body object, and the
' body holds the parameter or the result. A Guid from the hash lookup has the same type as the
' SiteID that the credentials request takes.
Namespace GalmedexLibraryService
    
    ''' <summary>
    ''' One entry inside MessageWheels. All four of its data members are required, so incoming XML
    ''' must carry every one of them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MessageSpoke", [Namespace]:="http://updates.example/"),  _
     System.SerializableAttribute()>  _
    Public Class MessageSpoke
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged, System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' NonSerialized leaves this out of [Serializable] formatting, so only the data contract
        ''' serializer fills and writes it.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' ID has no Order, so the serializer writes it before the members with Order 1 to 3: ID,
        ''' Category, IsMusic, Position.
        ''' </summary>
        Private IDField As System.Guid
        
        Private CategoryField As System.Guid
        
        Private IsMusicField As Boolean
        
        Private PositionField As Integer
        
        ''' <summary>
        ''' The setter stores the value without raising PropertyChanged, because this is serializer
        ''' plumbing rather than bound data.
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
        
        ''' <summary>
        ''' IsRequired makes deserialization throw when the ID element is missing, instead of
        ''' leaving Guid.Empty.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ID() As System.Guid
            Get
                Return Me.IDField
            End Get
            Set
                ' Guid.Equals compares by value, so assigning the same Guid again raises no event.
                If (Me.IDField.Equals(value) <> true) Then
                    Me.IDField = value
                    ' The property name passed to listeners comes from a ResourceStrings lookup by
                    ' numeric key. The ID setter in MessageWheels uses the same key.
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320238014))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Public Property Category() As System.Guid
            Get
                Return Me.CategoryField
            End Get
            Set
                ' Same compare-then-assign pattern as ID. Listeners hear about a change only when
                ' the new Guid differs.
                If (Me.CategoryField.Equals(value) <> true) Then
                    Me.CategoryField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241252))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property IsMusic() As Boolean
            Get
                Return Me.IsMusicField
            End Get
            Set
                ' Boolean.Equals means setting True twice raises the event once.
                If (Me.IsMusicField.Equals(value) <> true) Then
                    Me.IsMusicField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241271))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property Position() As Integer
            Get
                Return Me.PositionField
            End Get
            Set
                ' Position is only stored here. Nothing checks its range or whether it is unique
                ' across the spokes of one MessageWheels, so two spokes may both hold 0.
                If (Me.PositionField.Equals(value) <> true) Then
                    Me.PositionField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241225))
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent with no subscribers does nothing, so no null check is needed. Protected lets
        ''' derived classes raise the event for their own properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Named collection of MessageSpoke entries. Only ID is required; Name and Wheels may be absent
    ''' from the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MessageWheels", [Namespace]:="http://updates.example/"),  _
     System.SerializableAttribute()>  _
    Public Class MessageWheels
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged, System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private IDField As System.Guid
        
        ''' <summary>
        ''' OptionalField lets [Serializable] deserialization accept data that lacks this field,
        ''' leaving it Nothing rather than failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WheelsField() As MessageSpoke
        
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
        Public Property ID() As System.Guid
            Get
                Return Me.IDField
            End Get
            Set
                If (Me.IDField.Equals(value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320238014))
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue False drops the element when Name is Nothing. When it is absent on
        ''' input, Name reads back as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                ' The comparison is by reference, not by text. A different String instance with
                ' equal text still raises the event, while setting Nothing over Nothing raises
                ' none.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320259483))
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Wheels() As MessageSpoke()
            Get
                Return Me.WheelsField
            End Get
            Set
                ' Only assigning a different array raises the event. Replacing an element in
                ' place, as in Wheels(0) = s, or changing a spoke's own properties leaves
                ' MessageWheels silent. Spoke changes are reported only by that spoke's own
                ' PropertyChanged.
                If (Object.ReferenceEquals(Me.WheelsField, value) <> true) Then
                    Me.WheelsField = value
                    Me.RaisePropertyChanged(ResourceStrings.GetString(320241240))
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' IsWrapped False puts the Body element straight into the SOAP body with no operation wrapper
    ''' around it. The element name comes from the MessageBodyMember attribute below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Request_CredentialsRequest
        
        ''' <summary>
        ''' Because the message is unwrapped, this Name and Namespace are what appear on the wire
        ''' for the request body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Name:="Request_Credentials", Order:=0)>  _
        Public Body As Request_CredentialsRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing, so it has to be assigned before the message is sent.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given body by reference, and Nothing is accepted.
        ''' </summary>
        Public Sub New(ByVal Body As Request_CredentialsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Request_CredentialsRequestBody
        
        ''' <summary>
        ''' Without EmitDefaultValue False, a SiteID of Guid.Empty is still written to the request.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets the only parameter the credentials request carries.
        ''' </summary>
        Public Sub New(ByVal SiteID As System.Guid)
            MyBase.New
            Me.SiteID = SiteID
        End Sub
    End Class
    
    ''' <summary>
    ''' Unwrapped response whose body element is named Request_CredentialsResponse. It pairs with
    ''' Request_CredentialsRequest.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Request_CredentialsResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Name:="Request_CredentialsResponse", Order:=0)>  _
        Public Body As Request_CredentialsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Body is kept as given, and Nothing is accepted.
        ''' </summary>
        Public Sub New(ByVal Body As Request_CredentialsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Request_CredentialsResponseBody
        
        ''' <summary>
        ''' A Nothing result is omitted from the XML, so a caller reading this response finds
        ''' Nothing here rather than an empty Credential.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Request_CredentialsResult As Credential
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Request_CredentialsResult As Credential)
            MyBase.New
            Me.Request_CredentialsResult = Request_CredentialsResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Unwrapped request for the hash lookup. Its body element is Request_SiteID_FromHash, and it
    ''' takes a string in place of a Guid.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Request_SiteID_FromHashRequest
        
        ''' <summary>
        ''' This name and namespace form the element that the unwrapped message places directly in
        ''' the SOAP body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Name:="Request_SiteID_FromHash", Order:=0)>  _
        Public Body As Request_SiteID_FromHashRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Body is stored as passed, and the parameterless form leaves it Nothing.
        ''' </summary>
        Public Sub New(ByVal Body As Request_SiteID_FromHashRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Request_SiteID_FromHashRequestBody
        
        ''' <summary>
        ''' With EmitDefaultValue False, a Hash of Nothing sends no Hash element at all.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Hash As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the hash string as given, with no validation or trimming.
        ''' </summary>
        Public Sub New(ByVal Hash As String)
            MyBase.New
            Me.Hash = Hash
        End Sub
    End Class
    
    ''' <summary>
    ''' Response for the hash lookup, carrying a single Guid result in its body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Request_SiteID_FromHashResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Name:="Request_SiteID_FromHashResponse", Order:=0)>  _
        Public Body As Request_SiteID_FromHashResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Body is assigned as passed, and Nothing is accepted.
        ''' </summary>
        Public Sub New(ByVal Body As Request_SiteID_FromHashResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Request_SiteID_FromHashResponseBody
        
        ''' <summary>
        ''' The Guid is always written, even when it is Guid.Empty. It is not IsRequired, so a
        ''' missing element on input leaves Guid.Empty.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public Request_SiteID_FromHashResult As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the lookup result, which has the same Guid type as the SiteID of
        ''' Request_CredentialsRequestBody.
        ''' </summary>
        Public Sub New(ByVal Request_SiteID_FromHashResult As System.Guid)
            MyBase.New
            Me.Request_SiteID_FromHashResult = Request_SiteID_FromHashResult
        End Sub
    End Class
End Namespace
