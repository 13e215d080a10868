' A licensing dialog that shows this machine's code, takes a license code, and either activates it
' or lets the user continue in trial. When the form loads, a CryptoLicense built from resource
' settings supplies the machine code, and any stored license decides whether the trial button is
' enabled and what the header reads. Typing a code enables Activate. Activate disables itself,
' shows a marquee bar and calls RunScan. RunScan validates the typed code, then saves it and
' closes with OK, or reports the status and re-enables the controls. GetStatusText turns a status
' into the resource text used in messages and in the header.
Imports NLog
Imports LogicNP.CryptoLicensing
Imports System.Runtime.InteropServices
Imports System.Text

Public Class DialogLicenseInfo
    Inherits System.Windows.Forms.Form

    'Animate window
    <DllImport("User32.dll", EntryPoint:="AnimateWindow", CharSet:=CharSet.Auto)> _
    Private Shared Function AnimateWindow(ByVal hwnd As IntPtr, ByVal dwTime As Integer, ByVal dwFlags As Integer) As Integer
    End Function


    ''' <summary>
    ''' The logger name comes from a resource string, and every log message in this dialog goes
    ''' through this one logger.
    ''' </summary>
    Private Logger As Logger = LogManager.GetLogger(ResourceStrings.GetString(320264832))


    ' Code License
    Private _localMachineCode As String
    ''' <summary>
    ''' Mirrors the license code box and is updated on each TextChanged; RunScan reads the box
    ''' directly rather than this field.
    ''' </summary>
    Private _licenseCode As String = String.Empty


    Public Sub New()
        InitializeComponent()
    End Sub


#Region "Form methods"
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' The base call raises Load, so DialogLicenseInfo_Load fills the machine code and header
        ' before the window is animated.
        MyBase.OnLoad(e)
        ' Fades the window in and activates it over 1500 milliseconds.
        AnimateWindow(Me.Handle, 1500, &H80000 Or &H20000 Or &H1)
    End Sub
#End Region


#Region "License Logic"
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' LICENSE LOGIC
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '
    Private Function GetStatusText(ByVal status As LogicNP.CryptoLicensing.LicenseStatus) As String
        ' Each case matches one exact value and the first match wins; a value equal to none of
        ' them, for example 64 Or 16 = 80, falls to Case Else and gets the generic text.
        Select Case status
            Case CType(64, LicenseStatus)
                Return ResourceStrings.GetString(320264269)
            Case CType(16384, LicenseStatus)
                Return ResourceStrings.GetString(320264277)
            Case CType(2097152, LicenseStatus)
                Return ResourceStrings.GetString(320264240)
            Case CType(262144, LicenseStatus)
                Return ResourceStrings.GetString(320264213)
            Case CType(524288, LicenseStatus)
                Return ResourceStrings.GetString(320264419)
            Case CType(26500, LicenseStatus)
                Return ResourceStrings.GetString(320264395)
            Case CType(1024, LicenseStatus)
                Return ResourceStrings.GetString(320264400)
            Case CType(512, LicenseStatus)
                Return ResourceStrings.GetString(320264374)
            Case CType(16, LicenseStatus)
                Return ResourceStrings.GetString(320264348)
            Case CType(2048, LicenseStatus)
                Return ResourceStrings.GetString(320264558)
            Case CType(65536, LicenseStatus)
                Return ResourceStrings.GetString(320264568)
            Case CType(4096, LicenseStatus)
                Return ResourceStrings.GetString(320264538)
            Case CType(134217725, LicenseStatus)
                Return ResourceStrings.GetString(320264483)
            Case CType(8, LicenseStatus)
                Return ResourceStrings.GetString(320264501)
            Case CType(1, LicenseStatus)
                Return ResourceStrings.GetString(320264472)
            Case CType(8192, LicenseStatus)
                Return ResourceStrings.GetString(320264676)
            Case CType(2, LicenseStatus)
                Return ResourceStrings.GetString(320264652)
            Case CType(32768, LicenseStatus)
                Return ResourceStrings.GetString(320264658)
            Case CType(4, LicenseStatus)
                Return ResourceStrings.GetString(320264624)
            Case CType(131072, LicenseStatus)
                Return ResourceStrings.GetString(320264600)
            Case CType(256, LicenseStatus)
                Return ResourceStrings.GetString(320259698)
            Case CType(128, LicenseStatus)
                Return ResourceStrings.GetString(320259667)
            Case CType(32, LicenseStatus)
                Return ResourceStrings.GetString(320259641)
            Case LicenseStatus.Valid
                Return ResourceStrings.GetString(320259614)
            Case Else
                Return ResourceStrings.GetString(320259602)
        End Select

    End Function

    ''' <summary>
    ''' Builds a fresh CryptoLicense with the same storage mode, key and service URL as the Load
    ''' handler, so a license saved here is the one Load finds on the next start.
    ''' </summary>
    Private Sub RunScan()
        Logger.Info(ResourceStrings.GetString(320259813))

        ' Starting scan for license
        Dim license As New CryptoLicense(CType(1, LicenseStorageMode), ResourceStrings.GetString(320259787))
        license.LicenseServiceURL = ResourceStrings.GetString(320259850)
        Logger.Debug(ResourceStrings.GetString(320260040))
        ' Assigning the code and then reading Status evaluates exactly what is in the box at click
        ' time.
        license.LicenseCode = LicenseCodeBox.Text

        ' Scan for license
        If license.Status = LicenseStatus.Valid Then
            ' license is ok
            license.Save()
            Logger.Debug(ResourceStrings.GetString(320260055))

            ' read UserData
            Dim userDataHT As New Hashtable
            ' userDataHT starts as an empty table, so ContainsKey is safe when the license has no
            ' user data; the IsNot Nothing test covers a Nothing result from ParseUserData.
            If license.HasUserData Then
                userDataHT = license.ParseUserData(ResourceStrings.GetString(320260000))
            End If
            If userDataHT IsNot Nothing AndAlso userDataHT.ContainsKey(ResourceStrings.GetString(320260024)) Then
                Dim licensee As String = userDataHT(ResourceStrings.GetString(320260024)).ToString()
            End If
            ' After this message, control falls through to close the dialog with OK.
            MsgBox(ResourceStrings.GetString(320259983), MsgBoxStyle.Information, ResourceStrings.GetString(320259174))
        Else
            ' license is not ok
            If license.Status = CType(64, LicenseStatus) Then
                ' For this one status, the log entry carries every exception the license reports,
                ' collected by GetAllStatusExceptionsAsString, rather than a single text.
                Logger.Info(ResourceStrings.GetString(320259190), GetAllStatusExceptionsAsString(license))
                MsgBox(ResourceStrings.GetString(320259155), MsgBoxStyle.Exclamation, ResourceStrings.GetString(320259082))
                ' Both failure branches restore Activate and hide the bar before returning, which
                ' leaves the dialog open for another try; btn_activate_Click disabled Activate, so
                ' without this it would stay disabled.
                ActivateButton.Enabled = True
                ActivityBar.Visible = False
                Return
            Else
                ' Logs both the resource text and the enum name, so the raw status value stays
                ' visible next to the user-facing text.
                Logger.Info(ResourceStrings.GetString(320259094), GetStatusText(license.Status), license.Status.ToString)
                MsgBox(ResourceStrings.GetString(320259314) & GetStatusText(license.Status))
                ActivateButton.Enabled = True
                ActivityBar.Visible = False
                Return
            End If
        End If

        ' Reached only when Status was valid; both other branches return early.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Walks every LicenseStatus value and keeps those for which the license reports an exception,
    ''' writing each as name, separator and message; with two such statuses A and B the result is
    ''' "A&lt;sep&gt;msgA", a line feed, then "B&lt;sep&gt;msgB", and with none it is an empty
    ''' string.
    ''' </summary>
    Public Function GetAllStatusExceptionsAsString(ByVal license As CryptoLicense) As String
        Dim statuses As LicenseStatus() = CType([Enum].GetValues(GetType(LicenseStatus)), LicenseStatus())
        Dim sb As New StringBuilder
        For Each status As LicenseStatus In statuses
            Dim ex As Exception = license.GetStatusException(status)
            If ex IsNot Nothing Then
                ' A line feed goes only between entries, so there is no leading or trailing break.
                If sb.Length > 0 Then
                    sb.Append(ControlChars.Lf)
                End If
                sb.Append(status.ToString())
                sb.Append(ResourceStrings.GetString(320259289))
                sb.Append(ex.Message)
            End If
        Next
        Return sb.ToString()
    End Function
#End Region


#Region "UI Events"
    Private Sub DialogLicenseInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Get machine code
        Dim license As New CryptoLicense(CType(1, LicenseStorageMode), ResourceStrings.GetString(320259787))
        license.LicenseServiceURL = ResourceStrings.GetString(320259850)
        ' The machine code is read before Load, so it is shown even when no license is stored.
        _localMachineCode = license.GetLocalMachineCodeAsString()
        MachineCodeBox.Text = _localMachineCode
        LicenseCodeBox.Text = String.Empty
        ' If no license loads, the trial button and header keep their designer state.
        If license.Load Then
            ' License was found
            If license.IsEvaluationLicense() Then
                ' it is a trial license or demo mode
                If Not license.IsEvaluationExpired() Then
                    ' The trial is offered only while the evaluation has not expired.
                    TrialButton.Enabled = True
                Else
                    TrialButton.Enabled = False
                End If
            End If


            ' An invalid status overrides the decision above, disabling the trial even for an
            ' unexpired evaluation, and the header shows the status text.
            If Not license.Status = LicenseStatus.Valid Then
                ' has an license error
                TrialButton.Enabled = False
                HeaderLabel.Text = ResourceStrings.GetString(320259246) & GetStatusText(license.Status)
            Else
                ' A valid full license gets its own header; a valid evaluation license keeps the
                ' designer header.
                If Not license.IsEvaluationLicense() Then
                    HeaderLabel.Text = ResourceStrings.GetString(320259256)
                End If
            End If
        End If

    End Sub

    Private Sub SendSupportMail(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Starts a process whose file and argument both come from resource strings.
        Process.Start(ResourceStrings.GetString(320259224), ResourceStrings.GetString(320259431))
    End Sub

    Private Sub LicenseCodeBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LicenseCodeBox.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' A right click opens the code context menu anchored at the box.
            CodeContextMenu.Show(LicenseCodeBox)
        End If
    End Sub

    Private Sub LicenseCodeBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LicenseCodeBox.TextChanged
        ' Activate is enabled once there is text; clearing the box does not disable it here.
        If LicenseCodeBox.Text.Length > 0 Then
            ActivateButton.Enabled = True
        End If
        _licenseCode = LicenseCodeBox.Text
    End Sub

    Private Sub PasteMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteMenuItem.Click
        ' Replaces the box text with a resource prefix plus the local machine code, not with
        ' clipboard contents.
        LicenseCodeBox.Text = ResourceStrings.GetString(320259402) & _localMachineCode
    End Sub

    Private Sub Btn_Paste_License(ByVal sender As Object, ByVal e As System.EventArgs)
        ' paste license key from clipboard
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
            ' Pastes only when the clipboard holds text.
            LicenseCodeBox.Paste()
        End If
    End Sub

    Private Sub btn_activate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActivateButton.Click
        ' Activate license
        '-------------------------
        ActivateButton.Enabled = False
        ActivityBar.Visible = True
        ActivityBar.MarqueeAnimationSpeed = 50
        ActivityBar.Style = ProgressBarStyle.Marquee

        RunScan()
    End Sub

    Private Sub btn_activateTrial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrialButton.Click
        ' Marks the shared application object activated and returns OK, the same result as a valid
        ' activation, so a caller cannot tell the two apart by DialogResult.
        MyServiceLocator.GetApplication().IsActivated = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        ' Quit licensing dlg
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LogoBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogoBox.Click

    End Sub

#End Region


End Class
