' Wraps a SOAP library service for a client program: GalmedexLibrarySoapClient sends calls over a
' WCF channel, and ScheduleItem is one of the data contracts the service returns. Most operations
' come as a pair. A public wrapper takes plain values such as a site, song, message or channel
' Guid, builds a message-contract request object and calls the matching interface member, which
' forwards the request to MyBase.Channel; the wrapper then takes the result out of the response
' Body. UpdateSongAsDownloaded, UpdateMessageAsDownloaded, UpdateSongAsDeleted and
' AddSongHistoryRecord skip the request objects and pass their arguments straight to the channel.
' ScheduleItem values arrive in the array from Get_Time_Schedule and raise PropertyChanged only
' when a property's value actually changes.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ServiceModel

Namespace GalmedexLibraryService
    
    ''' <summary>
    ''' Client proxy for the GalmedexLibrarySoap contract. ClientBase owns the channel and its
    ''' lifetime, so a caller creates an instance, calls operations, then closes or aborts it
    ''' through the ClientBase members. Any call can throw the usual WCF exceptions (for example
    ''' CommunicationException, TimeoutException or FaultException) instead of returning, and none
    ''' of the wrappers here catches them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GalmedexLibrarySoapClient
        Inherits System.ServiceModel.ClientBase(Of PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap)
        Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap
        
        ''' <summary>
        ''' Uses the endpoint configured for this contract in the application configuration;
        ''' ClientBase needs exactly one such endpoint when no name is given, and throws otherwise.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks a named endpoint element from configuration, for when several endpoints share this
        ''' contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviours from the named endpoint but replaces its address with
        ''' remoteAddress, given here as a URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string form, but the address is an EndpointAddress object, which can also
        ''' carry identity and headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code from a binding and an address, so no configuration
        ''' entry is read.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Interface member behind Get_SongIDs_To_Delete: it takes and returns the message-contract
        ''' types and only forwards to the channel. The Advanced browsable state hides it from
        ''' IntelliSense by default, so callers see the Guid-based wrapper instead. The same shape
        ''' repeats for every operation below that has a request object.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_SongIDs_To_Delete(ByVal request As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_DeleteRequest) As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_DeleteResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_SongIDs_To_Delete
            ' MyBase.Channel is the proxy ClientBase creates for the contract; the call serializes
            ' the request, sends it, and blocks until a response or a fault comes back.
            Return MyBase.Channel.Get_SongIDs_To_Delete(request)
        End Function
        
        ''' <summary>
        ''' Convenience form: SiteID goes in and the service's list of Guids comes out, with the
        ''' request and response envelopes built and opened here.
        ''' </summary>
        Public Function Get_SongIDs_To_Delete(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.ArrayOfGuid
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_DeleteRequest = New PelsaNix.GalmedexLibraryService.Get_SongIDs_To_DeleteRequest()
            ' The body object is created here rather than assumed, so the SiteID assignment below
            ' always has an instance to write into.
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_SongIDs_To_DeleteRequestBody()
            inValue.Body.SiteID = SiteID
            ' The cast to the interface selects the member that takes the request object (the one
            ' just above) rather than this Guid overload, so the call goes through the channel
            ' forwarding.
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_DeleteResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_SongIDs_To_Delete(inValue)
            ' Only the result field of the response body is handed back; anything else in the
            ' response message is dropped here.
            Return retVal.Body.Get_SongIDs_To_DeleteResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_MessageIDs_To_Delete(ByVal request As PelsaNix.GalmedexLibraryService.Get_MessageIDs_To_DeleteRequest) As PelsaNix.GalmedexLibraryService.Get_MessageIDs_To_DeleteResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_MessageIDs_To_Delete
            Return MyBase.Channel.Get_MessageIDs_To_Delete(request)
        End Function
        
        ''' <summary>
        ''' Same build-call-unwrap sequence as Get_SongIDs_To_Delete, but it returns message Guids
        ''' for the site.
        ''' </summary>
        Public Function Get_MessageIDs_To_Delete(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.ArrayOfGuid
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_MessageIDs_To_DeleteRequest = New PelsaNix.GalmedexLibraryService.Get_MessageIDs_To_DeleteRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_MessageIDs_To_DeleteRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_MessageIDs_To_DeleteResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_MessageIDs_To_Delete(inValue)
            Return retVal.Body.Get_MessageIDs_To_DeleteResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_SongIDs_To_Update(ByVal request As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateRequest) As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_SongIDs_To_Update
            Return MyBase.Channel.Get_SongIDs_To_Update(request)
        End Function
        
        ''' <summary>
        ''' Returns song Guids as ArrayOfGuid; Get_All_Song_To_Update below takes the same SiteID
        ''' but returns Song objects instead of Guids.
        ''' </summary>
        Public Function Get_SongIDs_To_Update(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.ArrayOfGuid
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateRequest = New PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_SongIDs_To_UpdateResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_SongIDs_To_Update(inValue)
            Return retVal.Body.Get_SongIDs_To_UpdateResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Song(ByVal request As PelsaNix.GalmedexLibraryService.Get_SongRequest) As PelsaNix.GalmedexLibraryService.Get_SongResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Song
            Return MyBase.Channel.Get_Song(request)
        End Function
        
        ''' <summary>
        ''' Keyed by SongID rather than SiteID; it is the only song call here that returns a single
        ''' Song instead of an array or a Guid list.
        ''' </summary>
        Public Function Get_Song(ByVal SongID As System.Guid) As PelsaNix.GalmedexLibraryService.Song
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_SongRequest = New PelsaNix.GalmedexLibraryService.Get_SongRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_SongRequestBody()
            inValue.Body.SongID = SongID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_SongResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Song(inValue)
            Return retVal.Body.Get_SongResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Message(ByVal request As PelsaNix.GalmedexLibraryService.Get_MessageRequest) As PelsaNix.GalmedexLibraryService.Get_MessageResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Message
            Return MyBase.Channel.Get_Message(request)
        End Function
        
        ''' <summary>
        ''' Single-object counterpart of Get_Song for a Message, keyed by MessageID.
        ''' </summary>
        Public Function Get_Message(ByVal MessageID As System.Guid) As PelsaNix.GalmedexLibraryService.Message
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_MessageRequest = New PelsaNix.GalmedexLibraryService.Get_MessageRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_MessageRequestBody()
            inValue.Body.MessageID = MessageID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_MessageResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Message(inValue)
            Return retVal.Body.Get_MessageResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Request_Credentials(ByVal request As PelsaNix.GalmedexLibraryService.Request_CredentialsRequest) As PelsaNix.GalmedexLibraryService.Request_CredentialsResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Request_Credentials
            Return MyBase.Channel.Request_Credentials(request)
        End Function
        
        ''' <summary>
        ''' Returns a Credential object for the SiteID, exactly as the service placed it in the
        ''' response body.
        ''' </summary>
        Public Function Request_Credentials(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.Credential
            Dim inValue As PelsaNix.GalmedexLibraryService.Request_CredentialsRequest = New PelsaNix.GalmedexLibraryService.Request_CredentialsRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Request_CredentialsRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Request_CredentialsResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Request_Credentials(inValue)
            Return retVal.Body.Request_CredentialsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Request_SiteID_FromHash(ByVal request As PelsaNix.GalmedexLibraryService.Request_SiteID_FromHashRequest) As PelsaNix.GalmedexLibraryService.Request_SiteID_FromHashResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Request_SiteID_FromHash
            Return MyBase.Channel.Request_SiteID_FromHash(request)
        End Function
        
        ''' <summary>
        ''' The only wrapper whose input is a String rather than a Guid. Its result is a Guid
        ''' structure, so the caller gets a value, never Nothing, once the call succeeds.
        ''' </summary>
        Public Function Request_SiteID_FromHash(ByVal Hash As String) As System.Guid
            Dim inValue As PelsaNix.GalmedexLibraryService.Request_SiteID_FromHashRequest = New PelsaNix.GalmedexLibraryService.Request_SiteID_FromHashRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Request_SiteID_FromHashRequestBody()
            inValue.Body.Hash = Hash
            Dim retVal As PelsaNix.GalmedexLibraryService.Request_SiteID_FromHashResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Request_SiteID_FromHash(inValue)
            Return retVal.Body.Request_SiteID_FromHashResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_All_Song_To_Update(ByVal request As PelsaNix.GalmedexLibraryService.Get_All_Song_To_UpdateRequest) As PelsaNix.GalmedexLibraryService.Get_All_Song_To_UpdateResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_All_Song_To_Update
            Return MyBase.Channel.Get_All_Song_To_Update(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole Song array for the SiteID in one round trip.
        ''' </summary>
        Public Function Get_All_Song_To_Update(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.Song()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_All_Song_To_UpdateRequest = New PelsaNix.GalmedexLibraryService.Get_All_Song_To_UpdateRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_All_Song_To_UpdateRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_All_Song_To_UpdateResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_All_Song_To_Update(inValue)
            Return retVal.Body.Get_All_Song_To_UpdateResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_All_Messages_To_Update(ByVal request As PelsaNix.GalmedexLibraryService.Get_All_Messages_To_UpdateRequest) As PelsaNix.GalmedexLibraryService.Get_All_Messages_To_UpdateResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_All_Messages_To_Update
            Return MyBase.Channel.Get_All_Messages_To_Update(request)
        End Function
        
        ''' <summary>
        ''' Message counterpart of Get_All_Song_To_Update: it returns a Message array for the SiteID
        ''' in one round trip.
        ''' </summary>
        Public Function Get_All_Messages_To_Update(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.Message()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_All_Messages_To_UpdateRequest = New PelsaNix.GalmedexLibraryService.Get_All_Messages_To_UpdateRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_All_Messages_To_UpdateRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_All_Messages_To_UpdateResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_All_Messages_To_Update(inValue)
            Return retVal.Body.Get_All_Messages_To_UpdateResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Song_Characteristics(ByVal request As PelsaNix.GalmedexLibraryService.Get_Song_CharacteristicsRequest) As PelsaNix.GalmedexLibraryService.Get_Song_CharacteristicsResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Song_Characteristics
            Return MyBase.Channel.Get_Song_Characteristics(request)
        End Function
        
        ''' <summary>
        ''' Keyed by SongID; returns that song's SongCharacteristic array.
        ''' </summary>
        Public Function Get_Song_Characteristics(ByVal SongID As System.Guid) As PelsaNix.GalmedexLibraryService.SongCharacteristic()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_Song_CharacteristicsRequest = New PelsaNix.GalmedexLibraryService.Get_Song_CharacteristicsRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_Song_CharacteristicsRequestBody()
            inValue.Body.SongID = SongID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_Song_CharacteristicsResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Song_Characteristics(inValue)
            Return retVal.Body.Get_Song_CharacteristicsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Channel_Characteristics(ByVal request As PelsaNix.GalmedexLibraryService.Get_Channel_CharacteristicsRequest) As PelsaNix.GalmedexLibraryService.Get_Channel_CharacteristicsResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Channel_Characteristics
            Return MyBase.Channel.Get_Channel_Characteristics(request)
        End Function
        
        ''' <summary>
        ''' Keyed by ChannelID rather than by site, like Get_Channel_Songs below.
        ''' </summary>
        Public Function Get_Channel_Characteristics(ByVal ChannelID As System.Guid) As PelsaNix.GalmedexLibraryService.ChannelCharacteristic()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_Channel_CharacteristicsRequest = New PelsaNix.GalmedexLibraryService.Get_Channel_CharacteristicsRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_Channel_CharacteristicsRequestBody()
            inValue.Body.ChannelID = ChannelID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_Channel_CharacteristicsResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Channel_Characteristics(inValue)
            Return retVal.Body.Get_Channel_CharacteristicsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Channel_Songs(ByVal request As PelsaNix.GalmedexLibraryService.Get_Channel_SongsRequest) As PelsaNix.GalmedexLibraryService.Get_Channel_SongsResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Channel_Songs
            Return MyBase.Channel.Get_Channel_Songs(request)
        End Function
        
        ''' <summary>
        ''' Returns Song_Category_Mapping records for the channel rather than Song objects.
        ''' </summary>
        Public Function Get_Channel_Songs(ByVal ChannelID As System.Guid) As PelsaNix.GalmedexLibraryService.Song_Category_Mapping()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_Channel_SongsRequest = New PelsaNix.GalmedexLibraryService.Get_Channel_SongsRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_Channel_SongsRequestBody()
            inValue.Body.ChannelID = ChannelID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_Channel_SongsResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Channel_Songs(inValue)
            Return retVal.Body.Get_Channel_SongsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Subscribed_Channels(ByVal request As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsRequest) As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Subscribed_Channels
            Return MyBase.Channel.Get_Subscribed_Channels(request)
        End Function
        
        ''' <summary>
        ''' Returns the Channel array for the SiteID.
        ''' </summary>
        Public Function Get_Subscribed_Channels(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.Channel()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsRequest = New PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_Subscribed_ChannelsResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Subscribed_Channels(inValue)
            Return retVal.Body.Get_Subscribed_ChannelsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Att_System_Characteristics(ByVal request As PelsaNix.GalmedexLibraryService.Get_Att_System_CharacteristicsRequest) As PelsaNix.GalmedexLibraryService.Get_Att_System_CharacteristicsResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Att_System_Characteristics
            Return MyBase.Channel.Get_Att_System_Characteristics(request)
        End Function
        
        ''' <summary>
        ''' Returns a SystemCategory array for the SiteID, although the operation name speaks of
        ''' characteristics.
        ''' </summary>
        Public Function Get_Att_System_Characteristics(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.SystemCategory()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_Att_System_CharacteristicsRequest = New PelsaNix.GalmedexLibraryService.Get_Att_System_CharacteristicsRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_Att_System_CharacteristicsRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_Att_System_CharacteristicsResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Att_System_Characteristics(inValue)
            Return retVal.Body.Get_Att_System_CharacteristicsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Message_Wheels(ByVal request As PelsaNix.GalmedexLibraryService.Get_Message_WheelsRequest) As PelsaNix.GalmedexLibraryService.Get_Message_WheelsResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Message_Wheels
            Return MyBase.Channel.Get_Message_Wheels(request)
        End Function
        
        ''' <summary>
        ''' Returns the MessageWheels array for the SiteID.
        ''' </summary>
        Public Function Get_Message_Wheels(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.MessageWheels()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_Message_WheelsRequest = New PelsaNix.GalmedexLibraryService.Get_Message_WheelsRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_Message_WheelsRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_Message_WheelsResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Message_Wheels(inValue)
            Return retVal.Body.Get_Message_WheelsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Message_Categories(ByVal request As PelsaNix.GalmedexLibraryService.Get_Message_CategoriesRequest) As PelsaNix.GalmedexLibraryService.Get_Message_CategoriesResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Message_Categories
            Return MyBase.Channel.Get_Message_Categories(request)
        End Function
        
        ''' <summary>
        ''' Returns the MessageCategory array for the SiteID.
        ''' </summary>
        Public Function Get_Message_Categories(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.MessageCategory()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_Message_CategoriesRequest = New PelsaNix.GalmedexLibraryService.Get_Message_CategoriesRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_Message_CategoriesRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_Message_CategoriesResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Message_Categories(inValue)
            Return retVal.Body.Get_Message_CategoriesResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Time_Schedule(ByVal request As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleRequest) As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Time_Schedule
            Return MyBase.Channel.Get_Time_Schedule(request)
        End Function
        
        ''' <summary>
        ''' Returns an array of the ScheduleItem contract defined at the end of this file; the data
        ''' contract serializer fills each item's fields from the response body.
        ''' </summary>
        Public Function Get_Time_Schedule(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.ScheduleItem()
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleRequest = New PelsaNix.GalmedexLibraryService.Get_Time_ScheduleRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_Time_ScheduleRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_Time_ScheduleResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Time_Schedule(inValue)
            Return retVal.Body.Get_Time_ScheduleResult
        End Function
        
        ''' <summary>
        ''' Has no message-contract wrapper: it is both the public method and the interface
        ''' implementation. It passes SiteID and SongID straight to the channel and returns the
        ''' service's Integer unchanged.
        ''' </summary>
        Public Function UpdateSongAsDownloaded(ByVal SiteID As System.Guid, ByVal SongID As System.Guid) As Integer Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.UpdateSongAsDownloaded
            Return MyBase.Channel.UpdateSongAsDownloaded(SiteID, SongID)
        End Function
        
        ''' <summary>
        ''' Same direct pass-through as UpdateSongAsDownloaded, but for a message.
        ''' </summary>
        Public Function UpdateMessageAsDownloaded(ByVal SiteID As System.Guid, ByVal MessageID As System.Guid) As Integer Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.UpdateMessageAsDownloaded
            Return MyBase.Channel.UpdateMessageAsDownloaded(SiteID, MessageID)
        End Function
        
        ''' <summary>
        ''' Direct pass-through like the two methods above; the Integer result is whatever the
        ''' service returns.
        ''' </summary>
        Public Function UpdateSongAsDeleted(ByVal SiteID As System.Guid, ByVal SongID As System.Guid) As Integer Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.UpdateSongAsDeleted
            Return MyBase.Channel.UpdateSongAsDeleted(SiteID, SongID)
        End Function
        
        ''' <summary>
        ''' Sends one play record: PlayedTime and Player go to the channel as given.
        ''' AddBulkSongHistoryRecords below sends many plays in one call.
        ''' </summary>
        Public Function AddSongHistoryRecord(ByVal SiteID As System.Guid, ByVal SongID As System.Guid, ByVal PlayedTime As Date, ByVal Player As Integer) As Integer Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.AddSongHistoryRecord
            Return MyBase.Channel.AddSongHistoryRecord(SiteID, SongID, PlayedTime, Player)
        End Function
        
        ''' <summary>
        ''' Here the interface member keeps the operation's own name, so the two
        ''' AddBulkSongHistoryRecords members are overloads told apart only by their parameter
        ''' lists: one request object, or a SiteID plus an array.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function AddBulkSongHistoryRecords(ByVal request As PelsaNix.GalmedexLibraryService.AddBulkSongHistoryRecordsRequest) As PelsaNix.GalmedexLibraryService.AddBulkSongHistoryRecordsResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.AddBulkSongHistoryRecords
            Return MyBase.Channel.AddBulkSongHistoryRecords(request)
        End Function
        
        ''' <summary>
        ''' SongPlays goes into the request body as the same array reference. Nothing here checks or
        ''' splits it, so the whole array travels in one message.
        ''' </summary>
        Public Sub AddBulkSongHistoryRecords(ByVal SiteID As System.Guid, ByVal SongPlays() As PelsaNix.GalmedexLibraryService.SongHistoryItem)
            Dim inValue As PelsaNix.GalmedexLibraryService.AddBulkSongHistoryRecordsRequest = New PelsaNix.GalmedexLibraryService.AddBulkSongHistoryRecordsRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.AddBulkSongHistoryRecordsRequestBody()
            inValue.Body.SiteID = SiteID
            inValue.Body.SongPlays = SongPlays
            ' The response is discarded, so the Sub returns nothing to the caller; failures still
            ' surface as exceptions from the channel.
            CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).AddBulkSongHistoryRecords(inValue)
        End Sub
        
        ''' <summary>
        ''' Same overload pattern as AddBulkSongHistoryRecords, for MessageHistoryItem plays.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function AddBulkMessageHistoryRecords(ByVal request As PelsaNix.GalmedexLibraryService.AddBulkMessageHistoryRecordsRequest) As PelsaNix.GalmedexLibraryService.AddBulkMessageHistoryRecordsResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.AddBulkMessageHistoryRecords
            Return MyBase.Channel.AddBulkMessageHistoryRecords(request)
        End Function
        
        ''' <summary>
        ''' Builds one request holding SiteID and the whole Plays array, then drops the response, as
        ''' the song version does.
        ''' </summary>
        Public Sub AddBulkMessageHistoryRecords(ByVal SiteID As System.Guid, ByVal Plays() As PelsaNix.GalmedexLibraryService.MessageHistoryItem)
            Dim inValue As PelsaNix.GalmedexLibraryService.AddBulkMessageHistoryRecordsRequest = New PelsaNix.GalmedexLibraryService.AddBulkMessageHistoryRecordsRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.AddBulkMessageHistoryRecordsRequestBody()
            inValue.Body.SiteID = SiteID
            inValue.Body.Plays = Plays
            CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).AddBulkMessageHistoryRecords(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GalmedexLibraryService_GalmedexLibrarySoap_Get_Message_IDs_To_Update(ByVal request As PelsaNix.GalmedexLibraryService.Get_Message_IDs_To_UpdateRequest) As PelsaNix.GalmedexLibraryService.Get_Message_IDs_To_UpdateResponse Implements PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap.Get_Message_IDs_To_Update
            Return MyBase.Channel.Get_Message_IDs_To_Update(request)
        End Function
        
        ''' <summary>
        ''' Message counterpart of Get_SongIDs_To_Update, returning ArrayOfGuid for the SiteID.
        ''' </summary>
        Public Function Get_Message_IDs_To_Update(ByVal SiteID As System.Guid) As PelsaNix.GalmedexLibraryService.ArrayOfGuid
            Dim inValue As PelsaNix.GalmedexLibraryService.Get_Message_IDs_To_UpdateRequest = New PelsaNix.GalmedexLibraryService.Get_Message_IDs_To_UpdateRequest()
            inValue.Body = New PelsaNix.GalmedexLibraryService.Get_Message_IDs_To_UpdateRequestBody()
            inValue.Body.SiteID = SiteID
            Dim retVal As PelsaNix.GalmedexLibraryService.Get_Message_IDs_To_UpdateResponse = CType(Me,PelsaNix.GalmedexLibraryService.GalmedexLibrarySoap).Get_Message_IDs_To_Update(inValue)
            Return retVal.Body.Get_Message_IDs_To_UpdateResult
        End Function
    End Class
    
    ''' <summary>
    ''' Data contract for one schedule entry, matched on the wire by the name ScheduleItem and the
    ''' namespace given here. The class can be renamed without changing the XML, but changing Name
    ''' or Namespace stops it from matching the service's elements.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ScheduleItem", [Namespace]:="http://updates.musiclibrary.example/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ScheduleItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds XML members the serializer does not recognise, so they survive a read-then-write
        ''' round trip. NonSerialized keeps this field out of the binary serialization enabled by
        ''' the Serializable attribute.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Backing fields start at Guid.Empty or zero until the serializer or a setter fills them.
        ''' </summary>
        Private ScheduleIDField As System.Guid
        
        Private StartTimeField As Integer
        
        Private DayOfWeekField As Integer
        
        Private ZoneField As Integer
        
        Private SetIDField As System.Guid
        
        Private WheelIDField As System.Guid
        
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
        ''' IsRequired means that deserializing a ScheduleItem without this element throws
        ''' SerializationException rather than leaving the default value.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ScheduleID() As System.Guid
            Get
                Return Me.ScheduleIDField
            End Get
            Set
                ' The setter compares first so that PropertyChanged fires only on a real change;
                ' assigning the same Guid again raises nothing.
                If (Me.ScheduleIDField.Equals(value) <> true) Then
                    Me.ScheduleIDField = value
                    Me.RaisePropertyChanged("ScheduleID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' ScheduleID and StartTime carry no Order, so the serializer writes them first, in
        ''' alphabetical order (ScheduleID, then StartTime), before the ordered members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property StartTime() As Integer
            Get
                Return Me.StartTimeField
            End Get
            Set
                ' Integer Equals compares values. For example, setting StartTime from 5 to 5
                ' raises no event, while setting it from 5 to 6 raises one event named StartTime.
                If (Me.StartTimeField.Equals(value) <> true) Then
                    Me.StartTimeField = value
                    Me.RaisePropertyChanged("StartTime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 onward fixes the rest of the sequence as DayOfWeek, Zone, SetID, WheelID.
        ''' Elements arriving in another order are not matched to these members, and because every
        ''' member is IsRequired, such a read fails.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property DayOfWeek() As Integer
            Get
                Return Me.DayOfWeekField
            End Get
            Set
                If (Me.DayOfWeekField.Equals(value) <> true) Then
                    Me.DayOfWeekField = value
                    Me.RaisePropertyChanged("DayOfWeek")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property Zone() As Integer
            Get
                Return Me.ZoneField
            End Get
            Set
                If (Me.ZoneField.Equals(value) <> true) Then
                    Me.ZoneField = value
                    Me.RaisePropertyChanged("Zone")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property SetID() As System.Guid
            Get
                Return Me.SetIDField
            End Get
            Set
                If (Me.SetIDField.Equals(value) <> true) Then
                    Me.SetIDField = value
                    Me.RaisePropertyChanged("SetID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property WheelID() As System.Guid
            Get
                Return Me.WheelIDField
            End Get
            Set
                If (Me.WheelIDField.Equals(value) <> true) Then
                    Me.WheelIDField = value
                    Me.RaisePropertyChanged("WheelID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised by each setter after its field changes, carrying the property name as a string.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so setters also work on items
        ''' nobody observes. Protected lets a subclass raise the event for its own members, and the
        ''' name passed must match the property name for binding consumers to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
