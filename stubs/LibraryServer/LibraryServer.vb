' A stand-in for the remote library service and its S3 store, which cannot be had here. It answers,
' on its port (Mono's WCF host takes every interface of it), the SOAP operations the program calls
' (with the program's own contract types and TripleDesCipher) and the S3 GET that TransferUtility.Download
' makes, from a data folder:
'   sites.txt                 one line per site: <endpoint code> <site id>
'   songs.txt                 one line per song: <song id> TAB <audio file name> TAB <title>
'   <site id>/credentials.txt three lines: access key, secret key, bucket
'   <site id>/update.txt      ids of the songs the site is to download (one a line)
'   <site id>/delete.txt      ids of the songs the site is to delete
'   <site id>/downloaded.txt, deleted.txt   written by the server when the site reports them
'   <bucket>/<file name>      the song packages, served bit-inverted
Imports System.IO
Imports System.Net
Imports System.ServiceModel
Imports PelsaNix
Imports PelsaNix.GalmedexLibraryService

Public Module Program

    ''' <summary>LibraryServer.exe PORT DATAFOLDER: SOAP at /GalmedexLibrary.asmx, S3 at /.</summary>
    Public Sub Main(args As String())
        Dim server As New LibraryServer(Integer.Parse(args(0)), Path.GetFullPath(args(1)))
        server.Start()
        Console.WriteLine("Library server on http://127.0.0.1:{0}/ serving {1}", args(0), args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module

Public Class LibraryServer
    Implements IDisposable

    Private ReadOnly port As Integer
    Private ReadOnly dataFolder As String
    Private host As ServiceHost
    Private store As HttpListener

    Public Sub New(port As Integer, dataFolder As String)
        Me.port = port
        Me.dataFolder = dataFolder
    End Sub

    Public Sub Start()
        host = New ServiceHost(New LibraryService(dataFolder), New Uri("http://127.0.0.1:" & port & "/"))
        host.AddServiceEndpoint(GetType(GalmedexLibrarySoap), New BasicHttpBinding() With {.MaxReceivedMessageSize = 67108864}, "GalmedexLibrary.asmx")
        host.Open()
        store = New HttpListener()
        ' Mono's WCF host answers every other path of the port, so each bucket gets its own prefix.
        For Each credentials As String In Directory.GetFiles(dataFolder, "credentials.txt", SearchOption.AllDirectories)
            Dim bucket As String = File.ReadAllLines(credentials)(2).Trim()
            If Not store.Prefixes.Contains("http://*:" & port & "/" & bucket & "/") Then store.Prefixes.Add("http://*:" & port & "/" & bucket & "/")
        Next
        store.Prefixes.Add("http://*:" & port & "/song/")
        store.Start()
        store.BeginGetContext(AddressOf OnStoreRequest, Nothing)
    End Sub

    ''' <summary>S3 path-style GET/HEAD /bucket/key: the package bit-inverted, ETag = MD5 of the body.</summary>
    Private Sub OnStoreRequest(result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = store.EndGetContext(result)
        Catch ex As Exception
            Return
        End Try
        store.BeginGetContext(AddressOf OnStoreRequest, Nothing)
        If AnswerSongLookup(context) Then Return
        Dim response As HttpListenerResponse = context.Response
        ' Any request is answered here without checking its signature or credentials, unlike S3,
        ' which refuses an unsigned or wrongly signed request for a private object with 403.
        Dim key As String = Uri.UnescapeDataString(context.Request.Url.AbsolutePath).TrimStart("/"c)
        Dim file As String = Path.Combine(dataFolder, key.Replace("/"c, Path.DirectorySeparatorChar))
        If key.Contains("..") OrElse Not IO.File.Exists(file) Then
            response.StatusCode = 404
            Dim text As Byte() = System.Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?><Error><Code>NoSuchKey</Code><Message>The specified key does not exist.</Message></Error>")
            response.ContentType = "application/xml"
            response.OutputStream.Write(text, 0, text.Length)
            response.Close()
            Return
        End If
        Dim body As Byte() = IO.File.ReadAllBytes(file)
        For i As Integer = 0 To body.Length - 1
            body(i) = Not body(i)
        Next
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            response.AddHeader("ETag", """" & BitConverter.ToString(md5.ComputeHash(body)).Replace("-", "").ToLowerInvariant() & """")
        End Using
        response.ContentType = "application/octet-stream"
        response.AddHeader("Last-Modified", IO.File.GetLastWriteTimeUtc(file).ToString("R"))
        response.ContentLength64 = body.Length
        ' A Range header is ignored in this stub and the whole body is always sent with 200,
        ' unlike S3, which answers a range request with 206 and only the asked bytes.
        If context.Request.HttpMethod <> "HEAD" Then response.OutputStream.Write(body, 0, body.Length)
        response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If host IsNot Nothing Then host.Close()
        If store IsNot Nothing Then store.Close()
    End Sub

End Class

''' <summary>The service operations the program calls; the others answer a fault.</summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Single)>
Public Class LibraryService
    Implements GalmedexLibrarySoap

    Private ReadOnly dataFolder As String

    Public Sub New(dataFolder As String)
        Me.dataFolder = dataFolder
    End Sub

    Private Function Lines(ParamArray parts As String()) As List(Of String)
        Dim file As String = Path.Combine(dataFolder, Path.Combine(parts))
        If Not IO.File.Exists(file) Then Return New List(Of String)
        Return IO.File.ReadAllLines(file).Where(Function(l) l.Trim().Length > 0).Select(Function(l) l.Trim()).ToList()
    End Function

    Private Function Ids(site As Guid, list As String) As ArrayOfGuid
        Dim result As New ArrayOfGuid
        result.AddRange(Lines(site.ToString(), list).Select(Function(l) Guid.Parse(l)))
        Return result
    End Function

    ''' <summary>Takes the song off the site's to-do list and records it as done.</summary>
    Private Function Report(site As Guid, song As Guid, list As String, done As String) As Integer
        Dim pending As List(Of String) = Lines(site.ToString(), list)
        If pending.RemoveAll(Function(l) Guid.Parse(l) = song) = 0 Then Return 0
        File.WriteAllLines(Path.Combine(dataFolder, site.ToString(), list), pending)
        File.AppendAllText(Path.Combine(dataFolder, site.ToString(), done), song.ToString() & Environment.NewLine)
        Return 1
    End Function

    Public Function Request_SiteID_FromHash(request As Request_SiteID_FromHashRequest) As Request_SiteID_FromHashResponse Implements GalmedexLibrarySoap.Request_SiteID_FromHash
        Dim code As Guid = Guid.Parse(TripleDesCipher.Decrypt(request.Body.Hash))
        Dim site As Guid = Guid.Empty
        For Each line As String In Lines("sites.txt")
            Dim parts As String() = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If Guid.Parse(parts(0)) = code Then site = Guid.Parse(parts(1))
        Next
        Return New Request_SiteID_FromHashResponse(New Request_SiteID_FromHashResponseBody(site))
    End Function

    Public Function Request_Credentials(request As Request_CredentialsRequest) As Request_CredentialsResponse Implements GalmedexLibrarySoap.Request_Credentials
        Dim parts As List(Of String) = Lines(request.Body.SiteID.ToString(), "credentials.txt")
        If parts.Count < 3 Then Throw New FaultException("No credentials for this site.")
        Dim credential As New Credential With {.Part1 = TripleDesCipher.Encrypt(parts(0)), .Part2 = TripleDesCipher.Encrypt(parts(1)), .Part3 = TripleDesCipher.Encrypt(parts(2))}
        Return New Request_CredentialsResponse(New Request_CredentialsResponseBody(credential))
    End Function

    Public Function Get_SongIDs_To_Update(request As Get_SongIDs_To_UpdateRequest) As Get_SongIDs_To_UpdateResponse Implements GalmedexLibrarySoap.Get_SongIDs_To_Update
        Return New Get_SongIDs_To_UpdateResponse(New Get_SongIDs_To_UpdateResponseBody(Ids(request.Body.SiteID, "update.txt")))
    End Function

    Public Function Get_SongIDs_To_Delete(request As Get_SongIDs_To_DeleteRequest) As Get_SongIDs_To_DeleteResponse Implements GalmedexLibrarySoap.Get_SongIDs_To_Delete
        Return New Get_SongIDs_To_DeleteResponse(New Get_SongIDs_To_DeleteResponseBody(Ids(request.Body.SiteID, "delete.txt")))
    End Function

    Public Function Get_Song(request As Get_SongRequest) As Get_SongResponse Implements GalmedexLibrarySoap.Get_Song
        Dim song As Song = Nothing
        For Each line As String In Lines("songs.txt")
            Dim parts As String() = line.Split(ControlChars.Tab)
            If Guid.Parse(parts(0)) = request.Body.SongID Then
                song = New Song With {.SongID = request.Body.SongID, .AudioFilename = parts(1), .Title = If(parts.Length > 2, parts(2), Nothing),
                                      .CommenceDate = Date.Today, .ExpireDate = Date.Today.AddYears(10)}
            End If
        Next
        Return New Get_SongResponse(New Get_SongResponseBody(song))
    End Function

    Public Function UpdateSongAsDownloaded(SiteID As Guid, SongID As Guid) As Integer Implements GalmedexLibrarySoap.UpdateSongAsDownloaded
        Return Report(SiteID, SongID, "update.txt", "downloaded.txt")
    End Function

    Public Function UpdateSongAsDeleted(SiteID As Guid, SongID As Guid) As Integer Implements GalmedexLibrarySoap.UpdateSongAsDeleted
        Return Report(SiteID, SongID, "delete.txt", "deleted.txt")
    End Function

    Public Function Get_MessageIDs_To_Delete(request As Get_MessageIDs_To_DeleteRequest) As Get_MessageIDs_To_DeleteResponse Implements GalmedexLibrarySoap.Get_MessageIDs_To_Delete
        Throw New NotSupportedException()
    End Function

    Public Function Get_Message(request As Get_MessageRequest) As Get_MessageResponse Implements GalmedexLibrarySoap.Get_Message
        Throw New NotSupportedException()
    End Function

    Public Function Get_All_Song_To_Update(request As Get_All_Song_To_UpdateRequest) As Get_All_Song_To_UpdateResponse Implements GalmedexLibrarySoap.Get_All_Song_To_Update
        Throw New NotSupportedException()
    End Function

    Public Function Get_All_Messages_To_Update(request As Get_All_Messages_To_UpdateRequest) As Get_All_Messages_To_UpdateResponse Implements GalmedexLibrarySoap.Get_All_Messages_To_Update
        Throw New NotSupportedException()
    End Function

    Public Function Get_Song_Characteristics(request As Get_Song_CharacteristicsRequest) As Get_Song_CharacteristicsResponse Implements GalmedexLibrarySoap.Get_Song_Characteristics
        Throw New NotSupportedException()
    End Function

    Public Function Get_Channel_Characteristics(request As Get_Channel_CharacteristicsRequest) As Get_Channel_CharacteristicsResponse Implements GalmedexLibrarySoap.Get_Channel_Characteristics
        Throw New NotSupportedException()
    End Function

    Public Function Get_Channel_Songs(request As Get_Channel_SongsRequest) As Get_Channel_SongsResponse Implements GalmedexLibrarySoap.Get_Channel_Songs
        Throw New NotSupportedException()
    End Function

    Public Function Get_Subscribed_Channels(request As Get_Subscribed_ChannelsRequest) As Get_Subscribed_ChannelsResponse Implements GalmedexLibrarySoap.Get_Subscribed_Channels
        Throw New NotSupportedException()
    End Function

    Public Function Get_Att_System_Characteristics(request As Get_Att_System_CharacteristicsRequest) As Get_Att_System_CharacteristicsResponse Implements GalmedexLibrarySoap.Get_Att_System_Characteristics
        Throw New NotSupportedException()
    End Function

    Public Function Get_Message_Wheels(request As Get_Message_WheelsRequest) As Get_Message_WheelsResponse Implements GalmedexLibrarySoap.Get_Message_Wheels
        Throw New NotSupportedException()
    End Function

    Public Function Get_Message_Categories(request As Get_Message_CategoriesRequest) As Get_Message_CategoriesResponse Implements GalmedexLibrarySoap.Get_Message_Categories
        Throw New NotSupportedException()
    End Function

    Public Function Get_Time_Schedule(request As Get_Time_ScheduleRequest) As Get_Time_ScheduleResponse Implements GalmedexLibrarySoap.Get_Time_Schedule
        Throw New NotSupportedException()
    End Function

    Public Function UpdateMessageAsDownloaded(SiteID As Guid, MessageID As Guid) As Integer Implements GalmedexLibrarySoap.UpdateMessageAsDownloaded
        Throw New NotSupportedException()
    End Function

    Public Function AddSongHistoryRecord(SiteID As Guid, SongID As Guid, PlayedTime As Date, Player As Integer) As Integer Implements GalmedexLibrarySoap.AddSongHistoryRecord
        Throw New NotSupportedException()
    End Function

    Public Function AddBulkSongHistoryRecords(request As AddBulkSongHistoryRecordsRequest) As AddBulkSongHistoryRecordsResponse Implements GalmedexLibrarySoap.AddBulkSongHistoryRecords
        Throw New NotSupportedException()
    End Function

    Public Function AddBulkMessageHistoryRecords(request As AddBulkMessageHistoryRecordsRequest) As AddBulkMessageHistoryRecordsResponse Implements GalmedexLibrarySoap.AddBulkMessageHistoryRecords
        Throw New NotSupportedException()
    End Function

    Public Function Get_Message_IDs_To_Update(request As Get_Message_IDs_To_UpdateRequest) As Get_Message_IDs_To_UpdateResponse Implements GalmedexLibrarySoap.Get_Message_IDs_To_Update
        Throw New NotSupportedException()
    End Function

End Class
