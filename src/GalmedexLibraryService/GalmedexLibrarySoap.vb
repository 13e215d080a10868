' Defines the client-side WCF contract for a SOAP service that reports which songs and messages to
' delete or update, returns song, message, channel, schedule and system data, issues credentials
' and site IDs, and records downloads, deletions and play history. Most operations send a single
' request object and get a response object back. Four take plain Guid, DateTime and Integer
' arguments and return an Integer. A channel built from this interface sends each call with the
' Action on its method, and finds its endpoint in configuration by the ConfigurationName.
Imports System

Namespace GalmedexLibraryService

''' <summary>
''' The contract Namespace is the XML namespace of the messages and the prefix of every Action
''' below. Changing it breaks matching with the service, and changing ConfigurationName breaks
''' matching with the endpoint entry in the application's configuration.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ServiceModel.ServiceContractAttribute([Namespace]:="http://updates.example/", ConfigurationName:="GalmedexLibraryService.GalmedexLibrarySoap")>  _
Public Interface GalmedexLibrarySoap
    
    ''' <summary>
    ''' The Action URI is what the server dispatches on, so it must stay exactly as written even if
    ''' the method is renamed. A ReplyAction of "*" accepts a reply carrying any action.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_SongIDs_To_Delete", ReplyAction:="*")>  _
    Function Get_SongIDs_To_Delete(ByVal request As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_DeleteRequest) As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_DeleteResponse
    
    ''' <summary>
    ''' This follows the same request/response pattern as the song lookup above, with its own
    ''' Action.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_MessageIDs_To_Delete", ReplyAction:="*")>  _
    Function Get_MessageIDs_To_Delete(ByVal request As PelsaNix.GalmedexLibraryService.Get_MessageIDs_To_DeleteRequest) As PelsaNix.GalmedexLibraryService.Get_MessageIDs_To_DeleteResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_SongIDs_To_Update", ReplyAction:="*")>  _
    Function Get_SongIDs_To_Update(ByVal request As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateRequest) As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Song", ReplyAction:="*")>  _
    Function Get_Song(ByVal request As PelsaNix.GalmedexLibraryService.Get_SongRequest) As PelsaNix.GalmedexLibraryService.Get_SongResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Message", ReplyAction:="*")>  _
    Function Get_Message(ByVal request As PelsaNix.GalmedexLibraryService.Get_MessageRequest) As PelsaNix.GalmedexLibraryService.Get_MessageResponse
    
    ''' <summary>
    ''' The request and response types are referenced through the PelsaNix root namespace, which VB
    ''' prepends to the GalmedexLibraryService namespace declared in this file.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Request_Credentials", ReplyAction:="*")>  _
    Function Request_Credentials(ByVal request As PelsaNix.GalmedexLibraryService.Request_CredentialsRequest) As PelsaNix.GalmedexLibraryService.Request_CredentialsResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Request_SiteID_FromHash", ReplyAction:="*")>  _
    Function Request_SiteID_FromHash(ByVal request As PelsaNix.GalmedexLibraryService.Request_SiteID_FromHashRequest) As PelsaNix.GalmedexLibraryService.Request_SiteID_FromHashResponse
    
    ''' <summary>
    ''' The Action keeps the exact spelling Get_All_Song_To_Update, which differs from the plural
    ''' Messages form below; the server matches on the literal string.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_All_Song_To_Update", ReplyAction:="*")>  _
    Function Get_All_Song_To_Update(ByVal request As PelsaNix.GalmedexLibraryService.Get_All_Song_To_UpdateRequest) As PelsaNix.GalmedexLibraryService.Get_All_Song_To_UpdateResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_All_Messages_To_Update", ReplyAction:="*")>  _
    Function Get_All_Messages_To_Update(ByVal request As PelsaNix.GalmedexLibraryService.Get_All_Messages_To_UpdateRequest) As PelsaNix.GalmedexLibraryService.Get_All_Messages_To_UpdateResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Song_Characteristics", ReplyAction:="*")>  _
    Function Get_Song_Characteristics(ByVal request As PelsaNix.GalmedexLibraryService.Get_Song_CharacteristicsRequest) As PelsaNix.GalmedexLibraryService.Get_Song_CharacteristicsResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Channel_Characteristics", ReplyAction:="*")>  _
    Function Get_Channel_Characteristics(ByVal request As PelsaNix.GalmedexLibraryService.Get_Channel_CharacteristicsRequest) As PelsaNix.GalmedexLibraryService.Get_Channel_CharacteristicsResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Channel_Songs", ReplyAction:="*")>  _
    Function Get_Channel_Songs(ByVal request As PelsaNix.GalmedexLibraryService.Get_Channel_SongsRequest) As PelsaNix.GalmedexLibraryService.Get_Channel_SongsResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Subscribed_Channels", ReplyAction:="*")>  _
    Function Get_Subscribed_Channels(ByVal request As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsRequest) As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Att_System_Characteristics", ReplyAction:="*")>  _
    Function Get_Att_System_Characteristics(ByVal request As PelsaNix.GalmedexLibraryService.Get_Att_System_CharacteristicsRequest) As PelsaNix.GalmedexLibraryService.Get_Att_System_CharacteristicsResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Message_Wheels", ReplyAction:="*")>  _
    Function Get_Message_Wheels(ByVal request As PelsaNix.GalmedexLibraryService.Get_Message_WheelsRequest) As PelsaNix.GalmedexLibraryService.Get_Message_WheelsResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Message_Categories", ReplyAction:="*")>  _
    Function Get_Message_Categories(ByVal request As PelsaNix.GalmedexLibraryService.Get_Message_CategoriesRequest) As PelsaNix.GalmedexLibraryService.Get_Message_CategoriesResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Time_Schedule", ReplyAction:="*")>  _
    Function Get_Time_Schedule(ByVal request As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleRequest) As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleResponse
    
    ''' <summary>
    ''' Unlike the wrapped operations, this takes SiteID and SongID directly, so these parameter
    ''' names become the SOAP body element names and must not be renamed. The Integer result is
    ''' passed back as the service returns it.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/UpdateSongAsDownloaded", ReplyAction:="*")>  _
    Function UpdateSongAsDownloaded(ByVal SiteID As System.Guid, ByVal SongID As System.Guid) As Integer
    
    ''' <summary>
    ''' This has the same shape as the song version, with a MessageID element in place of SongID.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/UpdateMessageAsDownloaded", ReplyAction:="*")>  _
    Function UpdateMessageAsDownloaded(ByVal SiteID As System.Guid, ByVal MessageID As System.Guid) As Integer
    
    ''' <summary>
    ''' This is a plain-parameter operation like the two above. Its Integer result is returned
    ''' unchanged to the caller.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/UpdateSongAsDeleted", ReplyAction:="*")>  _
    Function UpdateSongAsDeleted(ByVal SiteID As System.Guid, ByVal SongID As System.Guid) As Integer
    
    ''' <summary>
    ''' This sends one play record per call, with PlayedTime and Player as separate elements.
    ''' AddBulkSongHistoryRecords below takes a request object instead.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/AddSongHistoryRecord", ReplyAction:="*")>  _
    Function AddSongHistoryRecord(ByVal SiteID As System.Guid, ByVal SongID As System.Guid, ByVal PlayedTime As System.DateTime, ByVal Player As Integer) As Integer
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/AddBulkSongHistoryRecords", ReplyAction:="*")>  _
    Function AddBulkSongHistoryRecords(ByVal request As PelsaNix.GalmedexLibraryService.AddBulkSongHistoryRecordsRequest) As PelsaNix.GalmedexLibraryService.AddBulkSongHistoryRecordsResponse
    
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/AddBulkMessageHistoryRecords", ReplyAction:="*")>  _
    Function AddBulkMessageHistoryRecords(ByVal request As PelsaNix.GalmedexLibraryService.AddBulkMessageHistoryRecordsRequest) As PelsaNix.GalmedexLibraryService.AddBulkMessageHistoryRecordsResponse
    
    ''' <summary>
    ''' The Action uses the spelling Get_Message_IDs_To_Update, which differs in underscores from
    ''' Get_SongIDs_To_Update, and must match the service literally.
    ''' </summary>
    <System.ServiceModel.OperationContractAttribute(Action:="http://updates.example/Get_Message_IDs_To_Update", ReplyAction:="*")>  _
    Function Get_Message_IDs_To_Update(ByVal request As PelsaNix.GalmedexLibraryService.Get_Message_IDs_To_UpdateRequest) As PelsaNix.GalmedexLibraryService.Get_Message_IDs_To_UpdateResponse
End Interface
End Namespace
