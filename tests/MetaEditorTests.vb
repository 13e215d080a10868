''' <summary>
''' The metadata editor on a song of a library made here: a second of 44.1 kHz 16-bit stereo
''' silence in a WAV file, with its row in the song table.
''' </summary>
<Collection("Dialogs")>
Public Class MetaEditorTests

    Private Shared Function MakeSong() As String
        Dim file As String = DeckTests.MakeWav(1.0, 0, 0)
        DataRoutinesTests.OpenEmptyLibrary()
        DataRoutines.ExecuteSql("INSERT INTO song (songID, title, artist, filename, year, referencelevel, bpm, encrypted, peakscanned, levelscanned) VALUES (3, 'Blue Monday', 'New Order', '" & file & "', '1983', 1.25, 130, 0, 0, 0)")
        Return file
    End Function

    <Fact>
    Public Sub OpensWithTheSongsDetailsAndADoubleClickFetchesItsEnergy()
        Dim file As String = MakeSong()
        ' The main window starts the output devices before it opens the editor.
        WasapiDevices.StartDevice(AppSettings.Current.PlayerPreviewDevice)
        Using editor As New MetaEditor()
            editor.Filename = file
            editor.Show()
            Assert.Equal({"Blue Monday", "New Order", "1983"}, {editor.TitleTextBox.Text, editor.ArtistTextBox.Text, editor.YearTextBox.Text})
            ' A double-click looks the song up and shows the first hit's energy.
            Using server As LibraryServerProcess = SongLookupTests.StartServer()
                MainWindowTests.Raise(editor, "OnDoubleClick", EventArgs.Empty)
            End Using
            Assert.Equal(CStr(0.81), editor.IndustryNumberTextBox.Text)
            editor.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ClosingIsRefusedWhileThePreviewPlaysAndTheSongsEndStopsThePreviewOnTheFormsThread()
        Dim file As String = MakeSong()
        WasapiDevices.StartDevice(AppSettings.Current.PlayerPreviewDevice)
        Dim decoder As Reflection.FieldInfo = GetType(MetaEditor).GetField("m_decoderHandle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim checks As Boolean = Control.CheckForIllegalCrossThreadCalls
        Using editor As New MetaEditor()
            editor.Filename = file
            editor.Show()
            Control.CheckForIllegalCrossThreadCalls = True
            Try
                MainWindowTests.Raise(editor.PlayPictureBox, "OnClick", EventArgs.Empty)
                ' Closing while it plays shows a notice (closed here) and is refused; the preview keeps its decoder.
                Dim closer As New Timer With {.Interval = 50}
                AddHandler closer.Tick, Sub()
                                            Dim notice As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f IsNot editor)
                                            If notice Is Nothing Then Return
                                            closer.Stop()
                                            notice.Close()
                                        End Sub
                closer.Start()
                editor.Close()
                closer.Dispose()
                Assert.False(editor.IsDisposed)
                Assert.Equal(176400L, Un4seen.Bass.Bass.BASS_ChannelGetLength(CInt(decoder.GetValue(editor))))
                ' The song's end, reported on the audio engine's thread, stops the preview's timer.
                Dim deadline As Date = Date.Now.AddSeconds(5)
                While editor.PlaybackTimer.Enabled AndAlso Date.Now < deadline
                    Application.DoEvents()
                End While
                Assert.False(editor.PlaybackTimer.Enabled)
            Finally
                Control.CheckForIllegalCrossThreadCalls = checks
            End Try
            editor.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyOrPartMarkerBoxLeftSetsItsMarkerToZero()
        Dim file As String = MakeSong()
        WasapiDevices.StartDevice(AppSettings.Current.PlayerPreviewDevice)
        Using editor As New MetaEditor()
            editor.Filename = file
            editor.Show()
            ' The boxes' mask is a hidden text; the parser reads minutes, seconds and hundredths as mm:ss.hh.
            For Each text As String In {"", "02:3"}
                editor.StartMarkerTextBox.Mask = "00:00.00"
                editor.StartMarkerTextBox.Text = text
                MainWindowTests.Raise(editor.StartMarkerTextBox, "OnLostFocus", EventArgs.Empty)
                Assert.Equal(0.0, CDbl(GetType(MetaEditor).GetField("m_StartMarker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(editor)))
            Next
            editor.Close()
        End Using
    End Sub

End Class
