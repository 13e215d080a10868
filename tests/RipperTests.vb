''' <summary>
''' The ripper against the audio stand-in's CD drive: one disc of three tracks of 20, 25 and 30 s.
''' </summary>
<Collection("Dialogs")>
Public Class RipperTests

    <Fact>
    Public Sub RipMenuOfTheMainWindowOpensTheRipperListingTheDiscsTracksWithTheirLengthsAndSearchesTheWebCddbForTheDisc()
        Dim lengths As String() = Nothing, canStart As Boolean
        ' The web CDDB search goes to the address of the setting CddbSearchAddress, with the disc's id.
        Dim asked As String = Nothing
        Dim cddb As New Net.HttpListener()
        cddb.Prefixes.Add(New Uri(AppSettings.wi.CddbSearchAddress).GetLeftPart(UriPartial.Authority) & "/")
        cddb.Start()
        cddb.GetContextAsync().ContinueWith(Sub(t)
                                                asked = t.Result.Request.RawUrl
                                                t.Result.Response.Close()
                                            End Sub)
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    Dim ripper As Ripper = Application.OpenForms.OfType(Of Ripper)().FirstOrDefault()
                                    If ripper Is Nothing OrElse Not ripper.Visible Then Return
                                    closer.Stop()
                                    ' Column 3 is the length column that DrawGrid adds.
                                    lengths = Enumerable.Range(0, ripper.TrackGrid.Rows.Count).Select(Function(i) CStr(ripper.TrackGrid.Cells(i, 3).Value)).ToArray()
                                    canStart = ripper.StartButton.Enabled
                                    ripper.Close()
                                End Sub
        Using window As New frmAutoplusDJ()
            Try
                window.Show()
            Catch ex As Exception
                ' Load stops at the database's hidden SQL; the menus are built before it.
            End Try
            closer.Start()
            window.RipCdMenuItem.PerformClick()
            closer.Dispose()
            window.Close()
        End Using
        cddb.Close()
        Assert.Equal({"00:20", "00:25", "00:30"}, lengths)
        Assert.True(canStart)
        Assert.Contains("query=" & Un4seen.Bass.AddOn.Cd.BassCd.BASS_CD_GetID(0, Un4seen.Bass.AddOn.Cd.BASSCDId.BASS_CDID_MUSICBRAINZ) & "&", asked)
    End Sub

    <Fact>
    Public Sub LoadLetsTheUserChooseAmongTheDiscsCddbEntries()
        Dim cddb As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Dim discId As String = Un4seen.Bass.AddOn.Cd.BassCd.BASS_CD_GetID(0, Un4seen.Bass.AddOn.Cd.BASSCDId.BASS_CDID_CDDB)
        For Each entry As String() In {New String() {"misc", "Band A / Live", "Intro", "Song", "Outro"}, New String() {"rock", "Band B / Studio", "One", "Two", "Three"}}
            Directory.CreateDirectory(Path.Combine(cddb, entry(0)))
            File.WriteAllText(Path.Combine(cddb, entry(0), discId), String.Format("DISCID={0}" & vbLf & "DTITLE={1}" & vbLf & "TTITLE0={2}" & vbLf & "TTITLE1={3}" & vbLf & "TTITLE2={4}" & vbLf, discId, entry(1), entry(2), entry(3), entry(4)))
        Next
        Environment.SetEnvironmentVariable("BASS_CDDB_FOLDER", cddb)
        ' With two entries the choice dialog opens during Load; a click on its first row (the entry
        ' listed last) and OK choose it.
        Dim chooser As New Timer With {.Interval = 50}
        AddHandler chooser.Tick, Sub()
                                     Dim dialog As frmCDDBDialog = Application.OpenForms.OfType(Of frmCDDBDialog)().FirstOrDefault()
                                     If dialog Is Nothing OrElse Not dialog.Visible Then Return
                                     chooser.Stop()
                                     MainWindowTests.Raise(dialog.CddbGrid, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 20, dialog.CddbGrid.CellsAreaBounds.Top + 2, 0))
                                     dialog.OkButton.PerformClick()
                                 End Sub
        chooser.Start()
        Try
            Using ripper As New Ripper()
                ripper.Show()
                ' Columns 1 and 2 are the title and album columns that DrawGrid adds.
                Assert.Equal({"One", "Two", "Three"}, Enumerable.Range(0, 3).Select(Function(i) CStr(ripper.TrackGrid.Cells(i, 1).Value)))
                Assert.Equal("Band B / Studio", CStr(ripper.TrackGrid.Cells(2, 2).Value))
            End Using
        Finally
            chooser.Dispose()
            Environment.SetEnvironmentVariable("BASS_CDDB_FOLDER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub LoadTakesTheOnlyCddbEntryWithTitlesHoldingAnEqualsSign()
        Dim cddb As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Dim discId As String = Un4seen.Bass.AddOn.Cd.BassCd.BASS_CD_GetID(0, Un4seen.Bass.AddOn.Cd.BASSCDId.BASS_CDID_CDDB)
        Directory.CreateDirectory(Path.Combine(cddb, "misc"))
        File.WriteAllText(Path.Combine(cddb, "misc", discId), "DISCID=" & discId & vbLf & "DTITLE=Band / Love = Life" & vbLf & "TTITLE0=E=mc2" & vbLf & "TTITLE1=Two" & vbLf & "TTITLE2=Three" & vbLf)
        Environment.SetEnvironmentVariable("BASS_CDDB_FOLDER", cddb)
        Try
            Using ripper As New Ripper()
                ripper.Show()
                Assert.Equal("E=mc2", CStr(ripper.TrackGrid.Cells(0, 1).Value))
                Assert.Equal("Band / Love = Life", CStr(ripper.TrackGrid.Cells(0, 2).Value))
            End Using
        Finally
            Environment.SetEnvironmentVariable("BASS_CDDB_FOLDER", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The rip runs through the encoder; the tagging after it stops at a hidden text: the name format
    ''' (ResourceStrings 320239581) gives the file no extension, so TagLib cannot tell its type.
    ''' </summary>
    <Fact>
    Public Sub StartRipsTheCheckedTrackThroughTheEncoder()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        AppSettings.wi.UpdateBaseDirectory = folder
        ' The first format the settings dialog offers (frmSettings_Load), the one Ripper encodes to WAV.
        AppSettings.wi.rippingFormat = ResourceStrings.GetString(320253656)
        Using ripper As New Ripper()
            ripper.Show()
            ripper.TrackGrid.Cells(1, 0).Value = True
            Assert.Throws(Of TagLib.UnsupportedFormatException)(Sub() ripper.StartButton.PerformClick())
        End Using
        Dim ripped As String() = Directory.GetFiles(folder)
        Assert.Single(ripped)
        ' A 44-byte header and 25 s of 44.1 kHz 16-bit stereo.
        Assert.Equal(44 + 25 * 176400, New FileInfo(ripped(0)).Length)
    End Sub

    <Fact>
    Public Sub TaggingWritesTheGenreCellAsTheGenreNotTheAlbum()
        ' The ripped file given its format's extension, so TagLib can tell its type.
        Dim wav As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".wav")
        Dim untyped As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".wav")
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        AppSettings.wi.UpdateBaseDirectory = folder
        AppSettings.wi.rippingFormat = ResourceStrings.GetString(320253656)
        Using ripper As New Ripper()
            ripper.Show()
            ripper.TrackGrid.Cells(0, 0).Value = True
            Assert.Throws(Of TagLib.UnsupportedFormatException)(Sub() ripper.StartButton.PerformClick())
            File.Copy(Directory.GetFiles(folder)(0), wav)
            File.Copy(wav, untyped)
            ' Adding the track to the library stops at its hidden SQL.
            Dim tag = Sub(file As String) Assert.Throws(Of Reflection.TargetInvocationException)(Sub() GetType(Ripper).GetMethod("TagCurrentTrack", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ripper, {file, "", 0}))
            ' Columns 1 and 5 are the title and genre columns that DrawGrid adds; the genre cell is left empty first.
            ripper.TrackGrid.Cells(0, 1).Value = "Intro"
            tag(untyped)
            ripper.TrackGrid.Cells(0, 5).Value = "Jazz"
            tag(wav)
        End Using
        Using tagged As TagLib.File = TagLib.File.Create(wav)
            Assert.Equal({"Jazz"}, tagged.Tag.Genres)
            Assert.Null(tagged.Tag.Album)
        End Using
        Using tagged As TagLib.File = TagLib.File.Create(untyped)
            Assert.Equal("Intro", tagged.Tag.Title)
            Assert.Empty(tagged.Tag.Genres)
        End Using
        File.Delete(wav)
        File.Delete(untyped)
    End Sub

    <Fact>
    Public Sub RipIntoAMissingFolderStopsTheBatchBeforeTagging()
        AppSettings.wi.UpdateBaseDirectory = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        AppSettings.wi.rippingFormat = ResourceStrings.GetString(320253656)
        Using ripper As New Ripper()
            ripper.Show()
            ripper.TrackGrid.Cells(1, 0).Value = True
            ' The encoder cannot make its file; the track is neither tagged nor added.
            ripper.StartButton.PerformClick()
            Assert.Equal("Start Ripping", ripper.StartButton.Text)
        End Using
    End Sub

End Class
