' Shows the audio tracks of a CD in a grid, fills in their names from CDDB lookups, rips the
' checked tracks to files, and records each file in the SQLite database. On load, DrawGrid creates
' the columns keyed by resource strings, and ListTracksOnCD then fills one row per track.
' ListTracksOnCD also triggers both online lookups. The start button runs StartCheckedTracks,
' which calls StartRipping and then TagCurrentTrack for each checked row. The Ripping and
' StopRipping flags are shared between the rip loop and the click handler, which can run again
' mid-rip because StartRipping calls Application.DoEvents.
Imports System.Data.SQLite
Imports System.Xml
Imports System.IO
Imports Un4seen.Bass
Imports Un4seen.Bass.AddOn.Cd
Imports Un4seen.Bass.Misc
Imports TenTec.Windows.iGridLib
Public Class Ripper

    ' Ripping status variables
    Private isStopping As Boolean
    ''' <summary>
    ''' True while StartCheckedTracks is working through the batch. StartButton_Click reads it to
    ''' decide whether a click starts a rip or asks the current one to stop.
    ''' </summary>
    Private Ripping As Boolean

    Private rippingCurrentTrack As String
    Private rippingTotalTracks As Integer
    Private rippingTrackIndex As Integer
    Private rippingCurrentIndex As Integer
    Private rippingArtist As String
    Private rippingTitle As String
    ''' <summary>
    ''' Drive index passed to every BassCd call in this class, so all probing and ripping uses the
    ''' first drive BASS reports.
    ''' </summary>
    Private rippingCDDrive As Integer = 0
    Private listOfCheckedTracks As Collection = New Collection
    ''' <summary>
    ''' Set by StartButton_Click and only checked between tracks, so the track being ripped always
    ''' finishes before the batch stops.
    ''' </summary>
    Private StopRipping As Boolean = False
    Private CDDBYear As String = Now.Year.ToString
    ''' <summary>
    ''' Gets one entry per CDDB match read in GetCDDBForCD. Its count decides whether the grid is
    ''' filled directly or through the chooser dialog.
    ''' </summary>
    Private cddb_result_entries As List(Of Cddb_Entry) = New List(Of Cddb_Entry)
    Private WithEvents rippingStatusTimer As New Un4seen.Bass.BASSTimer
    Private rippingStatusTimerProc As Un4seen.Bass.SYNCPROC
    Private progressRenderer As New ProgressCellRenderer


    ' Does the actual listing of the current tracks on the CD
    Private Function ListTracksOnCD() As Integer
        ' The row count must be set before any cell is written, because cells are addressed by row
        ' index and column key.
        TrackGrid.Rows.Count = BassCd.BASS_CD_GetTracks(rippingCDDrive)
        For trackindex = 0 To BassCd.BASS_CD_GetTracks(rippingCDDrive) - 1
            TrackGrid.Cells(trackindex, ResourceStrings.GetString(320239181)).Value = String.Format(ResourceStrings.GetString(320239169), trackindex + 1)

            ' New rows copy the select-all checkbox, so reloading a disc keeps the user's current
            ' choice.
            If SelectAllCheckBox.Checked Then
                TrackGrid.Cells(trackindex, ResourceStrings.GetString(320239185)).Value = True
            Else
                TrackGrid.Cells(trackindex, ResourceStrings.GetString(320239185)).Value = False
            End If
            ' Track length in seconds, shown as minutes and seconds; for example 245 s shows as
            ' 04:05.
            TrackGrid.Cells(trackindex, ResourceStrings.GetString(320239141)).Value = Un4seen.Bass.Utils.FixTimespan(BassCd.BASS_CD_GetTrackLengthSeconds(rippingCDDrive, trackindex), "mm:ss")
        Next
        StartButton.Enabled = True

        ' Start probing for CDDB information
        GetCDDBForCD()
        GetTracksForCD()

        Return BassCd.BASS_CD_GetTracks(rippingCDDrive)

    End Function

    ' \r serparated list of track names / titles
    'TTITLE0=S’amor rubato
    'TTITLE1=Se tu mi guardi
    'TTITLE2=Felicita - Al cuore non si comanda

    Private Sub AddCddbEntry(ByVal input As String)

        input = input.Trim
        Dim CDDBEntry As Cddb_Entry

        Dim track As Integer

        Dim result() As String = input.Split(Chr(13))

        CDDBEntry = New Cddb_Entry
        For Each entry As String In result
            entry = entry.Trim

            If entry.StartsWith("DISCID") Then
                ' DISCID keeps only the text up to a second '='. The other keys split into at most
                ' two parts, so a '=' inside a title survives.
                Dim localArr() As String = entry.Split("="c)
                CDDBEntry.DiscID = localArr(1)
            End If

            If entry.StartsWith("DTITLE") Then
                Dim localArr() As String = entry.Split({"="c}, 2)
                CDDBEntry.DiscTitle = localArr(1)
            End If

            If entry.StartsWith("DGENRE") Then
                Dim localArr() As String = entry.Split({"="c}, 2)
                CDDBEntry.DiscGenre = localArr(1)
            End If

            ' The match includes the '=', so with track 1 the line "TTITLE10=x" does not match
            ' "TTITLE1=". Each line is stored under at most one track number.
            For track = 0 To BassCd.BASS_CD_GetTracks(rippingCDDrive) - 1
                If entry.StartsWith("TTITLE" & track & "=") Then
                    Dim localArr() As String = entry.Split({"="c}, 2)
                    CDDBEntry.AddTrack(track, localArr(1))
                    Exit For
                End If

            Next

        Next
        cddb_result_entries.Add(CDDBEntry)
    End Sub

    Private Sub LoadCDDBXML(ByVal input As String)
        Dim doc As XmlDocument = New XmlDocument
        Dim XmlString As String

        ' With no resolver, DTDs and external entities named in the downloaded text are not
        ' fetched while it is parsed.
        doc.XmlResolver = Nothing
        XmlString = input


        Try
            doc.LoadXml(XmlString)
        Catch ex As XmlException

        Catch ex As Exception

        End Try

    End Sub

    Private Sub GetTracksForCD()

        Dim cddb_webservice As String
        Dim track_offsets As String
        Dim cddb_result As String = String.Empty
        ' The MusicBrainz disc ID is substituted into the configured search address, which is
        ' expected to contain a {0} placeholder.
        track_offsets = BassCd.BASS_CD_GetID(rippingCDDrive, BASSCDId.BASS_CDID_MUSICBRAINZ)
        cddb_webservice = AppSettings.wi.CddbSearchAddress
        cddb_webservice = String.Format(cddb_webservice, track_offsets)
        Dim client As New Net.WebClient

        ' Any network or read failure leaves cddb_result empty, so the parse below is skipped and
        ' the grid keeps what it already shows.
        Try
            Using g As New StreamReader(client.OpenRead(cddb_webservice))
                cddb_result = g.ReadToEnd
            End Using
        Catch excNet As Net.WebException
        Catch exc As Exception
        Finally
            client.Dispose()
        End Try


        If cddb_result.Length > 0 Then
            LoadCDDBXML(cddb_result)
        End If

    End Sub

    Private Sub GetCDDBForCD()
        Dim index As Integer = 0
        Dim id_fulltoc As String = BassCd.BASS_CD_GetID(rippingCDDrive, BASSCDId.BASS_CDID_CDDB_QUERY)


        ' Adding index to BASS_CDID_CDDB_READ asks BASS for the index-th CDDB match, starting with
        ' the first.
        Dim id_tracktitle As String = BassCd.BASS_CD_GetID(rippingCDDrive, CType(BASSCDId.BASS_CDID_CDDB_READ + index, BASSCDId))

        ' In VB, comparing a string with Nothing treats Nothing as an empty string, so the loop
        ' ends on either a null or an empty reply.
        While (id_tracktitle <> Nothing)

            AddCddbEntry(id_tracktitle)

            index += 1
            id_tracktitle = BassCd.BASS_CD_GetID(rippingCDDrive, CType(BASSCDId.BASS_CDID_CDDB_READ + index, BASSCDId))
        End While

        ' With exactly one match, every row takes its track title and the disc title directly.
        ' With no match, the grid is left unchanged.
        If cddb_result_entries.Count = 1 Then

            ' Row i reads Tracks(i), so the chosen entry is expected to hold a title for every row
            ' index.
            For i As Integer = 0 To TrackGrid.Rows.Count - 1
                TrackGrid.Cells(i, ResourceStrings.GetString(320239181)).Value = (cddb_result_entries(0).Tracks(i).TrackTitle)
                TrackGrid.Cells(i, ResourceStrings.GetString(320239313)).Value = cddb_result_entries(0).DiscTitle
            Next
        ElseIf cddb_result_entries.Count > 1 Then
            Dim resultdialog As New frmCDDBDialog
            resultdialog.AllCDDBResults = cddb_result_entries
            ' The grid changes only when the dialog returns OK. Cancelling keeps the placeholder
            ' names.
            If resultdialog.ShowDialog = DialogResult.OK Then
                For i As Integer = 0 To TrackGrid.Rows.Count - 1
                    TrackGrid.Cells(i, ResourceStrings.GetString(320239181)).Value = (resultdialog.ChosenCDDBEntry.Tracks(i).TrackTitle)
                    TrackGrid.Cells(i, ResourceStrings.GetString(320239313)).Value = resultdialog.ChosenCDDBEntry.DiscTitle

                Next
            End If

        End If


    End Sub

    ''' <summary>
    ''' Returns the text before the first separator. The separator must be present, because IndexOf
    ''' returns -1 and Substring(0, -1) throws.
    ''' </summary>
    Public Function ArtistFromTitle(Title As String) As String
        Dim index As Integer = Title.IndexOf(ResourceStrings.GetString(320239266))
        Return Title.Substring(0, index)
    End Function


    ''' <summary>
    ''' Returns the text after the first separator, skipping one character. If the separator is
    ''' absent, index goes from -1 to 0 and the whole title is returned.
    ''' </summary>
    Public Function TitleFromTitle(Title As String) As String
        Dim index As Integer = Title.IndexOf(ResourceStrings.GetString(320239266))
        'skip the separator itself, so add 1 to the index
        index += 1
        Return Title.Substring(index)
    End Function


    ' RIPPING FUNCTIONS AND ROUTINES
    Private Function ReplaceFromString(input As String, stringToReplace As String) As String
        Dim location As Integer = input.IndexOf(stringToReplace)
        If (location >= 0) Then
            Return input.Remove(location, stringToReplace.Length)
        End If
        Return input
    End Function
    Private Function StartRipping(Track As Integer, tofilename As String) As Integer
        ' Errors after this line fall through to the next statement. The result is 1 only when the
        ' chosen encoder started and no statement failed, else 0.
        On Error Resume Next
        Dim started As Boolean

        ' A drive that is not ready returns 0 at once, and StartCheckedTracks then ends the whole
        ' batch.
        If BassCd.BASS_CD_IsReady(rippingCDDrive) = False Then
            MsgBox("Couldnt create stream for cd drive " & BassCd.BASS_CD_GetInfo(rippingCDDrive).DriveLetter & "." & vbNewLine & _
                     "Make sure that CDDrive is not used by another application", MsgBoxStyle.Critical)
            StartRipping = 0
            Exit Function
        End If

        LogFile.AppendToLog("Starting ripping of track " & Track & " from device " & rippingCDDrive & " to " & tofilename)

        ' A decoding stream produces data only when it is read, so the loop below sets the pace of
        ' the encode.
        Dim rippingStreamHandle As Integer = BassCd.BASS_CD_StreamCreate(rippingCDDrive, Track, BASSFlag.BASS_STREAM_DECODE)

        ' All three encoders are built on the same handle, but only the one matching the ripping
        ' format setting is started and later stopped and disposed.
        Dim l As New EncoderLAME(rippingStreamHandle)
        Dim w As New EncoderWAV(rippingStreamHandle)
        Dim fa As New EncoderFAAC(rippingStreamHandle)

        ' A format matching none of the cases leaves started False. The stream is still drained
        ' below, and the function returns 0.
        Select Case AppSettings.wi.rippingFormat
            Case ResourceStrings.GetString(320253614)
                l.InputFile = Nothing 'stream
                l.OutputFile = tofilename
                l.LAME_Bitrate = CInt(AppSettings.wi.rippingBitrate)
                l.LAME_Mode = EncoderLAME.LAMEMode.JointStereo
                ' you *should* enable CBR for radio streaming encodings,
                ' else you can stream only 1st minute and you cannot seek the file!
                l.LAME_EnforceCBR = True  ' so we enable CBR here. VBR will cause trouble in some decoders.
                started = l.Start(Nothing, IntPtr.Zero, False)
            Case ResourceStrings.GetString(320253656)
                w.InputFile = Nothing 'Stream
                w.OutputFile = tofilename 'Filename
                started = w.Start(Nothing, IntPtr.Zero, False)
            Case ResourceStrings.GetString(320253604)
                fa.InputFile = Nothing
                fa.OutputFile = tofilename
                fa.FAAC_WrapMP4 = True
                fa.FAAC_Bitrate = CInt(AppSettings.wi.rippingBitrate)
                started = fa.Start(Nothing, IntPtr.Zero, False)
        End Select

        ' read from the stream in larger than normal chunks -> faster!
        ' since encoders nowadays compress real fast, even 'buffer size + 1' would also work here...
        Dim buffer(65536) As Byte
        ' A decoding channel stops reporting PLAYING once its end is read, which ends the loop.
        While (Bass.BASS_ChannelIsActive(rippingStreamHandle) = BASSActive.BASS_ACTIVE_PLAYING)

            ' Each read pulls the next block through the channel, and the started encoder receives
            ' that data.
            Bass.BASS_ChannelGetData(rippingStreamHandle, buffer, buffer.Length)

            ' Percentage is 100 / total bytes * bytes read; for example 10,000,000 of 40,000,000
            ' bytes gives 25. AuxValue holds the number and Value the text.
            TrackGrid.Cells(Track, ResourceStrings.GetString(320239447)).AuxValue = (100.0 / Bass.BASS_ChannelGetLength(rippingStreamHandle, BASSMode.BASS_POS_BYTES) * Bass.BASS_ChannelGetPosition(rippingStreamHandle, BASSMode.BASS_POS_BYTES))
            TrackGrid.Cells(Track, ResourceStrings.GetString(320239447)).Value = String.Format("{0} %", (100.0 / Bass.BASS_ChannelGetLength(rippingStreamHandle, BASSMode.BASS_POS_BYTES) * Bass.BASS_ChannelGetPosition(rippingStreamHandle, BASSMode.BASS_POS_BYTES)))

            ' DoEvents is needed so the grid can show the progress
            Application.DoEvents()
        End While
        ' Set explicitly because the last reading inside the loop can fall short of 100.
        TrackGrid.Cells(Track, ResourceStrings.GetString(320239447)).Value = "100 %"
        Select Case AppSettings.wi.rippingFormat
            Case ResourceStrings.GetString(320253614)
                l.Stop()
                l.Dispose()
            Case ResourceStrings.GetString(320253656)
                w.Stop()
                w.Dispose()
            Case ResourceStrings.GetString(320253604)
                fa.Stop()
                fa.Dispose()
        End Select
        ' The stream is freed only after the encoder has stopped, so the encoder finishes before
        ' its source goes away.
        Bass.BASS_StreamFree(rippingStreamHandle)

        StartRipping = If(started AndAlso Err.Number = 0, 1, 0)

    End Function


    Private Sub DrawGrid()
        ' Create the grid columns
        Dim ctHandleRip As iGCol = TrackGrid.Cols.Add(ResourceStrings.GetString(320239185), String.Empty)
        ctHandleRip.Width = 30
        ctHandleRip.CellStyle.Type = iGCellType.Check
        ctHandleRip.CellStyle.SingleClickEdit = iGBool.True
        ctHandleRip = Nothing


        Dim ctTitle As iGCol = TrackGrid.Cols.Add(ResourceStrings.GetString(320239181), ResourceStrings.GetString(320257577))
        ctTitle.Width = 200
        ctTitle.CellStyle.Type = iGCellType.Text
        ctTitle = Nothing


        Dim ctAlbum As iGCol = TrackGrid.Cols.Add(ResourceStrings.GetString(320239313), ResourceStrings.GetString(320257597))
        ctAlbum.Width = 200
        ctAlbum.CellStyle.Type = iGCellType.Text
        ctAlbum = Nothing

        ' The length column gets no cell type and is read-only, so it shows only the value
        ' ListTracksOnCD writes.
        Dim ctLength As iGCol = TrackGrid.Cols.Add(ResourceStrings.GetString(320239141), ResourceStrings.GetString(320257206))
        ctLength.Width = 80

        ctLength.CellStyle.ReadOnly = iGBool.True
        ctLength = Nothing

        Dim ctYear As iGCol = TrackGrid.Cols.Add(ResourceStrings.GetString(320239373), ResourceStrings.GetString(320257537))
        ctYear.Width = 40
        ctYear.CellStyle.Type = iGCellType.Text
        ctYear = Nothing

        Dim ctGenre As iGCol = TrackGrid.Cols.Add(ResourceStrings.GetString(320239360), ResourceStrings.GetString(320257108))
        ctGenre.Width = 200
        ctGenre.CellStyle.Type = iGCellType.Text
        ctGenre = Nothing


        Dim ctFileName As iGCol = TrackGrid.Cols.Add(ResourceStrings.GetString(320239380), ResourceStrings.GetString(320239592))
        ctFileName.Width = 200
        ctFileName.CellStyle.Type = iGCellType.Text
        ctFileName = Nothing

        Dim ctProgress As iGCol = TrackGrid.Cols.Add(ResourceStrings.GetString(320239447), ResourceStrings.GetString(320244072))
        ctProgress.Width = 80
        ctProgress = Nothing

        ' The progress column gets custom drawing, fed by the AuxValue and Value that StartRipping
        ' writes for each track.
        progressRenderer.HookCustomDraw(TrackGrid, TrackGrid.Cols(ResourceStrings.GetString(320239447)))

        TrackGrid.Header.AllowPress = False
        TrackGrid.GridLines.Mode = iGGridLinesMode.Horizontal

        ' Row height is set after all columns exist, so the preferred height accounts for every
        ' column.
        TrackGrid.DefaultRow.Height = TrackGrid.GetPreferredRowHeight(True, False)
    End Sub

    Private Sub SelectAllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SelectAllCheckBox.CheckedChanged
        If TrackGrid.Rows.Count > 0 Then
            ' Changes every row's checkbox; an empty grid is left untouched.
            For trackindex = 0 To TrackGrid.Rows.Count - 1
                If SelectAllCheckBox.CheckState = CheckState.Checked Then
                    TrackGrid.Cells(trackindex, ResourceStrings.GetString(320239185)).Value = True
                Else
                    TrackGrid.Cells(trackindex, ResourceStrings.GetString(320239185)).Value = False
                End If
            Next
        End If
    End Sub

    Private Sub StartCheckedTracks()
        Dim actualRipTarget As String
        Dim total_length As Integer = 0

        ' Calculate total length of CDs
        For i As Integer = 0 To TrackGrid.Rows.Count - 1
            If CBool(TrackGrid.Cells(i, ResourceStrings.GetString(320239185)).Value) Then
                rippingTotalTracks += 1
                total_length += CInt(BassCd.BASS_CD_GetTrackLengthSeconds(rippingCDDrive, i))
            End If
        Next i

        rippingTrackIndex = 0
        StartButton.Text = "Stop rip"
        StopRipping = False
        ' Second pass rips each checked row in grid order. rippingTrackIndex counts only checked
        ' rows and is used in the overwrite prompt.
        For i As Integer = 0 To TrackGrid.Rows.Count - 1

            If CBool(TrackGrid.Cells(i, ResourceStrings.GetString(320239185)).Value) Then
                Dim RippedTrackname As String

                Dim tmpartist As String = String.Empty
                Dim tmptrackname As String = String.Empty

                ' Trackname
                If (Not IsNothing(TrackGrid.Cells(i, ResourceStrings.GetString(320239181)).Value)) Then
                    tmptrackname = CStr(TrackGrid.Cells(i, ResourceStrings.GetString(320239181)).Value)
                Else
                    tmptrackname = String.Format(ResourceStrings.GetString(320239169), i + 1)
                End If

                ' Artist
                If (Not IsNothing(TrackGrid.Cells(i, ResourceStrings.GetString(320239313)).Value)) Then
                    tmpartist = CStr(TrackGrid.Cells(i, ResourceStrings.GetString(320239313)).Value)
                Else
                    tmpartist = String.Format(ResourceStrings.GetString(320239612), i + 1)
                End If

                RippedTrackname = String.Format(ResourceStrings.GetString(320239565), tmptrackname, tmpartist)
                ' Characters not allowed in Windows file names, plus '.', become '-', so the
                ' extension added next is the only dot; for example "AC/DC: Live" becomes "AC-DC-
                ' Live".
                RippedTrackname = RippedTrackname.Replace("/"c, "-"c)
                RippedTrackname = RippedTrackname.Replace("?"c, "-"c)
                RippedTrackname = RippedTrackname.Replace("["c, "-"c)
                RippedTrackname = RippedTrackname.Replace("]"c, "-"c)
                RippedTrackname = RippedTrackname.Replace("@"c, "-"c)
                RippedTrackname = RippedTrackname.Replace(":"c, "-"c)
                RippedTrackname = RippedTrackname.Replace(";"c, "-"c)
                RippedTrackname = RippedTrackname.Replace(""""c, "-"c)
                RippedTrackname = RippedTrackname.Replace("*"c, "-"c)
                RippedTrackname = RippedTrackname.Replace("\"c, "-"c)
                RippedTrackname = RippedTrackname.Replace("|"c, "-"c)
                RippedTrackname = RippedTrackname.Replace("<"c, "-"c)
                RippedTrackname = RippedTrackname.Replace(">"c, "-"c)
                RippedTrackname = RippedTrackname.Replace("."c, "-"c)

                ' Set the extension based on the ripping settings
                RippedTrackname = String.Format(ResourceStrings.GetString(320239581), RippedTrackname, AppSettings.wi.rippingFormat.ToLower)
                ' Check if the file already exists

                actualRipTarget = Path.Combine(AppSettings.wi.UpdateBaseDirectory, RippedTrackname)

                Dim skipTrack As Boolean = False
                ' An existing file is deleted only after the user answers Yes. No skips this track
                ' but keeps the batch going.
                If File.Exists(actualRipTarget) Then
                    If MsgBox(ResourceStrings.GetString(320239535) & (rippingTrackIndex + 1) & ResourceStrings.GetString(320239520) & TrackGrid.Cells(i, ResourceStrings.GetString(320239181)).Value & ResourceStrings.GetString(320257417) & TrackGrid.Cells(i, ResourceStrings.GetString(320239313)).Value & ResourceStrings.GetString(320239542) & Chr(13) & Chr(13) & ResourceStrings.GetString(320239500), MsgBoxStyle.Question + MsgBoxStyle.YesNo, ResourceStrings.GetString(320238711)) = MsgBoxResult.Yes Then
                        File.Delete(actualRipTarget)
                    Else
                        skipTrack = True
                    End If
                End If

                If Not skipTrack Then
                    Ripping = True
                    ' The row turns red while it is being ripped and black once it is done.
                    TrackGrid.Rows(i).CellStyle.BackColor = Color.Red

                    ' A drive that is not ready, or a track that fails to encode, stops the whole
                    ' batch, not just this track.
                    If StartRipping(i, actualRipTarget) = 0 Then
                        StartButton.Text = "Start Ripping"
                        Ripping = False
                        Return
                    End If

                    TrackGrid.Rows(i).CellStyle.BackColor = Color.Black
                    TagCurrentTrack(actualRipTarget, RippedTrackname, i)
                End If

                ' A stop request made during the rip above, through DoEvents, is honoured here
                ' after the track is fully ripped and tagged.
                If StopRipping Then
                    StartButton.Text = "Start Ripping"
                    StartButton.Enabled = True
                    Ripping = False
                    Return
                End If

                rippingTrackIndex += 1

            End If

        Next i
        Ripping = False
        StartButton.Text = "Start Ripping"

    End Sub

    Private Sub StartButton_Click(sender As Object, e As EventArgs) Handles StartButton.Click
        ' A click during a rip reaches this handler through DoEvents and only sets the flag. The
        ' button is disabled until the loop sees the flag.
        If Not Ripping Then
            StartCheckedTracks()
        Else
            StopRipping = True
            StartButton.Text = ("Stopping")
            StartButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes tags into the finished file, then measures it and inserts a database row. It must run
    ''' after the encoder is stopped, because it opens the file itself.
    ''' </summary>
    Private Sub TagCurrentTrack(Filename As String, RipFilename As String, Index As Integer)

        Dim currentExtension As String = Path.GetExtension(Filename)

        Dim Title As String = CStr(TrackGrid.Cells(Index, ResourceStrings.GetString(320239181)).Value)
        Dim Artist As String = CStr(TrackGrid.Cells(Index, ResourceStrings.GetString(320239313)).Value)
        Dim Year As String = CStr(TrackGrid.Cells(Index, ResourceStrings.GetString(320239373)).Value)
        Dim Genre As String = CStr(TrackGrid.Cells(Index, ResourceStrings.GetString(320239360)).Value)

        Dim tfile As TagLib.File = TagLib.File.Create(Filename)
        Dim Performers(0) As String
        ' The cell that GetCDDBForCD fills with the disc title is written as the performer.
        Performers(0) = Artist
        ' A genre cell left empty leaves the genre tag out.
        If Not String.IsNullOrEmpty(Genre) Then tfile.Tag.Genres = New String() {Genre}
        tfile.Tag.Performers = Performers
        tfile.Tag.Title = Title
        Dim yearValue As UInteger
        ' The year tag is set only when the cell parses as an unsigned number; for example "1998"
        ' is written, while an empty cell is left out.
        If UInteger.TryParse(Year, yearValue) Then
            tfile.Tag.Year = yearValue
        End If
        tfile.Save()


        Dim cueOut As Double
        Dim cueIn As Double

        ' Cue-in and cue-out come back in seconds, measured in
        ' 0.5 s blocks.
        Un4seen.Bass.Utils.DetectCuePoints(Filename, 0.5, cueIn, cueOut, AppSettings.wi.startMarkerThreshold, AppSettings.wi.mixMarkerThreshold, 0)
        Dim gain As Single
        Dim peak As Single
        ' Gain is measured over the whole file (end -1) in 0.5 s windows. The peak level is
        ' returned through peak.
        gain = Un4seen.Bass.Utils.GetNormalizationGain(Filename, 0.5, 0, -1, peak)

        ' Values are passed as parameters, so titles containing quotes go into the insert
        ' unchanged.
        Dim add_track_command As SQLiteCommand = New SQLiteCommand(ResourceStrings.GetString(320271892), DataRoutines.Connection)
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320272357), Title))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320272370), Artist))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320272321), Filename))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320272294), 0))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320272306), gain))

        ' Stored length is the playable span between the cue points; for example cueIn 1.5 and
        ' cueOut 181.5 give 180 s, shown as 03:00.
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320272280), Un4seen.Bass.Utils.FixTimespan(cueOut - cueIn, "mm:ss")))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247271), cueIn))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247245), cueOut))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320271472), Year))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320271424), Genre))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320271405), Now))
        ' Only the root of the path is stored; for example "C:\Music\a.mp3" gives "C:\".
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320271418), System.IO.Path.GetPathRoot(Filename)))
        add_track_command.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320271371), AppSettings.wi.rippingBitrate))
        add_track_command.ExecuteNonQuery()
        add_track_command.Dispose()


    End Sub

    ' Loads the necessary information into the data grid
    Private Sub Ripper_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Draw the grid columns
        DrawGrid()

        ListTracksOnCD()


        ' An empty output folder is replaced with a default under My Documents and saved, so
        ' StartCheckedTracks has a folder to combine file names with.
        If AppSettings.wi.UpdateBaseDirectory = String.Empty Then
            AppSettings.wi.UpdateBaseDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments & ResourceStrings.GetString(320238632)
            AppSettings.wi.Save()
        End If


    End Sub

    ' Closes the form
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Public Delegate Sub BoolCallback(p0 As Boolean)

    Public Delegate Sub StringCallback(p0 As String)
End Class
