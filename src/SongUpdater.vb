Imports System.IO
Imports System.Threading
Imports NLog

''' <summary>
''' The library sync. Start asks the library service which of the site's songs to download and
''' which to delete, fetches each song's package into LibraryDirectory with
''' UpdateDownloader.DownloadFile, deletes the others there, and reports each to the service. It
''' works on a background thread, so the events arrive on that thread. A run ends with SyncCompleted,
''' or with ErrorRaised when the service cannot be used; a song that fails to download raises
''' ErrorRaised, stays unreported (the service lists it again next time) and the run goes on.
''' </summary>
Public Class SongUpdater

    Public Const ErrorService As Integer = 1
    Public Const ErrorUnknownSite As Integer = 2
    Public Const ErrorDownload As Integer = 3

    Private Shared ReadOnly log As Logger = LogManager.GetCurrentClassLogger()

    Public Event SyncStarted()
    Public Event StatusChanged(status As String)
    Public Event ErrorRaised(code As Integer, message As String)
    Public Event SyncCompleted()

    Public Property LibraryDirectory As String
    Public Property SiteHash As Guid

    Private worker As Thread

    ''' <summary>Starts a run in the background; does nothing while one is still going.</summary>
    Public Sub Start()
        If worker IsNot Nothing AndAlso worker.IsAlive Then Return
        worker = New Thread(AddressOf Sync) With {.IsBackground = True, .Name = "SongUpdater"}
        worker.Start()
    End Sub

    Public Sub SetSyncSetting(ByVal libraryFolder As String)
        LibraryDirectory = libraryFolder
    End Sub

    Public Sub SetSyncSetting(ByVal endPointCode As Guid)
        SiteHash = endPointCode
    End Sub

    ''' <summary>Keeps the library folder and the endpoint code in the program's settings.</summary>
    Public Sub Save()
        ApplySettings()
        AppSettings.Instance.Save()
    End Sub

    ''' <summary>DownloadFile takes the site and the target folder from the settings.</summary>
    Private Sub ApplySettings()
        AppSettings.CurrentEndPoint.UpdateBaseDirectory = LibraryDirectory
        AppSettings.CurrentEndPoint.EndPointCode = SiteHash
    End Sub

    Private Sub Sync()
        RaiseEvent SyncStarted()
        Dim client As GalmedexLibraryService.GalmedexLibrarySoapClient = Nothing
        Try
            ApplySettings()
            Directory.CreateDirectory(LibraryDirectory)

            RaiseEvent StatusChanged("Connecting to the library service")
            client = New GalmedexLibraryService.GalmedexLibrarySoapClient()
            Dim site As Guid = client.Request_SiteID_FromHash(TripleDesCipher.Encrypt(SiteHash.ToString))
            If site = Guid.Empty Then
                client.Close()
                RaiseEvent ErrorRaised(ErrorUnknownSite, "The library service does not know this endpoint code.")
                Return
            End If

            Dim toUpdate As List(Of Guid) = If(client.Get_SongIDs_To_Update(site), New List(Of Guid))
            Dim downloaded As Integer = 0, deleted As Integer = 0
            For i As Integer = 0 To toUpdate.Count - 1
                Dim song As GalmedexLibraryService.Song = client.Get_Song(toUpdate(i))
                If song Is Nothing OrElse String.IsNullOrEmpty(song.AudioFilename) Then Continue For
                RaiseEvent StatusChanged(String.Format("Downloading {0} of {1}: {2}", i + 1, toUpdate.Count, song.AudioFilename))
                If UpdateDownloader.DownloadFile(song.AudioFilename) Then
                    client.UpdateSongAsDownloaded(site, song.SongID)
                    downloaded += 1
                Else
                    RaiseEvent ErrorRaised(ErrorDownload, "Could not download " & song.AudioFilename)
                End If
            Next

            Dim toDelete As List(Of Guid) = If(client.Get_SongIDs_To_Delete(site), New List(Of Guid))
            For i As Integer = 0 To toDelete.Count - 1
                Dim song As GalmedexLibraryService.Song = client.Get_Song(toDelete(i))
                If song IsNot Nothing AndAlso Not String.IsNullOrEmpty(song.AudioFilename) Then
                    RaiseEvent StatusChanged(String.Format("Deleting {0} of {1}: {2}", i + 1, toDelete.Count, song.AudioFilename))
                    File.Delete(Path.Combine(LibraryDirectory, song.AudioFilename))
                    deleted += 1
                End If
                client.UpdateSongAsDeleted(site, toDelete(i))
            Next

            client.Close()
            RaiseEvent StatusChanged(String.Format("{0} downloaded, {1} deleted", downloaded, deleted))
        Catch ex As Exception
            log.Error(ex, "Library sync failed")
            If client IsNot Nothing Then client.Abort()
            RaiseEvent ErrorRaised(ErrorService, ex.Message)
            Return
        End Try
        RaiseEvent SyncCompleted()
    End Sub

End Class
