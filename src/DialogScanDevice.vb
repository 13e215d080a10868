''' <summary>
''' A dialog that asks the user to confirm a scan of one drive and closes with OK or Cancel. The
''' caller supplies the drive through DriveLetter.
''' </summary>
Public Class DialogScanDevice

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click

        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub CancelDialogButton_Click(sender As Object, e As EventArgs) Handles CancelDialogButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Starts empty. The status text is built only once, on Load, so DriveLetter must be set before
    ''' the dialog is shown.
    ''' </summary>
    Private _DriveLetter As String = String.Empty
    Public Property DriveLetter() As String
        Get
            Return _DriveLetter
        End Get
        Set(ByVal value As String)

            _DriveLetter = value

        End Set

    End Property

    Private Sub DialogScanDevice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' For example, if DriveLetter is "E", the label reads "To scan the drive E: click the
        ' button 'Scan'".
        StatusLabel.Text = "To scan the drive " & _DriveLetter & ": click the button 'Scan'"
    End Sub
End Class
