' Defines the request and response wrappers for four service operations. These fetch song IDs by
' site, a song by ID, a site's subscribed channels, and a site's time schedule; one further
' response body covers song IDs to delete. Each wrapper class is an unwrapped message contract
' holding one Body. The Body's element name is the operation name for a request and the operation
' name plus Response for a reply. Each body class is a data contract whose single member carries
' the input ID or the returned result. A call flows from a request wrapper built around its body,
' across the wire, to a response wrapper whose body holds the result.
Option Strict Off
Option Explicit On

Imports System.ServiceModel

Namespace GalmedexLibraryService
    
    ''' <summary>
    ''' Response body whose only member carries the array type returned for song IDs to delete. The
    ''' types are hidden from IntelliSense by default and skipped by the debugger when stepping.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_SongIDs_To_DeleteResponseBody
        
        ''' <summary>
        ''' EmitDefaultValue false: a Nothing result writes no element, and a reply without the
        ''' element deserializes to Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0, EmitDefaultValue:=false)>  _
        Public Get_SongIDs_To_DeleteResult As PelsaNix.GalmedexLibraryService.ArrayOfGuid
        
        ''' <summary>
        ''' Parameterless constructor, available to serialization code and to callers that fill the
        ''' public field afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the reference passed in without copying, so later changes to that object show
        ''' through this body.
        ''' </summary>
        Public Sub New(ByVal Get_SongIDs_To_DeleteResult As PelsaNix.GalmedexLibraryService.ArrayOfGuid)
            MyBase.New
            Me.Get_SongIDs_To_DeleteResult = Get_SongIDs_To_DeleteResult
        End Sub
    End Class
    
    ''' <summary>
    ''' With IsWrapped false, the body element appears directly in the message body with no extra
    ''' wrapper element around it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_SongIDs_To_UpdateRequest
        
        ''' <summary>
        ''' The element is named Get_SongIDs_To_Update in the service namespace; the service matches
        ''' the request by this element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_SongIDs_To_Update")>  _
        Public Body As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries the site identifier for the song update query.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_SongIDs_To_UpdateRequestBody
        
        ''' <summary>
        ''' Has no EmitDefaultValue false, so SiteID is always written, including when it holds its
        ''' default value.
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
    ''' Reply wrapper for Get_SongIDs_To_Update, unwrapped in the same way as the request.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_SongIDs_To_UpdateResponse
        
        ''' <summary>
        ''' The Response suffix on the element name separates the reply element from the request
        ''' element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_SongIDs_To_UpdateResponse")>  _
        Public Body As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds the returned array type. Nothing is omitted on write and read back as Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_SongIDs_To_UpdateResponseBody
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0, EmitDefaultValue:=false)>  _
        Public Get_SongIDs_To_UpdateResult As PelsaNix.GalmedexLibraryService.ArrayOfGuid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Get_SongIDs_To_UpdateResult As PelsaNix.GalmedexLibraryService.ArrayOfGuid)
            MyBase.New
            Me.Get_SongIDs_To_UpdateResult = Get_SongIDs_To_UpdateResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request wrapper for fetching one song. The body's SongID selects the song.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_SongRequest
        
        ''' <summary>
        ''' The body element is named Get_Song in the service namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_Song")>  _
        Public Body As PelsaNix.GalmedexLibraryService.Get_SongRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As PelsaNix.GalmedexLibraryService.Get_SongRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_SongRequestBody
        
        ''' <summary>
        ''' Always serialized, because EmitDefaultValue keeps its default of true.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SongID As System.Guid
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SongID As System.Guid)
            MyBase.New
            Me.SongID = SongID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_SongResponse
        
        ''' <summary>
        ''' The reply body element is Get_SongResponse.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_SongResponse")>  _
        Public Body As PelsaNix.GalmedexLibraryService.Get_SongResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As PelsaNix.GalmedexLibraryService.Get_SongResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_SongResponseBody
        
        ''' <summary>
        ''' A Nothing song writes no element, so the client must check for Nothing after the call.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0, EmitDefaultValue:=false)>  _
        Public Get_SongResult As PelsaNix.GalmedexLibraryService.Song
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Get_SongResult As PelsaNix.GalmedexLibraryService.Song)
            MyBase.New
            Me.Get_SongResult = Get_SongResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request wrapper for the channels a site subscribes to.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Subscribed_ChannelsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_Subscribed_Channels")>  _
        Public Body As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_Subscribed_ChannelsRequestBody
        
        ''' <summary>
        ''' Always written, even when it holds its default value.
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
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Subscribed_ChannelsResponse
        
        ''' <summary>
        ''' The reply element is named Get_Subscribed_ChannelsResponse.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_Subscribed_ChannelsResponse")>  _
        Public Body As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_Subscribed_ChannelsResponseBody
        
        ''' <summary>
        ''' A Nothing array is omitted from the XML and read back as Nothing, while an empty array
        ''' is written as an empty element. Callers should handle both.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0, EmitDefaultValue:=false)>  _
        Public Get_Subscribed_ChannelsResult() As PelsaNix.GalmedexLibraryService.Channel
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps the caller's array reference, so changes to its elements after construction appear
        ''' in the body.
        ''' </summary>
        Public Sub New(ByVal Get_Subscribed_ChannelsResult() As PelsaNix.GalmedexLibraryService.Channel)
            MyBase.New
            Me.Get_Subscribed_ChannelsResult = Get_Subscribed_ChannelsResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request wrapper for a site's time schedule.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Time_ScheduleRequest
        
        ''' <summary>
        ''' Body element Get_Time_Schedule in the service namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_Time_Schedule")>  _
        Public Body As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_Time_ScheduleRequestBody
        
        ''' <summary>
        ''' The site whose schedule is requested. It is always serialized.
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
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Public Class Get_Time_ScheduleResponse
        
        ''' <summary>
        ''' The reply element is Get_Time_ScheduleResponse.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://updates.example/", Order:=0, Name:="Get_Time_ScheduleResponse")>  _
        Public Body As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://updates.example/")>  _
    Public Class Get_Time_ScheduleResponseBody
        
        ''' <summary>
        ''' Array result. Nothing is omitted on write, so an absent element comes back as Nothing
        ''' rather than an empty array.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0, EmitDefaultValue:=false)>  _
        Public Get_Time_ScheduleResult() As PelsaNix.GalmedexLibraryService.ScheduleItem
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the array reference as passed, without copying it.
        ''' </summary>
        Public Sub New(ByVal Get_Time_ScheduleResult() As PelsaNix.GalmedexLibraryService.ScheduleItem)
            MyBase.New
            Me.Get_Time_ScheduleResult = Get_Time_ScheduleResult
        End Sub
    End Class
End Namespace
