Imports PelsaNix

Public Class SmallDialogTests

    <Fact>
    Public Sub EnterPasswordReturnsWhatWasTyped()
        Using box As New frmEnterPassword()
            ' Shown fires once the modal loop is running, so filling the box and clicking OK there
            ' lets ShowDialog return without anyone at the keyboard.
            AddHandler box.Shown, Sub()
                                      box.PasswordBox.Text = "s3cret"
                                      box.OkButton.PerformClick()
                                  End Sub
            Dim typed As String = Nothing
            ' The dialog's own ShowDialog overload fills typed with the entered text, as the next
            ' assertion relies on.
            Assert.Equal(DialogResult.OK, box.ShowDialog("Title", "Prompt", "", typed, False, True))
            Assert.Equal("s3cret", typed)
        End Using
    End Sub

    <Fact>
    Public Sub EnterPasswordRefusesAnEmptyEntryWhereBlankIsNotValid()
        Using box As New frmEnterPassword()
            Dim okEnabled As Boolean = True
            AddHandler box.Shown, Sub()
                                      ' OK's state is read while the box is still empty; if
                                      ' clicking OK leaves the dialog open, Cancel closes it so
                                      ' ShowDialog returns instead of waiting forever.
                                      okEnabled = box.OkButton.Enabled
                                      box.OkButton.PerformClick()
                                      If box.Visible Then box.CancelButton.PerformClick()
                                  End Sub
            Dim typed As String = Nothing
            Assert.Equal(DialogResult.Cancel, box.ShowDialog("Title", "Prompt", "", typed, False, True))
            Assert.False(okEnabled)
            Assert.Equal("", typed)
        End Using
    End Sub

    <Fact>
    Public Sub OpenPlaylistReturnsOkForLoadAndYesForClose()
        ' Each pair gives the button to press and the DialogResult that ShowDialog must return: OK
        ' for "ok", Yes for "yes".
        For Each pair In {Tuple.Create("ok", DialogResult.OK), Tuple.Create("yes", DialogResult.Yes)}
            Using dialog As New DialogOpenPlaylist()
                ' VB gives each For Each iteration its own pair variable, so the lambda sees the
                ' pair of its own pass.
                AddHandler dialog.Shown, Sub() If pair.Item1 = "ok" Then dialog.OkButton.PerformClick() Else dialog.YesButton.PerformClick()
                Assert.Equal(pair.Item2, dialog.ShowDialog())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ScanDeviceNamesTheDriveAndReturnsOkForScan()
        Using dialog As New DialogScanDevice With {.DriveLetter = "E"}
            Dim status As String = Nothing
            AddHandler dialog.Shown, Sub()
                                         ' The label is read inside Shown, after the dialog has
                                         ' built its text from DriveLetter "E".
                                         status = dialog.StatusLabel.Text
                                         dialog.OkButton.PerformClick()
                                     End Sub
            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
            Assert.Contains("drive E:", status)
        End Using
    End Sub

    <Fact>
    Public Sub SplashScreenShowsTheProgramVersion()
        Using splash As New SplashScreen()
            splash.Show()
            Dim v = GetType(SplashScreen).Assembly.GetName().Version
            ' For a version 2.5.x.y the label must start with "v2.05.", because {1:00} pads Minor
            ' to two digits.
            Assert.StartsWith(String.Format("v{0}.{1:00}.", v.Major, v.Minor), splash.VersionLabel.Text)
            splash.Close()
        End Using
    End Sub

End Class
