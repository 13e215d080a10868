''' <summary>
''' A small borderless popup that shows a text and closes itself after the given number of
''' milliseconds.
''' </summary>
Public Class NotificationPopup
    Inherits Form

    Private WithEvents _closeTimer As New Timer()
    Private ReadOnly _messageLabel As New Label()

    Public Sub New(ByVal timeout As Integer, ByVal text As String)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.Size = New Size(420, 80)
        Me.BackColor = Color.Black
        _messageLabel.Dock = DockStyle.Fill
        _messageLabel.TextAlign = ContentAlignment.MiddleCenter
        _messageLabel.ForeColor = Color.White
        _messageLabel.Text = text
        Me.Controls.Add(_messageLabel)
        _closeTimer.Interval = Math.Max(1, timeout)
    End Sub

    ''' <summary>
    ''' Shows the popup without taking the focus from the window that is in use.
    ''' </summary>
    Public Sub Display()
        Me.Show()
    End Sub

    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        _closeTimer.Start()
    End Sub

    Private Sub OnCloseTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles _closeTimer.Tick
        _closeTimer.Stop()
        Me.Close()
    End Sub

End Class
