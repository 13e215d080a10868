''' <summary>
''' Login form that checks the typed username and password against stored users; on a match it loads
''' that user's feature flags, records the name and closes, otherwise it shows a message and stays
''' open.
''' </summary>
Public Class Login

    Private Sub LoginButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoginButton.Click
        If DataRoutines.HasUser(UsernameTextBox.Text, PasswordTextBox.Text) Then
            ' Looks the same credentials up again to get the id whose flags are loaded.
            FeatureFlags.LoadFlags(DataRoutines.GetUserId(UsernameTextBox.Text, PasswordTextBox.Text))
            FeatureFlags._userName = UsernameTextBox.Text
            Me.Close()
        Else
            MsgBox(ResourceStrings.GetString(320252808), MsgBoxStyle.Information, ResourceStrings.GetString(320252808))
        End If
    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Me.Close()
    End Sub

    Private Sub Login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Username suggestions are filled once, when the form loads.
        UsernameTextBox.AutoCompleteCustomSource = DataRoutines.BuildAutoCompleteList()
    End Sub

End Class
