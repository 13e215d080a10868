Imports System.Data.SQLite

''' <summary>
''' The settings dialog. Its Load stops at LoadSyncRights, whose SQL is a hidden text
''' (ResourceStrings 320265505); what Load does before that is checked here.
''' </summary>
<Collection("Dialogs")>
Public Class SettingsTests

    <Fact>
    Public Sub LoadFillsTheBoxesAndDescribesTheCronExpressionThenStopsAtTheHiddenRightsQuery()
        DataRoutines.Connection.Close()
        DataRoutines.Connection.ConnectionString = "Data Source=" & Path.GetTempFileName()
        ' Opened on a thread of its own: the library sync tests' in-process server leaves a finished
        ' TransactionScope on pooled threads, and Open reads Transaction.Current.
        Dim opener As New Threading.Thread(Sub() DataRoutines.Connection.Open())
        opener.Start()
        opener.Join()
        AppSettings.GetInstance.UpdateCronExpression = "0 0/30 * * * ?"
        AppSettings.GetInstance.SyncFolderList = "/music/a|/music/b"
        Using settings As New frmSettings()
            Assert.Equal(7, settings.RightsList.Items.Count)
            Dim stopped As Exception = Nothing
            Dim handler As Threading.ThreadExceptionEventHandler = Sub(sender, e) stopped = e.Exception
            AddHandler Application.ThreadException, handler
            settings.Show()
            RemoveHandler Application.ThreadException, handler
            Assert.IsType(Of SQLiteException)(stopped)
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

End Class

''' <summary>
''' The dialogs' tests set shared settings (UpdateBaseDirectory, which the library sync also sets) and use
''' DataRoutines' one connection, so they run alone, after the tests that run side by side.
''' </summary>
<CollectionDefinition("Dialogs", DisableParallelization:=True)>
Public Class DialogsCollection
End Class
