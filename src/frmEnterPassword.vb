''' <summary>
''' Runs a modal prompt that reads one line of text, optionally masked as a password. The ShowDialog
''' overload sets the title, prompt, default text and masking, then blocks until the form closes. It
''' hands the typed text back through EnteredText and returns the DialogResult. The button handlers
''' store the result in m_ReturnText for that overload to copy out. The TextChanged handler keeps OK
''' disabled for empty text unless blanks are allowed.
''' </summary>
Public Class frmEnterPassword

    Protected m_BlankValid As Boolean = True
    Protected m_ReturnText As String = String.Empty

    Public Overloads Function ShowDialog(TitleText As String, PromptText As String, _
      DefaultText As String, ByRef EnteredText As String, BlankValid As Boolean, _
      IsPasswordBox As Boolean) As DialogResult

        ' This is set before PasswordBox.Text below, because TextChanged reads m_BlankValid. An
        ' unchanged text raises no TextChanged, so the OK state is then set by calling the handler.
        m_BlankValid = BlankValid
        PromptLabel.Text = PromptText
        Me.Text = TitleText
        PasswordBox.Text = DefaultText
        PasswordBox_TextChanged(PasswordBox, EventArgs.Empty)
        If IsPasswordBox = True Then PasswordBox.PasswordChar = "*"c Else PasswordBox.PasswordChar = CChar(vbNullString)

        'Select the default text
        PasswordBox.Focus()

        Me.ShowDialog()

        ' This runs only after the modal loop ends, so m_ReturnText already holds what a button
        ' handler stored.
        EnteredText = m_ReturnText
        Return Me.DialogResult

    End Function

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' The text is captured here because the caller reads it only after Close has ended the
        ' dialog.
        m_ReturnText = PasswordBox.Text
        Me.Close()

    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        m_ReturnText = String.Empty
        Me.Close()

    End Sub

    Private Sub PasswordBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasswordBox.TextChanged

        ' With BlankValid False, clearing the box disables OK, so an empty string can't be
        ' accepted.
        If PasswordBox.Text = String.Empty Then OkButton.Enabled = m_BlankValid Else OkButton.Enabled = True

    End Sub

    Private Sub frmEnterPassword_Load(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmEnterPassword_Scroll(ByVal sender As System.Object, _
      ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll

    End Sub

    Private Sub frmEnterPassword_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        PasswordBox.Focus()

    End Sub

End Class
