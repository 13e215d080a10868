Imports System.Data.SQLite
Imports System.Reflection
Imports TenTec.Windows.iGridLib

' The dialogs open forms and one swaps DataRoutines.Connection, so these run with the other DataRoutines tests, not beside them.
<Collection("DataRoutines")>
Public Class GridDialogTests

    ' Clicks a grid row the way the mouse does (down and up over the row's first visible cell).
    Private Shared Sub ClickRow(ByVal grid As iGrid, ByVal row As iGRow)
        ' The point is half way across column 1 and 2 px below the row's top, so both mouse events
        ' land inside that row.
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, grid.Cols(1).Width \ 2, row.Y + 2, 0)
        For Each name As String In {"OnMouseDown", "OnMouseUp"}
            ' OnMouseDown and OnMouseUp are protected on Control, so they are found and called on
            ' the grid by reflection.
            GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {args})
        Next
    End Sub

    ' Runs the action once the modal dialog is up, and closes the dialog if the action did not.
    Private Shared Function WhenShown(ByVal dialog As Form, ByVal action As Action) As Timer
        ' The timer ticks on the UI thread inside ShowDialog's modal loop; the 200 ms give the
        ' dialog time to fill its grid.
        Dim timer As New Timer() With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' The timer is stopped first so the action runs only once, even
                                   ' if it outlasts the interval.
                                   timer.Stop()
                                   Try
                                       action()
                                   Finally
                                       ' Closing in Finally lets ShowDialog return even when the
                                       ' action throws or leaves the dialog open, so a failed step
                                       ' cannot hang the test.
                                       If dialog.Visible Then dialog.Close()
                                   End Try
                               End Sub
        timer.Start()
        Return timer
    End Function

    Private Shared Function Disc(ByVal id As String, ByVal title As String, ParamArray tracks() As String) As Cddb_Entry
        ' The artist is made from the ID so the chosen entry's artist can be checked as "Artist
        ' b2".
        Dim entry As New Cddb_Entry With {.DiscID = id, .DiscTitle = title, .DiscArtist = "Artist " & id, .DiscGenre = "rock"}
        For i As Integer = 0 To tracks.Length - 1
            ' Tracks are numbered from 0 in the order given.
            entry.AddTrack(i, tracks(i))
        Next
        Return entry
    End Function

    <Fact>
    Public Sub CddbDialogShowsTheEntriesAndReturnsTheChosenOneWithItsTracks()
        Dim dialog As New frmCDDBDialog()
        dialog.AllCDDBResults = New List(Of Cddb_Entry) From {Disc("a1", "First", "One", "Two"), Disc("b2", "Second", "Uno", "Dos")}
        Dim shown As New List(Of String)
        Dim savedUnselected As Exception = Nothing, openAfter As Boolean
        WhenShown(dialog, Sub()
                              For Each row As iGRow In dialog.CddbGrid.Rows
                                  shown.Add(CStr(row.Cells("Title").Value))
                              Next
                              ' Save before any row is selected does nothing.
                              Try
                                  ' An exception is caught and kept so that the assertions after
                                  ' ShowDialog report it, rather than the timer's handler.
                                  dialog.OkButton.PerformClick()
                              Catch ex As Exception
                                  savedUnselected = ex
                              End Try
                              ' The dialog must still be open after OK is clicked with no row
                              ' chosen.
                              openAfter = dialog.Visible
                              ' The row is found by its title because the grid's order differs
                              ' from the list's: "Second" is shown first.
                              ClickRow(dialog.CddbGrid, dialog.CddbGrid.Rows.Cast(Of iGRow).First(Function(r) CStr(r.Cells("Title").Value) = "Second"))
                              dialog.OkButton.PerformClick()
                          End Sub)

        ' ShowDialog blocks until the second OK click, or the close in WhenShown, ends the modal
        ' loop.
        Assert.Equal(DialogResult.OK, dialog.ShowDialog())
        Assert.Equal({"Second", "First"}, shown)
        Assert.Null(savedUnselected)
        Assert.True(openAfter)
        Assert.Equal("b2", dialog.ChosenCDDBEntry.DiscID)
        Assert.Equal("Artist b2", dialog.ChosenCDDBEntry.DiscArtist)
        Assert.Equal({"Uno", "Dos"}, dialog.ChosenCDDBEntry.Tracks.Select(Function(t) t.TrackTitle))
    End Sub

    <Fact>
    Public Sub OpenDbPlaylistDialogListsThePlaylistsAndReturnsTheSelectedId()
        ' GetTempFileName makes an empty file, which SQLite opens as an empty database.
        Dim file As String = Path.GetTempFileName()
        ' The program-wide connection is saved and put back in Finally so the other DataRoutines
        ' tests keep theirs.
        Dim saved As SQLiteConnection = DataRoutines.Connection
        DataRoutines.Connection = New SQLiteConnection("Data Source=" & file)
        Try
            DataRoutines.Connection.Open()
            ' The three playlists have IDs 3, 7 and 9; only Evening has a device and a drive
            ' letter.
            Using cmd As New SQLiteCommand("CREATE TABLE Playlist (PlaylistID INTEGER PRIMARY KEY, Title TEXT, PlaylistDevice TEXT, PlaylistDriveLetter TEXT, LastEditedDate TEXT);" &
                                           "INSERT INTO Playlist VALUES (3, 'Evening', 'USB', 'E', '2024-05-02'), (7, 'Party', NULL, NULL, '2024-01-15'), (9, 'Morning', NULL, NULL, '2024-03-01');", DataRoutines.Connection)
                cmd.ExecuteNonQuery()
            End Using
            Dim dialog As New DialogOpen_DB_Playlist()
            Dim shown As New List(Of String)
            WhenShown(dialog, Sub()
                                  For Each row As iGRow In dialog.PlaylistGrid.Rows
                                      shown.Add(CStr(row.Cells("Title").Value))
                                  Next
                                  ' The third row shown is Evening, so clicking it should choose
                                  ' playlist 3.
                                  ClickRow(dialog.PlaylistGrid, dialog.PlaylistGrid.Rows(2))
                                  dialog.OkButton.PerformClick()
                              End Sub)

            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
            ' The rows come in order of rising LastEditedDate, not in order of ID or title.
            Assert.Equal({"Party", "Morning", "Evening"}, shown)
            Assert.Equal(3, dialog.SelectedPlaylist)
        Finally
            ' The test database is closed before the saved connection comes back and its file is
            ' deleted.
            DataRoutines.Connection.Close()
            DataRoutines.Connection = saved
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub ProgressColumnDrawsABarAsLongAsItsPercentage()
        Dim grid As New iGrid() With {.Size = New Size(300, 100)}
        Dim col As iGCol = grid.Cols.Add("progress", "Progress", 104)
        ' Call runs a method on a new renderer without naming a variable; here it hooks the grid's
        ' custom drawing for this column.
        Call New ProgressCellRenderer().HookCustomDraw(grid, col)
        ' AuxValue carries the percentage, 50 for the first row; the second row is left without
        ' one.
        grid.Rows.Add().Cells("progress").AuxValue = 50
        grid.Rows.Add()
        ' Painting goes into a 300 × 100 bitmap so that single pixels can be read.
        Using bmp As New Bitmap(300, 100), g As Graphics = Graphics.FromImage(bmp)
            MainWindowTests.Raise(grid, "OnPaint", New PaintEventArgs(g, grid.ClientRectangle))
            ' yellow counts the yellow pixels across the whole width of one pixel row.
            Dim yellow = Function(y As Integer) Enumerable.Range(0, 300).Count(Function(x) bmp.GetPixel(x, y).ToArgb() = Color.Yellow.ToArgb())
            ' The 104 px cell leaves a 99 px bar area; 50 % of it is 50 px, less the 1 px outline on its left
            ' (read one line below the bar's top, above the text). The row without a percentage gets no bar.
            Assert.Equal(49, yellow(grid.Rows(0).Y + 3))
            Assert.Equal(0, yellow(grid.Rows(1).Y + 3))
        End Using
    End Sub

End Class
