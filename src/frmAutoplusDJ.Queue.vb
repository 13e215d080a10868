' Maintains a queue grid (DragTargetGrid) of song ids that feeds the player decks, and positions
' the waveform pads in MainPanel. Songs enter the queue by double-click or drag from MainGrid, by
' dragging a queue row, or through InsertSongByMode; every path fills the row from
' DataRoutines.LoadSongById. During a drag, _currentIndex holds the insertion index: OnDragOver
' sets it, OnPaintDropIndicator draws a bar from it, and OnDragDropSong inserts there and resets
' it to -1. RemoveFirstIfAutoMode and TransferTopTrack read the queue's top row, hand its id to a
' deck, and then remove that row. LayoutPads places every pad from its numeric Tag.
Imports System.ComponentModel
Imports System.Data.SQLite

Imports TenTec.Windows.iGridLib
Imports Un4seen.Bass
Imports ComponentFactory.Krypton.Toolkit

Imports System.IO
Imports Newtonsoft
Imports NLog

Partial Public Class frmAutoplusDJ
    Inherits Form

    ''' <summary>
    ''' Column headers for the two 200-wide text columns depend on the BASS default device name, and
    ''' stay at the first pair of strings when neither name matches. Column 0 is zero-width and
    ''' hidden and receives the song id on every fill path. "totalduration" is zero-width but left
    ''' Visible, so it holds each row's Mix minus Start without showing it.
    ''' </summary>
    Private Sub InitializeGrid()
        Dim text1 As String = ResourceStrings.GetString(320257577)
        Dim text2 As String = ResourceStrings.GetString(320257597)
        If BassEngine.DefaultDeviceName = ResourceStrings.GetString(320257647) Then
            text1 = ResourceStrings.GetString(320257658)
            text2 = ResourceStrings.GetString(320257614)
        End If
        If BassEngine.DefaultDeviceName = ResourceStrings.GetString(320257125) Then
            text1 = ResourceStrings.GetString(320257577)
            text2 = ResourceStrings.GetString(320257597)
        End If
        With Me.DragTargetGrid().Cols.Add(ResourceStrings.GetString(320265954), String.Empty)
            .Width = 0
            .CellStyle.TypeFlags = iGCellTypeFlags.ReadOnly
            .Visible = False
        End With
        With Me.DragTargetGrid().Cols.Add(ResourceStrings.GetString(320254195), ResourceStrings.GetString(320257186))
            .Width = 70
            .CellStyle.TypeFlags = iGCellTypeFlags.ReadOnly
            .Visible = False
        End With
        With Me.DragTargetGrid().Cols.Add(ResourceStrings.GetString(320263068), text1)
            .Width = 200
            .CellStyle.TypeFlags = iGCellTypeFlags.ReadOnly
        End With
        With Me.DragTargetGrid().Cols.Add(ResourceStrings.GetString(320263054), text2)
            .Width = 200
            .CellStyle.TypeFlags = iGCellTypeFlags.ReadOnly
        End With
        With Me.DragTargetGrid().Cols.Add(ResourceStrings.GetString(320262655), ResourceStrings.GetString(320257206))
            .Width = 200
            .CellStyle.TypeFlags = iGCellTypeFlags.ReadOnly
        End With
        With Me.DragTargetGrid().Cols.Add("totalduration", String.Empty)
            .Width = 0
            .CellStyle.TypeFlags = iGCellTypeFlags.ReadOnly
        End With
        Me.DragTargetGrid().SelectionMode = iGSelectionMode.MultiExtended
        Me.DragTargetGrid().ReadOnly = True
        Me.DragTargetGrid().DefaultRow.Height = Me.DragTargetGrid().GetPreferredRowHeight(True, False)
        Me.DragTargetGrid().RowMode = True
        Me.DragTargetGrid().GridLines.Mode = iGGridLinesMode.None
        Me.DragTargetGrid().Header.AllowPress = False
        ' A saved layout in CommonAppDataPath, if present, is applied through LayoutObject.Text
        ' after all columns exist, because the layout refers to columns by their keys.
        Dim text3 As String = Path.Combine(Application.CommonAppDataPath, "autoplusdj.txt")
        If File.Exists(text3) Then
            Dim reader As New StreamReader(Path.Combine(Application.CommonAppDataPath, "autoplusdj.txt"))
            Me.DragTargetGrid().LayoutObject.Text = reader.ReadToEnd()
            reader.Close()
        End If
        ' Hidden again after the saved layout is applied, so a layout that made this column
        ' visible has no effect on it.
        Me.DragTargetGrid().Cols(ResourceStrings.GetString(320254195)).Visible = False
    End Sub

    Private Sub OnFormResize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the layout-top control as wide as the form on each resize.
        Me.GetLayoutTop().Width = Me.Width
    End Sub

    Private Sub OnCellClick(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGCellClickEventArgs) Handles MainGrid.CellClick

    End Sub

    Private Sub OnCellDoubleClick(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGCellDoubleClickEventArgs) Handles MainGrid.CellDoubleClick
        ' Column 0 of MainGrid holds the song id, the same value the drag handler sends.
        Dim id As Integer = CInt(Me.MainGrid().Cells(e.RowIndex, 0).Value)
        Dim iGRow As iGRow = Me.DragTargetGrid().Rows.Add()
        Dim song As DataRoutines.Song = DataRoutines.LoadSongById(id)
        ' Mix = 0 marks a song whose cue points and level have not been stored, so it is analysed
        ' now and the results are written back through UpdateSongRange and UpdateSongLevel. The
        ' in-memory song is then updated too, so the new row shows the fresh values.
        If song.Mix = 0 Then
            Dim s As Double = 0
            Dim mix As Double = 0
            ' The values left in the third and fourth arguments become Start and Mix respectively,
            ' in the same order they are passed to UpdateSongRange.
            Utils.DetectCuePoints(song.Filename, 0.5F, s, mix, AppSettings.wi().startMarkerThreshold, AppSettings.wi().mixMarkerThreshold, 0)
            DataRoutines.UpdateSongRange(id, s, mix)
            Dim startLevel As Single = 0
            Dim Level As Single = Utils.GetNormalizationGain(song.Filename, 0.1F, 0, -1, startLevel)
            DataRoutines.UpdateSongLevel(id, Level)
            song.LevelReference = Level
            song.Mix = mix
            song.Start = s
        End If
        iGRow.Cells(ResourceStrings.GetString(320265954)).Value = id
        iGRow.Cells(ResourceStrings.GetString(320263068)).Value = song.Title
        iGRow.Cells(ResourceStrings.GetString(320263054)).Value = song.Artist
        iGRow.Cells(ResourceStrings.GetString(320262655)).Value = song.DisplayDuration
        ' Playable span between the start and mix cue points; for example, Start 2.5 and Mix 182.0
        ' store 179.5.
        iGRow.Cells("totalduration").Value = song.Mix - song.Start
        Me.ShowPlaylistTotal()
    End Sub

    Private Sub OnStartDragCell(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGStartDragCellEventArgs) Handles MainGrid.StartDragCell
        ' The drag payload is the Integer song id with only Copy allowed, which is what
        ' OnDragDropSong checks for and reads back.
        Me.MainGrid().DoDragDrop(CInt(Me.MainGrid().Cells(e.RowIndex, 0).Value), DragDropEffects.Copy)
    End Sub

    Private Sub OnDragDropSong(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DragTargetGrid.DragDrop

        ' Both drag sources, MainGrid and this grid, offer exactly DragDropEffects.Copy, so any
        ' other drag is ignored.
        If Not e.AllowedEffect = DragDropEffects.Copy Then
            Return
        End If
        Dim num As Integer = CInt(e.Data.GetData(GetType(Integer)))
        Dim id As Integer = num
        Me.DragTargetGrid().PerformAction(iGActions.DeselectAll)
        LogFile.AppendToLog("iGrid1 Drop Logged in " & id)
        ' Inserts at the index OnDragOver last computed. An index equal to Rows.Count appends
        ' after the last row.
        Dim iGRow As iGRow = Me.DragTargetGrid().Rows.Insert(Me._currentIndex)
        Dim song As DataRoutines.Song = DataRoutines.LoadSongById(id)
        If song.Mix = 0 Then
            Dim mix As Double = 0
            Dim s As Double = 0
            ' Local names are reversed compared with OnCellDoubleClick, but positions match: the
            ' third argument ends up in Start and the fourth in Mix.
            Utils.DetectCuePoints(song.Filename, 0.5F, mix, s, AppSettings.wi().startMarkerThreshold, AppSettings.wi().mixMarkerThreshold, 0)
            DataRoutines.UpdateSongRange(id, mix, s)
            Dim startLevel As Single = 0
            Dim Level As Single = Utils.GetNormalizationGain(song.Filename, 0.1F, 0, -1, startLevel)
            DataRoutines.UpdateSongLevel(id, Level)
            song.LevelReference = Level
            song.Mix = s
            song.Start = mix
        End If
        iGRow.Cells(ResourceStrings.GetString(320265954)).Value = id
        iGRow.Cells(ResourceStrings.GetString(320263068)).Value = song.Title
        iGRow.Cells(ResourceStrings.GetString(320263054)).Value = song.Artist
        iGRow.Cells(ResourceStrings.GetString(320262655)).Value = song.DisplayDuration
        iGRow.Cells("totalduration").Value = song.Mix - song.Start
        Me.Cursor = Cursors.[Default]
        e.Effect = DragDropEffects.None
        ' Ends the drag state so that the Paint handler stops drawing the insertion bar.
        Me._currentIndex = -1
        Me.ClearDropIndicator()
        Me.ShowPlaylistTotal()
        iGRow = Nothing
        num = 0
        song = New DataRoutines.Song()
    End Sub

    Private Sub OnDragLeaveReset(ByVal sender As Object, ByVal e As System.EventArgs) Handles DragTargetGrid.DragLeave
        ' Erases the bar at the old index before _currentIndex is cleared; once it is -1,
        ' ClearDropIndicator has nothing to invalidate.
        Me.ClearDropIndicator()
        Me.DragTargetGrid().Cursor = Cursors.[Default]
        Me._currentIndex = -1
    End Sub

    ''' <summary>
    ''' Invalidates only the strip where the bar for _currentIndex was drawn. This is a 3-pixel band
    ''' starting 2 pixels above the target row, or above the bottom of the last row when inserting
    ''' at the end. In an empty grid it is a 1-pixel line at the top of the cells area, which is all
    ''' that survives the paint clip there.
    ''' </summary>
    Private Sub ClearDropIndicator()
        If Me._currentIndex >= CInt(0) AndAlso Me.DragTargetGrid() IsNot Nothing Then
            If Me._currentIndex < Me.DragTargetGrid().Rows.Count Then
                Me.DragTargetGrid().Invalidate(New Rectangle(CInt(0), CInt(Me.DragTargetGrid().Rows(Me._currentIndex).Y - 2), CInt(Me.DragTargetGrid().Width), CInt(3)))
            ElseIf Me._currentIndex > 0 Then
                Me.DragTargetGrid().Invalidate(New Rectangle(CInt(0), CInt(Me.DragTargetGrid().Rows(Me._currentIndex - CInt(1)).Y + Me.DragTargetGrid().Rows(Me._currentIndex - 1).Height - 2), CInt(Me.DragTargetGrid().Width), CInt(3)))
            Else
                Me.DragTargetGrid().Invalidate(New Rectangle(0, Me.DragTargetGrid().CellsAreaBounds.Y, CInt(Me.DragTargetGrid().Width), CInt(1)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a client point to an insertion index: the upper half of a row gives that row's index,
    ''' and the lower half gives the next index. Rows.FromY also supplies the row's top and height.
    ''' For example, with a row at Y 100 and height 21, posY 110 is below 110.5 and gives row.Index,
    ''' while posY 111 gives row.Index + 1. Below the last row but inside the cells area, the result
    ''' is Rows.Count; outside the cells area it is -1.
    ''' </summary>
    Private Function GetDropRowIndex(ByVal grid As iGrid, ByVal posX As Integer, ByVal posY As Integer) As Integer
        Dim row As iGRow
        Dim rowY As Integer
        Dim rowHeight As Integer
        row = grid.Rows.FromY(posY, rowY, rowHeight)
        If row IsNot Nothing Then
            If posY < rowY + rowHeight / 2 Then
                Return row.Index
            End If
            Return row.Index + 1
        End If
        If grid.CellsAreaBounds.Contains(posX, posY) Then
            Return grid.Rows.Count
        End If
        Return -1
    End Function

    Private Sub OnDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DragTargetGrid.DragOver
        ' The old bar is invalidated before _currentIndex changes, otherwise its strip would never
        ' be repainted.
        Me.ClearDropIndicator()
        Dim point As New Point(e.X, e.Y)
        point = Me.DragTargetGrid().PointToClient(point)
        ' Integer half of the default row height, for example 10 for 20-pixel rows. It sets the
        ' edge band that triggers auto-scroll.
        Dim num1 As Integer = Me.DragTargetGrid().DefaultRow.Height \ CInt(2)
        Dim cellsAreaBounds As Rectangle = Me.DragTargetGrid().CellsAreaBounds
        ' While the pointer is within that band of the top or bottom of the cells area, each
        ' DragOver event scrolls one SmallChange step.
        If point.Y - cellsAreaBounds.Top <= num1 Then
            Dim iGScrollBar As iGScrollBar = Me.DragTargetGrid().VScrollBar
            iGScrollBar.Value = iGScrollBar.Value - Me.DragTargetGrid().VScrollBar.SmallChange
        ElseIf cellsAreaBounds.Bottom - point.Y <= num1 Then
            Dim iGScrollBar As iGScrollBar = Me.DragTargetGrid().VScrollBar
            iGScrollBar.Value = iGScrollBar.Value + Me.DragTargetGrid().VScrollBar.SmallChange
        End If
        ' Computed after scrolling, so the index reflects the rows now under the pointer.
        Dim row_n As Integer = Me.GetDropRowIndex(Me.DragTargetGrid(), point.X, point.Y)
        Me._currentIndex = row_n
        ' Outside the cells area (row_n = -1) there is no insert position, so no drop is offered.
        e.Effect = If(row_n >= 0, DragDropEffects.Copy, DragDropEffects.None)
        ' Invalidates the strip for the new index, using the same geometry as ClearDropIndicator,
        ' so the Paint handler draws the bar there.
        If Me._currentIndex >= CInt(0) AndAlso Me.DragTargetGrid() IsNot Nothing Then
            If Me._currentIndex < Me.DragTargetGrid().Rows.Count Then
                Me.DragTargetGrid().Invalidate(New Rectangle(CInt(0), CInt(Me.DragTargetGrid().Rows(Me._currentIndex).Y - 2), CInt(Me.DragTargetGrid().Width), CInt(3)))
            ElseIf Me._currentIndex > 0 Then
                Me.DragTargetGrid().Invalidate(New Rectangle(CInt(0), CInt(Me.DragTargetGrid().Rows(Me._currentIndex - CInt(1)).Y + Me.DragTargetGrid().Rows(Me._currentIndex - 1).Height - 2), CInt(Me.DragTargetGrid().Width), CInt(3)))
            Else
                Me.DragTargetGrid().Invalidate(New Rectangle(0, Me.DragTargetGrid().CellsAreaBounds.Y, CInt(Me.DragTargetGrid().Width), CInt(1)))
            End If
        End If
    End Sub

    Private Sub OnKeyDownDelete(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DragTargetGrid.KeyDown
        ' Removes every selected row when Delete is pressed.
        If e.KeyData = System.Windows.Forms.Keys.Delete AndAlso Me.DragTargetGrid().Rows.Count > 0 Then
            ' The selection is copied with ToArray first, because removing rows while enumerating
            ' SelectedRows would change the collection. Each row's Index is read at removal time,
            ' so earlier removals shifting later rows up does not matter.
            For Each iGRow As iGRow In Me.DragTargetGrid().SelectedRows.Cast(Of iGRow)().ToArray()
                Me.DragTargetGrid().Rows.RemoveAt(iGRow.Index)
                Me.ShowPlaylistTotal()
            Next
        End If
    End Sub

    Private Sub OnMouseShowContextMenu(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DragTargetGrid.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Shows the track menu at the release point, in the grid's own coordinates.
            Me.TrackContextMenu().Show(DirectCast(sender, Control), e.Location)
        End If
    End Sub

    ''' <summary>
    ''' Draws the 3-pixel insertion bar at the position that OnDragOver invalidated. It draws
    ''' nothing when no drag index is set or the event comes from another control.
    ''' </summary>
    Private Sub OnPaintDropIndicator(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DragTargetGrid.Paint
        Try
            If Me._currentIndex < 0 OrElse Not sender Is Me.DragTargetGrid() Then
                Return
            End If
        Catch
            Return
        End Try
        Dim cellsAreaBounds As Rectangle
        Try
            cellsAreaBounds = Me.DragTargetGrid().CellsAreaBounds
        Catch
            Return
        End Try
        ' Keeps 0 if reading a row's position throws.
        Dim num1 As Integer
        If Me._currentIndex < Me.DragTargetGrid().Rows.Count Then
            Try
                num1 = Me.DragTargetGrid().Rows(Me._currentIndex).Y - 2
            Catch
            End Try
        ElseIf Me._currentIndex > 0 Then
            Try
                num1 = Me.DragTargetGrid().Rows(Me._currentIndex - 1).Y + Me.DragTargetGrid().Rows(Me._currentIndex - 1).Height - 2
            Catch
            End Try
        Else
            Try
                ' For an empty grid the bar starts 2 pixels above the cells area. After clipping
                ' to that area, only its last pixel row shows, which matches the 1-pixel strip
                ' that gets invalidated.
                num1 = cellsAreaBounds.Y - 2
            Catch
            End Try
        End If
        ' The original clip is restored in Finally, so anything drawn later with this Graphics is
        ' not confined to the cells area.
        Dim region As Region = e.Graphics.Clip
        Try
            e.Graphics.SetClip(cellsAreaBounds, System.Drawing.Drawing2D.CombineMode.Intersect)
        Catch
        End Try
        Try
            e.Graphics.FillRectangle(Brushes.SandyBrown, New Rectangle(CInt(0), CInt(num1), CInt(Me.DragTargetGrid().Width), CInt(3)))
        Finally
            e.Graphics.Clip = region
        End Try
    End Sub

    Private Sub OnScanTimerTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanTimer.Tick

    End Sub

    Private Sub OnCellDragRemove(ByVal sender As Object, ByVal e As TenTec.Windows.iGridLib.iGStartDragCellEventArgs) Handles DragTargetGrid.StartDragCell
        ' The row is removed before the drag starts and its id becomes the payload. If it is
        ' dropped back on this grid, OnDragDropSong inserts it at the indicated index, so the
        ' gesture moves the row.
        Dim id As Integer = CInt(Me.DragTargetGrid().Cells(e.RowIndex, 0).Value)
        Me.DragTargetGrid().Rows.RemoveAt(e.RowIndex)
        Me.DragTargetGrid().DoDragDrop(CInt(id), DragDropEffects.Copy)
    End Sub

    Private Sub RemoveSelectedRows(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSelectedMenuItem.Click
        If Me.DragTargetGrid().Rows.Count <= 0 Then
            Return
        End If
        ' Same snapshot-then-remove pattern as OnKeyDownDelete, with the running total refreshed
        ' after each removal.
        For Each iGRow As iGRow In Me.DragTargetGrid().SelectedRows.Cast(Of iGRow)().ToArray()
            Me.DragTargetGrid().Rows.RemoveAt(iGRow.Index)
            Me.ShowPlaylistTotal()
        Next
    End Sub

    ''' <summary>
    ''' The top id goes to source only while ButtonSpec is unchecked, the queue is non-empty and
    ''' source reports IsLoaded() = False. Column 0 is the id column.
    ''' </summary>
    Private Sub RemoveFirstIfAutoMode(source As Object)
        ' The condition relies on source being late-bound: IsLoaded and LoadSlot are resolved at
        ' run time on whatever object is passed.
        If Me.ButtonSpec().Checked = ButtonCheckState.Unchecked AndAlso Me.DragTargetGrid().Rows.Count > CInt(0) AndAlso source.IsLoaded() = False Then
            ' The id is read from row 0 before RemoveAt shifts the next song to the top.
            source.LoadSlot(CInt(Me.DragTargetGrid().Cells(CInt(0), CInt(0)).Value))
            Me.DragTargetGrid().Rows.RemoveAt(CInt(0))
            Me.ShowPlaylistTotal()
        End If
    End Sub

    Private Sub OnDeckPlaybackStarted(ByVal deck As PlayerPanel)
        ' Records the deck number of the panel that reported playback starting.
        Me._activeDeck = deck.GetDeckNumber()
    End Sub

    ''' <summary>
    ''' Returns Nothing when no PlayerPanel in the layout has this deck number.
    ''' </summary>
    Private Function FindDeckPanel(deckId As Integer) As PlayerPanel
        ' Only direct children of the layout-top control are searched, and the first PlayerPanel
        ' with a matching deck number wins.
        For Each control As Control In Me.GetLayoutTop().Controls
            If TypeOf control Is PlayerPanel Then
                Dim panel As PlayerPanel = DirectCast(control, PlayerPanel)
                If panel.GetDeckNumber() = deckId Then
                    Return panel
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Works only for DeckSide.Automatic and targets the opposite deck: source 1 uses deck 2, source 2
    ''' uses deck 1. A loaded, idle deck is just started. An empty deck takes the queue's top id,
    ''' which is removed, and then starts. A loaded deck that is already playing is left alone.
    ''' </summary>
    Private Sub TransferTopTrack(source As Object)
        If Me._activeSide = DeckSide.Automatic Then
            Dim id As Integer = -1
            Dim obj As PlayerPanel = Nothing
            ' Only deck numbers 1 and 2 select a partner; any other number leaves obj as Nothing.
            Select Case source.GetDeckNumber()
                Case 1
                    obj = Me.FindDeckPanel(2)
                Case 2
                    obj = Me.FindDeckPanel(1)
            End Select
            If obj.IsLoaded() Then
                If Not obj.IsPlaying() Then
                    ' The opposite deck starts before source begins fading out, so the two
                    ' overlap.
                    obj.TogglePlayPause()
                    source.FadeOut()
                    Return
                End If
            Else
                If Not obj.IsLoaded() AndAlso Me.DragTargetGrid().Rows.Count <> CInt(0) Then
                    ' The id is read through the id column's key rather than its index. This is
                    ' the same column that every fill path writes the song id into.
                    id = CInt(Me.DragTargetGrid().Cells(CInt(0), ResourceStrings.GetString(320265954)).Value)
                    obj.LoadSlot(id)
                    Me.DragTargetGrid().Rows.RemoveAt(CInt(0))
                    obj.TogglePlayPause()
                    source.FadeOut()
                End If
                ' Runs whenever the opposite deck was empty, even when the queue had nothing to
                ' load.
                Me.ShowPlaylistTotal()
            End If
        End If
    End Sub

    Private Sub OnPanelResize(sender As Object, e As EventArgs) Handles MainPanel.Resize
        Me.LayoutPads()
    End Sub
    ''' <summary>
    ''' Arranges the pads in two columns of equal width, each half of
    ''' SecondarySplitContainer.Panel2, with each pad a tenth of MainPanel's height. Every child of
    ''' MainPanel must be a WaveformPlayerControl whose Tag converts to Integer, or the loop's cast
    ''' throws.
    ''' </summary>
    Private Sub LayoutPads()
        ' Convert.ToInt32 rounds halves to even, so a width of 601 gives 300 rather than 301.
        Dim toPanel As Integer = Convert.ToInt32(Me.SecondarySplitContainer().Panel2.Width / 2)
        Dim toPanel2 As Integer = Convert.ToInt32(Me.MainPanel().Height / 10)
        For Each autoplusview As WaveformPlayerControl In Me.MainPanel().Controls
            autoplusview.Width = (toPanel)
            autoplusview.Height = toPanel2
            ' Odd tags go in the left column and even tags in the right one.
            If (CInt(autoplusview.Tag) Mod 2) = 1 Then
                autoplusview.Left = 0
            Else
                autoplusview.Left = toPanel
            End If
            ' Tags 1 to 20 fill ten rows in pairs, with Top equal to the row height times (Tag -
            ' 1) \ 2. With 500-pixel-high MainPanel, Tag 7 lands at Top 150. Pads with any other
            ' tag keep their current Top.
            If CInt(autoplusview.Tag) = 1 Then
                autoplusview.Top = 0
            End If
            If CInt(autoplusview.Tag) = 2 Then
                autoplusview.Top = 0
            End If
            If CInt(autoplusview.Tag) = 3 Then
                autoplusview.Top = toPanel2
            End If
            If CInt(autoplusview.Tag) = 4 Then
                autoplusview.Top = toPanel2
            End If
            If CInt(autoplusview.Tag) = 5 Then
                autoplusview.Top = toPanel2 * 2
            End If
            If CInt(autoplusview.Tag) = 6 Then
                autoplusview.Top = toPanel2 * 2
            End If
            If CInt(autoplusview.Tag) = 7 Then
                autoplusview.Top = toPanel2 * 3
            End If
            If CInt(autoplusview.Tag) = 8 Then
                autoplusview.Top = toPanel2 * 3
            End If
            If CInt(autoplusview.Tag) = 9 Then
                autoplusview.Top = toPanel2 * 4
            End If
            If CInt(autoplusview.Tag) = 10 Then
                autoplusview.Top = toPanel2 * 4
            End If
            If CInt(autoplusview.Tag) = 11 Then
                autoplusview.Top = toPanel2 * 5
            End If
            If CInt(autoplusview.Tag) = 12 Then
                autoplusview.Top = toPanel2 * 5
            End If
            If CInt(autoplusview.Tag) = 13 Then
                autoplusview.Top = toPanel2 * 6
            End If
            If CInt(autoplusview.Tag) = 14 Then
                autoplusview.Top = toPanel2 * 6
            End If
            If CInt(autoplusview.Tag) = 15 Then
                autoplusview.Top = toPanel2 * 7
            End If
            If CInt(autoplusview.Tag) = 16 Then
                autoplusview.Top = toPanel2 * 7
            End If
            If CInt(autoplusview.Tag) = 17 Then
                autoplusview.Top = toPanel2 * 8
            End If
            If CInt(autoplusview.Tag) = 18 Then
                autoplusview.Top = toPanel2 * 8
            End If
            If CInt(autoplusview.Tag) = 19 Then
                autoplusview.Top = toPanel2 * 9
            End If
            If CInt(autoplusview.Tag) = 20 Then
                autoplusview.Top = toPanel2 * 9
            End If
        Next
    End Sub
    Private Sub OnFormShown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The pad layout is recomputed when the form first shows, when MainPanel resizes and when
        ' the splitter moves, because the sizes depend on all of these.
        Me.LayoutPads()
    End Sub

    Private Sub OnSplitterMoved(sender As Object, e As SplitterEventArgs) Handles SecondarySplitContainer.SplitterMoved
        Me.LayoutPads()
    End Sub
    Private Sub ResetPads()
        ' Disables each pad and clears its song index, file path, title, artist and badge text.
        ' This uses the same cast of every MainPanel child as LayoutPads.
        For Each autoplusview As WaveformPlayerControl In Me.MainPanel().Controls
            autoplusview.Enabled = False
            autoplusview.SetSongIndex(0)
            autoplusview.SetFilePath(String.Empty)
            autoplusview.SetTitle(String.Empty)
            autoplusview.SetArtist((String.Empty))
            autoplusview.SetBadgeText(String.Empty)
        Next
    End Sub
    Private Sub OnFormActivated(sender As Object, e As EventArgs) Handles Me.Activated

    End Sub

    Private Sub StartRefreshOnMouseEnter(sender As Object, e As EventArgs) Handles DragTargetGrid.MouseEnter
        ' RefreshTimer runs only while the pointer is over the queue grid. Clearing the queue also
        ' stops it.
        Me.RefreshTimer().Enabled = True
    End Sub

    Private Sub StopRefreshOnMouseLeave(sender As Object, e As EventArgs) Handles DragTargetGrid.MouseLeave
        Me.RefreshTimer().Enabled = False
    End Sub

    Private Sub ClearPlaylist(sender As Object, e As EventArgs) Handles ClearQueueMenuItem.Click
        Me.RefreshTimer().Enabled = False
        Me.DragTargetGrid().Rows.Clear()
        Me.ShowPlaylistTotal()
    End Sub

    ''' <summary>
    ''' Searches MainGrid, not the queue, and changes only the first row whose id cell equals
    ''' songId. That row gets image 0 in its title cell and the current time in another column.
    ''' </summary>
    Private Sub MarkRowPlayed(songId As Integer)
        For Each iGRow As iGRow In Me.MainGrid().Rows
            If iGRow.Cells(ResourceStrings.GetString(320265954)).Value = songId Then
                iGRow.Cells(ResourceStrings.GetString(320263068)).ImageIndex = CInt(0)
                iGRow.Cells(ResourceStrings.GetString(320254409)).Value = Now
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' OnEjectPutToTop chooses where the ejected song goes: 0 appends it to the end of the queue, 1
    ''' puts it at the top, and 2 or any other value leaves the queue unchanged. In every case
    ''' MarkRowPlayed then flags the song in MainGrid.
    ''' </summary>
    Private Sub InsertSongByMode(ByVal deck As Object, ByVal songId As Integer)
        Select Case AppSettings.wi().OnEjectPutToTop
            Case 0
                ' Unlike the double-click and drop handlers, this path runs no cue or level
                ' analysis. The row shows whatever Start and Mix are stored, so it can be 0 for an
                ' unanalysed song.
                Dim iGRow As iGRow = Me.DragTargetGrid().Rows.Add()
                Dim song As DataRoutines.Song = DataRoutines.LoadSongById(songId)
                iGRow.Cells(ResourceStrings.GetString(320265954)).Value = songId
                iGRow.Cells(ResourceStrings.GetString(320263068)).Value = song.Title
                iGRow.Cells(ResourceStrings.GetString(320263054)).Value = song.Artist
                iGRow.Cells(ResourceStrings.GetString(320262655)).Value = song.DisplayDuration
                iGRow.Cells("totalduration").Value = song.Mix - song.Start
                song = New DataRoutines.Song()
                Me.ShowPlaylistTotal()
            Case 1
                Dim iGRow As iGRow = Me.DragTargetGrid().Rows.Insert(CInt(0))
                Dim song As DataRoutines.Song = DataRoutines.LoadSongById(songId)
                iGRow.Cells(ResourceStrings.GetString(320265954)).Value = songId
                iGRow.Cells(ResourceStrings.GetString(320263068)).Value = song.Title
                iGRow.Cells(ResourceStrings.GetString(320263054)).Value = song.Artist
                iGRow.Cells(ResourceStrings.GetString(320262655)).Value = song.DisplayDuration
                iGRow.Cells("totalduration").Value = song.Mix - song.Start
                song = New DataRoutines.Song()
                Me.ShowPlaylistTotal()
            Case 2
        End Select
        Me.MarkRowPlayed(songId)
    End Sub

    Private Sub ShuffleRows()
        ' With fewer than two rows there is nothing to reorder.
        If Me.DragTargetGrid().Rows.Count <= 1 Then
            Return
        End If
        Dim list As IList(Of Integer) = New List(Of Integer)
        ' Only the ids from column 0 are kept; the grid is then cleared and each row is rebuilt
        ' from a fresh LoadSongById, in shuffled order.
        For index As Integer = 0 To Me.DragTargetGrid().Rows.Count - 1
            list.Add(CInt(Me.DragTargetGrid().Cells(index, CInt(0)).Value))
        Next
        Me.ShuffleList(Of Integer)(list)
        Me.DragTargetGrid().Rows.Clear()
        For inpanel As Integer = 0 To list.Count - 1
            Dim igRow As iGRow = Me.DragTargetGrid().Rows.Add()
            Dim values As DataRoutines.Song = DataRoutines.LoadSongById(list(inpanel))
            igRow.Cells(ResourceStrings.GetString(320265954)).Value = values.SongID
            igRow.Cells(ResourceStrings.GetString(320263068)).Value = values.Title
            igRow.Cells(ResourceStrings.GetString(320263054)).Value = values.Artist
            igRow.Cells(ResourceStrings.GetString(320262655)).Value = values.DisplayDuration
            igRow.Cells("totalduration").Value = values.Mix - values.Start
        Next
    End Sub

    ''' <summary>
    ''' Fisher-Yates shuffle in place: walking n down from Count - 1 to 1, it swaps item n with a
    ''' uniformly chosen k from 0 to n. For three items, n = 2 swaps index 2 with a random index 0
    ''' to 2, then n = 1 swaps index 1 with index 0 or 1. Each call builds a new clock-seeded
    ''' Random.
    ''' </summary>
    Private Sub ShuffleList(Of T)(ByVal items As IList(Of T))
        Dim random As New Random()
        Dim n As Integer = items.Count
        While n > CInt(1)
            n = n - CInt(1)
            Dim k As Integer = random.[Next](n + CInt(1))
            Dim value As T = items(k)
            items(k) = items(n)
            items(n) = value
        End While
    End Sub

    Private Sub OnShuffleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShufflePictureBox.Click
        Me.ShuffleRows()
    End Sub
End Class
