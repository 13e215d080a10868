' Event handlers and helpers of the main form that move songs between the library grid (MainGrid),
' the play queue (DragTargetGrid), the two player decks returned by FindDeckPanel and twenty
' quick-play pads. The queue is used from its top row. Loading a deck reads that row's song id,
' removes the row, and then ShowPlaylistTotal refreshes the total. Songs reach the queue from the
' library by key press, from a stored playlist, or from picked files, and each row holds id,
' title, artist, display duration and the span from start point to mix point. Several menu actions
' first check the licence together with a FeatureFlags entry, and they stop with a message when
' that feature is switched off. Library rows get a flag icon according to how recently the song
' was played.
Imports ComponentFactory.Krypton.Toolkit
Imports Un4seen.Bass
Imports System.ComponentModel
Imports System.Data.SQLite
Imports TenTec.Windows.iGridLib

Partial Public Class frmAutoplusDJ
    Inherits Form

    ''' <summary>
    ''' Loads the top queue row's song into the given deck and takes it off the queue. The song id
    ''' is read from column 0 rather than from a named column. With an empty queue, nothing happens,
    ''' not even a total refresh.
    ''' </summary>
    Private Sub MoveFirstRowToPlayer(player As Integer)

        If DragTargetGrid.Rows.Count > 0 Then

            Dim deck As PlayerPanel = FindDeckPanel(player)
            ' The deck is loaded before the row is removed, because after RemoveAt(0) cell (0, 0)
            ' would belong to the next song.
            deck.LoadSlot(CInt(DragTargetGrid.Cells(0, 0).Value))
            DragTargetGrid.Rows.RemoveAt(0)

            ShowPlaylistTotal()

        End If

    End Sub

    ''' <summary>
    ''' Moves playback from the active deck to the other of decks 1 and 2. If the other deck holds a
    ''' paused song, it resumes that song. Otherwise it loads the next queued song into the other
    ''' deck, starts it and fades out the current deck. _activeDeck is read here but is not changed
    ''' here.
    ''' </summary>
    Private Sub CrossfadeToOther(sender As Object, e As EventArgs) Handles ActionButton.Click
        Dim current As PlayerPanel
        Dim other As PlayerPanel = Nothing
        current = Nothing

        ' An unset active deck (0) is treated as deck 1, so the first press targets deck 2.
        If _activeDeck = 0 Then
            _activeDeck = 1
        End If

        current = FindDeckPanel(_activeDeck)

        ' Only 1 and 2 pick a partner deck. Any other _activeDeck value leaves other as Nothing,
        ' and the handler returns below.
        Select Case _activeDeck
            Case 1
                other = FindDeckPanel(2)
            Case 2
                other = FindDeckPanel(1)
        End Select

        ' The id is read before any deck is touched. It stays -1 when the queue is empty, and then
        ' the load branch below is skipped.
        Dim songId As Integer = -1
        If DragTargetGrid.Rows.Count > 0 Then
            songId = CInt(DragTargetGrid.Cells(0, ResourceStrings.GetString(320265954)).Value)
        End If

        If IsNothing(other) Then
            Return
        End If

        ' If the other deck is loaded but not playing, its song is resumed instead of a queued
        ' one, and the queue is left unchanged. A deck that is already playing is stopped and
        ' cleared so that it can take the next song.
        If other.IsLoaded() Then
            If Not other.IsPlaying() Then
                other.TogglePlayPause()
                current.FadeOut()
                Return
            End If
            other.StopAndClear()
        End If

        ' IsLoaded is checked again, so the queued song is loaded only when StopAndClear (or an
        ' empty deck) left the deck unloaded and the queue still has a row.
        If Not other.IsLoaded() AndAlso DragTargetGrid.Rows.Count > 0 Then
            other.LoadSlot(songId)
            DragTargetGrid.Rows.RemoveAt(0)
            other.TogglePlayPause()
            current.FadeOut()
        End If

        ShowPlaylistTotal()
    End Sub

    ''' <summary>
    ''' Same steps as CrossfadeToOther, except that the caller names the target deck. An unset
    ''' active deck is taken as 4 here. Asking for the deck that is already active does nothing.
    ''' </summary>
    Private Sub SwitchToPlayer(player As Integer)
        If _activeDeck = 0 Then
            _activeDeck = 4
        End If

        ' This guard stops a deck from being faded out while it is starting itself.
        If _activeDeck = player Then
            Return
        End If

        Dim current As PlayerPanel = FindDeckPanel(_activeDeck)
        Dim target As PlayerPanel = FindDeckPanel(player)

        Dim songId As Integer = -1
        If DragTargetGrid.Rows.Count > 0 Then
            songId = CInt(DragTargetGrid.Cells(0, ResourceStrings.GetString(320265954)).Value)
        End If

        If IsNothing(target) Then
            Return
        End If

        ' A paused song on the target deck is resumed and the queue is left unchanged. A playing
        ' target is cleared first, and the IsLoaded test below then decides whether it takes the
        ' next queued song.
        If target.IsLoaded() Then
            If Not target.IsPlaying() Then
                target.TogglePlayPause()
                current.FadeOut()
                Return
            End If
            target.StopAndClear()
        End If

        If Not target.IsLoaded() AndAlso DragTargetGrid.Rows.Count > 0 Then
            target.LoadSlot(songId)
            DragTargetGrid.Rows.RemoveAt(0)
            target.TogglePlayPause()
            current.FadeOut()
        End If

        ShowPlaylistTotal()
    End Sub

    ''' <summary>
    ''' Runs the library filter only when the typed character equals the resource key character;
    ''' every other keystroke is ignored.
    ''' </summary>
    Private Sub OnSearchKeyPress(sender As Object, e As KeyPressEventArgs) Handles SearchTextBox.KeyPress
        If CStr(e.KeyChar) = ResourceStrings.GetString(320257334) Then
            FilterLibrary()
        End If
    End Sub

    ''' <summary>
    ''' On the same key, appends the single selected library song to the end of the queue. It first
    ''' analyses songs whose stored mix point is zero.
    ''' </summary>
    Private Sub OnAddSelectedOnKey(sender As Object, e As KeyPressEventArgs) Handles MainGrid.KeyPress
        Dim row As iGRow
        Dim songId As Integer

        If CStr(e.KeyChar) = ResourceStrings.GetString(320257334) Then

            ' Only a single selected row names the song to add; otherwise nothing is added.
            If MainGrid.SelectedRows.Count = 1 Then
                songId = CInt(MainGrid.SelectedRows(0).Cells(0).Value)
            Else
                Return
            End If

            Dim gain As Single
            Dim mixPoint, startPoint As Double
            Dim song As DataRoutines.Song = DataRoutines.LoadSongById(songId)

            ' A zero mix point triggers analysis. Cue detection fills startPoint and mixPoint
            ' using the two marker thresholds from settings, and a normalisation gain is measured.
            ' Both results are saved to the database and copied into the in-memory song, so the
            ' row added below already shows the new values.
            If song.Mix = 0 Then
                startPoint = 0
                mixPoint = 0
                ' startPoint and mixPoint are reset to 0 beforehand, so if detection leaves them
                ' unchanged, zeros are saved rather than stale values.
                Utils.DetectCuePoints(song.Filename, 0.5F, startPoint, mixPoint, My.Settings.startMarkerThreshold, My.Settings.mixMarkerThreshold, 0)
                DataRoutines.UpdateSongRange(songId, startPoint, mixPoint)

                Dim peak As Single = 0
                ' peak is passed in but is not used after the call; only the returned gain is
                ' stored, both as the level and as LevelReference.
                gain = Utils.GetNormalizationGain(song.Filename, 0.1F, 0, -1, peak)
                DataRoutines.UpdateSongLevel(songId, gain)

                song.LevelReference = gain
                song.Mix = mixPoint
                song.Start = startPoint
            End If

            row = DragTargetGrid.Rows.Add()
            row.Cells(ResourceStrings.GetString(320265954)).Value = songId
            row.Cells(ResourceStrings.GetString(320263068)).Value = song.Title
            row.Cells(ResourceStrings.GetString(320263054)).Value = song.Artist
            row.Cells(ResourceStrings.GetString(320262655)).Value = song.DisplayDuration
            ' The last column holds the playable span before the mix. For example, start 2.5 and
            ' mix 182.0 give 179.5.
            row.Cells(ResourceStrings.GetString(320254118)).Value = song.Mix - song.Start

            ShowPlaylistTotal()

            song = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Handles the quick-play button mouse up (to either launch or stop that button).
    ''' </summary>
    Private Sub OnQuickButtonClick(sender As WaveformPlayerControl, e As MouseEventArgs)

        ' Releasing the left button toggles the pad between playing and stopped. _isDragging
        ' suppresses the toggle, so releasing a pad after a drag does not start or stop it.
        If e.Button = MouseButtons.Left AndAlso Not _isDragging Then
            If Not sender.GetIsPlaying() Then
                sender.StartPlayback()
            Else
                sender.StopIfActive()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears the pressed look when the pointer leaves the pad, so a press that ends outside the
    ''' pad does not leave it shown as held.
    ''' </summary>
    Private Sub OnQuickButtonLeave(sender As WaveformPlayerControl, e As EventArgs)
        sender.SetIsPressed(False)
    End Sub

    ''' <summary>
    ''' Clears a QuickPlay button, per popup menu.
    ''' </summary>
    Private Sub ClearQuickButton(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearPadMenuItem.Click

        ' _contextTarget is the pad on which the popup menu was opened. Its song index, texts and
        ' file path are cleared, and the stored record for the pad's Tag number is set to -1.
        ' Refresh then redraws the empty pad.
        _contextTarget.SetSongIndex(0)
        _contextTarget.SetArtist(String.Empty)
        _contextTarget.SetTitle(String.Empty)
        _contextTarget.SetBadgeText(String.Empty)
        _contextTarget.SetFilePath(String.Empty)
        ' Tag holds the pad number from 1 to 20 that CreateQuickButtons assigns, so it selects
        ' which stored pad record is cleared.
        UpdateRecordValue(CInt(_contextTarget.Tag), -1)
        _contextTarget.Refresh()

    End Sub

    Private Sub OnRefreshTitle(sender As Object, e As EventArgs) Handles PollTimer.Tick
        UpdateWindowTitle()
    End Sub

    Private Sub OnSettingsClick(sender As Object, e As EventArgs) Handles SettingsMenuItem.Click
        ' The feature is blocked only when IsFeatureLicensed returns true and the matching flag is
        ' off. When IsFeatureLicensed is false, the settings form opens. The four other guarded
        ' menu actions below follow the same pattern.
        If LicenseChecker.IsFeatureLicensed() AndAlso Not FeatureFlags._settingsAllowed Then
            MsgBox(ResourceStrings.GetString(320257294), MsgBoxStyle.Information, ResourceStrings.GetString(320257302))
            Return
        End If

        Dim settingsForm As New frmSettings()
        settingsForm.ShowDialog()

        ' After the modal settings dialog closes, the grid and both decks are refreshed from
        ' My.Settings, so changes take effect without a restart.
        HandleEmptyEvent()
        ApplyGridSettings()

        For deckNumber As Integer = 1 To 2
            Dim deck As PlayerPanel = FindDeckPanel(deckNumber)

            ' Each deck takes its own stream flags and output device. The output type and the
            ' preview flags and device set below are the same for both decks.
            Select Case deckNumber
                Case 1
                    deck.StreamFlags = My.Settings.Player_1_Flags
                    deck.StreamMode = My.Settings.Output_Type
                    deck.SetChannelSlot(My.Settings.Player1Device)
                Case 2
                    deck.StreamFlags = My.Settings.Player_2_Flags
                    deck.StreamMode = My.Settings.Output_Type
                    deck.SetChannelSlot(My.Settings.Player2Device)
            End Select

            deck.ChannelMode = My.Settings.Output_Type
            deck.ChannelIndex = My.Settings.Preview_Flags
            deck.StreamIndex = My.Settings.PlayerPreviewDevice
            ' ApplyChannelSettings is called last so that it sees all the values assigned above.
            deck.ApplyChannelSettings()
        Next
    End Sub

    ''' <summary>
    ''' Sets the title-cell icon of library rows by minutes since the last play, measured against
    ''' AlertCartRecentPlayMinutes. With a setting of 60, for example, 0–49 minutes gives icon 0 and
    ''' 51–59 gives icon 1.
    ''' </summary>
    Private Sub UpdateRecentPlayColors()
        Dim row As iGRow
        Dim minutes As Integer

        For Each row In MainGrid.Rows
            ' Rows with no last-play value are skipped. Rows outside both ranges (such as exactly
            ' 50 or 60 and more in the example) keep whatever icon they already had, because
            ' nothing is cleared here.
            If Not IsDBNull(row.Cells(ResourceStrings.GetString(320254409)).Value) Then
                minutes = CInt(DateDiff(DateInterval.Minute, Convert.ToDateTime(row.Cells(ResourceStrings.GetString(320254409)).Value), Now))

                If minutes < My.Settings.AlertCartRecentPlayMinutes - 10 Then
                    row.Cells(ResourceStrings.GetString(320263068)).ImageIndex = 0
                ElseIf minutes < My.Settings.AlertCartRecentPlayMinutes And minutes > My.Settings.AlertCartRecentPlayMinutes - 10 Then
                    row.Cells(ResourceStrings.GetString(320263068)).ImageIndex = 1
                End If
            End If
        Next
    End Sub

    Private Sub OnPlaylistComboChanged(sender As Object, e As EventArgs) Handles PlaylistComboBox.SelectedIndexChanged
        ' Returns while _isLoading is set, so changes to the selection made during loading do not
        ' refresh the player slots.
        If _isLoading Then Return
        ' _playlistNumbers turns the selected combo item into a playlist id.
        Dim playlistId As Integer = CInt(_playlistNumbers(PlaylistComboBox.Items(PlaylistComboBox.SelectedIndex)))
        RefreshPlayerSlots(playlistId)
    End Sub

    ''' <summary>
    ''' Switches between two queue layouts. Unchecked selects automatic mode, shows the extra queue
    ''' column and recomputes the total duration. Checked selects manual mode and hides that column;
    ''' the total is not recomputed in that case.
    ''' </summary>
    Private Sub ToggleViewMode(sender As Object, e As EventArgs) Handles ButtonSpec.Click
        If ButtonSpec.Checked = ButtonCheckState.Unchecked Then
            ButtonSpec.Image = My.Resources.ExpandedViewImage
            ButtonSpec.Text = My.Resources.ExpandedViewText
            _activeSide = DeckSide.Automatic
            DragTargetGrid.Cols(ResourceStrings.GetString(320254195)).Visible = True
            UpdateTotalDuration()
        Else
            ButtonSpec.Image = My.Resources.CollapsedViewImage
            ButtonSpec.Text = My.Resources.CollapsedViewText
            _activeSide = DeckSide.Manual
            DragTargetGrid.Cols(ResourceStrings.GetString(320254195)).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the twenty quick-play pads. Each is disabled at first and styled from My.Settings,
    ''' and its Tag holds its number from 1 to 20, which ClearQuickButton later uses as the record
    ''' key.
    ''' </summary>
    Private Sub CreateQuickButtons(sender As Object, e As EventArgs)
        For buttonNumber As Integer = 1 To 20
            Dim quickButton As New WaveformPlayerControl()
            quickButton.Enabled = False
            quickButton.Name = ResourceStrings.GetString(320257532) & CStr(buttonNumber)
            quickButton.Tag = buttonNumber
            quickButton.SetBackgroundColor(My.Settings.quickButtonC1)
            quickButton.Font = My.Settings.quickbuttonFont
            quickButton.SetMixerSlot(My.Settings.QBDevice)
            quickButton.SetHighlightColor(My.Settings.quickButtonTimeBackgroundColor)
            quickButton.SetBorderColor(My.Settings.quickButtonTimeForegroundColor)
            quickButton.SetAccentColor(My.Settings.QBPlayingBG)
            quickButton.SetProgressColor(My.Settings.QBProgressBG)
            ' AllowDrop and the drag handlers let songs be dropped onto a pad. The MouseDown and
            ' MouseMove handlers are shared with the players and manage _isDragging, which
            ' OnQuickButtonClick reads.
            quickButton.AllowDrop = True

            AddHandler quickButton.MouseDown, AddressOf OnPlayerMouseDown
            AddHandler quickButton.MouseMove, AddressOf OnPlayerMouseMove
            AddHandler quickButton.DragEnter, AddressOf OnPlayerDragEnter
            AddHandler quickButton.DragDrop, AddressOf OnPlayerDragDrop
            AddHandler quickButton.DragOver, AddressOf OnPlayerDragOver
            AddHandler quickButton.MouseLeave, AddressOf OnQuickButtonLeave
            AddHandler quickButton.MouseUp, AddressOf OnQuickButtonClick

            MainPanel.Controls.Add(quickButton)
        Next
    End Sub

    Private Sub OnRefreshTimerTick(sender As Object, e As EventArgs) Handles RefreshTimer.Tick
        UpdateTotalDuration()
    End Sub

    ''' <summary>
    ''' When a deck reports that a song stopped, the song's row is marked as played, using the id
    ''' the deck passes.
    ''' </summary>
    Private Sub OnDeckPlaybackStopped(sender As Object, songId As Integer)
        MarkRowPlayed(songId)
    End Sub

    Private Sub OnRescanClick(sender As Object, e As EventArgs) Handles RescanPictureBox.Click
        ' An empty PendingFolder is set before StartScan. OnScanClick sets a chosen folder
        ' instead, so the scanner's target depends on what PendingFolder holds when StartScan
        ' runs.
        LibraryScanner.PendingFolder = String.Empty
        LibraryScanner.StartScan()
    End Sub

    Private Sub OnGridRightClick(sender As Object, e As MouseEventArgs) Handles MainGrid.MouseUp
        ' Remembers the right-clicked song in _contextSongId before the menu opens; the menu's
        ' actions, such as OnEditMetadataClick, read that field.
        If MainGrid.SelectedRows.Count = 1 AndAlso e.Button = MouseButtons.Right Then
            _contextSongId = CInt(MainGrid.SelectedRows(0).Cells(ResourceStrings.GetString(320265954)).Value)
            LibraryContextMenu.Show(CType(sender, Control), e.Location)
        End If
    End Sub

    Private Sub OnFilterComboChanged(sender As Object, e As EventArgs) Handles SelectorComboBox.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Chooses one of two caption formats depending on whether the application window is active. It
    ''' then fills the format's placeholder with the product title, a separator and the version
    ''' text. PollTimer calls this on each tick.
    ''' </summary>
    Private Sub UpdateWindowTitle()
        Dim titleInfo As TitleInfo
        Dim caption As String = String.Empty

        If Not My.Application.IsActivated Then
            caption = ResourceStrings.GetString(320257487)
        Else
            caption = ResourceStrings.GetString(320257449)
        End If

        titleInfo = New TitleInfo()
        caption = String.Format(caption, titleInfo.ProductTitle & ResourceStrings.GetString(320257417) & titleInfo.VersionText)

        Me.Text = caption
    End Sub

    Private Sub OnSetupPictureMouseUp(sender As Object, e As MouseEventArgs) Handles SetupPictureBox.MouseUp
        SetupContextMenu.Show(CType(sender, Control), e.Location)
    End Sub

    Private Sub OnOpenPlaylistFileClick(sender As Object, e As EventArgs) Handles OpenPlaylistFileMenuItem.Click
        ' Same licence-and-flag gate as in OnSettingsClick, here for opening a playlist file.
        If LicenseChecker.IsFeatureLicensed() AndAlso Not FeatureFlags._openPlaylistFileAllowed Then
            MsgBox(ResourceStrings.GetString(320257294), MsgBoxStyle.Information, ResourceStrings.GetString(320257302))
            Return
        End If

        OpenPlaylistFile()
    End Sub

    Private Sub OnSavePlaylistFileClick(sender As Object, e As EventArgs) Handles SavePlaylistFileMenuItem.Click
        If LicenseChecker.IsFeatureLicensed() AndAlso Not FeatureFlags._savePlaylistFileAllowed Then
            MsgBox(ResourceStrings.GetString(320257294), MsgBoxStyle.Information, ResourceStrings.GetString(320257302))
            Return
        End If

        SaveSelectedPlaylist()
    End Sub

    Private Sub OnNewPlaylistClick(sender As Object, e As EventArgs) Handles NewPlaylistPictureBox.Click
        If LicenseChecker.IsFeatureLicensed() AndAlso Not FeatureFlags._newPlaylistAllowed Then
            MsgBox(ResourceStrings.GetString(320257294), MsgBoxStyle.Information, ResourceStrings.GetString(320257302))
            Return
        End If

        ' The text-entry dialog collects the new playlist's name. AddEntry receives whatever the
        ' dialog leaves in entered, and only when the dialog returns OK.
        Dim passwordForm As frmEnterPassword
        Dim entered As String = String.Empty

        passwordForm = New frmEnterPassword()
        If passwordForm.ShowDialog(ResourceStrings.GetString(320257439), ResourceStrings.GetString(320256615), String.Empty, entered, False, False) = DialogResult.OK Then
            AddEntry(entered)
        End If
    End Sub

    Private Sub OnDeletePlaylistClick(sender As Object, e As EventArgs) Handles DeletePlaylistPictureBox.Click
        If LicenseChecker.IsFeatureLicensed() AndAlso Not FeatureFlags._deletePlaylistAllowed Then
            MsgBox(ResourceStrings.GetString(320257294), MsgBoxStyle.Information, ResourceStrings.GetString(320257302))
            Return
        End If

        ' Playlist ids of zero or below are not passed to DeleteEntry, so nothing is deleted when
        ' no stored playlist is current.
        If _currentPlaylistId > 0 Then
            DeleteEntry(_currentPlaylistId)
        End If
    End Sub

    Private Sub OnSearchClick(sender As Object, e As EventArgs) Handles SearchPictureBox.Click
        FilterLibrary()
    End Sub

    Private Sub OnSavePlaylistNameClick(sender As Object, e As EventArgs) Handles SavePlaylistNamePictureBox.Click
        ' Saves the edited combo text as the name of the current playlist through a parameterised
        ' SQLite command. An empty name is not written.
        If PlaylistComboBox.Text.Length > 0 Then
            Dim command As New SQLiteCommand(ResourceStrings.GetString(320256600), DataRoutines.Connection)
            command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320254820), PlaylistComboBox.Text))
            command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320262798), _currentPlaylistId))
            command.ExecuteNonQuery()
            command.Dispose()
        End If
    End Sub

    Private Sub OnExitClick(sender As Object, e As EventArgs) Handles ExitMenuItem.Click
        If MsgBox(ResourceStrings.GetString(320256749), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ResourceStrings.GetString(320256754)) = MsgBoxResult.Yes Then
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Late-bound version of MoveFirstRowToPlayer. It assigns the top row's column-0 song id to a
    ''' property, named by a resource string, on any target object, then removes that row. A target
    ''' without that property raises an error at run time.
    ''' </summary>
    Private Sub SendToPlayer(target As Object)
        If DragTargetGrid.Rows.Count > 0 Then
            CallByName(target, ResourceStrings.GetString(320257373), CallType.Let, CInt(DragTargetGrid.Cells(0, 0).Value))
            DragTargetGrid.Rows.RemoveAt(0)
            ShowPlaylistTotal()
        End If
    End Sub

    Private Sub OnLoginClick(sender As Object, e As EventArgs) Handles LoginMenuItem.Click
        Dim loginForm As New Login()
        loginForm.ShowDialog()
    End Sub

    Private Sub OnQuickPanelPaint(sender As Object, e As PaintEventArgs) Handles MainPanel.Paint
    End Sub

    Private Sub OnSideHeaderPaint(sender As Object, e As PaintEventArgs) Handles SideHeader.Paint
    End Sub

    Private Sub OnGridPaint(sender As Object, e As PaintEventArgs) Handles MainGrid.Paint
    End Sub

    Private Sub OnEmptyClick(sender As Object, e As EventArgs) Handles BottomHeader.Click
    End Sub

    Private Sub OnMainSplitterMoved(sender As Object, e As SplitterEventArgs) Handles MainSplitContainer.SplitterMoved
    End Sub

    Private Sub OnSplitPanelPaint(sender As Object, e As PaintEventArgs) Handles SecondarySplitContainer.Paint
    End Sub

    Private Sub OnFormResized(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    ''' <summary>
    ''' Fills the queue from a stored playlist. The first column of each result row is a song id,
    ''' which is expanded into a full queue row through LoadSongById.
    ''' </summary>
    Private Sub LoadPlaylist(playlistId As Integer)
        Dim row As iGRow
        Dim reader As SQLiteDataReader
        Dim command As SQLiteCommand

        ' For a non-empty queue the user is asked first. OK replaces the queue and Cancel aborts.
        ' Any other dialog result keeps the existing rows, and the playlist is appended after
        ' them.
        If DragTargetGrid.Rows.Count > 0 Then
            Dim openDialog As New DialogOpenPlaylist()
            openDialog.DisplayText = ResourceStrings.GetString(320254290)
            Dim result As DialogResult = openDialog.ShowDialog()

            If result = DialogResult.OK Then
                DragTargetGrid.Rows.Clear()
            ElseIf result = DialogResult.Cancel Then
                Return
            End If
        End If

        command = New SQLiteCommand(ResourceStrings.GetString(320256710), DataRoutines.Connection)
        command.Parameters.AddWithValue(ResourceStrings.GetString(320262798), playlistId)
        reader = command.ExecuteReader()

        If reader.HasRows Then
            While reader.Read()
                Dim song As DataRoutines.Song = DataRoutines.LoadSongById(reader.GetInt32(0))
                row = DragTargetGrid.Rows.Add()
                row.Cells(ResourceStrings.GetString(320265954)).Value = song.SongID
                row.Cells(ResourceStrings.GetString(320263068)).Value = song.Title
                row.Cells(ResourceStrings.GetString(320263054)).Value = song.Artist
                row.Cells(ResourceStrings.GetString(320262655)).Value = song.DisplayDuration
                row.Cells(ResourceStrings.GetString(320254118)).Value = song.Mix - song.Start
                row = Nothing
            End While
        Else
            ' An empty playlist writes only a console message and leaves the queue as it was.
            Console.WriteLine(ResourceStrings.GetString(320256656))
        End If

        reader.Close()
    End Sub

    Private Sub OnOpenDbPlaylistClick(sender As Object, e As EventArgs) Handles OpenPlaylistPictureBox.Click
        Dim openDialog As New DialogOpen_DB_Playlist()
        ' Negative SelectedPlaylist values are taken as no choice, even when the dialog returns
        ' OK.
        If openDialog.ShowDialog() = DialogResult.OK AndAlso openDialog.SelectedPlaylist >= 0 Then
            LoadPlaylist(openDialog.SelectedPlaylist)
        End If
    End Sub

    ''' <summary>
    ''' Runs for each row while MainGrid is filled from a data reader. It flags recent plays with
    ''' two separate settings: red below AlertRedFlag minutes, then amber below AlertAmberFlag. With
    ''' 30 and 120, for example, 10 minutes gives icon 0, 90 gives icon 1 and 200 gives no icon.
    ''' </summary>
    Private Sub OnGridRowAdded(sender As Object, e As iGFillWithDataRowAddedEventArgs) Handles MainGrid.FillWithDataRowAdded
        Dim ordinal As Integer = e.DataReader.GetOrdinal(ResourceStrings.GetString(320254409))

        If Not e.DataReader.IsDBNull(ordinal) Then
            Dim minutes As Integer = CInt(DateDiff(DateInterval.Minute, e.DataReader.GetDateTime(ordinal), Now))

            If minutes < My.Settings.AlertRedFlag Then
                MainGrid.Cells(e.RowIndex, ResourceStrings.GetString(320263068)).ImageIndex = 0
            ElseIf minutes < My.Settings.AlertAmberFlag Then
                MainGrid.Cells(e.RowIndex, ResourceStrings.GetString(320263068)).ImageIndex = 1
            End If
        End If
    End Sub

    Private Sub ShowDefaultMessage()
        ShowNotification(ResourceStrings.GetString(320256893), 2000)
    End Sub

    ''' <summary>
    ''' Shows a caller-given message with the same fixed duration of 2000 that ShowDefaultMessage
    ''' uses.
    ''' </summary>
    Private Sub ShowTimedMessage(message As String)
        ShowNotification(message, 2000)
    End Sub

    ''' <summary>
    ''' Adds the picked files to the queue. Files not yet in the library are imported first, so
    ''' GetIdByName can find them. Files that are already known are queued too, with no library row
    ''' added.
    ''' </summary>
    Private Sub OnAddFilesClick(sender As Object, e As EventArgs) Handles AddFilesMenuItem.Click
        Dim row As iGRow
        Dim fileDialog As New OpenFileDialog()
        fileDialog.Filter = ResourceStrings.GetString(320256851)
        fileDialog.Multiselect = True

        If fileDialog.ShowDialog() = DialogResult.OK Then
            For Each fileName As String In fileDialog.FileNames
                If Not DataRoutines.HasNameEntry(fileName) Then
                    LibraryImporter.ImportTrack(fileName, Nothing)
                End If

                Dim songId As Integer = DataRoutines.GetIdByName(fileName)
                row = DragTargetGrid.Rows.Add()
                Dim song As DataRoutines.Song = DataRoutines.LoadSongById(songId)
                row.Cells(ResourceStrings.GetString(320265954)).Value = songId
                row.Cells(ResourceStrings.GetString(320263068)).Value = song.Title
                row.Cells(ResourceStrings.GetString(320263054)).Value = song.Artist
                row.Cells(ResourceStrings.GetString(320262655)).Value = song.DisplayDuration
                row.Cells(ResourceStrings.GetString(320254118)).Value = song.Mix - song.Start
            Next
        End If
    End Sub

    ''' <summary>
    ''' Unlike OnAddFilesClick, this adds rows to the library grid, only for newly imported files,
    ''' and fills the year column instead of the mix span. Files already in the library are skipped.
    ''' </summary>
    Private Sub OnImportFilesClick(sender As Object, e As EventArgs) Handles ImportFilesPictureBox.Click
        Dim row As iGRow
        Dim fileDialog As New OpenFileDialog()
        fileDialog.Filter = ResourceStrings.GetString(320256851)
        fileDialog.Multiselect = True

        If fileDialog.ShowDialog() = DialogResult.OK Then
            For Each fileName As String In fileDialog.FileNames
                If Not DataRoutines.HasNameEntry(fileName) Then
                    LibraryImporter.ImportTrack(fileName, Nothing)

                    Dim songId As Integer = DataRoutines.GetIdByName(fileName)
                    row = MainGrid.Rows.Add()
                    Dim song As DataRoutines.Song = DataRoutines.LoadSongById(songId)
                    row.Cells(ResourceStrings.GetString(320265954)).Value = songId
                    row.Cells(ResourceStrings.GetString(320263068)).Value = song.Title
                    row.Cells(ResourceStrings.GetString(320263054)).Value = song.Artist
                    row.Cells(ResourceStrings.GetString(320262655)).Value = song.DisplayDuration
                    row.Cells(ResourceStrings.GetString(320262636)).Value = song.Year
                End If
            Next
        End If
    End Sub

    Private Sub OnImportFolderClick(sender As Object, e As EventArgs) Handles ImportFolderPictureBox.Click
        Dim row As iGRow
        Dim fileName As String
        Dim folderDialog As New FolderBrowserDialog()
        Dim files As List(Of String)
        Dim songId As Integer
        Dim song As DataRoutines.Song

        If folderDialog.ShowDialog() = DialogResult.OK Then
            ' The whole folder tree is collected first, so that the confirmation can show the file
            ' count before anything is imported.
            files = FileCollector.ListFilesRecursively(folderDialog.SelectedPath)

            If MsgBox(String.Format(ResourceStrings.GetString(320256965), files.Count), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ResourceStrings.GetString(320256110)) = MsgBoxResult.Yes Then
                For Each fileName In files
                    If Not DataRoutines.HasNameEntry(fileName) Then
                        LibraryImporter.ImportTrack(fileName, Nothing)

                        songId = DataRoutines.GetIdByName(fileName)
                        row = MainGrid.Rows.Add()
                        song = DataRoutines.LoadSongById(songId)
                        row.Cells(ResourceStrings.GetString(320265954)).Value = songId
                        row.Cells(ResourceStrings.GetString(320263068)).Value = song.Title
                        row.Cells(ResourceStrings.GetString(320263054)).Value = song.Artist
                        row.Cells(ResourceStrings.GetString(320262655)).Value = song.DisplayDuration
                        row.Cells(ResourceStrings.GetString(320262636)).Value = song.Year
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the tag editor for the song last right-clicked in the library, through _contextSongId,
    ''' and disposes the editor after the modal dialog returns.
    ''' </summary>
    Private Sub OnEditMetadataClick(sender As Object, e As EventArgs) Handles EditTagsMenuItem.Click
        Dim editor As New MetaEditor()
        editor.Filename = DataRoutines.GetFilenameById(_contextSongId)
        editor.ShowDialog()
        editor.Close()
        editor.Dispose()
    End Sub

    ''' <summary>
    ''' The library menu's Rip and Scan open what WndProc opens when a CD or a removable drive
    ''' arrives; Scan first asks for the device's folder.
    ''' </summary>
    Private Sub OnRipClick(sender As Object, e As EventArgs) Handles RipCdMenuItem.Click
        Dim driverip As New Ripper()
        driverip.ShowDialog()
    End Sub

    Private Sub OnScanClick(sender As Object, e As EventArgs) Handles ScanDeviceMenuItem.Click
        Dim folderDialog As New FolderBrowserDialog()
        If folderDialog.ShowDialog() = DialogResult.OK Then
            ' The chosen path is passed to the scan dialog as DriveLetter. Only when that dialog
            ' returns OK is the path set as PendingFolder and a library scan started.
            Dim Dlg As New DialogScanDevice
            Dlg.DriveLetter = folderDialog.SelectedPath
            If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                LibraryScanner.PendingFolder = folderDialog.SelectedPath
                LibraryScanner.StartScan()
            End If
        End If
    End Sub

    Private Sub OnPadMenuOpening(sender As Object, e As CancelEventArgs) Handles PadContextMenu.Opening
    End Sub

    Private Sub OnHeaderPaint(sender As Object, e As PaintEventArgs) Handles TopHeader.Paint
    End Sub

    Private Sub OnTogglePanelClick(sender As Object, e As EventArgs) Handles CollapsePadsButton.Click
        ' Tag holds one of two resource strings and acts as the collapse state. Collapsing leaves
        ' 10 pixels for the pad panel, and expanding restores the saved form_QBwidth. A Tag that
        ' matches neither string does nothing.
        Select Case CollapsePadsButton.Tag
            Case ResourceStrings.GetString(320260345)
                CollapsePadsButton.Type = PaletteButtonSpecStyle.ArrowLeft
                CollapsePadsButton.Tag = ResourceStrings.GetString(320256125)
                SecondarySplitContainer.SplitterDistance = SecondarySplitContainer.Width - 10
            Case ResourceStrings.GetString(320256125)
                CollapsePadsButton.Type = PaletteButtonSpecStyle.ArrowRight
                CollapsePadsButton.Tag = ResourceStrings.GetString(320260345)
                SecondarySplitContainer.SplitterDistance = My.Settings.form_QBwidth
        End Select
    End Sub

    ''' <summary>
    ''' Double-clicking the top header exports the queue in row order as a list of file paths,
    ''' written to the chosen file by PlaylistEncoder. An empty queue still produces an encoder with
    ''' an empty list.
    ''' </summary>
    Private Sub OnSavePlaylistClick(sender As Object, e As EventArgs) Handles TopHeader.DoubleClick
        Dim encoder As PlaylistEncoder
        Dim files As New List(Of String)
        Dim saveDialog As SaveFileDialog

        If DragTargetGrid.Rows.Count > 0 Then
            For rowIndex As Integer = 0 To DragTargetGrid.Rows.Count - 1
                files.Add(DataRoutines.GetFilenameById(CInt(DragTargetGrid.Cells(rowIndex, 0).Value)))
            Next
        End If

        encoder = New PlaylistEncoder()
        encoder.SetPlaylist(files)

        saveDialog = New SaveFileDialog()
        saveDialog.Filter = ResourceStrings.GetString(320256078)

        If saveDialog.ShowDialog() = DialogResult.OK Then
            encoder.SetOutputFile(saveDialog.FileName)
            encoder.Start()
        End If
    End Sub

    Private Structure BoundsInfo
        Public LeftEdge As Integer
        Public TopEdge As Integer
        Public RightEdge As Integer
        Public BottomEdge As Integer
        Public Flags As Short
    End Structure

    ''' <summary>
    ''' Its signature matches the ShowNotification calls above: a message and a duration.
    ''' </summary>
    Private Delegate Sub NotifyHandler(message As String, duration As Integer)

    Public Delegate Sub SplashStatusHandler(splash As SplashScreen, status As String)

    ''' <summary>
    ''' Follows the Win32 DEV_BROADCAST_HDR layout (size, device type, reserved, each 32 bits). The
    ''' field order must stay as it is so the header read from a device-change message matches the
    ''' native structure.
    ''' </summary>
    Public Structure DEV_BROADCAST_HDR
        Public dbch_size As Integer
        Public dbch_devicetype As Integer
        Public dbch_reserved As Integer
    End Structure

End Class
