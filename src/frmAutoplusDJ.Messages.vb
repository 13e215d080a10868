' Wires this form to outside input and keeps the playlist store in step with the UI. Global
' hotkeys registered by RegisterAllHotKeys and device-arrival broadcasts both arrive through
' WndProc. Hotkeys drive the four deck panels found by FindDeckPanel; a newly mounted CD or
' removable volume opens an import dialog. StartXdListener routes XDMessaging datagrams to
' OnXdMessageReceived, which shows popups through ShowNotification, moving to the UI thread when
' needed. The playlist routines all use DataRoutines.Connection, and ReloadList rebuilds
' PlaylistComboBox and _playlistNumbers together.
Imports System.Runtime.InteropServices
Imports System.Data.SQLite
Imports XDMessaging
Imports Quartz

Partial Public Class frmAutoplusDJ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so procedures can attach to these controls' events with Handles clauses.
    ''' </summary>
    Friend WithEvents NewPlaylistPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents OpenPlaylistPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ImportFolderPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents GetLayoutTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GetLayoutBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GetSeparatorOne As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GetSeparatorTwo As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GetSeparatorThree As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RipCdMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollapsePadsButton As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents GetSeparatorFour As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClearQueueMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddFilesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScanDeviceMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "Private Routines"
    ''' <summary>
    ''' Turns a one-bit drive mask into its letter: bit 0 gives "A", so 8 (2^3) gives "D" and 16
    ''' gives "E". Only an exact power of two up to 2^25 matches. Zero, a mask with several bits
    ''' set, or anything higher leaves the result unassigned, so the default Char is returned.
    ''' </summary>
    Private Function BitToDriveLetter(ByRef Item As Integer) As Char
        Dim intCounter As Integer
        For intCounter = 0 To 25
            If Item = 2 ^ intCounter Then
                BitToDriveLetter = Chr(65 + intCounter)
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Forwards a status line to the application's splash screen, if there is one. Off the splash
    ''' screen's thread, the call goes through Invoke to UpdateSplashStatus, and the object array
    ''' must match that method's (SplashScreen, String) signature.
    ''' </summary>
    Private Sub ReportSplashStatus(ByVal Status As String)
        Dim splash As SplashScreen = CType(My.Application.SplashScreen, SplashScreen)
        If Not splash Is Nothing Then
            ' InvokeRequired tells whether this runs on a thread other than the one that owns the
            ' splash window.
            If splash.InvokeRequired Then
                Dim d As New SplashStatusHandler(AddressOf UpdateSplashStatus)
                splash.Invoke(d, New Object() {splash, Status})
            Else
                splash.UpdateStatus = Status
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the splash screen's own thread when reached through Invoke from ReportSplashStatus.
    ''' </summary>
    Private Sub UpdateSplashStatus(ByVal oSplash As SplashScreen, ByVal Status As String)
        If Not oSplash Is Nothing Then
            oSplash.UpdateStatus = Status
        End If
    End Sub


    ''' <summary>
    ''' Schedules ScheduleJob on a Quartz cron trigger only when a cron expression is configured. An
    ''' empty expression skips scheduling entirely.
    ''' </summary>
    Private Sub StartCronJob()
        If AppSettings.Instance.UpdateCronExpression.Length > 0 Then
            ' Grab the Scheduler instance from the Factory 
            Dim factory As Quartz.ISchedulerFactory = New Quartz.Impl.StdSchedulerFactory()
            ' The scheduler is started before the job is added; the job then fires at each time
            ' the cron expression allows.
            Dim scheduler As Quartz.IScheduler = factory.GetScheduler()

            ' and start it off
            scheduler.Start()

            Dim job As Quartz.IJobDetail = Quartz.JobBuilder.Create(GetType(PelsaNix.Galmedex.ScheduleJob)).WithIdentity("ScheduleJobOld", "Galmedex.ScheduleJob").Build()

            ' StartNow only sets the trigger's start time; the actual firings still follow
            ' UpdateCronExpression.
            Dim trigger As Quartz.ITrigger = Quartz.TriggerBuilder.Create().WithIdentity("CronTrigger").WithCronSchedule(AppSettings.Instance.UpdateCronExpression).StartNow().Build()
            ' WithCronSchedule makes the builder produce a cron trigger, which is why this
            ' DirectCast succeeds.
            Dim cronTrigger As Quartz.ICronTrigger = DirectCast(trigger, Quartz.ICronTrigger)

            scheduler.ScheduleJob(job, cronTrigger)
        End If
    End Sub


    ''' <summary>
    ''' Opens an XDMessaging listener in HighPerformanceUI mode and subscribes to three channels.
    ''' The handler is attached before the channels are registered. Each channel name read here must
    ''' match a Case in OnXdMessageReceived, or its messages are dropped.
    ''' </summary>
    Private Sub StartXdListener()
        _logger.Debug("Setting up XDMessaging")
        _messagingClient = New XDMessagingClient()
        Dim listener As IXDListener = _messagingClient.Listeners.GetListenerForMode(XDTransportMode.HighPerformanceUI)
        AddHandler listener.MessageReceived, AddressOf OnXdMessageReceived
        _logger.Debug("Registering Channels")
        listener.RegisterChannel(ResourceStrings.GetString(320258256))
        listener.RegisterChannel(ResourceStrings.GetString(320255059))
        listener.RegisterChannel(ResourceStrings.GetString(320259035))
    End Sub

    ''' <summary>
    ''' Shows a timed popup, where Timeout is passed in milliseconds as the callers use it (2000).
    ''' From a non-UI thread, the method calls itself again through Invoke with the same arguments,
    ''' so the popup is always created on the form's thread.
    ''' </summary>
    Private Sub ShowNotification(ByVal Status As String, ByVal Timeout As Integer)
        Dim oDialog As NotificationPopup
        If Me.InvokeRequired Then
            Dim d As New NotifyHandler(AddressOf ShowNotification)
            Me.Invoke(d, New Object() {Status, Timeout})
        Else
            oDialog = New NotificationPopup(Timeout, Status)
            oDialog.Display()
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the datagram's channel name, and then for two channels on an exact,
    ''' case-sensitive message text. Channels or messages that match no case are ignored.
    ''' </summary>
    Private Sub OnXdMessageReceived(ByVal sender As Object, ByVal e As XDMessageEventArgs)
        Select Case e.DataGram.Channel
            Case ResourceStrings.GetString(320258256)
                If e.DataGram.Message = "Notepad" Then
                    ShowNotification("Hehe... Hi!", 2000)
                End If
                If e.DataGram.Message = "Theater" Then
                    ShowNotification("I aint got enough juice for Matrix style stuff", 2000)
                End If

            Case ResourceStrings.GetString(320255059)
                If e.DataGram.Message = "WhatsPlaying" Then
                    ' The library directory and site hash are assigned before Start so the
                    ' controller starts with current settings.
                    controller.LibraryDirectory = AppSettings.Instance.UpdateBaseDirectory
                    controller.SiteHash = AppSettings.Instance.EndPointCode
                    controller.Start()
                    ShowNotification("Opening Now Playing", 2000)
                End If


            ' On this channel the message text itself becomes the popup text, with no filtering.
            Case ResourceStrings.GetString(320259035)
                ShowNotification(e.DataGram.Message, 2000)
        End Select

    End Sub


#End Region

#Region "Handle Device Changes"
    ''' <summary>
    ''' Handles WM_HOTKEY and WM_DEVICECHANGE before passing every message on to the base WndProc,
    ''' so default processing still runs after either branch.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim vKey As String
        ' Placeholder sender and arguments, created so the deck panels' click handlers can be
        ' called directly.
        Dim Sender As Object = New Object
        Dim e As EventArgs = New EventArgs

        If m.Msg = WM_HOTKEY Then
            ' For WM_HOTKEY, WParam carries the id given to RegisterHotKey, so each Case text is a
            ' registration id from RegisterAllHotKeys.
            vKey = m.WParam.ToString
            Select Case vKey
                ' Ids 1–4 (F2–F5) toggle play on decks 1–4. An empty deck first gets the top queue
                ' row through MoveFirstRowToPlayer, so a single key both loads and starts it.
                Case "1"
                    Dim s = FindDeckPanel(1)
                    If s.IsLoaded Then
                        s.TogglePlayPause()
                    Else
                        MoveFirstRowToPlayer(1)
                        s.TogglePlayPause()
                    End If
                Case "2"
                    Dim s = FindDeckPanel(2)
                    If s.IsLoaded Then
                        s.TogglePlayPause()
                    Else
                        MoveFirstRowToPlayer(2)
                        s.TogglePlayPause()
                    End If
                Case "3"
                    Dim s = FindDeckPanel(3)
                    If s.IsLoaded Then
                        s.TogglePlayPause()
                    Else
                        MoveFirstRowToPlayer(3)
                        s.TogglePlayPause()
                    End If
                Case "4"
                    Dim s = FindDeckPanel(4)
                    If s.IsLoaded Then
                        s.TogglePlayPause()
                    Else
                        MoveFirstRowToPlayer(4)
                        s.TogglePlayPause()
                    End If
                ' Ids 5–8 (F6–F9) only load the top queue row into decks 1–4, without starting
                ' playback.
                Case "5" : MoveFirstRowToPlayer(1)
                Case "6" : MoveFirstRowToPlayer(2)
                Case "7" : MoveFirstRowToPlayer(3)
                Case "8" : MoveFirstRowToPlayer(4)
                Case "9"
                    ' Ids 9–12 (Alt+F2 to Alt+F5) stop decks 1–4.
                    FindDeckPanel(1).OnStopClicked(Sender, e)
                Case "10"
                    FindDeckPanel(2).OnStopClicked(Sender, e)
                Case "11"
                    FindDeckPanel(3).OnStopClicked(Sender, e)
                Case "12"
                    FindDeckPanel(4).OnStopClicked(Sender, e)

                Case ResourceStrings.GetString(320255296)
                    FindDeckPanel(1).ToggleCueView()
                Case ResourceStrings.GetString(320255321)
                    FindDeckPanel(2).ToggleCueView()
                Case ResourceStrings.GetString(320255278)
                    FindDeckPanel(3).ToggleCueView()
                Case ResourceStrings.GetString(320255271)
                    FindDeckPanel(4).ToggleCueView()

                ' Ids 17–20 (Alt+B, D, F, H) lower the tempo on decks 1–4.
                Case "17"
                    FindDeckPanel(1).OnTempoKnobDownClicked(Sender, e)
                Case "18"
                    FindDeckPanel(2).OnTempoKnobDownClicked(Sender, e)
                Case "19"
                    FindDeckPanel(3).OnTempoKnobDownClicked(Sender, e)
                Case "20"
                    FindDeckPanel(4).OnTempoKnobDownClicked(Sender, e)

                ' Ids 21–24 (Alt+A, C, E, G) raise the tempo on decks 1–4.
                Case "21"
                    FindDeckPanel(1).OnTempoKnobUpClicked(Sender, e)
                Case "22"
                    FindDeckPanel(2).OnTempoKnobUpClicked(Sender, e)
                Case "23"
                    FindDeckPanel(3).OnTempoKnobUpClicked(Sender, e)
                Case "24"
                    FindDeckPanel(4).OnTempoKnobUpClicked(Sender, e)

                ' Ids 25–28 (Alt+J, L, N, P) jog decks 1–4 forward.
                Case "25"
                    FindDeckPanel(1).OnJogForwardClicked(Sender, e)
                Case "26"
                    FindDeckPanel(2).OnJogForwardClicked(Sender, e)
                Case "27"
                    FindDeckPanel(3).OnJogForwardClicked(Sender, e)
                Case "28"
                    FindDeckPanel(4).OnJogForwardClicked(Sender, e)

                Case ResourceStrings.GetString(320255440)
                    FindDeckPanel(1).OnJogBackwardClicked(Sender, e)
                Case ResourceStrings.GetString(320255401)
                    FindDeckPanel(2).OnJogBackwardClicked(Sender, e)
                Case ResourceStrings.GetString(320255422)
                    FindDeckPanel(3).OnJogBackwardClicked(Sender, e)
                Case ResourceStrings.GetString(320255415)
                    FindDeckPanel(4).OnJogBackwardClicked(Sender, e)

                Case ResourceStrings.GetString(320255372)
                    SwitchToPlayer(1)
                Case ResourceStrings.GetString(320255365)
                    SwitchToPlayer(2)
                Case ResourceStrings.GetString(320255386)
                    SwitchToPlayer(3)
                Case ResourceStrings.GetString(320255379)
                    SwitchToPlayer(4)

                Case ResourceStrings.GetString(320254568)

            End Select
        End If


        Dim q As String
        ' 0x219 is WM_DEVICECHANGE and 0x8000 is DBT_DEVICEARRIVAL, so only a newly arrived device
        ' is handled here.
        If m.Msg = &H219 Then
            If m.WParam.ToInt32 = &H8000 Then
                Dim myDrv As DEV_BROADCAST_HDR = DirectCast(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
                ' Device type 2 is a volume, so only then is the same LParam read again as the
                ' larger BoundsInfo structure.
                If myDrv.dbch_devicetype = 2 Then

                    Dim Vol As BoundsInfo = DirectCast(Marshal.PtrToStructure(m.LParam, GetType(BoundsInfo)), BoundsInfo)

                    ' BottomEdge is taken as the drive bit mask. For example, a mask of 16 gives
                    ' "E", so q becomes "E:\".
                    q = BitToDriveLetter(Vol.BottomEdge) & ":\"
                    Dim Drive As System.IO.DriveInfo = New System.IO.DriveInfo(BitToDriveLetter(Vol.BottomEdge))
                    Dim driverip As Ripper
                    ' A CD drive and a removable drive each prompt only when their import setting
                    ' is on. Any other drive type is ignored.
                    Select Case Drive.DriveType
                        Case IO.DriveType.CDRom
                            If AppSettings.Instance.ImportCDs Then
                                If MsgBox("Do you want to Import CD?", MsgBoxStyle.YesNo, "Add CD") = MsgBoxResult.Yes Then
                                    driverip = New Ripper()
                                    driverip.ShowDialog()
                                End If
                            End If
                        Case IO.DriveType.Removable
                            If AppSettings.Instance.ImportRemoveableMedia Then
                                Dim Dlg As New DialogScanDevice
                                Dlg.DriveLetter = q
                                If Dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    ' PendingFolder is set before StartScan so the scan starts on
                                    ' the volume that just arrived.
                                    LibraryScanner.PendingFolder = q
                                    LibraryScanner.StartScan()
                                End If
                            End If
                    End Select

                End If
            End If
        End If

        ' Any exception thrown by the base processing is caught and discarded here.
        Try
            MyBase.WndProc(m)
        Catch
        End Try
    End Sub
#End Region

#Region "HotKeys"
    ''' <summary>
    ''' Registers ids 1–36 on this window. Modifier 0 means the bare key and 1 is MOD_ALT (Alt).
    ''' Each id is the value WndProc matches in WParam, so changing an id or key here changes which
    ''' deck action it triggers.
    ''' </summary>
    Private Sub RegisterAllHotKeys()
        RegisterHotKey(Me.Handle, 1, 0, System.Windows.Forms.Keys.F2)
        RegisterHotKey(Me.Handle, 2, 0, System.Windows.Forms.Keys.F3)
        RegisterHotKey(Me.Handle, 3, 0, System.Windows.Forms.Keys.F4)
        RegisterHotKey(Me.Handle, 4, 0, System.Windows.Forms.Keys.F5)
        RegisterHotKey(Me.Handle, 5, 0, System.Windows.Forms.Keys.F6)
        RegisterHotKey(Me.Handle, 6, 0, System.Windows.Forms.Keys.F7)
        RegisterHotKey(Me.Handle, 7, 0, System.Windows.Forms.Keys.F8)
        RegisterHotKey(Me.Handle, 8, 0, System.Windows.Forms.Keys.F9)
        RegisterHotKey(Me.Handle, 9, 1, System.Windows.Forms.Keys.F2)
        RegisterHotKey(Me.Handle, 10, 1, System.Windows.Forms.Keys.F3)
        RegisterHotKey(Me.Handle, 11, 1, System.Windows.Forms.Keys.F4)
        RegisterHotKey(Me.Handle, 12, 1, System.Windows.Forms.Keys.F5)
        RegisterHotKey(Me.Handle, 13, 1, System.Windows.Forms.Keys.Q)
        RegisterHotKey(Me.Handle, 14, 1, System.Windows.Forms.Keys.R)
        RegisterHotKey(Me.Handle, 15, 1, System.Windows.Forms.Keys.S)
        RegisterHotKey(Me.Handle, 16, 1, System.Windows.Forms.Keys.T)
        RegisterHotKey(Me.Handle, 17, 1, System.Windows.Forms.Keys.B)
        RegisterHotKey(Me.Handle, 18, 1, System.Windows.Forms.Keys.D)
        RegisterHotKey(Me.Handle, 19, 1, System.Windows.Forms.Keys.F)
        RegisterHotKey(Me.Handle, 20, 1, System.Windows.Forms.Keys.H)
        RegisterHotKey(Me.Handle, 21, 1, System.Windows.Forms.Keys.A)
        RegisterHotKey(Me.Handle, 22, 1, System.Windows.Forms.Keys.C)
        RegisterHotKey(Me.Handle, 23, 1, System.Windows.Forms.Keys.E)
        RegisterHotKey(Me.Handle, 24, 1, System.Windows.Forms.Keys.G)
        RegisterHotKey(Me.Handle, 25, 1, System.Windows.Forms.Keys.J)
        RegisterHotKey(Me.Handle, 26, 1, System.Windows.Forms.Keys.L)
        RegisterHotKey(Me.Handle, 27, 1, System.Windows.Forms.Keys.N)
        RegisterHotKey(Me.Handle, 28, 1, System.Windows.Forms.Keys.P)
        RegisterHotKey(Me.Handle, 29, 1, System.Windows.Forms.Keys.I)
        RegisterHotKey(Me.Handle, 30, 1, System.Windows.Forms.Keys.K)
        RegisterHotKey(Me.Handle, 31, 1, System.Windows.Forms.Keys.M)
        RegisterHotKey(Me.Handle, 32, 1, System.Windows.Forms.Keys.O)
        RegisterHotKey(Me.Handle, 33, 1, System.Windows.Forms.Keys.F6)
        RegisterHotKey(Me.Handle, 34, 1, System.Windows.Forms.Keys.F7)
        RegisterHotKey(Me.Handle, 35, 1, System.Windows.Forms.Keys.F8)
        RegisterHotKey(Me.Handle, 36, 1, System.Windows.Forms.Keys.F9)
    End Sub
#End Region

#Region "Playlists"

    ''' <summary>
    ''' Deletes a playlist row by its number only after the user confirms. The command is disposed
    ''' in Finally even if the delete throws, and then the pads, the list and a popup are refreshed.
    ''' </summary>
    Private Sub DeleteEntry(ByVal PlaylistNumber As Integer)
        If MsgBox(ResourceStrings.GetString(320254505), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Confirmation") = MsgBoxResult.Yes Then
            Dim SQLcmd As SQLiteCommand = New SQLiteCommand("DELETE FROM tblPlaylists WHERE PlaylistNumber = @PlaylistNumber", DataRoutines.Connection)
            Try
                SQLcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320262798), PlaylistNumber))
                SQLcmd.ExecuteNonQuery()
            Finally
                SQLcmd.Dispose()
            End Try
            ResetPads()
            ReloadList()
            ShowNotification(ResourceStrings.GetString(320254686), 2000)
        End If
    End Sub

    ''' <summary>
    ''' Inserts a new playlist ID only if EntryExists finds none, then reloads the combo box and
    ''' selects the new entry. FindStringExact returns -1 when the text is missing, which the index
    ''' check guards against. A duplicate ID writes nothing and shows a message.
    ''' </summary>
    Private Sub AddEntry(ByVal NewPlaylistID As String)
        If Not EntryExists(NewPlaylistID) Then
            Dim SQLcmd As SQLiteCommand = New SQLiteCommand("INSERT INTO tblPlaylists (PlaylistID) VALUES(@PlaylistID)", DataRoutines.Connection)
            SQLcmd.Parameters.Add(New SQLiteParameter("@PlaylistID", NewPlaylistID))
            SQLcmd.ExecuteNonQuery()
            SQLcmd.Dispose()
            SQLcmd = Nothing
            ReloadList()
            Dim ind As Integer = PlaylistComboBox.FindStringExact(NewPlaylistID)
            If ind >= 0 Then
                PlaylistComboBox.SelectedIndex = ind
            End If
        Else
            MsgBox("Sorry, that playlist already exists.", MsgBoxStyle.Information, "Cannot Create Playlist")

            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Counts rows with this PlaylistID. Convert.ToBoolean maps a count of 0 to False and any
    ''' non-zero count, such as 1, to True.
    ''' </summary>
    Private Function EntryExists(ByVal PlaylistID As String) As Boolean

        Dim SQLcmd As SQLiteCommand = New SQLiteCommand("SELECT Count(*) FROM tblPlaylists WHERE PlaylistID = @PlaylistID", DataRoutines.Connection)
        SQLcmd.Parameters.Add(New SQLiteParameter("@PlaylistID", PlaylistID))
        EntryExists = Convert.ToBoolean(SQLcmd.ExecuteScalar())
        SQLcmd.Dispose()
    End Function

    ''' <summary>
    ''' Rebuilds PlaylistComboBox and _playlistNumbers from tblPlaylists. Each row adds its
    ''' PlaylistID to the combo box and maps that ID to its PlaylistNumber, in the order the rows
    ''' are read.
    ''' </summary>
    Private Sub ReloadList()

        Dim SQL As String
        Dim ds As DataSet = New DataSet

        Dim da As SQLiteDataAdapter

        ' _isLoading stays True for the whole refill and is set back to False only after the
        ' adapter and data set are disposed.
        _isLoading = True

        ' The combo box and the playlist number map are cleared and refilled together so they stay in step.
        Me.PlaylistComboBox.Items.Clear()
        _playlistNumbers.Clear()

        SQL = "SELECT * FROM tblPlaylists"

        da = New SQLiteDataAdapter(SQL, DataRoutines.Connection)
        da.Fill(ds)
        Dim drRow As DataRow
        If ds.Tables(0).Rows.Count > 0 Then
            For Each drRow In ds.Tables(0).Rows
                _playlistNumbers.Add(drRow("PlaylistID"), drRow("PlaylistNumber"))
                Me.PlaylistComboBox.Items.Add(drRow("PlaylistID"))
            Next
        End If
        da.Dispose()
        da = Nothing
        ds.Dispose()
        ds = Nothing
        _isLoading = False
    End Sub

    ''' <summary>
    ''' Writes one integer into the row for the currently selected playlist (_currentPlaylistId).
    ''' For example, a ColumnIndex of 3 updates the column named by the prefix followed by "3".
    ''' </summary>
    Private Sub UpdateRecordValue(ByVal ColumnIndex As Integer, ByVal NewValue As Integer)
        Dim strSQLUpdateValues As String
        Dim SQLcmd As SQLiteCommand


        ' The column is named by the slot prefix and the integer ColumnIndex, as RefreshPlayerSlots
        ' reads it; only the value and the playlist key are passed as parameters.
        strSQLUpdateValues = " UPDATE tblPlaylist " & _
                       "SET " & StringsPelsaNix.PelsaNix_004 & ColumnIndex.ToString & " = @Paramq " & _
                       "WHERE PlaylistID = @Paramq1"
        SQLcmd = New SQLiteCommand(strSQLUpdateValues, DataRoutines.Connection)
        ' NewValue is bound as a parameter; only the integer index is joined into the SQL text.
        SQLcmd.Parameters.AddWithValue("@Paramq", NewValue)
        SQLcmd.Parameters.AddWithValue(ResourceStrings.GetString(320262798), _currentPlaylistId)
        SQLcmd.ExecuteNonQuery()
        SQLcmd.Dispose()
    End Sub

#End Region

End Class
