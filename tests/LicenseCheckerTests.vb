Imports PelsaNix

Public Class LicenseCheckerTests

    ''' <summary>
    ''' Drives the licence dialog from a timer: enters a code and activates it (the refusal's message
    ''' box is closed), then leaves with Exit. The check must end False; the trial button stays off.
    ''' </summary>
    <Fact>
    Public Sub CheckLicenseRefusesAnEnteredCodeAndExitEndsItFalse()
        Dim stepDone As Integer = 0
        Dim refused As Boolean = False
        Dim trialEnabled As Boolean = True
        Dim started As DateTime = DateTime.Now
        Using driver As New Timer With {.Interval = 300}
            AddHandler driver.Tick,
                Sub()
                    Dim open = Application.OpenForms.Cast(Of Form)().ToList()
                    Dim dialog = open.OfType(Of DialogLicenseInfo)().FirstOrDefault()
                    Dim others = open.Where(Function(f) Not TypeOf f Is DialogLicenseInfo).ToList()
                    If DateTime.Now - started > TimeSpan.FromSeconds(30) Then
                        open.ForEach(Sub(f) f.Close())
                    ElseIf others.Count > 0 Then
                        refused = refused OrElse stepDone = 1
                        others.ForEach(Sub(f) f.Close())
                    ElseIf dialog IsNot Nothing AndAlso stepDone = 0 Then
                        stepDone = 1
                        trialEnabled = dialog.TrialButton.Enabled
                        dialog.LicenseCodeBox.Text = "AAAA-BBBB-CCCC-DDDD"
                        ' Posted, so this timer keeps ticking while the refusal's message box is open.
                        dialog.BeginInvoke(New MethodInvoker(Sub()
                                                                 dialog.ActivateButton.PerformClick()
                                                                 stepDone = 2
                                                             End Sub))
                    ElseIf dialog IsNot Nothing AndAlso stepDone = 2 Then
                        stepDone = 3
                        dialog.ExitButton.PerformClick()
                    End If
                End Sub
            driver.Start()
            Assert.False(LicenseChecker.CheckLicense())
        End Using
        Assert.Equal(3, stepDone)
        Assert.True(refused)
        Assert.False(trialEnabled)
    End Sub

End Class
