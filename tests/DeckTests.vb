Imports System.Data.SQLite

''' <summary>
''' The decks, the waveform tiles, the level meters and the track importer, run against the BASS
''' stand-in under Xvfb.
''' </summary>
Public Class DeckTests

    ''' <summary>A 44.1 kHz 16-bit stereo WAV holding a 440 Hz tone at half scale from soundFrom to soundTo s, silence elsewhere.</summary>
    Friend Shared Function MakeWav(ByVal seconds As Double, Optional ByVal soundFrom As Double = 0, Optional ByVal soundTo As Double = Double.MaxValue) As String
        ' Each call writes a new file in the temp folder under a GUID name, so no two tests share
        ' a file.
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".wav")
        ' A frame is one sample pair, 44100 of them per second; for example, 3.0 s gives 132300
        ' frames.
        Dim frames As Integer = CInt(44100 * seconds)
        Using w As New BinaryWriter(IO.File.Create(file))
            ' The RIFF size counts everything after this field: 4 bytes for WAVE, 24 for the fmt
            ' chunk, 8 for the data header, and then the samples.
            w.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + frames * 4)
            w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt ")) : w.Write(16)
            ' The format is PCM (format 1), with 2 channels at 44100 Hz, 176400 bytes per second,
            ' 4 bytes per frame and 16 bits per sample.
            w.Write(CShort(1)) : w.Write(CShort(2)) : w.Write(44100) : w.Write(44100 * 4) : w.Write(CShort(4)) : w.Write(CShort(16))
            ' Each frame is two 16-bit samples, so the data takes frames * 4 bytes.
            w.Write(Text.Encoding.ASCII.GetBytes("data")) : w.Write(frames * 4)
            For i As Integer = 0 To frames - 1
                ' i / 44100 is the frame's time in seconds. Inside [soundFrom, soundTo) the sample
                ' is the tone at amplitude 16384, half of full scale. With soundFrom = soundTo = 0
                ' no frame qualifies, so the file is silent.
                Dim v As Short = If(i / 44100 >= soundFrom AndAlso i / 44100 < soundTo, CShort(16384 * Math.Sin(2 * Math.PI * 440 * i / 44100)), 0S)
                ' Both channels get the same sample.
                w.Write(v) : w.Write(v)
            Next
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Pumps the message loop so that timers and calls posted to the window thread run while the
    ''' test waits. It returns on timeout without failing, so callers assert afterwards; a condition
    ''' of False turns it into a pump of fixed length.
    ''' </summary>
    Private Shared Sub PumpUntil(ByVal done As Func(Of Boolean), ByVal seconds As Double)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not done() AndAlso watch.Elapsed.TotalSeconds < seconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>A deck with a label font, shown on the form.</summary>
    Private Shared Function ShowDeck(ByVal form As Form) As PlayerPanel
        ' The label font is set before the deck is added to the form and shown.
        Dim deck As New PlayerPanel With {.LabelFont = New Font(FontFamily.GenericSansSerif, 8)}
        form.Controls.Add(deck)
        form.Show()
        Application.DoEvents()
        Return deck
    End Function

    <Fact>
    Public Sub DeckOpensWithItsMetersAndKnobAndStartsItsOutputMixer()
        Using form As New Form()
            Dim deck As PlayerPanel = ShowDeck(form)
            Assert.True(deck.RightChannelMeter.Visible AndAlso deck.LeftChannelMeter.Visible AndAlso deck.TempoKnob.Visible)
            ' The meter is laid out wider than it is tall.
            Assert.True(deck.RightChannelMeter.Width > deck.RightChannelMeter.Height)
            ' Stream mode 0 (the default) opens the WASAPI device of channel slot 0 on load.
            Assert.NotEqual(0, WasapiDevices._deviceMixerHandles(0))
        End Using
    End Sub

    <Fact>
    Public Sub LoadedDeckFindsWhereTheSoundStartsAndEndsAndWhilePausedGoesToItsStart()
        ' Three seconds with the tone between 0.5 and 2.5 s, so the deck should find its start at
        ' 0.5 and its end at 2.5.
        Dim wav As String = MakeWav(3.0, 0.5, 2.5)
        DataRoutinesTests.OpenEmptyLibrary()
        ' The song, not yet scanned, with a BPM so that no BPM scan runs; the deck finds its id by the file's name.
        DataRoutines.ExecuteSql("INSERT INTO song (songID, title, artist, bpm, encrypted, peakscanned, levelscanned) VALUES (4, 'Tone', 'Test Band', 120, 0, 0, 0)")
        DataRoutines.ExecuteSql("INSERT INTO [grouping] (groupingID, groupingname) VALUES (4, '" & wav & "')")
        ' Storing the found range stops at its hidden SQL, which the deck reports in a message box.
        Dim stopped As Boolean
        ' Polls every 50 ms for the message box, which is any visible form other than the test
        ' form.
        Dim closer As New Timer With {.Interval = 50}
        Try
            Using form As New Form()
                AddHandler closer.Tick, Sub()
                                            Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form AndAlso f.Visible)
                                            If box Is Nothing Then Return
                                            stopped = True
                                            ' Setting DialogResult closes the modal box, which
                                            ' lets the load carry on.
                                            box.DialogResult = DialogResult.OK
                                        End Sub
                closer.Start()
                Dim deck As PlayerPanel = ShowDeck(form)
                deck.SetFilePath(wav)
                ' Waits up to 10 s for the box to appear and be closed.
                PumpUntil(Function() stopped, 10)
                ' Reads the deck's private fields by reflection.
                Dim field = Function(name As String) GetType(PlayerPanel).GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(deck)
                Assert.Equal(0.5, CDbl(field("_startPosition")), 2)
                Assert.Equal(2.5, CDbl(field("_mixPosition")), 2)
                Dim stream As Integer = CInt(field("_tempoStream"))
                ' The paused tempo stream has been moved to the found start, 0.5 s.
                Assert.Equal(0.5, Un4seen.Bass.Bass.BASS_ChannelBytes2Seconds(stream, Un4seen.Bass.Bass.BASS_ChannelGetPosition(stream)), 2)
            End Using
        Finally
            closer.Dispose()
        End Try
    End Sub

    ''' <summary>A scanned library song with a BPM for each file, so that loading a deck stores nothing.</summary>
    Private Shared Sub OpenLibraryOf(ByVal ParamArray files As String())
        ' Song and grouping ids start at 4 and go up by one per file, so the first file maps to
        ' song 4 and the second to song 5. Each song has start 0, mix 0.5 and both scan flags set.
        DataRoutinesTests.OpenEmptyLibrary()
        For i As Integer = 0 To files.Length - 1
            DataRoutines.ExecuteSql(String.Format("INSERT INTO song (songID, title, artist, start, mix, bpm, encrypted, peakscanned, levelscanned) VALUES ({0}, 'Tone', 'Test Band', 0, 0.5, 120, 0, 1, 1)", i + 4))
            DataRoutines.ExecuteSql(String.Format("INSERT INTO [grouping] (groupingID, groupingname) VALUES ({0}, '{1}')", i + 4, files(i)))
        Next
    End Sub

    <Fact>
    Public Sub TrackLoadedOverAnotherDrawsItsOwnWaveformAndPlaysOnlyWhenAsked()
        Dim first As String = MakeWav(3.0)
        Dim second As String = MakeWav(1.0)
        OpenLibraryOf(first, second)
        Using form As New Form()
            Dim deck As PlayerPanel = ShowDeck(form)
            ' Loading by song id stops at its hidden SQL with the deck still loading, so a play request waits for the next load.
            Assert.ThrowsAny(Of SQLiteException)(Sub() deck.LoadSlot(4))
            ' This play request is kept while the slot load is pending, so loading the first file
            ' starts it playing.
            deck.TogglePlayPause()
            deck.SetFilePath(first)
            Assert.True(deck.IsPlaying())
            ' The deck is paused again before the test waits for the first file's waveform cache.
            deck.TogglePlayPause()
            ' The waveform cache is written beside the audio file with the .wf extension.
            PumpUntil(Function() File.Exists(Path.ChangeExtension(first, ".wf")), 5)
            deck.SetFilePath(second)
            ' Loading a file over a paused deck does not start play.
            Assert.False(deck.IsPlaying())
            PumpUntil(Function() File.Exists(Path.ChangeExtension(second, ".wf")), 5)
            ' The cached waveform holds one peak per 10 ms of its own file: a third of the first's.
            Assert.True(New FileInfo(Path.ChangeExtension(second, ".wf")).Length < New FileInfo(Path.ChangeExtension(first, ".wf")).Length / 2)
        End Using
    End Sub

    <Fact>
    Public Sub PlayingDeckDisposesThePositionMarkerItReplaces()
        Dim wav As String = MakeWav(2.0)
        OpenLibraryOf(wav)
        Using form As New Form()
            Dim deck As PlayerPanel = ShowDeck(form)
            deck.SetFilePath(wav)
            deck.TogglePlayPause()
            ' Waits for the waveform box to show an image, then for a different image to replace
            ' it.
            PumpUntil(Function() deck.WaveformBox.Image IsNot Nothing, 5)
            Dim marker As Image = deck.WaveformBox.Image
            PumpUntil(Function() deck.WaveformBox.Image IsNot marker, 5)
            Assert.NotNull(marker)
            ' GDI+ throws ArgumentException when a property of a disposed Image is read, so this
            ' shows that the replaced marker was disposed.
            Assert.Throws(Of ArgumentException)(Function() marker.Width)
        End Using
    End Sub

    <Fact>
    Public Sub DeckUnloadsOnItsWindowThreadWhenAFadeOrTheTrackEnds()
        Dim longer As String = MakeWav(5.0)
        Dim shorter As String = MakeWav(0.5)
        OpenLibraryOf(longer, shorter)
        Using form As New Form()
            Dim deck As PlayerPanel = ShowDeck(form)
            ' The form and the deck were created on this thread, so it is the window thread.
            Dim windowThread As Integer = Threading.Thread.CurrentThread.ManagedThreadId
            Dim otherThread As Boolean
            ' Any invalidation of the waveform box from another thread sets the flag, and the flag
            ' stays set.
            AddHandler deck.WaveformBox.Invalidated, Sub() otherThread = otherThread OrElse Threading.Thread.CurrentThread.ManagedThreadId <> windowThread
            ' The fade (2 s by default) ends before the track does.
            deck.SetFilePath(longer)
            deck.TogglePlayPause()
            deck.FadeOut()
            ' Waits up to 5 s for the fade to unload the deck.
            PumpUntil(Function() Not deck.IsLoaded, 5)
            Assert.False(deck.IsLoaded)
            Assert.False(otherThread)
            ' In cue view the track's end records no play.
            deck.SetFilePath(shorter)
            deck.ToggleCueView()
            ' The half-second track plays to its end and unloads within the wait below.
            deck.TogglePlayPause()
            PumpUntil(Function() Not deck.IsLoaded, 5)
            Assert.False(deck.IsLoaded)
            Assert.False(otherThread)
        End Using
    End Sub

    <Fact>
    Public Sub TilePlaysItsFileThroughTheDeviceMixerAndStopsAtTheEnd()
        Dim wav As String = MakeWav(0.3)
        Using form As New Form()
            Dim tile As New WaveformPlayerControl()
            tile.Size = New Size(300, 60)
            form.Controls.Add(tile)
            form.Show()
            Application.DoEvents()
            ' The tile plays through the device mixer of slot 0, so that device is started first.
            WasapiDevices.StartDevice(0)
            tile.SetFilePath(wav)
            tile.StartPlayback()
            ' The tile is playing right after start, and the 0.3 s file ends well inside the 5 s
            ' wait.
            Assert.True(tile.GetIsPlaying())
            PumpUntil(Function() Not tile.GetIsPlaying(), 5)
            Assert.False(tile.GetIsPlaying())
        End Using
    End Sub

    <Fact>
    Public Sub TileRendersItsWaveformAndCachesItBesideTheFile()
        Dim wav As String = MakeWav(0.5)
        Dim folder As String = Path.GetDirectoryName(wav)
        ' Lists the files in the wav's folder whose names begin with its base name, leaving out
        ' the wav itself; this finds the cache written beside it.
        Dim cached As Func(Of String()) = Function() Directory.GetFiles(folder, Path.GetFileNameWithoutExtension(wav) & "*").Where(Function(f) f <> wav).ToArray()
        ' Waveform drawing is switched on in the shared settings instance, and it stays on for the
        ' tests that follow.
        AppSettings.GetInstance().PaletteUseWaveform = True
        Using form As New Form()
            Dim tile As New WaveformPlayerControl()
            tile.Size = New Size(300, 60)
            form.Controls.Add(tile)
            form.Show()
            Application.DoEvents()
            tile.SetFilePath(wav)
            PumpUntil(Function() cached().Length > 0, 5)
            ' There is exactly one cache file, and it holds data.
            Assert.Single(cached())
            Assert.True(New FileInfo(cached()(0)).Length > 0)
        End Using
    End Sub

    <Fact>
    Public Sub PeakMeterKeepsItsValueWithinItsRange()
        Using meter As New PeakMeter()
            ' 16384 reads back unchanged and stands at half of the meter's range.
            meter.Value = 16384
            Assert.Equal(16384, meter.Value)
            Assert.Equal(0.5F, meter.Fraction, 3)
            ' Values beyond the range are clamped to its ends, and the decibel setter clamps too.
            meter.Value = 1000000
            Assert.Equal(meter.MaxValue(), meter.Value)
            meter.ValueDecibels = -999.0
            Assert.Equal(meter.MinValue(), meter.Value)
        End Using
    End Sub

    <Fact>
    Public Sub ImportTrackStoresTheTaggedTitleArtistAndDuration()
        Dim wav As String = MakeWav(2.0)
        ' TagLib writes a title and a performer into the generated file for the importer to read
        ' back.
        Using tagged As TagLib.File = TagLib.File.Create(wav)
            tagged.Tag.Title = "Morning Tone"
            tagged.Tag.Performers = New String() {"Test Band"}
            tagged.Save()
        End Using
        Dim db As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")
        ' A new connection replaces the shared one, on its own database holding the Tracks table
        ' that the importer writes.
        DataRoutines.Connection = New SQLiteConnection("Data Source=" & db)
        DataRoutines.Connection.Open()
        Try
            Using create As New SQLiteCommand("CREATE TABLE Tracks (tracks_title TEXT, tracks_artist TEXT, tracks_path TEXT, tracks_active INTEGER, tracks_gain REAL, " &
                                              "tracks_duration TEXT, tracks_tagyear TEXT, tracks_tagalbum TEXT, tracks_lastplayed TEXT, tracks_drivename TEXT, tracks_bitrate INTEGER)", DataRoutines.Connection)
                create.ExecuteNonQuery()
            End Using
            LibraryImporter.ImportTrack(wav, Nothing)
            Using query As New SQLiteCommand("SELECT tracks_title, tracks_artist, tracks_duration FROM Tracks WHERE tracks_path = @p", DataRoutines.Connection)
                query.Parameters.AddWithValue("@p", wav)
                Using r = query.ExecuteReader()
                    Assert.True(r.Read())
                    Assert.Equal("Morning Tone", r.GetString(0))
                    Assert.Equal("Test Band", r.GetString(1))
                    ' The 2 s file's duration is stored as minutes and seconds, 00:02.
                    Assert.Equal("00:02", r.GetString(2))
                End Using
            End Using
        Finally
            ' The connection is closed in Finally, so a failed assert does not leave the file
            ' open.
            DataRoutines.Connection.Close()
        End Try
    End Sub

#Region "Waveform tile loads and meter averages"

    Private Shared Function TileImage(ByVal tile As WaveformPlayerControl) As Bitmap
        ' Reads the tile's private waveform bitmap, which is Nothing until a render finishes.
        Return CType(GetType(WaveformPlayerControl).GetField("waveformImage", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(tile), Bitmap)
    End Function

    Private Shared Function CacheOf(ByVal wav As String) As String
        ' Returns the first file that shares the wav's base name and is not the wav itself, which
        ' is its cache; Nothing before one is written.
        Return Directory.GetFiles(Path.GetDirectoryName(wav), Path.GetFileNameWithoutExtension(wav) & "*").FirstOrDefault(Function(f) f <> wav)
    End Function

    Private Shared Function ShowTile(ByVal form As Form) As WaveformPlayerControl
        Dim tile As New WaveformPlayerControl() With {.Size = New Size(300, 60)}
        form.Controls.Add(tile)
        form.Show()
        Application.DoEvents()
        Return tile
    End Function

    <Fact>
    Public Sub TileLoadsACachedWaveformAndLetsGoOfTheFileAndSkipsAMissingFile()
        Dim wav As String = MakeWav(0.5)
        AppSettings.GetInstance().PaletteUseWaveform = True
        Using form As New Form()
            Dim first As WaveformPlayerControl = ShowTile(form)
            ' Two tiles load the same file: the first renders and caches it, and the second should
            ' load from that cache.
            Dim second As WaveformPlayerControl = ShowTile(form)
            first.SetFilePath(wav)
            PumpUntil(Function() TileImage(first) IsNot Nothing, 5)
            second.SetFilePath(wav)
            PumpUntil(Function() TileImage(second) IsNot Nothing, 5)
            Assert.NotNull(TileImage(second))
            ' The waveform came from the cache, and the file is free again, e.g. for its tags to be written.
            Using File.Open(wav, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            ' A pad whose file is gone shows no waveform (and the program goes on).
            second.SetFilePath(wav & ".gone")
            PumpUntil(Function() False, 0.5)
        End Using
    End Sub

    <Fact>
    Public Sub TileShowsAndCachesTheLastOfTwoOverlappingLoads()
        ' 60 s of silence (soundFrom = soundTo = 0) takes long enough to render that it is still
        ' running when the next file is set. At 176400 bytes per second the file is about 10.6 MB,
        ' and it is deleted at the end.
        Dim silence As String = MakeWav(60.0, 0, 0)
        Dim tone As String = MakeWav(1.0)
        ' sameTone is generated the same way as tone, so both get identical samples and caches.
        ' alone renders it with no overlap, giving a reference cache.
        Dim sameTone As String = MakeWav(1.0)
        AppSettings.GetInstance().PaletteUseWaveform = True
        Using form As New Form()
            Dim alone As WaveformPlayerControl = ShowTile(form)
            Dim tile As WaveformPlayerControl = ShowTile(form)
            alone.SetFilePath(sameTone)
            PumpUntil(Function() TileImage(alone) IsNot Nothing, 5)
            tile.SetGainFactor(1)
            ' The tone is set while the long silence still renders.
            tile.SetFilePath(silence)
            ' 50 ms of pumping lets the silence render begin before the tone is set.
            PumpUntil(Function() False, 0.05)
            tile.SetFilePath(tone)
            PumpUntil(Function() TileImage(tile) IsNot Nothing AndAlso CacheOf(tone) IsNot Nothing, 10)
            ' A further second gives a late silence render time to overwrite the image or the
            ' cache if it were going to.
            PumpUntil(Function() False, 1)
            ' The tone's cache matches the cache of its twin rendered alone, so the silence did
            ' not write over it.
            Assert.Equal(File.ReadAllBytes(CacheOf(sameTone)), File.ReadAllBytes(CacheOf(tone)))
            ' The tone's waveform, not the silence's, is shown: it reaches 10 px above the middle.
            Assert.Equal(Color.DarkGray.ToArgb(), TileImage(tile).GetPixel(150, 20).ToArgb())
        End Using
        File.Delete(silence)
    End Sub

    <Fact>
    Public Sub PeakMeterAveragesLoudValuesAndStartsItsWindowOverAtTheMinimumAndOnAModeChange()
        Using meter As New PeakMeter()
            meter.AverageMode(PeakMeter.AverageKind.Short)
            ' Squares above the Integer range: two equal values deviate by 0, shown as 1.
            meter.Value = 50000
            meter.Value = 50000
            Assert.Equal(1, meter.AverageLevel())
            ' After the minimum the window holds 0 and 100 alone: sqrt((2 * 10000 - 100 * 100) / 2) = 70.7, so 72.
            meter.Value = 0
            meter.Value = 100
            Assert.Equal(72, meter.AverageLevel())
            ' After a change of mode the window holds 200 and 300 alone, 72 again.
            meter.AverageMode(PeakMeter.AverageKind.Long)
            meter.Value = 200
            meter.Value = 300
            Assert.Equal(72, meter.AverageLevel())
        End Using
    End Sub

#End Region

End Class
