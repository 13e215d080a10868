''' <summary>
''' Gives a ComboBox type-ahead on key down: the text is prefix-matched against the items, cut back
''' one character at a time until something matches, and the matching item is selected with its
''' untyped tail highlighted.
''' </summary>
Module ComboBoxAutoComplete

    Public Sub HandleKeyDown(ByVal comboBox As ComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim bSuccess As Boolean
        ' Empty text skips the search.
        If comboBox.Text <> String.Empty Then
            If e.KeyCode = Keys.Back Then
                ' The check above keeps the text non-empty, so removing its last character never
                ' asks Mid for a negative length.
                comboBox.Text = Mid(comboBox.Text, 1, Len(comboBox.Text) - 1)
            End If

            If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down _
              Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Exit Sub
            End If

            'This part runs until we get a match
            Do
                Dim iIndex As Int32
                Dim strSearchValue As String

                strSearchValue = comboBox.Text


                'Find values
                iIndex = comboBox.FindString(strSearchValue)
                ' The selection starts at the typed length, so only the completed remainder of the
                ' item is highlighted.
                If iIndex > -1 Then

                    Dim strFoundValue As String
                    strFoundValue = comboBox.Items(iIndex).ToString
                    comboBox.SelectedIndex = iIndex

                    'Select text
                    comboBox.SelectionStart = strSearchValue.Length
                    comboBox.SelectionLength = strFoundValue.Length
                    bSuccess = True

                Else
                    ' Every failed pass shortens the text by one, so it reaches length 0 or 1 and
                    ' this branch ends the loop.
                    If strSearchValue.Length = 1 Or strSearchValue.Length = 0 Then
                        ' An empty list has no first item to select.
                        If comboBox.Items.Count > 0 Then comboBox.SelectedIndex = 0
                        comboBox.SelectionStart = 0
                        comboBox.SelectionLength = Len(comboBox.Text)
                        bSuccess = True
                    Else
                        comboBox.SelectionStart = strSearchValue.Length - 1
                        comboBox.SelectionLength = strSearchValue.Length - 1
                        ' For item "Apple" and text "Apx", "Apx" fails, becomes "Ap", then matches
                        ' "Apple" with "ple" selected from position 2.
                        comboBox.Text = Mid(comboBox.Text, 1, Len(comboBox.Text) - 1)
                    End If
                End If
            Loop Until bSuccess = True
        End If

    End Sub
End Module
