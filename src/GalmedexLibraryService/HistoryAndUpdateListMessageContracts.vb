' Declares the WCF message contracts for a bulk play-history upload for a site and for fetching
' songs and messages to update. Each outer message class has a single Body member that becomes the
' unwrapped SOAP body element. That member holds a data-contract body class whose fields serialize
' in their Order values. Senders fill a body, hand it to the outer constructor, and let WCF
' serialize the pair. Replies are read back the same way through Body. None of these types
' validate or copy what they are given.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace GalmedexLibraryService
    
    ''' <summary>
    ''' With IsWrapped false, no wrapper element is added, so the Name on Body alone sets the root
    ''' element of the message-history upload's body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddBulkMessageHistoryRecordsRequest
        
        ''' <summary>
        ''' This stays Nothing after the parameterless constructor and must be set before sending,
        ''' because nothing here checks it.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddBulkMessageHistoryRecords", [Namespace]:="http://updates.example/", Order:=0)>  _
        Public Body As AddBulkMessageHistoryRecordsRequestBody
        
        ''' <summary>
        ''' This constructor leaves Body unset, for code that assigns it afterward.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' The body is stored by reference, so later edits to that object show up in the message.
        ''' </summary>
        Public Sub New(ByVal Body As AddBulkMessageHistoryRecordsRequestBody)
            MyBase.New()
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' The members serialize in Order, so SiteID always precedes Plays in the body element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class AddBulkMessageHistoryRecordsRequestBody
        
        ''' <summary>
        ''' Guid is a value type, so it is always written, even when never assigned.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing array is omitted from the message rather than
        ''' written as nil, while an empty array is still written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Plays() As MessageHistoryItem
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' Both values are assigned as passed, and Plays may be Nothing, which then drops it from
        ''' the serialized body.
        ''' </summary>
        Public Sub New(ByVal SiteID As System.Guid, ByVal Plays() As MessageHistoryItem)
            MyBase.New()
            Me.SiteID = SiteID
            Me.Plays = Plays
        End Sub
    End Class
    
    ''' <summary>
    ''' This is the reply counterpart of the message-history upload, wrapping its body under the
    ''' element named on Body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddBulkMessageHistoryRecordsResponse
        
        ''' <summary>
        ''' The name ends in Response so the reply's body element differs from the request's.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddBulkMessageHistoryRecordsResponse", [Namespace]:="http://updates.example/", Order:=0)>  _
        Public Body As AddBulkMessageHistoryRecordsResponseBody
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub New(ByVal Body As AddBulkMessageHistoryRecordsResponseBody)
            MyBase.New()
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' This mirrors the message-history request for song plays, with one unwrapped Body member
    ''' whose Name sets the body element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class AddBulkSongHistoryRecordsRequest
        
        ''' <summary>
        ''' The element name must match what the operation expects, or the body will not bind on the
        ''' other side.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="AddBulkSongHistoryRecords", [Namespace]:="http://updates.example/", Order:=0)>  _
        Public Body As AddBulkSongHistoryRecordsRequestBody
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub New(ByVal Body As AddBulkSongHistoryRecordsRequestBody)
            MyBase.New()
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' SiteID serializes first and SongPlays second, following the same Order scheme as the
    ''' message-history body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class AddBulkSongHistoryRecordsRequestBody
        
        ''' <summary>
        ''' This field is always written, so a request built with the parameterless constructor
        ''' still carries a SiteID element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        ''' <summary>
        ''' A Nothing array is omitted from the body, while an empty array is sent as an empty
        ''' element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public SongPlays() As SongHistoryItem
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' The array is kept by reference, so changes to it before sending are serialized.
        ''' </summary>
        Public Sub New(ByVal SiteID As System.Guid, ByVal SongPlays() As SongHistoryItem)
            MyBase.New()
            Me.SiteID = SiteID
            Me.SongPlays = SongPlays
        End Sub
    End Class
    
    ''' <summary>
    ''' This is the reply for the messages-to-update operation, and its single Body member holds the
    ''' returned Message array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_All_Messages_To_UpdateResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Get_All_Messages_To_UpdateResponse", [Namespace]:="http://updates.example/", Order:=0)>  _
        Public Body As Get_All_Messages_To_UpdateResponseBody
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub New(ByVal Body As Get_All_Messages_To_UpdateResponseBody)
            MyBase.New()
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' The single data member carries the result array, so the reply has no other fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_All_Messages_To_UpdateResponseBody
        
        ''' <summary>
        ''' Because EmitDefaultValue is false, a Nothing result is left out, and a receiver may then
        ''' see Nothing rather than an empty array, so it should handle both.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_All_Messages_To_UpdateResult() As Message
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' The result array is stored as passed, without copying.
        ''' </summary>
        Public Sub New(ByVal Get_All_Messages_To_UpdateResult() As Message)
            MyBase.New()
            Me.Get_All_Messages_To_UpdateResult = Get_All_Messages_To_UpdateResult
        End Sub
    End Class
    
    ''' <summary>
    ''' This is the request for songs to update, whose body carries only the site ID.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_All_Song_To_UpdateRequest
        
        ''' <summary>
        ''' Name gives the operation element for this unwrapped request.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Get_All_Song_To_Update", [Namespace]:="http://updates.example/", Order:=0)>  _
        Public Body As Get_All_Song_To_UpdateRequestBody
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub New(ByVal Body As Get_All_Song_To_UpdateRequestBody)
            MyBase.New()
            Me.Body = Body
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_All_Song_To_UpdateRequestBody
        
        ''' <summary>
        ''' This is the request's only argument, and it is written even when left unassigned.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SiteID As System.Guid
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub New(ByVal SiteID As System.Guid)
            MyBase.New()
            Me.SiteID = SiteID
        End Sub
    End Class
    
    ''' <summary>
    ''' This reply wraps the song list under the element named on Body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_All_Song_To_UpdateResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="Get_All_Song_To_UpdateResponse", [Namespace]:="http://updates.example/", Order:=0)>  _
        Public Body As Get_All_Song_To_UpdateResponseBody
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        Public Sub New(ByVal Body As Get_All_Song_To_UpdateResponseBody)
            MyBase.New()
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' The song array is the only member, serialized at Order 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_All_Song_To_UpdateResponseBody
        
        ''' <summary>
        ''' A Nothing array is omitted from the reply, so callers must check for Nothing as well as
        ''' for zero length.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public Get_All_Song_To_UpdateResult() As Song
        
        Public Sub New()
            MyBase.New()
        End Sub
        
        ''' <summary>
        ''' The array is kept by reference, and no check is made for Nothing or empty input.
        ''' </summary>
        Public Sub New(ByVal Get_All_Song_To_UpdateResult() As Song)
            MyBase.New()
            Me.Get_All_Song_To_UpdateResult = Get_All_Song_To_UpdateResult
        End Sub
    End Class
End Namespace
