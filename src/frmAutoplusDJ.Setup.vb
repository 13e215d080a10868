' Sets up and tears down the main DJ form. At load it builds two deck panels, opens the database,
' fills and styles the library grid and restores its saved layout, registers hot keys and starts
' background listeners; at close it shuts those down and writes splitter widths and grid layouts
' back out. Twenty quick-play pads are filled from one saved SQLite row per set number and updated
' by drag and drop: a left-button drag of more than ten pixels starts a Copy drag carrying a song
' id, and the drop handler loads that song and persists it. The playlist grid is filled from a
' playlist file, given projected start times, totalled and exported as a list of filenames.
Imports System.IO
Imports Infragistics.Win.UltraWinToolTip
Imports System.Xml.Serialization
Imports Un4seen.Bass
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports Rosi.Bass.Extensions
Imports System.ServiceModel
Imports System.Data.SQLite
Imports TenTec.Windows.iGridLib
Imports Amazon

Partial Public Class frmAutoplusDJ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads saved set playlistNumber into the 20 quick-play pads. _currentPlaylistId changes even
    ''' when no row exists for playlistNumber.
    ''' </summary>
    Private Sub RefreshPlayerSlots(ByVal playlistNumber As Integer)
        ' Load saved qb grid
        _currentPlaylistId = playlistNumber
        Dim d As New DataSet, qrystr As String, cmd As SQLiteCommand, da As SQLiteDataAdapter
        Dim pad As WaveformPlayerControl
        qrystr = StringsPelsaNix.PelsaNix_002

        ' Pads are cleared before the query runs, so a set number with no saved row leaves every
        ' pad empty while _currentPlaylistId still takes the new number.
        ResetPads()

        cmd = New SQLiteCommand(qrystr, DataRoutines.Connection)
        cmd.Parameters.Add(New SQLiteParameter(StringsPelsaNix.PelsaNix_003, playlistNumber))
        da = New SQLiteDataAdapter(cmd)
        da.Fill(d)

        Me.MainPanel.SuspendLayout()
        If d.Tables.Count > 0 Then

            ' Pads are filled only when exactly one row comes back; zero or several rows leave
            ' them as ResetPads left them.
            If d.Tables(0).Rows.Count = 1 Then

                For padIndex As Integer = 0 To 19
                    ' The assignment converts the panel's child at padIndex to a pad, so
                    ' MainPanel's first twenty controls must be pads in slot order.
                    pad = Me.MainPanel.Controls(padIndex)
                    ' Each pad reads a column named by a prefix plus its 1-based number: padIndex
                    ' 0 reads prefix & "1" and padIndex 19 reads prefix & "20".
                    pad.SetSongIndex(Convert.ToInt32(d.Tables(0).Rows(0).Item(StringsPelsaNix.PelsaNix_004 & CStr(padIndex + 1))))

                    ' populate the item based on songid
                    If pad.GetSongIndex <> 0 Then
                        Dim song As DataRoutines.Song = DataRoutines.LoadSongById(pad.GetSongIndex)

                        ' Output flags, play mode and mixer slot come from app settings and are
                        ' set before the song's title, gain, start and file, so every loaded pad
                        ' uses the current quick-play device.
                        pad.SetMixFlags(AppSettings.GetSettings.Palette_Flags)
                        pad.SetPlayMode(AppSettings.GetSettings.Output_Type)
                        pad.SetMixerSlot(AppSettings.GetSettings.QBDevice)
                        pad.SetTitle(song.Title)
                        pad.SetArtist(song.Artist)
                        pad.SetBadgeText(song.DisplayDuration)
                        pad.SetGainFactor(song.LevelReference)
                        pad.SetStartPosition(song.Start)
                        pad.SetFilePath(song.Filename)
                        ' The 1-based slot number stored in Tag is what OnPlayerDragDrop passes to
                        ' UpdateRecordValue to save a dropped song into this slot.
                        pad.Tag = padIndex + 1
                    End If

                    pad.Enabled = True
                Next

            End If
        End If
        Me.MainPanel.ResumeLayout()

        cmd.Dispose()
        cmd = Nothing
        d.Dispose()
        d = Nothing
        da.Dispose()
        da = Nothing
    End Sub

    ' Panel Dragged
    Private Sub OnPlayerDragEnter(ByVal ctl As WaveformPlayerControl, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Every drag over a pad is offered as a copy; OnPlayerDragDrop then decides whether the
        ' data is used.
        e.Effect = DragDropEffects.Copy
    End Sub
    ' Panel Dragged
    Private Sub OnPlayerDragOver(ByVal ctl As WaveformPlayerControl, ByVal e As System.Windows.Forms.DragEventArgs)
        e.Effect = DragDropEffects.Copy
    End Sub
    ' Panel Dropped
    Private Sub OnPlayerDragDrop(ByVal ctl As WaveformPlayerControl, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim PanelTag As Integer
        Dim Song_ID As Integer

        ' The allowed effects must equal Copy exactly, which is what OnPlayerMouseMove passes to
        ' DoDragDrop; a source that allows Copy together with Move fails this test and the drop is
        ' ignored.
        If e.AllowedEffect = DragDropEffects.Copy Then
            ' The payload is read as an Int32 song id; if the data holds no Int32, GetData returns
            ' Nothing and CInt turns it into 0.
            Song_ID = CInt(e.Data.GetData(GetType(System.Int32)))

            ' get song information
            PanelTag = Song_ID

            ' The pad's song index is set first, and the song record is then loaded through
            ' GetSongIndex, so the details shown always match the stored index.
            ctl.SetSongIndex(PanelTag)

            ' populate the item based on songid
            Dim irow As DataRoutines.Song = DataRoutines.LoadSongById(ctl.GetSongIndex)

            ctl.SetTitle(irow.Title)
            ctl.SetArtist(irow.Artist)
            ctl.SetBadgeText(irow.DisplayDuration)
            ctl.SetGainFactor(irow.LevelReference)
            ctl.SetStartPosition(irow.Start)
            ctl.SetFilePath(irow.Filename)


            Cursor = Cursors.Default
            ' The drop is fully handled here, so the effect is cleared before the pad repaints and
            ' the slot is saved.
            e.Effect = DragDropEffects.None

            ' refresh the screen
            ctl.Refresh()


            ' save
            UpdateRecordValue(CInt(ctl.Tag), PanelTag)
        End If
    End Sub

    Private Sub OnPlayerMouseMove(ByVal ctl As WaveformPlayerControl, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim DragID As Integer

        ' This parses as (e.Button = Left) = True, so only a move with the left button held can
        ' start a drag.
        If e.Button = Windows.Forms.MouseButtons.Left = True Then
            ' A drag starts once the pointer leaves a ten-pixel band around the press point saved
            ' by OnPlayerMouseDown; from X=100, a move to X=111 starts it and X=110 does not. The
            ' X test runs first and the Y test only when X stays inside its band.
            If e.X > _dragStartX + 10 Or e.X < _dragStartX - 10 Then
                ' Get the drag and drop object
                DragID = ctl.GetSongIndex

                ' start tow drop
                ctl.DoDragDrop(DragID, System.Windows.Forms.DragDropEffects.Copy)

                ' DoDragDrop returns only when the drag ends, so _isDragging is set after the drop
                ' has already been handled.
                _isDragging = True
            ElseIf e.Y > _dragStartY + 10 Or e.Y < _dragStartY - 10 Then
                DragID = ctl.GetSongIndex

                ' start tow drop
                ctl.DoDragDrop(DragID, System.Windows.Forms.DragDropEffects.Copy)

                _isDragging = True
            End If

        End If
    End Sub

    Private Sub OnPlayerMouseDown(ByVal ctl As WaveformPlayerControl, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The press point stored here is the origin for the drag threshold in
            ' OnPlayerMouseMove, and _isDragging is reset for the new press.
            _dragStartX = e.X
            _dragStartY = e.Y
            _isDragging = False

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' The right-clicked pad is kept in _contextTarget so the context menu's handlers know
            ' which pad to act on; the menu opens at the click point in that pad's coordinates.
            _contextTarget = ctl
            Me.PadContextMenu.Show(ctl, e.Location)
        End If
    End Sub

    Private Sub UpdateTotalDuration()
        ' Projected start times are shown only in automatic mode; every other mode blanks the
        ' column.
        If _activeSide = DeckSide.Automatic Then
            ' The clock starts at seconds since midnight plus the current position of each loaded
            ' deck. At 10:00:00 (36000 s), with deck 1 loaded at 30 s and deck 2 empty, the first
            ' row shows 10:00:30, and a 180-second row moves the next one to 10:03:30.
            Dim totalTime As Double = DateTime.Now.TimeOfDay.TotalSeconds

            For deckNumber As Integer = 1 To 2
                With FindDeckPanel(deckNumber)
                    If .IsLoaded Then
                        totalTime = totalTime + .CurrentPosition
                    End If
                End With
            Next

            For Each r As iGRow In Me.DragTargetGrid.Rows

                ' The time is built from whole seconds, and only its Hours, Minutes and Seconds
                ' parts are shown, so times past midnight wrap back to small hours.
                Dim l As TimeSpan = New TimeSpan(0, 0, CInt(totalTime))

                r.Cells(StringsPelsaNix.PelsaNix_005).Value = String.Format(StringsPelsaNix.PelsaNix_006, l.Hours, l.Minutes, l.Seconds)
                ' The duration cell added here holds Mix minus Start, as written by
                ' OpenPlaylistFile, so each row starts when the row above reaches its mix point.
                totalTime += r.Cells(StringsPelsaNix.PelsaNix_007).Value

            Next

        Else

            For Each r As iGRow In Me.DragTargetGrid.Rows
                r.Cells(StringsPelsaNix.PelsaNix_005).Value = String.Empty
            Next

        End If


    End Sub

    Private Sub ShowPlaylistTotal()
        Dim totalDur As Double
        For Each r As iGRow In Me.DragTargetGrid.Rows
            ' The same Mix-minus-Start durations are summed; CDbl turns an empty cell into 0, so a
            ' blank cell adds nothing to the total.
            totalDur = totalDur + CDbl(r.Cells(StringsPelsaNix.PelsaNix_007).Value)
        Next

        ' The total in seconds is formatted by BASS's FixTimespan with the given format string and
        ' shown in the header description.
        Me.TopHeader.Values.Description = Un4seen.Bass.Utils.FixTimespan(totalDur, StringsPelsaNix.PelsaNix_008)

    End Sub

    Private Sub SaveSelectedPlaylist()
        Dim idx As List(Of String) = New List(Of String)

        ' Song ids are mapped to filenames in grid order before the dialog opens, so the exported
        ' list keeps the playlist's order and a cancelled dialog writes nothing.
        For Each r As iGRow In Me.DragTargetGrid.Rows
            Dim pf As String = DataRoutines.GetFilenameById(CInt(r.Cells(StringsPelsaNix.PelsaNix_017).Value))
            idx.Add(pf)
        Next

        Me.ExportDialog.Title = StringsPelsaNix.PelsaNix_010
        Me.ExportDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyMusic
        Me.ExportDialog.AddExtension = True
        Me.ExportDialog.DefaultExt = StringsPelsaNix.PelsaNix_011

        If Me.ExportDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PlaylistExporter.SavePlaylist(Me.ExportDialog.FileName, idx)
        End If

    End Sub

    Private Sub OpenPlaylistFile()
        Dim OFD As New OpenFileDialog()
        OFD.Filter = StringsPelsaNix.PelsaNix_012

        If OFD.ShowDialog() = DialogResult.OK Then
            ' Only a file whose name, from the last occurrence of the separator string,
            ' lower-cases to the accepted extension is read; any other choice does nothing.
            If OFD.FileName.Substring(OFD.FileName.LastIndexOf(StringsPelsaNix.PelsaNix_013)).ToLower = StringsPelsaNix.PelsaNix_014 Then

                Dim irow As iGRow

                ' When the playlist already has rows, OK on the prompt replaces them, Cancel
                ' aborts the load, and any other result appends the file's entries to the existing
                ' rows.
                If Me.DragTargetGrid.Rows.Count > 0 Then
                    Dim odlg As New DialogOpenPlaylist
                    odlg.DisplayText = StringsPelsaNix.PelsaNix_015

                    Select Case odlg.ShowDialog()
                        Case Windows.Forms.DialogResult.OK
                            Me.DragTargetGrid.Rows.Clear()

                        Case Windows.Forms.DialogResult.Cancel
                            Exit Sub

                        Case Else
                            ' do nothing

                    End Select

                End If

                Dim FileLine As String = Nothing
                Dim objReader As StreamReader = Nothing
                Dim filecnt As FileStream = Nothing
                Dim rootPath As String
                Dim SongId As Integer

                Try
                    filecnt = New FileStream(OFD.FileName, FileMode.Open, FileAccess.Read)
                    objReader = New StreamReader(filecnt)

                    ' The file is read line by line to the end; empty lines and lines whose first
                    ' character matches the marker string are skipped.
                    Do While objReader.Peek() <> -1

                        FileLine = objReader.ReadLine

                        If FileLine.Length > 0 Then
                            If FileLine.Substring(0, 1) <> StringsPelsaNix.PelsaNix_016 Then

                                ' A line is first tried as a full path; a file not yet in the
                                ' library is imported before GetIdByName, so the lookup can find
                                ' the new entry.
                                If File.Exists(FileLine) Then

                                    If Not DataRoutines.HasNameEntry(FileLine) Then
                                        LibraryImporter.ImportTrack(FileLine, Nothing)
                                    End If

                                    SongId = DataRoutines.GetIdByName(FileLine)

                                    irow = Me.DragTargetGrid.Rows.Add()
                                    Dim song As DataRoutines.Song = DataRoutines.LoadSongById(SongId)
                                    irow.Cells(StringsPelsaNix.PelsaNix_017).Value = SongId
                                    irow.Cells(StringsPelsaNix.PelsaNix_018).Value = song.Title
                                    irow.Cells(StringsPelsaNix.PelsaNix_019).Value = song.Artist
                                    irow.Cells(StringsPelsaNix.PelsaNix_020).Value = song.DisplayDuration
                                    ' The duration cell holds the playable time up to the mix
                                    ' point, e.g. Start 2.5 s and Mix 182.5 s give 180 s;
                                    ' UpdateTotalDuration and ShowPlaylistTotal add up this cell.
                                    irow.Cells(StringsPelsaNix.PelsaNix_007).Value = song.Mix - song.Start

                                Else

                                    ' As a fallback the line is treated as relative to the
                                    ' playlist file's drive root: a playlist on D:\ with the line
                                    ' Music\a.mp3 resolves to D:\Music\a.mp3. A line found neither
                                    ' way is dropped without notice.
                                    rootPath = Path.GetPathRoot(OFD.FileName)
                                    If File.Exists(rootPath & FileLine) Then
                                        FileLine = rootPath & FileLine

                                        If Not DataRoutines.HasNameEntry(FileLine) Then
                                            LibraryImporter.ImportTrack(FileLine, Nothing)
                                        End If

                                        SongId = DataRoutines.GetIdByName(FileLine)

                                        irow = Me.DragTargetGrid.Rows.Add()
                                        Dim song As DataRoutines.Song = DataRoutines.LoadSongById(SongId)
                                        irow.Cells(StringsPelsaNix.PelsaNix_017).Value = SongId
                                        irow.Cells(StringsPelsaNix.PelsaNix_018).Value = song.Title
                                        irow.Cells(StringsPelsaNix.PelsaNix_019).Value = song.Artist
                                        irow.Cells(StringsPelsaNix.PelsaNix_020).Value = song.DisplayDuration
                                        irow.Cells(StringsPelsaNix.PelsaNix_007).Value = song.Mix - song.Start

                                    End If

                                End If

                            End If
                        End If

                    Loop

                    ' The total is refreshed only after the whole file is read; the empty Catch
                    ' means an exception part-way through keeps the rows added so far and skips
                    ' the total.
                    ShowPlaylistTotal()

                Catch

                Finally
                    ' close the reader, also when an entry fails
                    If Not objReader Is Nothing Then objReader.Close()
                    If Not filecnt Is Nothing Then filecnt.Close()
                End Try
            End If

        End If

    End Sub

    Private Sub FilterLibrary()
        Dim xmlquery As New QueryBuilder, qdata As New DataSet
        Dim filtertext As String = Me.SearchTextBox.Text
        Dim filtertype As QueryBuilder.ComparisonOperator = QueryBuilder.ComparisonOperator.Compare_Contains, sp As String, ep As String

        ' A marker character at either end of text of at least two characters picks the match
        ' type. With the marker at the start only, the match is BeginsWith on the rest; at the end
        ' only, EndsWith on the rest; at both ends, Contains with both markers removed.
        If filtertext.Length > 1 Then
            sp = Mid(filtertext, 1, 1)
            ep = Mid(filtertext, filtertext.Length, 1)

            If sp = StringsPelsaNix.PelsaNix_022 And ep <> StringsPelsaNix.PelsaNix_022 Then
                filtertype = QueryBuilder.ComparisonOperator.Compare_BeginsWith
                filtertext = Mid(filtertext, 2)
            ElseIf ep = StringsPelsaNix.PelsaNix_022 And sp <> StringsPelsaNix.PelsaNix_022 Then
                filtertype = QueryBuilder.ComparisonOperator.Compare_EndsWith
                filtertext = Mid(filtertext, 1, filtertext.Length - 1)
            End If
            ' This separate test covers the case where both ends carry the marker, which the
            ' If/ElseIf above leaves unchanged because each of its branches needs the other end to
            ' differ.
            If sp = StringsPelsaNix.PelsaNix_022 And ep = StringsPelsaNix.PelsaNix_022 Then
                filtertype = QueryBuilder.ComparisonOperator.Compare_Contains
                filtertext = Mid(filtertext, 2, filtertext.Length - 2)
            End If

        End If

        xmlquery.SetStatementType(QueryBuilder.StatementType.TYPE_SELECT)
        xmlquery.AddTable(StringsPelsaNix.PelsaNix_024)

        xmlquery.AddColumns(New Object() {StringsPelsaNix.PelsaNix_017, StringsPelsaNix.PelsaNix_018, StringsPelsaNix.PelsaNix_019, StringsPelsaNix.PelsaNix_020, StringsPelsaNix.PelsaNix_029, StringsPelsaNix.PelsaNix_030, StringsPelsaNix.PelsaNix_031, StringsPelsaNix.PelsaNix_032, StringsPelsaNix.PelsaNix_033, StringsPelsaNix.PelsaNix_034, StringsPelsaNix.PelsaNix_035, StringsPelsaNix.PelsaNix_036, StringsPelsaNix.PelsaNix_037, StringsPelsaNix.PelsaNix_038})

        ' The case numbers follow the item order built in PopulateFilterCombo. Case 0 joins three
        ' columns with OR; every other case filters on a single column.
        Select Case Me.SelectorComboBox.SelectedIndex
            Case 0 ' everything
                xmlquery.AddCriteria(StringsPelsaNix.PelsaNix_018, filtertext, String.Empty, filtertype, QueryBuilder.ConnectorType.LOGIC_OR)
                xmlquery.AddCriteria(StringsPelsaNix.PelsaNix_019, filtertext, String.Empty, filtertype, QueryBuilder.ConnectorType.LOGIC_OR)
                xmlquery.AddCriteria(StringsPelsaNix.PelsaNix_029, filtertext, String.Empty, filtertype, QueryBuilder.ConnectorType.LOGIC_OR)

            Case 1 ' Title
                xmlquery.AddCriteria(StringsPelsaNix.PelsaNix_018, filtertext, String.Empty, filtertype, QueryBuilder.ConnectorType.LOGIC_AND)

            Case 2 ' Artist
                xmlquery.AddCriteria(StringsPelsaNix.PelsaNix_019, filtertext, String.Empty, filtertype, QueryBuilder.ConnectorType.LOGIC_AND)

            Case 3
                xmlquery.AddCriteria(StringsPelsaNix.PelsaNix_020, filtertext, String.Empty, filtertype, QueryBuilder.ConnectorType.LOGIC_AND)

            Case 4 ' Event
                xmlquery.AddCriteria(StringsPelsaNix.PelsaNix_029, filtertext, String.Empty, filtertype, QueryBuilder.ConnectorType.LOGIC_AND)


        End Select

        ' Rows are cleared before the grid is filled, then sorted on column index 1, which is the
        ' second column added in ConfigureGridColumns.
        Me.MainGrid.Rows.Count = 0
        Using cmd As New SQLiteCommand(xmlquery.BuildSql(), DataRoutines.Connection)

            With Me.MainGrid
                .FillWithData(cmd, True)
                .SortObject.Add(1)
                .Sort()
            End With

        End Using

        xmlquery = Nothing
    End Sub

    Private Sub OnFormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim mLayoutFile As String
        Dim objWriter As StreamWriter
        Dim objWriter2 As StreamWriter

        ' reset the hotkeys
        For hki As Integer = 1 To 38
            ' Hot key ids 1 through 38 are unregistered against this window's handle before the
            ' audio engine and schedulers stop.
            UnregisterHotKey(Me.Handle, hki)
        Next

        BassEngine.ShutdownBass()
        For Each s As Quartz.IScheduler In New Quartz.Impl.StdSchedulerFactory().AllSchedulers
            ' Shutdown(False) stops each Quartz scheduler without waiting for jobs that are still
            ' running.
            s.Shutdown(False)
        Next

        ' shutdown the database
        DataRoutines.CloseConnection()

        ' saves the current QB Width to the settings
        AppSettings.GetSettings.form_Playlist_width = Me.MainSplitContainer.SplitterDistance
        ' The splitter widths go into the settings object, and OnFormLoad applies them to the same
        ' splitters on the next start.
        AppSettings.GetSettings.form_QBwidth = Me.SecondarySplitContainer.SplitterDistance

        ' save the playlist grid
        Try
            ' Both grid layouts are written as text under the common application data path, and
            ' each write has an empty Catch, so a write failure does not stop the form from
            ' closing. The library grid's file is the one OnFormLoad reads back.
            mLayoutFile = Application.CommonAppDataPath & StringsPelsaNix.PelsaNix_039
            objWriter = New StreamWriter(mLayoutFile, False)
            objWriter.Write(Me.DragTargetGrid.LayoutObject.Text)
            objWriter.Close()

        Catch

        End Try

        ' Save the Filelist Grid
        Try
            mLayoutFile = Application.CommonAppDataPath & StringsPelsaNix.PelsaNix_040
            objWriter2 = New StreamWriter(mLayoutFile, False)
            objWriter2.Write(Me.MainGrid.LayoutObject.Text)
            objWriter2.Close()

        Catch

        End Try

    End Sub

    Private Sub ApplyGridSettings()


        Me.MainGrid.AutoHeightRowMode = iGAutoHeightRowMode.AutoAll
        Me.DragTargetGrid.AutoHeightRowMode = iGAutoHeightRowMode.AutoAll

        ' Fonts are set before GetPreferredRowHeight runs, so the default row heights fit the
        ' configured grid font.
        Me.MainGrid.Font = AppSettings.GetSettings().gridFonts
        Me.DragTargetGrid.Font = AppSettings.GetSettings().gridFonts

        Me.MainGrid.DefaultRow.Height = Me.MainGrid.GetPreferredRowHeight(True)
        Me.DragTargetGrid.DefaultRow.Height = Me.DragTargetGrid.GetPreferredRowHeight(True)

        For deckNumber As Integer = 1 To 2
            ' FindDeckPanel needs the deck panels made by BuildPlayerPanels, which OnFormLoad
            ' calls before this method.
            Dim p As PlayerPanel = FindDeckPanel(deckNumber)
            p.LabelFont = AppSettings.GetSettings().playerFont
        Next

    End Sub

    Private Sub PopulateFilterCombo()
        ' Load Filter Combo
        If BassEngine.DefaultDeviceName = StringsPelsaNix.PelsaNix_041 Then
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_042)
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_043)
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_044)
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_045)
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_046)
        Else
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_042)
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_047)
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_048)
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_049)
            Me.SelectorComboBox.Items.Add(StringsPelsaNix.PelsaNix_050)
        End If

        ' Index 0 is chosen so the first filter searches across several columns.
        Me.SelectorComboBox.SelectedIndex = 0

    End Sub

    Private Sub BuildPlayerPanels()
        ' clear quick buttons
        Me.GetLayoutTop.Controls.Clear()
        Me.GetLayoutTop.ColumnStyles.Clear()
        Me.GetLayoutTop.RowStyles.Clear()

        ' The bottom layout's first row is given a height of 20 every time the decks are rebuilt.
        Me.GetLayoutBottom.RowStyles(0).Height = 20

        Me.GetLayoutTop.RowCount = 1
        ' The top layout gets one 100% row and two 50% columns, so the two decks share the width
        ' equally.
        Me.GetLayoutTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))

        Me.GetLayoutTop.ColumnCount = 2
        Try
            Me.GetLayoutTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Catch
        End Try
        Try
            Me.GetLayoutTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Catch
        End Try

        For deckNumber As Integer = 1 To 2
            Dim ctrl As New PlayerPanel With {
                .Tag = deckNumber,
                .LabelFont = AppSettings.GetSettings().playerFont
            }
            ' Deck numbers 1 and 2 are also stored in Tag and choose, below, which player flags
            ' and output device each deck uses.
            ctrl.SetDeckNumber(deckNumber)
            ctrl.Dock = DockStyle.Fill
            ctrl.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

            Select Case deckNumber

                Case 1
                    ctrl.StreamFlags = AppSettings.GetSettings().Player_1_Flags
                    ctrl.StreamMode = AppSettings.GetSettings().Output_Type
                    ctrl.SetChannelSlot(AppSettings.GetSettings().Player1Device)

                Case 2
                    ctrl.StreamFlags = AppSettings.GetSettings().Player_2_Flags
                    ctrl.StreamMode = AppSettings.GetSettings().Output_Type
                    ctrl.SetChannelSlot(AppSettings.GetSettings().Player2Device)

            End Select

            ' Every deck gets the same channel mode, preview flags and preview device, whichever
            ' deck number it has.
            ctrl.ChannelMode = AppSettings.GetSettings().Output_Type
            ctrl.ChannelIndex = AppSettings.GetSettings().Preview_Flags
            ctrl.StreamIndex = AppSettings.GetSettings().PlayerPreviewDevice


            ' Six deck events are wired to the form's playlist handlers, so ejecting, play
            ' requests, empty-deck clicks, start, stop and reaching the mix point all drive the
            ' playlist.
            AddHandler ctrl.TrackEjected, AddressOf InsertSongByMode
            AddHandler ctrl.PlayRequested, AddressOf RemoveFirstIfAutoMode
            AddHandler ctrl.EmptyDeckClicked, AddressOf SendToPlayer
            AddHandler ctrl.PlaybackStopped, AddressOf OnDeckPlaybackStopped
            AddHandler ctrl.PlaybackStarted, AddressOf OnDeckPlaybackStarted
            AddHandler ctrl.MixPointReached, AddressOf TransferTopTrack

            ' Column deckNumber - 1 puts deck 1 in column 0 and deck 2 in column 1.
            Me.GetLayoutTop.Controls.Add(ctrl, deckNumber - 1, 0)
        Next

    End Sub

    Private Sub OnFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' load the quickbutton framework
        ReportSplashStatus(StringsPelsaNix.PelsaNix_052)
        CreateQuickButtons(Me, EventArgs.Empty)
        BuildPlayerPanels()

        ReportSplashStatus(StringsPelsaNix.PelsaNix_053)
        DataRoutines.OpenDatabase()

        ReportSplashStatus(StringsPelsaNix.PelsaNix_055)

        ApplyGridSettings()

        ReportSplashStatus(StringsPelsaNix.PelsaNix_054)
        RegisterAllHotKeys()

        ReportSplashStatus(StringsPelsaNix.PelsaNix_060)
        ResetPads()

        ReportSplashStatus(StringsPelsaNix.PelsaNix_056)
        ConfigureGridColumns()


        ' The library grid layout saved at the last close is restored only after
        ' ConfigureGridColumns has created the columns it refers to.
        If File.Exists(Application.CommonAppDataPath & StringsPelsaNix.PelsaNix_040) Then
            Dim objReader As New StreamReader(Application.CommonAppDataPath & StringsPelsaNix.PelsaNix_040)
            Me.MainGrid.LayoutObject.Text = objReader.ReadToEnd()
            objReader.Close()
        End If

        ReportSplashStatus(StringsPelsaNix.PelsaNix_057)
        InitializeGrid()

        ReportSplashStatus(StringsPelsaNix.PelsaNix_058)
        HandleEmptyEvent()

        ReportSplashStatus(StringsPelsaNix.PelsaNix_059)
        PopulateFilterCombo()

        ReportSplashStatus(StringsPelsaNix.PelsaNix_060)
        ReloadList()

        ' The folder-import picture box is shown, and feature flags loaded, only when the licence
        ' check passes.
        If LicenseChecker.IsFeatureLicensed Then
            Me.ImportFolderPictureBox.Visible = True

            FeatureFlags.LoadFlags(0)
        Else
            Me.ImportFolderPictureBox.Visible = False
        End If

        ReportSplashStatus(ResourceStrings.GetString(320258028))
        UpdateWindowTitle()

        ' Splitter widths saved by OnFormClosing are restored after the grids are built.
        Me.MainSplitContainer.SplitterDistance = AppSettings.GetSettings.form_Playlist_width
        Me.SecondarySplitContainer.SplitterDistance = AppSettings.GetSettings.form_QBwidth

        ReportSplashStatus(StringsPelsaNix.PelsaNix_061)
        SetupToolTip()

        ReportSplashStatus(StringsPelsaNix.PelsaNix_062)
        ' The listener and the scheduled job start near the end of loading, after the database,
        ' decks and grids are ready.
        StartXdListener()
        StartCronJob()

        Me.WindowState = FormWindowState.Maximized

        EnsureDefaultMusicFolder()

    End Sub

    Private Sub EnsureDefaultMusicFolder()

        ' The default folder is set up only when no sync folder is configured: My Music is stored
        ' and saved, the user is told, and the sync client settings are saved.
        If AppSettings.GetSettings().SyncFolderList.Length = 0 Then
            AppSettings.GetSettings().SyncFolderList = My.Computer.FileSystem.SpecialDirectories.MyMusic
            AppSettings.GetSettings.Save()

            Dim d As New NotificationPopup(5000, String.Format(StringsPelsaNix.PelsaNix_063, My.Computer.FileSystem.SpecialDirectories.MyMusic))
            d.Show()

            Me.SyncClient.SetSyncSetting(AppSettings.GetSettings().UpdateBaseDirectory)
            Me.SyncClient.SetSyncSetting(AppSettings.GetSettings().EndPointCode)
            Me.SyncClient.Save()
        End If

    End Sub

    Private Sub SetupToolTip()
        Dim info As New UltraToolTipInfo()
        ' The tooltip on the playlist grid shows the text of an image resource, with a title
        ' string and the info icon.
        info.ToolTipText = ImageResources.LFMToken.ToString()
        info.ToolTipTitle = StringsPelsaNix.PelsaNix_064
        info.ToolTipImage = Infragistics.Win.ToolTipImage.Info
        ToolTipManager.SetUltraToolTip(Me.DragTargetGrid, info)

    End Sub

    Private Sub HandleEmptyEvent()
    End Sub

    Private Sub ConfigureGridColumns()
        Dim qbn As String, qbci As String, fn As String, qbco As String
        qbn = StringsPelsaNix.PelsaNix_047
        qbci = StringsPelsaNix.PelsaNix_048
        fn = StringsPelsaNix.PelsaNix_049
        qbco = StringsPelsaNix.PelsaNix_050

        ' Header labels start from the default set, switch to the other set when the default
        ' device name matches PelsaNix_041, and are put back to the defaults when it matches
        ' PelsaNix_075. These are the same label sets used in PopulateFilterCombo.
        If BassEngine.DefaultDeviceName = StringsPelsaNix.PelsaNix_041 Then
            qbn = StringsPelsaNix.PelsaNix_043
            qbci = StringsPelsaNix.PelsaNix_044
            fn = StringsPelsaNix.PelsaNix_045
            qbco = StringsPelsaNix.PelsaNix_046
        End If

        If BassEngine.DefaultDeviceName = StringsPelsaNix.PelsaNix_075 Then
            qbn = StringsPelsaNix.PelsaNix_047
            qbci = StringsPelsaNix.PelsaNix_048
            fn = StringsPelsaNix.PelsaNix_049
            qbco = StringsPelsaNix.PelsaNix_050
        End If

        With Me.MainGrid

            ' The id column has zero width and is read-only, so it is hidden but still gives each
            ' row the song id that other code reads.
            Dim ic0 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_017, String.Empty)
            ic0.Width = 0
            ic0.Pattern.CellStyle.ReadOnly = iGBool.True
            ic0 = Nothing

            Dim ic1 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_018, qbn)
            ic1.Width = 200
            ic1.Pattern.CellStyle.ReadOnly = iGBool.False
            ic1 = Nothing

            Dim ic2 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_019, qbci)
            ic2.Width = 200
            ic2.Pattern.CellStyle.ReadOnly = iGBool.False
            ic2 = Nothing

            Dim ic3 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_020, fn)
            ic3.Width = 100
            ic3.Pattern.CellStyle.ReadOnly = iGBool.True
            ic3 = Nothing

            Dim ic10 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_037, StringsPelsaNix.PelsaNix_081)
            ic10.Width = 80
            ic10.Pattern.CellStyle.FormatString = StringsPelsaNix.PelsaNix_082
            ic10.Pattern.CellStyle.ReadOnly = iGBool.True
            ic10 = Nothing


            Dim ic4 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_029, qbco)
            ic4.Width = 100
            ic4.Pattern.CellStyle.ReadOnly = iGBool.False
            ic4 = Nothing

            Dim ic5 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_030, StringsPelsaNix.PelsaNix_085)
            ic5.Width = 200
            ic5.Pattern.CellStyle.ReadOnly = iGBool.True
            ic5 = Nothing

            Dim ic6 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_031, StringsPelsaNix.PelsaNix_087)
            ic6.Width = 200
            ic6.Pattern.CellStyle.ReadOnly = iGBool.False
            ic6 = Nothing

            Dim ic14 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_032, StringsPelsaNix.PelsaNix_089)
            ic14.Width = 200
            ic14.Pattern.CellStyle.ReadOnly = iGBool.False
            ic14 = Nothing

            Dim ic7 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_033, StringsPelsaNix.PelsaNix_091)
            ic7.Width = 200
            ic7.Pattern.CellStyle.ReadOnly = iGBool.False
            ic7 = Nothing

            Dim ic8 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_034, StringsPelsaNix.PelsaNix_093)
            ic8.Width = 200
            ic8.Pattern.CellStyle.ReadOnly = iGBool.False
            ic8 = Nothing

            Dim ic9 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_035, StringsPelsaNix.PelsaNix_095)
            ic9.Width = 200
            ic9.Pattern.CellStyle.ReadOnly = iGBool.False
            ic9 = Nothing


            Dim ic11 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_036, StringsPelsaNix.PelsaNix_097)
            ic11.Width = 50
            ic11.Pattern.CellStyle.ReadOnly = iGBool.True
            ic11 = Nothing

            Dim ic13 As iGCol = .Cols.Add(StringsPelsaNix.PelsaNix_038, StringsPelsaNix.PelsaNix_099)
            ic13.Width = 50
            ic13.Pattern.CellStyle.ReadOnly = iGBool.True
            ic13 = Nothing

            .SelectionMode = iGSelectionMode.MultiExtended
            .DefaultRow.Height = .GetPreferredRowHeight(True)
            .RowMode = True
            .GridLines.Mode = iGGridLinesMode.Both


            ' The grid is first filled by a fixed query and sorted on column index 1, the same
            ' sort FilterLibrary applies after each search.
            Using cmd As New SQLiteCommand(StringsPelsaNix.PelsaNix_100, DataRoutines.Connection)
                .FillWithData(cmd, True)
                .SortObject.Add(1)
                .Sort()
            End Using


        End With


    End Sub

End Class
