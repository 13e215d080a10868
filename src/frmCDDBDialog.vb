Imports TenTec.Windows.iGridLib

Public Class frmCDDBDialog

    ' Column keys of the grid; each key is also the column's header text.
    Private Const gc_cddb_Table_DiscId As String = "Disc ID"
    Private Const gc_cddb_Table_Title As String = "Title"
    Private Const gc_cddb_Table_Artist As String = "Artist"
    Private Const gc_cddb_Table_Genre As String = "Genre"

    ''' <summary>
    ''' OkButton_Click fills this same instance in place, so a caller that cancels gets a blank entry, never
    ''' Nothing.
    ''' </summary>
    Private v_ChosenCDDBEntry As New Cddb_Entry()
    Private v_AllCDDBResults As List(Of Cddb_Entry)

    ''' <summary>
    ''' Must be set before ShowDialog, because the fill loop enumerates it without a null check.
    ''' </summary>
    Public Property AllCDDBResults() As List(Of Cddb_Entry)
        Get
            Return v_AllCDDBResults
        End Get
        Set(ByVal value As List(Of Cddb_Entry))
            v_AllCDDBResults = value
        End Set
    End Property

    Public ReadOnly Property ChosenCDDBEntry() As Cddb_Entry
        Get
            Return v_ChosenCDDBEntry
        End Get
    End Property

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

        ' Reads the one selected row; with no row selected Save does nothing and the dialog stays open.
        If CddbGrid.SelectedRows.Count = 0 Then Exit Sub
        v_ChosenCDDBEntry.DiscID = CddbGrid.SelectedRows(0).Cells(gc_cddb_Table_DiscId).Value()
        v_ChosenCDDBEntry.DiscTitle = CddbGrid.SelectedRows(0).Cells(gc_cddb_Table_Title).Value()
        v_ChosenCDDBEntry.DiscArtist = CddbGrid.SelectedRows(0).Cells(gc_cddb_Table_Artist).Value()
        v_ChosenCDDBEntry.DiscGenre = CddbGrid.SelectedRows(0).Cells(gc_cddb_Table_Genre).Value()
        ' Rows were inserted at the top, so row i shows entry Count - 1 - i.
        v_ChosenCDDBEntry.Tracks = v_AllCDDBResults(v_AllCDDBResults.Count - 1 - CddbGrid.SelectedRows(0).Index).Tracks

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Public Function ShowDialog() As DialogResult

        'Fill the grid
        SetUpGrid()
        Dim v_Grid As iGrid = CddbGrid
        For Each v_Entry As Cddb_Entry In v_AllCDDBResults

            ' Each entry is inserted at row 0, so results appear in reverse order: entries A, B, C
            ' show as C, B, A.
            With v_Grid.Rows.Insert(0)

                .Cells(gc_cddb_Table_DiscId).Value = v_Entry.DiscID()
                .Cells(gc_cddb_Table_Title).Value = v_Entry.DiscTitle()
                .Cells(gc_cddb_Table_Artist).Value = v_Entry.DiscArtist()
                .Cells(gc_cddb_Table_Genre).Value = v_Entry.DiscGenre()

            End With

        Next v_Entry

        Return MyBase.ShowDialog()

    End Function

    Private Sub SetUpGrid()

        Dim v_Grid As iGrid = CddbGrid

        'Give the disc id column a style so it isnt in the way
        With v_Grid.Cols.Add(gc_cddb_Table_DiscId, gc_cddb_Table_DiscId, 0)

            ' The column stays hidden but must exist, because OkButton_Click reads the disc ID from it.
            .Visible = False

        End With

        v_Grid.Cols.Add(gc_cddb_Table_Title, gc_cddb_Table_Title, 100)
        v_Grid.Cols.Add(gc_cddb_Table_Artist, gc_cddb_Table_Artist, 300)
        v_Grid.Cols.Add(gc_cddb_Table_Genre, gc_cddb_Table_Genre, 100)

        v_Grid.ReadOnly = True
        v_Grid.RowMode = True
        v_Grid.SelectionMode = TenTec.Windows.iGridLib.iGSelectionMode.One
        v_Grid.GridLines.Mode = iGGridLinesMode.Horizontal
        v_Grid.AutoHeightRowMode = iGAutoHeightRowMode.VisibleCells

    End Sub

    Private Sub frmCDDBDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
