' A modal dialog that lists the playlists stored in the SQLite Playlist table in a read-only grid.
' On Load it first builds the grid's columns and then fills the rows from the query. After the
' dialog closes, the caller reads DialogResult and SelectedPlaylist to learn which playlist was
' chosen.
Imports System.Data.SQLite

Public Class DialogOpen_DB_Playlist

    Public ReadOnly Property SelectedPlaylist() As Integer
        Get
            ' This gives the PlaylistID of the one selected row. If no row is selected, or more
            ' than one, it gives -1, so callers must treat -1 as no choice.
            If PlaylistGrid.SelectedRows.Count = 1 Then
                Return CInt(PlaylistGrid.SelectedRows(0).Cells("PlaylistID").Value)
            Else
                Return -1
            End If
        End Get
    End Property

    Private Sub DefineIGridLayout()
        With PlaylistGrid
            Dim col As TenTec.Windows.iGridLib.iGCol

            ' This is a hidden column keyed "PlaylistID", and SelectedPlaylist looks up the cell
            ' by that key.
            col = .Cols.Add("PlaylistID")
            col.Visible = False
            col.Key = "PlaylistID"

            .Cols.Add("Title", "Playlist Name", 250)
            .Cols.Add("Assigned to Drive", "Dive ", 40)


            ' Define a grid lines style.
            .GridLines.Mode = TenTec.Windows.iGridLib.iGGridLinesMode.Grid
            .RowMode = True

            .ReadOnly = True

        End With
    End Sub

    Private Sub FillPlaylistList()
        ' The rows are sorted by LastEditedDate in ascending order, so the least recently edited
        ' playlist comes first.
        Dim Cmd As New SQLiteCommand("SELECT PlaylistID, Title, PlaylistDevice, PlaylistDriveLetter FROM Playlist ORDER BY LastEditedDate", DataRoutines.Connection)
        PlaylistGrid.FillWithData(Cmd, True)
        Cmd.Dispose()
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelDialogButton_Click(sender As Object, e As EventArgs) Handles CancelDialogButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogOpen_DB_Playlist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The columns are defined here, before FillPlaylistList loads any rows into the grid.
        DefineIGridLayout()

        FillPlaylistList()
    End Sub
End Class
