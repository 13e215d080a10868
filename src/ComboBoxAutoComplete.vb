Module ComboBoxAutoComplete

    Public Sub HandleKeyDown(ByVal comboBox1 As ComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim bSuccess As Boolean
        ' Empty text skips the search.
        If comboBox1.Text <> String.Empty Then
            If e.KeyCode = Keys.Back Then
                comboBox1.Text = Mid(comboBox1.Text, 1, Len(comboBox1.Text) - 1)
            End If

            If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down _
              Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Exit Sub
            End If

            'This part runs until we get a match
            Do
                Dim iIndex As Int32
                Dim strSearchValue As String

                strSearchValue = comboBox1.Text


                'Find values
                iIndex = comboBox1.FindString(strSearchValue)
                If iIndex > -1 Then

                    Dim strFoundValue As String
                    strFoundValue = comboBox1.Items(iIndex).ToString
                    comboBox1.SelectedIndex = iIndex

                    'Select text
                    comboBox1.SelectionStart = strSearchValue.Length
                    comboBox1.SelectionLength = strFoundValue.Length
                    bSuccess = True

                Else
                    If strSearchValue.Length = 1 Or strSearchValue.Length = 0 Then
                        ' An empty list has no first item to select.
                        If comboBox1.Items.Count > 0 Then comboBox1.SelectedIndex = 0
                        comboBox1.SelectionStart = 0
                        comboBox1.SelectionLength = Len(comboBox1.Text)
                        bSuccess = True
                    Else
                        comboBox1.SelectionStart = strSearchValue.Length - 1
                        comboBox1.SelectionLength = strSearchValue.Length - 1
                        comboBox1.Text = Mid(comboBox1.Text, 1, Len(comboBox1.Text) - 1)
                    End If
                End If
            Loop Until bSuccess = True
        End If

    End Sub
End Module
