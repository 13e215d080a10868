Option Strict On
Option Explicit On

' Message contracts of the library service proxy that the other proxy files name but do not hold.
' Each takes the shape and XML namespace of its siblings for the same operation.
Namespace GalmedexLibraryService
    
    ''' <summary>
    ''' List of Guids as the service sends it: one "guid" element per item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfGuid", [Namespace]:="http://updates.example/", ItemName:="guid"),  _
     System.SerializableAttribute()>  _
    Public Class ArrayOfGuid
        Inherits System.Collections.Generic.List(Of System.Guid)
    End Class
    
    ''' <summary>
    ''' Unwrapped (IsWrapped false), so this class adds no element of its own. The SOAP body holds
    ''' just the Body member, written as an element named Get_SongIDs_To_Delete after its Name, not
    ''' after this class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_SongIDs_To_DeleteRequest
        
        ''' <summary>
        ''' Order 0 puts this single part first in the body. Its namespace matches the one on
        ''' Get_SongIDs_To_DeleteRequestBody, so the outer element and its SiteID child share one
        ''' namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_SongIDs_To_Delete")>  _
        Public Body As Get_SongIDs_To_DeleteRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing until a caller assigns the field.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given body object itself, not a copy, so changes made to it before the call
        ''' is sent still reach the message.
        ''' </summary>
        Public Sub New(ByVal Body As Get_SongIDs_To_DeleteRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' The data contract serializer writes and reads this as the content of the
    ''' Get_SongIDs_To_Delete element. Its members take the namespace given here, so changing it
    ''' changes the XML the service has to accept.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_SongIDs_To_DeleteRequestBody
        
        ''' <summary>
        ''' No Name is given, so the element is named after the field, and renaming SiteID renames
        ''' it on the wire. Order 0 places it first, so a new member would need a higher Order to
        ''' follow it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SiteID As System.Guid)
            MyBase.New
            Me.SiteID = SiteID
        End Sub
    End Class
    
    ''' <summary>
    ''' Same unwrapped shape as the song-id request, for the Get_MessageIDs_To_Delete operation. Its
    ''' body element and the members of its body class use the namespace shared by most contracts in
    ''' this file, not the one the song-id pair uses.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_MessageIDs_To_DeleteRequest
        
        ''' <summary>
        ''' Because the message is unwrapped, this Name is the operation element the service sees,
        ''' so it has to equal the service's request name letter for letter.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_MessageIDs_To_Delete")>  _
        Public Body As Get_MessageIDs_To_DeleteRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Get_MessageIDs_To_DeleteRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Supplies the children of the Get_MessageIDs_To_Delete element. Its namespace agrees with the
    ''' one on the wrapper's body member above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_MessageIDs_To_DeleteRequestBody
        
        ''' <summary>
        ''' Serialized as an element named SiteID, the only data this request carries.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SiteID As System.Guid)
            MyBase.New
            Me.SiteID = SiteID
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for Get_All_Messages_To_Update. Like the song-id pair, it uses the other namespace
    ''' for both the body element and its content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_All_Messages_To_UpdateRequest
        
        ''' <summary>
        ''' The element name Get_All_Messages_To_Update comes from this Name; the field name Body
        ''' never appears in the XML.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_All_Messages_To_Update")>  _
        Public Body As Get_All_Messages_To_UpdateRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Get_All_Messages_To_UpdateRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Content of the Get_All_Messages_To_Update element, with one member.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_All_Messages_To_UpdateRequestBody
        
        ''' <summary>
        ''' Written as SiteID in this class's namespace. With Order 0 and no other members, its
        ''' position is fixed.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SiteID As System.Guid)
            MyBase.New
            Me.SiteID = SiteID
        End Sub
    End Class
    
    ''' <summary>
    ''' Unwrapped request for Get_Att_System_Characteristics, which carries SiteID through its body
    ''' class below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Att_System_CharacteristicsRequest
        
        ''' <summary>
        ''' The Name and namespace here make the outer element. They pair with the DataContract
        ''' namespace on the body class, which names its SiteID child.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Att_System_Characteristics")>  _
        Public Body As Get_Att_System_CharacteristicsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Sets Body from the caller's object, whereas the parameterless constructor leaves it
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal Body As Get_Att_System_CharacteristicsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Att_System_CharacteristicsRequestBody
        
        ''' <summary>
        ''' SiteID is the one field sent, and a renamed field would reach the service under the new
        ''' name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SiteID As System.Guid)
            MyBase.New
            Me.SiteID = SiteID
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for Get_Message_IDs_To_Update, in the same namespace as its body class, with SiteID
    ''' as the body's one value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Message_IDs_To_UpdateRequest
        
        ''' <summary>
        ''' Outer element Get_Message_IDs_To_Update; the Body field's own name is not serialized.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Message_IDs_To_Update")>  _
        Public Body As Get_Message_IDs_To_UpdateRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Get_Message_IDs_To_UpdateRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Content of that element, with SiteID below as its single child.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Message_IDs_To_UpdateRequestBody
        
        ''' <summary>
        ''' Order 0 keeps SiteID first if members are added later.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SiteID As System.Guid)
            MyBase.New
            Me.SiteID = SiteID
        End Sub
    End Class
    
    ''' <summary>
    ''' Unwrapped request for Get_Message, so the members of Get_MessageRequestBody become the
    ''' children of the Get_Message element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_MessageRequest
        
        ''' <summary>
        ''' This Name and namespace set the element the service reads for this request.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Message")>  _
        Public Body As Get_MessageRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the caller's body without copying it.
        ''' </summary>
        Public Sub New(ByVal Body As Get_MessageRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Unwrapped request for Get_Channel_Songs; the reply type Get_Channel_SongsResponse is defined
    ''' below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Channel_SongsRequest
        
        ''' <summary>
        ''' Writes the Get_Channel_Songs element, holding whatever Get_Channel_SongsRequestBody
        ''' serializes.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Channel_Songs")>  _
        Public Body As Get_Channel_SongsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Get_Channel_SongsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Unwrapped request for Get_Message_Wheels; the matching reply wrapper is
    ''' Get_Message_WheelsResponse below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Message_WheelsRequest
        
        ''' <summary>
        ''' Outer element Get_Message_Wheels, in the same namespace as the reply's element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Message_Wheels")>  _
        Public Body As Get_Message_WheelsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Get_Message_WheelsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Body class whose single member is a channel id rather than a site id. It serializes as a
    ''' ChannelID element in this class's namespace, placed first by Order 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Channel_CharacteristicsRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public ChannelID As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills ChannelID directly, whereas the parameterless constructor leaves it for the caller
        ''' to set.
        ''' </summary>
        Public Sub New(ByVal ChannelID As System.Guid)
            MyBase.New
            Me.ChannelID = ChannelID
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply wrapper, also unwrapped: WCF reads the Get_Song_CharacteristicsResponse element
    ''' straight from the SOAP body into Body, so the Name below has to equal the service's reply
    ''' element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Song_CharacteristicsResponse
        
        ''' <summary>
        ''' The reply element is matched by this Name and namespace together.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Song_CharacteristicsResponse")>  _
        Public Body As Get_Song_CharacteristicsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Get_Song_CharacteristicsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply for Get_Channel_Songs. Body receives Get_Channel_SongsResponseBody, whose result array
    ''' is declared near the end of this file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Channel_SongsResponse
        
        ''' <summary>
        ''' The element name and namespace match those on Get_Channel_SongsResponseBody, so the
        ''' response element and its Get_Channel_SongsResult child share one namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Channel_SongsResponse")>  _
        Public Body As Get_Channel_SongsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Get_Channel_SongsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply for Get_Message_Wheels, unwrapped like the request, with its body class holding the
    ''' result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Message_WheelsResponse
        
        ''' <summary>
        ''' Matched by the element name Get_Message_WheelsResponse and this namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Message_WheelsResponse")>  _
        Public Body As Get_Message_WheelsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Get_Message_WheelsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply for Get_Message_Categories; Body receives Get_Message_CategoriesResponseBody.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Message_CategoriesResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.vendor.example/", Order:=0, Name:="Get_Message_CategoriesResponse")>  _
        Public Body As Get_Message_CategoriesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As Get_Message_CategoriesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply for AddBulkSongHistoryRecords, in the less common namespace of this file. Its body
    ''' class below has no members, so the reply carries only an empty element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddBulkSongHistoryRecordsResponse
        
        ''' <summary>
        ''' The element name must agree with the service's reply, and since the body class is empty,
        ''' this element is all that arrives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="AddBulkSongHistoryRecordsResponse")>  _
        Public Body As AddBulkSongHistoryRecordsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As AddBulkSongHistoryRecordsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds the result of the Get_Message operation as its one member.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_MessageResponseBody
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing result is left out of the XML instead of being
        ''' written as nil. A reply lacking the element leaves the field Nothing, so callers must
        ''' check it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_MessageResult As Message
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given Message reference as the result.
        ''' </summary>
        Public Sub New(ByVal Get_MessageResult As Message)
            MyBase.New
            Me.Get_MessageResult = Get_MessageResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Body of the Get_Channel_Songs reply. Its one member is an array of Song_Category_Mapping,
    ''' written as a single element holding one child per item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.vendor.example/")>  _
    Public Class Get_Channel_SongsResponseBody
        
        ''' <summary>
        ''' A Nothing array is omitted, while an empty array is written as an empty element and read
        ''' back as an empty array. Readers of the reply need to handle both Nothing and zero
        ''' length.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_Channel_SongsResult() As Song_Category_Mapping
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps the given array itself, so later changes to its items show in the body.
        ''' </summary>
        Public Sub New(ByVal Get_Channel_SongsResult() As Song_Category_Mapping)
            MyBase.New
            Me.Get_Channel_SongsResult = Get_Channel_SongsResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Empty data contract for the AddBulkSongHistoryRecords reply. It serializes to an element
    ''' with no children and carries no result beyond the reply arriving.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class AddBulkSongHistoryRecordsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Same empty shape for the AddBulkMessageHistoryRecords reply, in the same namespace as the
    ''' song-history one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    <System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class AddBulkMessageHistoryRecordsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
End Namespace
