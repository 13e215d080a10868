' Defines the SOAP message shapes a WCF client uses to exchange requests and results with a remote
' service about system, channel, song and message characteristics, message categories and wheels,
' and lists of message and song IDs to update or delete. Each wrapper class is an unwrapped
' message contract whose single Body field becomes the one element inside the SOAP body, and each
' body class is a data contract holding either one Guid parameter or one result. A caller builds a
' body, hands it to a wrapper's constructor and sends the wrapper; on receipt WCF fills a wrapper
' and its body, and the caller reads the result field. Every constructor here only calls the base
' constructor and stores its argument, with no checks.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace GalmedexLibraryService
    
    ''' <summary>
    ''' With IsWrapped false, WCF adds no extra element around the members, so Body is written as
    ''' the only child of the SOAP body. That child is named by the MessageBodyMemberAttribute and
    ''' qualified with the service namespace, and both must match what the service sends.
    ''' DebuggerStepThrough makes the debugger step over these members, and EditorBrowsable Advanced
    ''' keeps the class out of default IntelliSense lists.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Att_System_CharacteristicsResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Att_System_CharacteristicsResponse")>  _
        Public Body As Get_Att_System_CharacteristicsResponseBody
        
        '''<remarks/>
        Public Sub New()
            ' The parameterless constructor leaves Body as Nothing. Reading
            ' Body.Get_Att_System_CharacteristicsResult on such an instance throws
            ' NullReferenceException until Body is assigned.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Body As Get_Att_System_CharacteristicsResponseBody)
            ' Builds a complete wrapper in one step. As in every constructor in this file, the
            ' base Object constructor runs first.
            MyBase.New
            ' Stores the reference as given. Later changes to the passed body object show through
            ' this wrapper, and a Nothing argument is accepted without complaint.
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Att_System_CharacteristicsResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_Att_System_CharacteristicsResult() As SystemCategory
        
        '''<remarks/>
        Public Sub New()
            ' The empty constructor leaves the result array as Nothing, which EmitDefaultValue
            ' false then omits from the XML.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Get_Att_System_CharacteristicsResult() As SystemCategory)
            ' With EmitDefaultValue false, a Nothing array is left out of the XML instead of being
            ' written as nil, so a receiver cannot tell an absent element from a Nothing result.
            ' An empty array is still written, as an element with no items.
            MyBase.New
            ' The array is stored by reference, not copied. If a caller passes three
            ' SystemCategory items and then replaces item 0 before the message is sent, the
            ' replaced item is the one serialized.
            Me.Get_Att_System_CharacteristicsResult = Get_Att_System_CharacteristicsResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Channel_CharacteristicsRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Channel_Characteristics")>  _
        Public Body As Get_Channel_CharacteristicsRequestBody
        
        '''<remarks/>
        Public Sub New()
            ' This is the outgoing request. Body's element is named Get_Channel_Characteristics,
            ' so with IsWrapped false that element alone marks the operation in the SOAP body.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Body As Get_Channel_CharacteristicsRequestBody)
            MyBase.New
            ' Keeps the caller's body object itself, so a parameter set on the body after this
            ' line is still sent.
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Channel_CharacteristicsResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Channel_CharacteristicsResponse")>  _
        Public Body As Get_Channel_CharacteristicsResponseBody
        
        '''<remarks/>
        Public Sub New()
            ' The response element name adds Response to the request's element name, and it must
            ' match the service's reply for Body to be populated.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Body As Get_Channel_CharacteristicsResponseBody)
            MyBase.New
            ' A Nothing body is accepted here. Callers reading results should expect Body or its
            ' array to be Nothing.
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Channel_CharacteristicsResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_Channel_CharacteristicsResult() As ChannelCharacteristic
        
        '''<remarks/>
        Public Sub New()
            ' Holds the reply's ChannelCharacteristic items; Order 0 places the field first and,
            ' as the only member, it is the whole body content.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Get_Channel_CharacteristicsResult() As ChannelCharacteristic)
            MyBase.New
            ' Assigns the array by reference, the same way the other result-array bodies in this
            ' file do.
            Me.Get_Channel_CharacteristicsResult = Get_Channel_CharacteristicsResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Channel_SongsRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public ChannelID As System.Guid
        
        '''<remarks/>
        Public Sub New()
            ' ChannelID has no EmitDefaultValue false, so its element is written on every request,
            ' even if never set. Because Guid is a value type, the field can never hold a null
            ' reference, unlike the result arrays.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal ChannelID As System.Guid)
            MyBase.New
            ' The Guid is copied by value, so later changes to the caller's variable do not affect
            ' this body.
            Me.ChannelID = ChannelID
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Message_CategoriesRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Message_Categories")>  _
        Public Body As Get_Message_CategoriesRequestBody
        
        '''<remarks/>
        Public Sub New()
            ' The request element is named Get_Message_Categories. Its body carries only the
            ' SiteID shown below.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Body As Get_Message_CategoriesRequestBody)
            MyBase.New
            ' Stores the body reference. The SiteID is read from that object when the message is
            ' serialized.
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Message_CategoriesRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        '''<remarks/>
        Public Sub New()
            ' A SiteID set through this empty constructor is still serialized, because the Guid
            ' member always emits.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal SiteID As System.Guid)
            MyBase.New
            ' Copies the site identifier. Get_Message_WheelsRequestBody has the same single SiteID
            ' shape, so only the class chosen decides which operation's content this is.
            Me.SiteID = SiteID
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Message_CategoriesResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_Message_CategoriesResult() As MessageCategory
        
        '''<remarks/>
        Public Sub New()
            ' Carries the MessageCategory results. A Nothing array is omitted on the wire, the
            ' same as for the other result bodies.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Get_Message_CategoriesResult() As MessageCategory)
            MyBase.New
            ' Stores the array reference without copying or checking it for Nothing.
            Me.Get_Message_CategoriesResult = Get_Message_CategoriesResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Message_IDs_To_UpdateResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Message_IDs_To_UpdateResponse")>  _
        Public Body As Get_Message_IDs_To_UpdateResponseBody
        
        '''<remarks/>
        Public Sub New()
            ' This response wraps a body whose result is an ArrayOfGuid object rather than a
            ' Visual Basic array.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Body As Get_Message_IDs_To_UpdateResponseBody)
            MyBase.New
            ' Body may be Nothing if built through the empty constructor; nothing guards against
            ' reading it then.
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Message_IDs_To_UpdateResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_Message_IDs_To_UpdateResult As ArrayOfGuid
        
        '''<remarks/>
        Public Sub New()
            ' The result is a single ArrayOfGuid reference. With EmitDefaultValue false, a Nothing
            ' value drops the element, while a non-Nothing instance is always written, even when
            ' it holds no IDs.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Get_Message_IDs_To_UpdateResult As ArrayOfGuid)
            MyBase.New
            ' Stores the ArrayOfGuid reference, so the caller and this body share the same
            ' collection object.
            Me.Get_Message_IDs_To_UpdateResult = Get_Message_IDs_To_UpdateResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Message_WheelsRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        '''<remarks/>
        Public Sub New()
            ' Same layout as the categories request body: one SiteID Guid that is always
            ' serialized and placed first by Order 0.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal SiteID As System.Guid)
            MyBase.New
            ' Copies the SiteID by value into the field that becomes the body's only child
            ' element.
            Me.SiteID = SiteID
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Message_WheelsResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_Message_WheelsResult() As MessageWheels
        
        '''<remarks/>
        Public Sub New()
            ' Holds the MessageWheels results. Callers must handle a Nothing array as well as an
            ' empty one, since the two serialize differently.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Get_Message_WheelsResult() As MessageWheels)
            MyBase.New
            ' The array reference is kept as passed; changing its elements before the message is
            ' sent changes what is sent.
            Me.Get_Message_WheelsResult = Get_Message_WheelsResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_MessageIDs_To_DeleteResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_MessageIDs_To_DeleteResponse")>  _
        Public Body As Get_MessageIDs_To_DeleteResponseBody
        
        '''<remarks/>
        Public Sub New()
            ' Element name Get_MessageIDs_To_DeleteResponse. Body receives the IDs the service
            ' returns for deletion.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Body As Get_MessageIDs_To_DeleteResponseBody)
            MyBase.New
            ' Body is stored by reference; a Nothing argument leaves the wrapper empty.
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_MessageIDs_To_DeleteResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_MessageIDs_To_DeleteResult As ArrayOfGuid
        
        '''<remarks/>
        Public Sub New()
            ' Like the update-ID body, its result is one ArrayOfGuid that is omitted only when
            ' Nothing.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Get_MessageIDs_To_DeleteResult As ArrayOfGuid)
            MyBase.New
            ' Shares the caller's ArrayOfGuid instance rather than copying it.
            Me.Get_MessageIDs_To_DeleteResult = Get_MessageIDs_To_DeleteResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_MessageRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public MessageID As System.Guid
        
        '''<remarks/>
        Public Sub New()
            ' Holds the Guid of the message to fetch. It is always emitted because
            ' EmitDefaultValue is left at its default.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal MessageID As System.Guid)
            MyBase.New
            ' Copies the MessageID by value; the body then holds its own copy.
            Me.MessageID = MessageID
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_MessageResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_MessageResponse")>  _
        Public Body As Get_MessageResponseBody
        
        '''<remarks/>
        Public Sub New()
            ' Response element named Get_MessageResponse. Its Body type carries the fetched
            ' message content.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Body As Get_MessageResponseBody)
            MyBase.New
            ' Stores the body reference unchanged.
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Song_CharacteristicsRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Song_Characteristics")>  _
        Public Body As Get_Song_CharacteristicsRequestBody
        
        '''<remarks/>
        Public Sub New()
            ' Example: New Get_Song_CharacteristicsRequest(New
            ' Get_Song_CharacteristicsRequestBody(id)) puts one Get_Song_Characteristics element
            ' in the service namespace inside the SOAP body, containing one SongID element.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Body As Get_Song_CharacteristicsRequestBody)
            MyBase.New
            ' The body set here supplies the SongID element in that example, because the data
            ' contract's members become the children of the named body element.
            Me.Body = Body
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Song_CharacteristicsRequestBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SongID As System.Guid
        
        '''<remarks/>
        Public Sub New()
            ' SongID follows the same rule as the other Guid parameters: one element, always
            ' written, first by Order 0.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal SongID As System.Guid)
            MyBase.New
            ' Copies the song identifier by value.
            Me.SongID = SongID
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Song_CharacteristicsResponseBody
        
        '''<remarks/>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_Song_CharacteristicsResult() As SongCharacteristic
        
        '''<remarks/>
        Public Sub New()
            ' Receives the SongCharacteristic results of the song request. Each item is
            ' deserialized by that type's own data contract.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Get_Song_CharacteristicsResult() As SongCharacteristic)
            MyBase.New
            ' Stores the caller's array without copying, as the other array-result bodies do.
            Me.Get_Song_CharacteristicsResult = Get_Song_CharacteristicsResult
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_SongIDs_To_DeleteResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_SongIDs_To_DeleteResponse")>  _
        Public Body As Get_SongIDs_To_DeleteResponseBody
        
        '''<remarks/>
        Public Sub New()
            ' Element name Get_SongIDs_To_DeleteResponse. The unwrapped contract makes its Body
            ' element the only content of the reply's SOAP body.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal Body As Get_SongIDs_To_DeleteResponseBody)
            MyBase.New
            ' Stores the body as given; callers reading song IDs to delete should check both Body
            ' and its result for Nothing.
            Me.Body = Body
        End Sub
    End Class
    
End Namespace
