Imports System.Configuration
Imports System.Threading

''' <summary>
''' The library sync against the replacement server (stubs/LibraryServer), started here on a free
''' port of 127.0.0.1 with a data folder made here. The client finds the server through the endpoint
''' address of its configuration (the test's copy of src/App.config); PointClientAt sets it in the
''' loaded section, as Mono does not reread the file on RefreshSection.
''' </summary>
Public Class SongUpdaterTests

    Friend Shared Sub PointClientAt(port As Integer)
        Dim client As System.ServiceModel.Configuration.ClientSection = ConfigurationManager.GetSection("system.serviceModel/client")
        client.Endpoints(0).Address = New Uri("http://127.0.0.1:" & port & "/GalmedexLibrary.asmx")
        Environment.SetEnvironmentVariable("AWS_ENDPOINT_URL_S3", "http://127.0.0.1:" & port)
    End Sub

    ''' <summary>Runs one sync and answers the events it raised, in order.</summary>
    Private Shared Function RunSync(library As String, code As Guid) As List(Of String)
        Dim events As New List(Of String)
        Dim finished As New ManualResetEvent(False)
        Dim updater As New SongUpdater With {.LibraryDirectory = library, .SiteHash = code}
        AddHandler updater.SyncStarted, Sub() events.Add("started")
        AddHandler updater.StatusChanged, Sub(status) events.Add("status")
        AddHandler updater.ErrorRaised, Sub(errorCode, message)
                                            events.Add("error " & errorCode)
                                            finished.Set()
                                        End Sub
        AddHandler updater.SyncCompleted, Sub()
                                              events.Add("completed")
                                              finished.Set()
                                          End Sub
        updater.Start()
        Assert.True(finished.WaitOne(60000))
        Return events
    End Function

    <Fact>
    Public Sub SyncDownloadsAndDeletesTheSitesSongsAndReportsThem()
        Dim data As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim library As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Dim code As Guid = Guid.NewGuid(), site As Guid = Guid.NewGuid()
        Dim keep1 As Guid = Guid.NewGuid(), keep2 As Guid = Guid.NewGuid(), gone As Guid = Guid.NewGuid()
        File.WriteAllText(Path.Combine(data, "sites.txt"), Guid.NewGuid().ToString() & " " & Guid.NewGuid().ToString() & vbLf & code.ToString() & " " & site.ToString() & vbLf)
        File.WriteAllText(Path.Combine(data, "songs.txt"), String.Join(vbLf, keep1.ToString() & vbTab & "one.mp3" & vbTab & "One",
                                                                       keep2.ToString() & vbTab & "two.mp3" & vbTab & "Two", gone.ToString() & vbTab & "old.mp3" & vbTab & "Old"))
        Directory.CreateDirectory(Path.Combine(data, site.ToString()))
        File.WriteAllLines(Path.Combine(data, site.ToString(), "credentials.txt"), {"AKIDLOCAL", "local-secret", "music"})
        File.WriteAllLines(Path.Combine(data, site.ToString(), "update.txt"), {keep1.ToString(), keep2.ToString()})
        File.WriteAllLines(Path.Combine(data, site.ToString(), "delete.txt"), {gone.ToString()})
        Directory.CreateDirectory(Path.Combine(data, "music"))
        Dim one As Byte() = {1, 2, 3, 250}, two As Byte() = Enumerable.Range(0, 10000).Select(Function(i) CByte(i Mod 251)).ToArray()
        File.WriteAllBytes(Path.Combine(data, "music", "one.mp3"), one)
        File.WriteAllBytes(Path.Combine(data, "music", "two.mp3"), two)
        Directory.CreateDirectory(library)
        File.WriteAllText(Path.Combine(library, "old.mp3"), "old")

        Using server As New LibraryServerProcess(data)
            PointClientAt(server.Port)
            Dim events As List(Of String) = RunSync(library, code)

            Assert.Equal("started", events.First())
            Assert.Equal("completed", events.Last())
            Assert.Contains("status", events)
            Assert.DoesNotContain(events, Function(e) e.StartsWith("error"))
            Assert.Equal(one, File.ReadAllBytes(Path.Combine(library, "one.mp3")))
            Assert.Equal(two, File.ReadAllBytes(Path.Combine(library, "two.mp3")))
            Assert.False(File.Exists(Path.Combine(library, "old.mp3")))
            Assert.Equal({keep1.ToString(), keep2.ToString()}, File.ReadAllLines(Path.Combine(data, site.ToString(), "downloaded.txt")))
            Assert.Equal({gone.ToString()}, File.ReadAllLines(Path.Combine(data, site.ToString(), "deleted.txt")))
            Assert.Empty(File.ReadAllLines(Path.Combine(data, site.ToString(), "update.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub SyncWithAnEndpointCodeTheServerDoesNotKnowRaisesError()
        Using server As New LibraryServerProcess(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName)
            PointClientAt(server.Port)
            Dim events As List(Of String) = RunSync(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString()), Guid.NewGuid())
            Assert.Equal({"started", "status", "error " & SongUpdater.ErrorUnknownSite}, events)
        End Using
    End Sub

    <Fact>
    Public Sub SyncWithNoServerRaisesError()
        PointClientAt(LibraryServerProcess.FreePort())
        Dim events As List(Of String) = RunSync(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString()), Guid.NewGuid())
        Assert.Equal({"started", "status", "error " & SongUpdater.ErrorService}, events)
    End Sub

End Class
