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
