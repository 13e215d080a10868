''' <summary>
''' A message dialog whose text the caller sets through DisplayText. Each of its three buttons
''' closes it with its own DialogResult: OK, Cancel or Yes.
''' </summary>
Public Class DialogOpenPlaylist

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelDialogButton_Click(sender As Object, e As EventArgs) Handles CancelDialogButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub YesButton_Click(sender As Object, e As EventArgs) Handles YesButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub DialogOpenPlaylist_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Reads and writes MessageLabel's text directly, with no copy kept, so the label always shows
    ''' the last value set.
    ''' </summary>
    Public Property DisplayText() As String
        Get
            Return MessageLabel.Text
        End Get
        Set(ByVal value As String)
            MessageLabel.Text = value
        End Set
    End Property
End Class
