''' <summary>
''' Tests the key-down handler that completes a combo box's text against its items Alpha, Beta and
''' Bravo. The handler picks the first item that starts with the typed text and places the selection
''' after the part that was typed.
''' </summary>
Public Class ComboBoxAutoCompleteTests

    Private Shared Function NewCombo(ByVal text As String) As ComboBox
        Dim combo As New ComboBox
        combo.Items.AddRange(New Object() {"Alpha", "Beta", "Bravo"})
        combo.CreateControl()
        combo.Text = text
        Return combo
    End Function

    <Fact>
    Public Sub TypingSelectsTheFirstMatchAndMarksTheCompletedPart()
        Dim combo As ComboBox = NewCombo("Br")
        ' Br matches Bravo at index 2, and the selection starts after the two typed characters.
        ComboBoxAutoComplete.HandleKeyDown(combo, New KeyEventArgs(Keys.R))
        Assert.Equal(2, combo.SelectedIndex)
        Assert.Equal(2, combo.SelectionStart)
    End Sub

    <Fact>
    Public Sub BackspaceSearchesWithOneCharacterLess()
        Dim combo As ComboBox = NewCombo("Bet")
        ' Backspace searches for Be, so Beta is chosen and the selection again starts at 2.
        ComboBoxAutoComplete.HandleKeyDown(combo, New KeyEventArgs(Keys.Back))
        Assert.Equal(1, combo.SelectedIndex)
        Assert.Equal(2, combo.SelectionStart)
    End Sub

    <Fact>
    Public Sub WithoutAMatchTheTextShrinksUntilTheFirstItemIsTaken()
        Dim combo As ComboBox = NewCombo("Zq")
        ' Neither Zq nor Z matches any item, so the text shrinks until the first item, Alpha, is
        ' taken.
        ComboBoxAutoComplete.HandleKeyDown(combo, New KeyEventArgs(Keys.Q))
        Assert.Equal(0, combo.SelectedIndex)
        Assert.Equal("Alpha", combo.Text)
    End Sub

    <Fact>
    Public Sub ArrowKeysAndEmptyTextLeaveTheSelectionAlone()
        Dim combo As ComboBox = NewCombo("Be")
        ' Down is not treated as typing, even though Be would match Beta.
        ComboBoxAutoComplete.HandleKeyDown(combo, New KeyEventArgs(Keys.Down))
        Assert.Equal(-1, combo.SelectedIndex)
        combo.Text = String.Empty
        ComboBoxAutoComplete.HandleKeyDown(combo, New KeyEventArgs(Keys.A))
        Assert.Equal(-1, combo.SelectedIndex)
    End Sub

End Class
