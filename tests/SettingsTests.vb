Imports System.Data.SQLite

''' <summary>
''' The settings dialog. Its Load stops at LoadUsers, whose SQL is a hidden text
''' (ResourceStrings 320265505); what Load does before that is checked here.
''' </summary>
<Collection("Dialogs")>
Public Class SettingsTests

    ''' <summary>Shows the dialog on an empty library; returns the exception its Load stopped at.</summary>
    Private Shared Function OpenSettings(ByVal settings As frmSettings) As Exception
        DataRoutines.Connection.Close()
        DataRoutines.Connection.ConnectionString = "Data Source=" & Path.GetTempFileName()
        DataRoutines.Connection.Open()
        Dim stopped As Exception = Nothing
        Dim handler As Threading.ThreadExceptionEventHandler = Sub(sender, e) stopped = e.Exception
        AddHandler Application.ThreadException, handler
        settings.Show()
        RemoveHandler Application.ThreadException, handler
        Return stopped
    End Function

    <Fact>
    Public Sub LoadFillsTheBoxesAndDescribesTheCronExpressionThenStopsAtTheHiddenRightsQuery()
        AppSettings.GetInstance.UpdateCronExpression = "0 0/30 * * * ?"
        AppSettings.GetInstance.SyncFolderList = "/music/a|/music/b"
        Using settings As New frmSettings()
            Assert.Equal(7, settings.RightsList.Items.Count)
            Assert.IsType(Of SQLiteException)(OpenSettings(settings))
            Assert.Equal({"/music/a", "/music/b"}, settings.SyncFolderList.Items.Cast(Of Object)().Select(Function(o) CStr(o)))
            Assert.Equal("0 0/30 * * * ?", settings.CronExpressionBox.Text)
            Dim description As String = settings.CronDescriptionLabel.Text
            Assert.Contains("30", description)
            ' A malformed expression shows the parser's message in place of a description.
            settings.CronExpressionBox.Text = "every now and then"
            Assert.NotEqual(description, settings.CronDescriptionLabel.Text)
            Assert.NotEqual("", settings.CronDescriptionLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CloseSavesTheChangedBpmRangeForTheNextOpeningAndTheNextStart()
        Using settings As New frmSettings()
            OpenSettings(settings)
            settings.BpmRangeTrack.Value = New DevExpress.XtraEditors.Repository.TrackBarRange(90, 140)
            settings.CloseButton.PerformClick()
        End Using
        ' A new start reads the saved user settings.
        PelsaNix.My.Settings.Reload()
        Using settings As New frmSettings()
            OpenSettings(settings)
            Assert.Equal({90, 140}, {settings.BpmRangeTrack.Value.Minimum, settings.BpmRangeTrack.Value.Maximum})
        End Using
    End Sub

    <Fact>
    Public Sub AddUserWithAnEmptyPasswordIsRefusedWithAMessage()
        Using settings As New frmSettings()
            OpenSettings(settings)
            ' OK on the empty password prompt, then OK on whatever box follows.
            Dim boxes As New HashSet(Of Form)
            Dim closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot settings AndAlso f.Visible)
                                        If box Is Nothing Then Return
                                        boxes.Add(box)
                                        box.DialogResult = DialogResult.OK
                                    End Sub
            closer.Start()
            ' The sync tab is removed while the licence refuses, so its button is clicked here directly.
            MainWindowTests.Raise(settings.AddUserButton, "OnClick", EventArgs.Empty)
            closer.Dispose()
            Assert.Equal(2, boxes.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SyncButtonRunsTheLibrarySyncDownloadingAndDeletingTheSitesSongsInTheChosenFolder()
        Dim data As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim library As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Dim code As Guid = Guid.NewGuid(), site As Guid = Guid.NewGuid(), song As Guid = Guid.NewGuid(), gone As Guid = Guid.NewGuid()
        File.WriteAllText(Path.Combine(data, "sites.txt"), Guid.NewGuid().ToString() & " " & Guid.NewGuid().ToString() & vbLf & code.ToString() & " " & site.ToString())
        File.WriteAllText(Path.Combine(data, "songs.txt"), song.ToString() & vbTab & "one.mp3" & vbTab & "One" & vbLf & gone.ToString() & vbTab & "old.mp3" & vbTab & "Old")
        Directory.CreateDirectory(Path.Combine(data, site.ToString()))
        File.WriteAllLines(Path.Combine(data, site.ToString(), "credentials.txt"), {"AKIDLOCAL", "local-secret", "music"})
        File.WriteAllLines(Path.Combine(data, site.ToString(), "update.txt"), {song.ToString()})
        File.WriteAllLines(Path.Combine(data, site.ToString(), "delete.txt"), {gone.ToString()})
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(library).FullName, "old.mp3"), "old")
        Directory.CreateDirectory(Path.Combine(data, "music"))
        File.WriteAllBytes(Path.Combine(data, "music", "one.mp3"), {1, 2, 3})
        Using server As New LibraryServerProcess(data), settings As New frmSettings()
            SongUpdaterTests.PointClientAt(server.Port)
            settings.BaseDirectoryBox.Text = library
            settings.EndPointCodeBox.Text = code.ToString()
            ' The sync tab is removed while the licence refuses, so its button is clicked here directly.
            MainWindowTests.Raise(settings.ApplyEndPointButton, "OnClick", EventArgs.Empty)
            ' Deletions come after the downloads.
            Dim reported As String = Path.Combine(data, site.ToString(), "deleted.txt")
            Dim deadline As Date = Now.AddSeconds(60)
            ' The server may have made the file and not yet written its line.
            While Not (File.Exists(reported) AndAlso File.ReadAllText(reported).Length > 0) AndAlso Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Assert.Equal({gone.ToString()}, File.ReadAllLines(reported))
            Assert.Equal({song.ToString()}, File.ReadAllLines(Path.Combine(data, site.ToString(), "downloaded.txt")))
            Assert.Empty(File.ReadAllLines(Path.Combine(data, site.ToString(), "update.txt")))
            Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(Path.Combine(library, "one.mp3")))
            Assert.False(File.Exists(Path.Combine(library, "old.mp3")))
        End Using
    End Sub

End Class

''' <summary>
''' The dialogs' tests set shared settings (UpdateBaseDirectory, which the library sync also sets) and use
''' DataRoutines' one connection, so they run alone, after the tests that run side by side.
''' </summary>
<CollectionDefinition("Dialogs", DisableParallelization:=True)>
Public Class DialogsCollection
End Class
