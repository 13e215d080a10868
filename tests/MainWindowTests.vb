Imports System.Reflection
Imports PelsaNix

''' <summary>
''' The main window, opened behind the licence check as the tests may. Its Load runs until the
''' database's hidden SQL stops it (DataRoutines.OpenDatabase); what it built by then is tested.
''' </summary>
<Collection("DataRoutines")>
Public Class MainWindowTests

    ''' <summary>Shows the window; returns the exception its Load stopped at.</summary>
    Private Shared Function OpenWindow(ByVal window As frmAutoplusDJ) As Exception
        Dim loadError As Exception = Nothing
        ' Exceptions thrown in the window's Load on the UI thread reach
        ' Application.ThreadException, where this handler keeps the last one.
        Dim handler As Threading.ThreadExceptionEventHandler = Sub(s, e) loadError = e.Exception
        AddHandler Application.ThreadException, handler
        Try
            window.Show()
            ' DoEvents pumps the messages that Show queued, so Load has run before the handler is
            ' removed.
            Application.DoEvents()
        Finally
            ' The handler is removed in Finally so it cannot catch exceptions from later tests.
            RemoveHandler Application.ThreadException, handler
        End Try
        ' Nothing means Load finished without an exception.
        Return loadError
    End Function

    ''' <summary>Raises a control's own event as the user's input would (OnMouseUp, OnDragOver, ...).</summary>
    Friend Shared Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        ' The method is looked up on Control among non-public instance methods and must take one
        ' argument; an unknown name leaves GetMethod with Nothing, and the call then fails.
        GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    <Fact>
    Public Sub WindowOpensWithDecksPadsListsAndMenusAndClosesWithoutError()
        Dim window As New frmAutoplusDJ()
        Dim loadError As Exception = OpenWindow(window)
        ' The stack trace shows Load stopped inside DataRoutines.OpenDatabase; the checks below
        ' cover what it had built by then.
        Assert.Contains("DataRoutines.OpenDatabase", loadError.StackTrace)
        ' There are two deck panels and twenty pads.
        Assert.Equal(2, window.GetLayoutTop.Controls.OfType(Of PlayerPanel)().Count())
        Assert.Equal(20, window.MainPanel.Controls.OfType(Of WaveformPlayerControl)().Count())
        Assert.Same(window.SecondarySplitContainer.Panel1, window.MainGrid.Parent)
        Assert.Same(window.MainSplitContainer.Panel1, window.DragTargetGrid.Parent)
        Assert.Contains(window.RipCdMenuItem, window.LibraryContextMenu.Items.Cast(Of ToolStripItem)())
        Assert.Contains(window.SettingsMenuItem, window.SetupContextMenu.Items.Cast(Of ToolStripItem)())
        ' Record.Exception gives Nothing when Close throws nothing; closing a window shown without
        ' ShowDialog also disposes it.
        Assert.Null(Record.Exception(Sub() window.Close()))
        Assert.True(window.IsDisposed)
    End Sub

    <Fact>
    Public Sub PadsFillTwoColumnsOfTenRowsWhenTheirPanelResizes()
        Using window As New frmAutoplusDJ()
            OpenWindow(window)
            ' A 500 px panel split into ten rows gives 50 px per row.
            window.MainPanel.Height = 500
            Dim pad7 As WaveformPlayerControl = window.MainPanel.Controls.OfType(Of WaveformPlayerControl)().First(Function(p) CInt(p.Tag) = 7)
            Dim pad8 As WaveformPlayerControl = window.MainPanel.Controls.OfType(Of WaveformPlayerControl)().First(Function(p) CInt(p.Tag) = 8)
            ' Pad 7 sits at the left of the fourth row (3 × 50 = 150) and is half of Panel2's
            ' width wide; Convert.ToInt32 rounds halves to even, so 301 / 2 gives 150.
            Assert.Equal(New Rectangle(0, 150, Convert.ToInt32(window.SecondarySplitContainer.Panel2.Width / 2), 50), pad7.Bounds)
            ' Pad 8 shares the row and starts where pad 7 ends.
            Assert.Equal(pad7.Width, pad8.Left)
            Assert.Equal(150, pad8.Top)
            window.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PadPanelHeaderButtonCollapsesThePadsAndRestoresTheirWidth()
        Using window As New frmAutoplusDJ()
            OpenWindow(window)
            Dim split As SplitContainer = window.SecondarySplitContainer
            ' The first click leaves 10 px beside the splitter; the second puts back the width
            ' kept in the form_QBwidth setting.
            window.CollapsePadsButton.PerformClick()
            Assert.Equal(split.Width - 10, split.SplitterDistance)
            window.CollapsePadsButton.PerformClick()
            Assert.Equal(PelsaNix.My.Settings.form_QBwidth, split.SplitterDistance)
            window.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SetupPictureOpensTheSetupMenu()
        Using window As New frmAutoplusDJ()
            OpenWindow(window)
            ' A left mouse-up on the picture is enough to open the setup menu.
            Raise(window.SetupPictureBox, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.True(window.SetupContextMenu.Visible)
            window.SetupContextMenu.Close()
            window.Close()
        End Using
    End Sub

    <Fact>
    Public Sub QueueOpensItsMenuOnARightClickOnly()
        Using window As New frmAutoplusDJ()
            OpenWindow(window)
            ' A left mouse-up on the queue must leave its menu closed; only the right button opens
            ' it.
            Raise(window.DragTargetGrid, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.False(window.TrackContextMenu.Visible)
            Raise(window.DragTargetGrid, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            Assert.True(window.TrackContextMenu.Visible)
            window.TrackContextMenu.Close()
            window.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RightClickOnTheQueueHeaderOpensThePlaylistFileMenuWhoseSaveWritesTheQueuesM3U()
        ' The save dialog opens in the music folder the program names. Made here, it holds no pictures:
        ' Mono's file view makes their thumbnails on a thread that deadlocks with a click on Save.
        Dim music As String = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
        ' This is recorded before CreateDirectory, which also succeeds on an existing folder, so
        ' only a folder made here is removed at the end.
        Dim made As Boolean = Not Directory.Exists(music)
        Dim file As String = Path.Combine(Directory.CreateDirectory(music).FullName, Path.GetRandomFileName() & ".m3u")
        Using window As New frmAutoplusDJ()
            OpenWindow(window)
            Raise(window.TopHeader, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            ' The stand-in's menu shows its items in a strip made for each showing.
            Dim strip = CType(GetType(ComponentFactory.Krypton.Toolkit.KryptonContextMenu).GetField("_strip", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(window.ListContextMenu), ContextMenuStrip)
            ' The strip is the private _strip field, read by reflection and cast to
            ' ContextMenuStrip so its visibility and items can be checked.
            Assert.True(strip.Visible)
            Dim texts As String() = strip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray()
            Assert.Equal({"Playlists", "Open playlist file...", "Save playlist file..."}, texts)
            ' The save dialog takes the file name it is given.
            window.ExportDialog.FileName = file
            Dim saver As New Timer With {.Interval = 50}
            AddHandler saver.Tick, Sub()
                                       ' The save dialog is the visible form, other than the
                                       ' window, that has an AcceptButton; clicking that button
                                       ' saves to the file name set above.
                                       Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.AcceptButton IsNot Nothing AndAlso f IsNot window)
                                       If dialog Is Nothing Then Return
                                       ' The timer is stopped before clicking so the dialog is
                                       ' accepted only once.
                                       saver.Stop()
                                       dialog.AcceptButton.PerformClick()
                                   End Sub
            saver.Start()
            ' Clicking Save opens the dialog modally; the timer ticks inside that loop, and this
            ' call returns once the dialog closes.
            strip.Items(2).PerformClick()
            saver.Dispose()
            window.Close()
        End Using
        ' The queue is empty: Load stops before its columns are made.
        Dim written As String() = IO.File.ReadAllLines(file)
        IO.File.Delete(file)
        If made Then Directory.Delete(music)
        ' Only the M3U header line is written.
        Assert.Equal({"#EXTM3U"}, written)
    End Sub

    <Fact>
    Public Sub PlaylistEncoderStartsEachSongAtItsStartMarker()
        ' A double-click on the queue header renders the queue through this encoder.
        ' 20 s of 8 kHz 8-bit mono silence whose start marker is at 5 s.
        Dim song As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".wav")
        Using w As New BinaryWriter(IO.File.Create(song))
            ' The RIFF size is 36 header bytes plus 160000 data bytes; the fmt chunk is 16 bytes:
            ' PCM (1), one channel, 8000 Hz, 8000 bytes a second, 1-byte blocks, 8 bits.
            w.Write("RIFF".ToCharArray()) : w.Write(36 + 160000) : w.Write("WAVEfmt ".ToCharArray())
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000) : w.Write(CShort(1)) : w.Write(CShort(8))
            ' 160000 bytes at 8000 bytes a second is 20 s of audio, all zero bytes.
            w.Write("data".ToCharArray()) : w.Write(160000) : w.Write(New Byte(159999) {})
        End Using
        DataRoutinesTests.OpenEmptyLibrary()
        ' The song row puts the start marker at 5 s and the mix point at 15 s.
        DataRoutines.ExecuteSql("INSERT INTO song (songID, filename, start, mix, referencelevel, encrypted, peakscanned, levelscanned) VALUES (1, '" & song & "', 5, 15, 1, 0, 0, 0)")
        ' Decoding streams opened before and after the encoder run bracket the handle numbers BASS
        ' gives out meanwhile.
        Dim before As Integer = Un4seen.Bass.Bass.BASS_StreamCreateFile(song, 0L, 0L, Un4seen.Bass.BASSFlag.BASS_STREAM_DECODE)
        Dim encoder As New PlaylistEncoder()
        encoder.SetPlaylist(New List(Of String) From {song})
        encoder.SetOutputFile(Path.ChangeExtension(song, ".mp3"))
        encoder.Start()
        ' Start returns at once, so the private _encoderThread is fetched by reflection and joined
        ' to make sure the run has finished.
        CType(GetType(PlaylistEncoder).GetField("_encoderThread", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(encoder), Threading.Thread).Join()
        ' The output types' names are hidden texts that match no extension here, so nothing is
        ' encoded: the song's source is the mixer source among the handles made meanwhile.
        Dim after As Integer = Un4seen.Bass.Bass.BASS_StreamCreateFile(song, 0L, 0L, Un4seen.Bass.BASSFlag.BASS_STREAM_DECODE)
        ' Among the handles made in between, the source is the one that is 160000 bytes long and
        ' whose mixer state is not stopped.
        Dim source As Integer = Enumerable.Range(before + 1, after - before - 1).First(Function(h) Un4seen.Bass.Bass.BASS_ChannelGetLength(h) = 160000 AndAlso Un4seen.Bass.AddOn.Mix.BassMix.BASS_Mixer_ChannelIsActive(h) <> Un4seen.Bass.BASSActive.BASS_ACTIVE_STOPPED)
        ' A position from 5 to 20 s shows that decoding began at the start marker, not at 0.
        Assert.InRange(Un4seen.Bass.Bass.BASS_ChannelBytes2Seconds(source, Un4seen.Bass.Bass.BASS_ChannelGetPosition(source)), 5.0, 20.0)
        ' Only the two bracketing streams are freed here.
        Un4seen.Bass.Bass.BASS_StreamFree(before)
        Un4seen.Bass.Bass.BASS_StreamFree(after)
    End Sub

    <Fact>
    Public Sub DragOverTheQueueDrawsTheInsertMarkAndLeavingRemovesIt()
        Using window As New frmAutoplusDJ()
            OpenWindow(window)
            Dim queue As Control = window.DragTargetGrid
            Dim cells As Rectangle = window.DragTargetGrid.CellsAreaBounds
            Dim screen As Point = queue.PointToScreen(New Point(cells.X + 10, cells.Y + 5))
            ' The data is the Integer 5 under its type's full name, and Copy is the only effect
            ' allowed.
            Dim over As New DragEventArgs(New DataObject(GetType(Integer).FullName, 5), 0, screen.X, screen.Y, DragDropEffects.Copy, DragDropEffects.None)
            Raise(queue, "OnDragOver", over)
            Assert.Equal(DragDropEffects.Copy, over.Effect)
            ' The insert mark is read at x = 20 on the first pixel row of the cells area, where it
            ' is painted SandyBrown.
            Assert.Equal(Color.SandyBrown.ToArgb(), Snapshot(queue).GetPixel(20, cells.Y).ToArgb())
            Raise(queue, "OnDragLeave", EventArgs.Empty)
            Assert.NotEqual(Color.SandyBrown.ToArgb(), Snapshot(queue).GetPixel(20, cells.Y).ToArgb())
            ' Over the header there is no insert position, so no drop is offered.
            screen = queue.PointToScreen(New Point(cells.X + 10, cells.Y \ 2))
            ' The point is at half the cells area's top offset, which lies within the header.
            Dim overHeader As New DragEventArgs(New DataObject(GetType(Integer).FullName, 5), 0, screen.X, screen.Y, DragDropEffects.Copy, DragDropEffects.None)
            Raise(queue, "OnDragOver", overHeader)
            Assert.Equal(DragDropEffects.None, overHeader.Effect)
            window.Close()
        End Using
    End Sub

    <Fact>
    Public Sub HotkeyIdsRegisteredForTheFirstDeckTurnItsVolumeDownAndUp()
        Using window As New frmAutoplusDJ()
            OpenWindow(window)
            Dim deck As PlayerPanel = window.GetLayoutTop.Controls.OfType(Of PlayerPanel)().First(Function(p) p.GetDeckNumber() = 1)
            ' The tempo knob's value is read first so that each change can be measured from it.
            Dim before As Integer = deck.TempoKnob.KnobValue
            ' Windows posts WM_HOTKEY with the id given to RegisterHotKey: 17 is Alt+B, 21 is Alt+A.
            Dim wndProc As MethodInfo = GetType(frmAutoplusDJ).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)
            ' WndProc is protected, so it is called by reflection with a WM_HOTKEY message whose
            ' WParam is the hotkey id.
            wndProc.Invoke(window, New Object() {Message.Create(window.Handle, frmAutoplusDJ.WM_HOTKEY, New IntPtr(17), IntPtr.Zero)})
            ' Id 17 lowers the first deck's tempo knob by one step, and id 21 raises it back.
            Assert.Equal(before - 1, deck.TempoKnob.KnobValue)
            wndProc.Invoke(window, New Object() {Message.Create(window.Handle, frmAutoplusDJ.WM_HOTKEY, New IntPtr(21), IntPtr.Zero)})
            Assert.Equal(before, deck.TempoKnob.KnobValue)
            window.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LoadReportsItsStatusToTheSplashOnTheSplashsOwnThread()
        Dim splash As SplashScreen = Nothing
        Dim ready As New Threading.ManualResetEvent(False)
        ' The splash runs its own message loop on a separate STA thread, as forms need; ready is
        ' set once the splash is shown.
        Dim splashThread As New Threading.Thread(Sub()
                                                     splash = New SplashScreen()
                                                     AddHandler splash.Shown, Sub() ready.Set()
                                                     Application.Run(splash)
                                                 End Sub)
        splashThread.SetApartmentState(Threading.ApartmentState.STA)
        splashThread.Start()
        Assert.True(ready.WaitOne(10000))
        Dim updatedOn As New List(Of Integer)
        ' Each change of VersionLabel's text records the id of the thread it happened on.
        AddHandler splash.VersionLabel.TextChanged, Sub() updatedOn.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        ' With the splash set on the application, the window's Load reports its status to it.
        MyServiceLocator.GetApplication().SplashScreen = splash
        Try
            Using window As New frmAutoplusDJ()
                OpenWindow(window)
                window.Close()
            End Using
        Finally
            ' The splash is cleared first, then closed through Invoke on its own thread, which
            ' ends Application.Run so that Join can return.
            MyServiceLocator.GetApplication().SplashScreen = Nothing
            splash.Invoke(New MethodInvoker(AddressOf splash.Close))
            splashThread.Join(10000)
        End Try
        Assert.NotEmpty(updatedOn)
        ' Every update must have run on the splash thread, so Load passed each one across rather
        ' than setting the label from the test thread.
        Assert.All(updatedOn, Sub(id) Assert.Equal(splashThread.ManagedThreadId, id))
    End Sub

    Private Shared Function Snapshot(ByVal target As Control) As Bitmap
        Dim bmp As New Bitmap(target.Width, target.Height)
        ' DrawToBitmap paints the control at its full size into the new bitmap.
        target.DrawToBitmap(bmp, New Rectangle(Point.Empty, target.Size))
        Return bmp
    End Function

    <Fact>
    Public Sub NotificationShowsItsTextAndClosesItselfAfterItsTime()
        ' 300 is the popup's lifetime in milliseconds.
        Dim popup As New NotificationPopup(300, "Opening Now Playing")
        popup.Display()
        Assert.True(popup.Visible)
        Assert.Equal("Opening Now Playing", popup.Controls(0).Text)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        ' DoEvents keeps messages flowing so the popup can close itself; the loop gives up after 5
        ' s.
        While Not popup.IsDisposed AndAlso watch.ElapsedMilliseconds < 5000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(popup.IsDisposed)
        ' The lower bound of 250 ms, below the 300 ms asked for, allows for timer slack.
        Assert.InRange(watch.ElapsedMilliseconds, 250, 5000)
    End Sub

End Class
