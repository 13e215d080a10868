' Edits one song's database record, tags, playback markers and gain while previewing the audio and
' drawing its waveform. Setting Filename runs InitEditor, which fills the controls from the
' database record, reads tag info and cover art, adds a paused decoding stream to the preview
' mixer and then loads or renders the waveform. The marker fields hold seconds and are shared by
' the text boxes, the Set buttons, the waveform markers, playback and the save. Filename must be
' set before the form loads, because MetaEditor_Load reads m_Song. Play starts from the start
' marker, a timer moves the playhead overlay, and the end-of-stream sync posts StopPlayback to the
' form's thread.
Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports Un4seen.Bass
Imports Un4seen.Bass.AddOn.Mix
Imports Un4seen.Bass.Misc
Imports System.Threading
Imports System.Drawing.Drawing2D

Public Class MetaEditor
    ''' <summary>
    ''' Matches the signature of SetControlPropertyThreadSafe so the method can pass itself to
    ''' Control.Invoke.
    ''' </summary>
    Public Delegate Sub SetControlPropertyHandler(target As Control, propertyName As String, propertyValue As Object)

    ''' <summary>
    ''' Sets a property chosen by name at run time, used by StopPlayback on the play and pause
    ''' picture boxes. Off the control's thread it re-invokes itself through Invoke, which blocks
    ''' until the UI thread has run it. Names are compared after ToUpper, so "enabled" matches
    ''' "Enabled". Every property with a matching name is set, and a name with no match does
    ''' nothing.
    ''' </summary>
    Private Sub SetControlPropertyThreadSafe(target As Control, propertyName As String, propertyValue As Object)
        If target.InvokeRequired Then
            Dim handler As New SetControlPropertyHandler(AddressOf SetControlPropertyThreadSafe)
            target.Invoke(handler, New Object() {target, propertyName, propertyValue})
        Else
            Dim targetType As Type = target.GetType()
            Dim properties As PropertyInfo() = targetType.GetProperties()

            For Each prop As PropertyInfo In properties
                If prop.Name.ToUpper() = propertyName.ToUpper() Then
                    prop.SetValue(target, propertyValue, Nothing)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Stays empty until Filename is assigned, and InitEditor reads it straight away.
    ''' </summary>
    Private m_Filename As String = String.Empty

    ''' <summary>
    ''' Assigning this does the whole load through InitEditor, so the form's controls must exist
    ''' first. Assigning it again reloads every field from the database.
    ''' </summary>
    Public Property Filename() As String
        Get
            Return m_Filename
        End Get
        Set(value As String)
            m_Filename = value
            InitEditor()
        End Set
    End Property

    ''' <summary>
    ''' Fills the text boxes from the database record before reading the file. The marker fields and
    ''' m_LevelReference are set before LoadWaveForm runs, because it draws those markers and uses
    ''' that gain. CreatePreviewDecoder runs before LoadWaveForm, which passes m_decoderHandle to
    ''' SyncPlayback.
    ''' </summary>
    Private Sub InitEditor()
        Me.Text = m_Filename
        m_Song = DataRoutines.LoadSongByFilename(m_Filename)
        ' For encrypted audio it returns before any control, decoder or waveform is set up, and
        ' MetaEditor_Load closes the form on the same flag.
        If m_Song.EncryptedAudio Then
            MsgBox(ResourceStrings.GetString(320247442), MsgBoxStyle.Information, ResourceStrings.GetString(320247592))
            Exit Sub
        End If
        ArtistTextBox.Text = m_Song.Artist
        TitleTextBox.Text = m_Song.Title
        YearTextBox.Text = m_Song.Year
        If YearTextBox.Text.Length = 0 Then YearTextBox.Text = ResourceStrings.GetString(320247605)
        AlbumTextBox.Text = m_Song.Album
        LabelCodeTextBox.Text = m_Song.LabelCode
        IndustryNumberTextBox.Text = m_Song.IndustryNumber
        CommentTextBox.Text = m_Song.InformationText
        Cue1NameTextBox.Text = m_Song.CueDescription1
        Cue2NameTextBox.Text = m_Song.CueDescription2
        Cue3NameTextBox.Text = m_Song.CueDescription3
        ' These are the same default names that LoadWaveForm and CalculationProgress use when they
        ' find a cue name empty.
        If Cue1NameTextBox.Text.Length = 0 Then Cue1NameTextBox.Text = ResourceStrings.GetString(320273388)
        If Cue2NameTextBox.Text.Length = 0 Then Cue2NameTextBox.Text = ResourceStrings.GetString(320273353)
        If Cue3NameTextBox.Text.Length = 0 Then Cue3NameTextBox.Text = ResourceStrings.GetString(320273313)
        m_StartMarker = m_Song.Start
        m_MixMarker = m_Song.Mix
        m_MarkerCue1 = m_Song.CueMarker1
        m_MarkerCue2 = m_Song.CueMarker2
        m_MarkerCue3 = m_Song.CueMarker3
        ' Markers are seconds held as Double. ParseMaskedToSpan later reads these boxes back as
        ' two-digit fields at positions 0, 3 and 6.
        StartMarkerTextBox.Text = Utils.FixTimespan(m_StartMarker, ResourceStrings.GetString(320271487))
        Cue1MarkerTextBox.Text = Utils.FixTimespan(m_MarkerCue1, ResourceStrings.GetString(320271487))
        Cue2MarkerTextBox.Text = Utils.FixTimespan(m_MarkerCue2, ResourceStrings.GetString(320271487))
        Cue3MarkerTextBox.Text = Utils.FixTimespan(m_MarkerCue3, ResourceStrings.GetString(320271487))
        MixMarkerTextBox.Text = Utils.FixTimespan(m_MixMarker, ResourceStrings.GetString(320271487))
        m_LevelReference = m_Song.LevelReference
        ' The knob holds the linear level times 100 as an integer, and CInt rounds it, so a level
        ' of 0.857 shows as 86. GainKnob_ValueChanged divides by 100 to get the level back.
        GainKnob.Value = CInt(m_LevelReference * 100)
        GainKnob.Text = String.Format(ResourceStrings.GetString(320247565), Utils.LevelToDB(m_LevelReference, 1.0))
        BpmTextBox.Text = String.Format(ResourceStrings.GetString(320247791), m_Song.BPM)
        ' Tags are read from m_Filename as given, without the default audio path fallback that
        ' CreatePreviewDecoder uses.
        Dim file = TagLib.File.Create(m_Filename)
        ' Built from TagLib's audio properties (bitrate, codec description, duration formatted
        ' like the markers, and sample rate), joined by resource strings.
        InfoLabel.Text = ResourceStrings.GetString(320247800) & file.Properties.AudioBitrate & ResourceStrings.GetString(320247752) & file.Properties.Description & ResourceStrings.GetString(320247771) & Utils.FixTimespan(file.Properties.Duration.TotalSeconds, ResourceStrings.GetString(320271487)) & ResourceStrings.GetString(320247718) & file.Properties.AudioSampleRate
        ' Only front-cover pictures are shown. If the file has several, the last one in the tag
        ' list is the one left in the box.
        If file.Tag.Pictures.Count <> 0 Then
            For Each pic As TagLib.IPicture In file.Tag.Pictures
                If pic.Type = TagLib.PictureType.FrontCover Then
                    Dim memoryStream As New MemoryStream(pic.Data.Data)
                    ' A copy is shown, since a bitmap read from a stream needs that stream open.
                    Dim bmp As Bitmap
                    Using streamBitmap As New Bitmap(memoryStream)
                        bmp = New Bitmap(streamBitmap)
                    End Using
                    CoverPictureBox.Image = bmp
                    CoverPictureBox.SizeMode = PictureBoxSizeMode.StretchImage
                    memoryStream.Close()
                End If
            Next
        End If
        ' The TagLib handle is released before the decoder and waveform open the same file.
        file.Dispose()
        CreatePreviewDecoder(m_Filename)
        LoadWaveForm(m_Filename)
    End Sub

    ''' <summary>
    ''' Runs one parameterised SQL command whose text and parameter names come from resources, with
    ''' the filename as the last parameter. Markers go in as Double seconds and the level as Single.
    ''' Only album, performer, year, comment and BPM are then written to the file's tags. Title,
    ''' label code, industry number and cue data go to the database alone.
    ''' </summary>
    Private Sub SaveToDatabaseAndTags()
        Dim sqlcmd As New SQLiteCommand(ResourceStrings.GetString(320247728), DataRoutines.Connection)
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247110), TitleTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247131), ArtistTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247085), YearTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247073), AlbumTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247090), LabelCodeTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247047), IndustryNumberTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247063), CommentTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320265339), BpmTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247271), m_StartMarker))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247245), m_MixMarker))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247253), m_MarkerCue1))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247227), m_MarkerCue2))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320247169), m_MarkerCue3))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320246375), Cue1NameTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320246346), Cue2NameTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320246353), Cue3NameTextBox.Text))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320272306), m_LevelReference))
        sqlcmd.Parameters.Add(New SQLiteParameter(ResourceStrings.GetString(320246324), m_Filename))
        ' An exception here is not caught, so the tag write and the SongStorage step are skipped
        ' and the exception propagates to SaveButton_Click before Me.Close runs.
        sqlcmd.ExecuteNonQuery()

        Using file = TagLib.File.Create(m_Filename)
            file.Tag.Album = AlbumTextBox.Text
            ' The performer list is replaced by a one-element array, so any other performers in
            ' the tag are dropped.
            file.Tag.Performers = New String() {ArtistTextBox.Text}
            Dim tagYear As UInteger
            ' A year that does not parse, such as "199x", leaves the tag's existing year as it
            ' was.
            If UInteger.TryParse(YearTextBox.Text, tagYear) Then
                file.Tag.Year = tagYear
            End If
            file.Tag.Comment = CommentTextBox.Text
            ' The BPM text is parsed as Double and rounded, so "127.6" is stored as 128. This sits
            ' outside the Try, so empty or negative BPM text throws before Save.
            file.Tag.BeatsPerMinute = Convert.ToUInt32(Convert.ToDouble(BpmTextBox.Text))
            Try
                file.Save()
            Catch ex As Exception
                MsgBox(String.Format(ResourceStrings.GetString(320246276), m_Filename), MsgBoxStyle.Exclamation, ResourceStrings.GetString(320246496))
            End Try
        End Using

        ' The record is reloaded so that SongStorage gets the values as stored in the database,
        ' not as typed in the form.
        Dim savedSong As DataRoutines.Song = DataRoutines.LoadSongByFilename(m_Filename)
        SongStorage.SaveSong(savedSong)
    End Sub

    ''' <summary>
    ''' Zero means no stream. Playback, stop and close all test for this value.
    ''' </summary>
    Private m_decoderHandle As Integer
    ''' <summary>
    ''' Held in a field so the delegate stays reachable while BASS keeps a pointer to it.
    ''' </summary>
    Private m_EndSync As SYNCPROC
    Private m_Song As DataRoutines.Song

    ''' <summary>
    ''' A name that is not found as given is tried under the default audio path. A missing or
    ''' zero-length file is only logged, and the handle keeps its old value. The stream is
    ''' decode-only with float samples, so it makes no sound itself and is played through the
    ''' preview mixer, which it joins paused.
    ''' </summary>
    Private Sub CreatePreviewDecoder(audioFile As String)
        If Not File.Exists(audioFile) Then
            audioFile = Path.Combine(AppSettings.Current.defaultAudioPath, audioFile)
        End If
        If Not File.Exists(audioFile) Then
            LogFile.AppendToLog(ResourceStrings.GetString(320246477) & audioFile)
            Exit Sub
        End If
        Dim fi As New FileInfo(audioFile)
        If fi.Length <= 0 Then
            LogFile.AppendToLog(ResourceStrings.GetString(320246462) & audioFile)
            Exit Sub
        End If
        m_decoderHandle = Bass.BASS_StreamCreateFile(audioFile, 0L, 0L, BASSFlag.BASS_STREAM_DECODE Or BASSFlag.BASS_SAMPLE_FLOAT)
        If m_decoderHandle <> 0 Then
            ' Output type 0 uses the WASAPI mixer for the preview device. Any other value uses the
            ' ASIO mixer, with the preview flags added, even though MetaEditor_Load starts an ASIO
            ' device only for type 1.
            If AppSettings.Current.Output_Type = 0 Then
                BassMix.BASS_Mixer_StreamAddChannel(WasapiDevices._deviceMixerHandles(AppSettings.Current.PlayerPreviewDevice), m_decoderHandle, BASSFlag.BASS_MIXER_PAUSE)
            Else
                BassMix.BASS_Mixer_StreamAddChannel(AsioOutputManager._mixerHandles(AppSettings.Current.PlayerPreviewDevice), m_decoderHandle, CType(BASSFlag.BASS_MIXER_PAUSE Or AppSettings.Current.Preview_Flags, BASSFlag))
            End If
            m_EndSync = New SYNCPROC(AddressOf EndSyncProc)
            ' A sync at position 0 with BASS_SYNC_END fires when the stream reaches its end.
            Bass.BASS_ChannelSetSync(m_decoderHandle, BASSSync.BASS_SYNC_END, 0L, m_EndSync, IntPtr.Zero)
        Else
            ' On failure the path and the BASS error code are logged, and the handle stays 0.
            LogFile.AppendToLog(ResourceStrings.GetString(320246417) & audioFile)
            LogFile.AppendToLog(CStr(Bass.BASS_ErrorGetCode()))
        End If
    End Sub

    ''' <summary>
    ''' BASS calls this on its own thread at the end of the stream, so StopPlayback is posted to
    ''' the form's thread.
    ''' </summary>
    Public Sub EndSyncProc(handle As Integer, channel As Integer, data As Integer, user As Integer)
        ' BeginInvoke returns at once, so the BASS thread is not held while StopPlayback runs.
        BeginInvoke(New MethodInvoker(AddressOf StopPlayback))
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        ' The stream is freed before SaveToDatabaseAndTags opens the file for writing. Zeroing the
        ' handle makes FormClosing skip a second free.
        Bass.BASS_StreamFree(m_decoderHandle)
        m_decoderHandle = 0
        SaveToDatabaseAndTags()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Draws the playhead on a transparent bitmap placed in Image, which lies over the waveform
    ''' held in BackgroundImage. Position and length are in bytes. For example, a length of
    ''' 10,000,000 bytes and a width of 500 give 20,000 bytes per pixel, so position 2,500,000 is
    ''' drawn at x 125.
    ''' </summary>
    Private Sub DrawPlayhead(position As Long, length As Long)
        Dim pColor As Color = Color.Yellow

        If WaveformPictureBox Is Nothing Then
            Return
        End If
        ' BASS returns -1 on a failed position query, so that case and a zero length both remove
        ' the overlay instead of drawing.
        If (length = 0 OrElse position < 0) Then
            WaveformPictureBox.Image = Nothing
            Return
        End If
        WaveformPictureBox.SuspendLayout()

        Dim bImage As Bitmap = Nothing, bGraphics As Graphics = Nothing, pPen As Pen = Nothing
        Dim bytesPerPixel As Double = 0.0
        Try
            'get bytes per pixel
            bytesPerPixel = CDbl(length) / CDbl(WaveformPictureBox.Width)
            pPen = New Pen(pColor)
            bImage = New Bitmap(WaveformPictureBox.Width, WaveformPictureBox.Height)
            pPen.Width = 1
            bGraphics = Graphics.FromImage(bImage)
            bGraphics.SmoothingMode = SmoothingMode.AntiAlias
            ' White is used as the background and then made transparent below, so only the yellow
            ' line and triangles cover the waveform.
            bGraphics.Clear(Color.White)

            'get positions for triangles
            Dim markerX As Integer = CInt(Math.Round(position / bytesPerPixel))

            'Vertical Line
            bGraphics.DrawLine(pPen, markerX, 0, markerX, WaveformPictureBox.Height - 1)

            'Triangle Bottom
            Dim t1 As New Point(markerX - 5, WaveformPictureBox.Height)
            Dim t2 As New Point(markerX, WaveformPictureBox.Height - 5)
            Dim t3 As New Point(markerX + 5, WaveformPictureBox.Height)
            Dim trianglePath As New GraphicsPath()
            trianglePath.AddLine(t1.X, t1.Y, t2.X, t2.Y)
            trianglePath.AddLine(t1.X, t1.Y, t3.X, t3.Y)
            trianglePath.AddLine(t3.X, t3.Y, t2.X, t2.Y)
            Dim markerRegion As New Region(trianglePath)
            Dim fillBrush As New SolidBrush(Color.Yellow)
            bGraphics.FillRegion(fillBrush, markerRegion)
            markerRegion.Dispose()
            fillBrush.Dispose()
            trianglePath.Dispose()

            'Triangle top
            t1 = New Point(markerX - 5, 0)
            t2 = New Point(markerX, 5)
            t3 = New Point(markerX + 5, 0)
            trianglePath = New GraphicsPath()
            trianglePath.AddLine(t1.X, t1.Y, t2.X, t2.Y)
            trianglePath.AddLine(t1.X, t1.Y, t3.X, t3.Y)
            trianglePath.AddLine(t3.X, t3.Y, t2.X, t2.Y)
            markerRegion = New Region(trianglePath)
            fillBrush = New SolidBrush(Color.Yellow)
            bGraphics.FillRegion(fillBrush, markerRegion)

            bImage.MakeTransparent(Color.White)
            markerRegion.Dispose()
            markerRegion = Nothing
            fillBrush.Dispose()
            fillBrush = Nothing
            trianglePath.Dispose()
            trianglePath = Nothing
            t1 = Nothing
            t2 = Nothing
            t3 = Nothing
        Catch ex As Exception
            bImage = Nothing
        Finally
            If pPen IsNot Nothing Then
                pPen.Dispose()
            End If
            If bGraphics IsNot Nothing Then
                bGraphics.Dispose()
            End If
        End Try

        ' The old image is disposed only after the new one is assigned, so the PictureBox never
        ' paints a disposed image.
        Dim oldImage As Image = WaveformPictureBox.Image
        WaveformPictureBox.Image = bImage
        If oldImage IsNot Nothing Then oldImage.Dispose()
        WaveformPictureBox.ResumeLayout()
    End Sub


    Private m_waveForm As WaveForm
    ''' <summary>
    ''' Loads a cached waveform from a file next to the audio file, or renders a new one in the
    ''' background. On the rendering path CalculationProgress later supplies detected markers and
    ''' gain.
    ''' </summary>
    Private Sub LoadWaveForm(audioFile As String)

        If m_waveForm IsNot Nothing Then
            m_waveForm = Nothing
        End If
        ' Any earlier WaveForm instance is simply replaced by a new one here.
        m_waveForm = New WaveForm(audioFile, New WAVEFORMPROC(AddressOf CalculationProgress), Me)


        m_waveForm.ColorBackground = Color.Black
        m_waveForm.ColorLeft = Color.DarkGray
        m_waveForm.ColorLeft2 = Color.Silver
        m_waveForm.FrameResolution = 0.01F
        m_waveForm.CallbackFrequency = 1000
        m_waveForm.ColorMarker = Color.Red
        m_waveForm.MarkerLength = 0.5F
        m_waveForm.DrawGradient = True
        m_waveForm.DrawMarker = CType(515, WaveForm.MARKERDRAWTYPE)
        m_waveForm.DrawWaveForm = WaveForm.WAVEFORMDRAWTYPE.HalfMonoFlipped
        m_waveForm.DrawBeat = WaveForm.BEATDRAWTYPE.TopBottom
        ' The waveform is drawn at the level stored in the database, the same level the knob
        ' shows.
        m_waveForm.GainFactor = m_LevelReference

        ' The cache name is the audio path minus its last three characters plus a suffix from
        ' resources. For "song.mp3", that is "song." plus the suffix.
        Dim waveFile As String = Mid(audioFile, 1, audioFile.Length - 3) & ResourceStrings.GetString(320246606)
        If File.Exists(waveFile) Then
            ' On a cache hit the database markers and level are kept as they are. No cue detection
            ' or normalisation runs.
            If m_waveForm.WaveFormLoadFromFile(waveFile) Then
                Dim markerFont As Font = New Font(ResourceStrings.GetString(320273194), 8, FontStyle.Bold)
                m_waveForm.MarkerFont = markerFont
                m_waveForm.ClearAllMarker()
                m_waveForm.AddMarker(ResourceStrings.GetString(320273213), m_StartMarker)
                m_waveForm.AddMarker(ResourceStrings.GetString(320273155), m_MixMarker)
                ' A cue at 0 seconds counts as unset and is not drawn. Start and mix markers are
                ' always drawn, even at 0.
                If m_MarkerCue1 <> 0 Then
                    If Cue1NameTextBox.Text.Length = 0 Then
                        Cue1NameTextBox.Text = ResourceStrings.GetString(320273388)
                    End If
                    m_waveForm.AddMarker(Cue1NameTextBox.Text & ResourceStrings.GetString(320273407), m_MarkerCue1)
                End If
                If m_MarkerCue2 <> 0 Then
                    If Cue2NameTextBox.Text.Length = 0 Then
                        Cue2NameTextBox.Text = ResourceStrings.GetString(320273353)
                    End If
                    m_waveForm.AddMarker(Cue2NameTextBox.Text & ResourceStrings.GetString(320273368), m_MarkerCue2)
                End If
                If m_MarkerCue3 <> 0 Then
                    If Cue3NameTextBox.Text.Length = 0 Then
                        Cue3NameTextBox.Text = ResourceStrings.GetString(320273313)
                    End If
                    m_waveForm.AddMarker(Cue3NameTextBox.Text & ResourceStrings.GetString(320273328), m_MarkerCue3)
                End If
                RefreshWaveform()
                m_waveForm.SyncPlayback(m_decoderHandle)
            Else
                Me.Refresh()
                ' Rendering runs on a background thread, and CalculationProgress receives its
                ' progress and final call.
                m_waveForm.RenderStart(True, ThreadPriority.AboveNormal, BASSFlag.BASS_SAMPLE_FLOAT Or BASSFlag.BASS_MIXER_PAUSE)
            End If
        Else
            Me.Refresh()
            m_waveForm.RenderStart(True, ThreadPriority.AboveNormal, BASSFlag.BASS_SAMPLE_FLOAT Or BASSFlag.BASS_MIXER_PAUSE)
        End If
    End Sub


    ''' <summary>
    ''' Acts only on the final call. Start and mix markers and the level loaded from the database
    ''' are replaced by values detected from the rendered data, so this override happens only when
    ''' no cache file was found. The cue markers keep their database values.
    ''' </summary>
    Private Sub CalculationProgress(framesDone As Integer, framesTotal As Integer, elapsedTime As TimeSpan, finished As Boolean)
        If finished Then
            m_waveForm.ClearAllMarker()

            ' get the cue points
            m_waveForm.GetCuePoints(m_StartMarker, m_MixMarker, AppSettings.Current.startMarkerThreshold, AppSettings.Current.mixMarkerThreshold)

            Dim markerFont As New Font(ResourceStrings.GetString(320273194), 8, FontStyle.Bold)
            StartMarkerTextBox.Text = Utils.FixTimespan(m_StartMarker, ResourceStrings.GetString(320271487))
            MixMarkerTextBox.Text = Utils.FixTimespan(m_MixMarker, ResourceStrings.GetString(320271487))

            m_waveForm.MarkerFont = markerFont
            m_waveForm.AddMarker(ResourceStrings.GetString(320273213), m_StartMarker)
            m_waveForm.AddMarker(ResourceStrings.GetString(320273155), m_MixMarker)
            If m_MarkerCue1 <> 0 Then
                If Cue1NameTextBox.Text.Length = 0 Then
                    Cue1NameTextBox.Text = ResourceStrings.GetString(320273388)
                End If
                m_waveForm.AddMarker(Cue1NameTextBox.Text & ResourceStrings.GetString(320273407), m_MarkerCue1)
            End If
            If m_MarkerCue2 <> 0 Then
                If Cue2NameTextBox.Text.Length = 0 Then
                    Cue2NameTextBox.Text = ResourceStrings.GetString(320273353)
                End If
                m_waveForm.AddMarker(Cue2NameTextBox.Text & ResourceStrings.GetString(320273368), m_MarkerCue2)
            End If
            If m_MarkerCue3 <> 0 Then
                If Cue3NameTextBox.Text.Length = 0 Then
                    Cue3NameTextBox.Text = ResourceStrings.GetString(320273313)
                End If
                m_waveForm.AddMarker(Cue3NameTextBox.Text & ResourceStrings.GetString(320273328), m_MarkerCue3)
            End If

            Dim peakLevel As Single = 0.0F

            ' get normalization gain
            m_LevelReference = m_waveForm.GetNormalizationGain(-1, -1, peakLevel)
            m_waveForm.GainFactor = m_LevelReference
            GainKnob.Value = CInt(m_LevelReference * 100)
            GainKnob.Text = String.Format(ResourceStrings.GetString(320247565), Utils.LevelToDB(m_LevelReference, 1.0))

            RefreshWaveform()
            m_waveForm.SyncPlayback(m_decoderHandle)

            ' The cache is written only if absent, so later openings of this file take the cached
            ' path and keep their database markers. The path is built from m_Filename as given,
            ' not from the path resolved against the default audio path.
            If Not File.Exists(Mid(m_Filename, 1, m_Filename.Length - 3) & ResourceStrings.GetString(320246606)) Then

                m_waveForm.WaveFormSaveToFile(Mid(m_Filename, 1, m_Filename.Length - 3) & ResourceStrings.GetString(320246606))
            End If
        End If
    End Sub

    Private Delegate Sub WaveformRefreshHandler()

    ''' <summary>
    ''' Renders the waveform at the box's current size into BackgroundImage. The -1 bounds show the
    ''' whole track, which matches how MouseDown maps clicks. Calls from other threads are
    ''' marshalled with Invoke, and any exception leaves the background empty.
    ''' </summary>
    Private Sub RefreshWaveform()
        If WaveformPictureBox.InvokeRequired Then
            Dim refresh As New WaveformRefreshHandler(AddressOf RefreshWaveform)
            WaveformPictureBox.Invoke(refresh)
        Else
            Try
                'here we set the waveform as a background image
                If m_waveForm IsNot Nothing Then
                    WaveformPictureBox.BackgroundImage = m_waveForm.CreateBitmap(WaveformPictureBox.Width, WaveformPictureBox.Height, -1, -1, True)
                Else
                    WaveformPictureBox.BackgroundImage = Nothing
                End If
            Catch ex As Exception
                WaveformPictureBox.BackgroundImage = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Searches by the current title and artist, takes the first match only, and puts its energy
    ''' value into IndustryNumberTextBox. With no match the box is left unchanged.
    ''' </summary>
    Private Sub MetaEditor_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Dim tracks As SearchEnvelope = SongLookup.GetSongSearch(TitleTextBox.Text, ArtistTextBox.Text)
        If tracks.response.songs.Count >= 1 Then
            Dim songId As String = tracks.response.songs(0).SongId
            Dim meta As AnalysisEnvelope = SongLookup.GetSongInfo(songId)
            IndustryNumberTextBox.Text = CStr(meta.response.songs(0).audio_summary.energy)
        End If
    End Sub

    ''' <summary>
    ''' Closing is refused while the preview is playing. Otherwise a live stream is freed once and
    ''' the handle is zeroed.
    ''' </summary>
    Private Sub MetaEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If BassMix.BASS_Mixer_ChannelIsActive(m_decoderHandle) = BASSActive.BASS_ACTIVE_PLAYING Then
            MsgBox(ResourceStrings.GetString(320246599), MsgBoxStyle.Information, ResourceStrings.GetString(320246578))
            e.Cancel = True
        ElseIf m_decoderHandle <> 0 Then
            Bass.BASS_StreamFree(m_decoderHandle)
            m_decoderHandle = 0
        End If
    End Sub

    ''' <summary>
    ''' Starts the preview output device: type 0 starts WASAPI, type 1 starts ASIO, and any other
    ''' value starts nothing.
    ''' </summary>
    Private Sub MetaEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If m_Song.EncryptedAudio Then
            Close()
            Exit Sub
        End If
        If AppSettings.Current.Output_Type = 0 Then
            WasapiDevices.StartDevice(AppSettings.Current.PlayerPreviewDevice)
        ElseIf AppSettings.Current.Output_Type = 1 Then
            AsioOutputManager.StartAsioOutput(AppSettings.Current.PlayerPreviewDevice)
        End If
    End Sub

    Private Sub InfoLabel_Click(sender As Object, e As EventArgs) Handles InfoLabel.Click
    End Sub

    ''' <summary>
    ''' Dividing by 100 turns the knob value back into a linear level, so 120 becomes 1.2. The dB
    ''' text is relative to 1.0, and the waveform is redrawn with the new gain.
    ''' </summary>
    Private Sub GainKnob_ValueChanged(sender As Object, e As EventArgs) Handles GainKnob.ValueChanged
        m_LevelReference = GainKnob.Value / 100
        GainKnob.Text = String.Format(ResourceStrings.GetString(320247565), Utils.LevelToDB(m_LevelReference, 1.0))
        If Not IsNothing(m_waveForm) Then
            m_waveForm.GainFactor = m_LevelReference
            RefreshWaveform()
        End If
    End Sub

    Private Sub GainKnob_Click(sender As Object, e As EventArgs) Handles GainKnob.Click
    End Sub


    ''' <summary>
    ''' Reads fixed positions: minutes from characters 0 to 1, seconds from 3 to 4, and hundredths
    ''' from 6 to 7. The separators are not checked. For example, "01:23.45" gives 1 minute, 23
    ''' seconds and 450 ms, which is 83.45. Short or non-numeric text returns 0, which the cue
    ''' drawing treats as unset.
    ''' </summary>
    Private Function ParseMaskedToSpan(maskedText As String) As Double
        Dim hundredths As Double
        Dim min As Double = 0.0
        Dim sec As Double = 0.0
        hundredths = 0.0

        Dim result As Double
        Try
            min = Convert.ToDouble(maskedText.Substring(0, 2))
            sec = Convert.ToDouble(maskedText.Substring(3, 2))
            hundredths = Convert.ToDouble(maskedText.Substring(6, 2))

            ' Hundredths times 10 gives milliseconds. TimeSpan also accepts seconds of 60 or more
            ' and adds them to the total.
            Dim ts As New TimeSpan(0, 0, CInt(min), CInt(sec), CInt(hundredths * 10))
            result = ts.TotalSeconds
        Catch ex As Exception
            result = 0
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Positions in seconds from the start of the track. They are saved as given, and cue values of
    ''' 0 count as unset.
    ''' </summary>
    Private m_StartMarker As Double
    Private m_MixMarker As Double
    Private m_MarkerCue1 As Double
    Private m_MarkerCue2 As Double
    Private m_MarkerCue3 As Double
    ''' <summary>
    ''' A linear gain factor, where 1.0 is the 0 dB reference used by LevelToDB.
    ''' </summary>
    Private m_LevelReference As Single

    ''' <summary>
    ''' Text that fails to parse sets the start marker to 0. The waveform is updated only if one
    ''' exists.
    ''' </summary>
    Private Sub StartMarkerTextBox_LostFocus(sender As Object, e As EventArgs) Handles StartMarkerTextBox.LostFocus
        m_StartMarker = ParseMaskedToSpan(StartMarkerTextBox.Text)
        If m_waveForm IsNot Nothing Then
            m_waveForm.AddMarker(ResourceStrings.GetString(320246556), m_StartMarker)
            RefreshWaveform()
        End If
    End Sub

    Private Sub StartMarkerTextBox_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles StartMarkerTextBox.MaskInputRejected
    End Sub

    ''' <summary>
    ''' The cue's label is its current name plus a suffix, so renaming a cue changes the label only
    ''' when a marker is next added.
    ''' </summary>
    Private Sub Cue1MarkerTextBox_LostFocus(sender As Object, e As EventArgs) Handles Cue1MarkerTextBox.LostFocus
        m_MarkerCue1 = ParseMaskedToSpan(Cue1MarkerTextBox.Text)
        If m_waveForm IsNot Nothing Then
            m_waveForm.AddMarker(Cue1NameTextBox.Text & ResourceStrings.GetString(320273407), m_MarkerCue1)
            RefreshWaveform()
        End If
    End Sub

    Private Sub Cue1MarkerTextBox_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles Cue1MarkerTextBox.MaskInputRejected
    End Sub

    Private Sub Cue2MarkerTextBox_LostFocus(sender As Object, e As EventArgs) Handles Cue2MarkerTextBox.LostFocus
        m_MarkerCue2 = ParseMaskedToSpan(Cue2MarkerTextBox.Text)
        If m_waveForm IsNot Nothing Then
            m_waveForm.AddMarker(Cue2NameTextBox.Text & ResourceStrings.GetString(320273368), m_MarkerCue2)
            RefreshWaveform()
        End If
    End Sub

    Private Sub Cue2MarkerTextBox_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles Cue2MarkerTextBox.MaskInputRejected
    End Sub

    Private Sub Cue3MarkerTextBox_LostFocus(sender As Object, e As EventArgs) Handles Cue3MarkerTextBox.LostFocus
        m_MarkerCue3 = ParseMaskedToSpan(Cue3MarkerTextBox.Text)
        If m_waveForm IsNot Nothing Then
            m_waveForm.AddMarker(Cue3NameTextBox.Text & ResourceStrings.GetString(320273328), m_MarkerCue3)
            RefreshWaveform()
        End If
    End Sub

    Private Sub Cue3MarkerTextBox_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles Cue3MarkerTextBox.MaskInputRejected
    End Sub

    Private Sub MixMarkerTextBox_LostFocus(sender As Object, e As EventArgs) Handles MixMarkerTextBox.LostFocus
        m_MixMarker = ParseMaskedToSpan(MixMarkerTextBox.Text)
        If m_waveForm IsNot Nothing Then
            m_waveForm.AddMarker(ResourceStrings.GetString(320273155), m_MixMarker)
            RefreshWaveform()
        End If
    End Sub

    ''' <summary>
    ''' Pauses the stream instead of freeing it, so Play can restart it. This is reached from the
    ''' Pause button and, through BeginInvoke, from the end-of-stream sync. The playhead is reset
    ''' and the black background restored.
    ''' </summary>
    Private Sub StopPlayback()
        If Not m_decoderHandle = 0 Then
            BassMix.BASS_Mixer_ChannelPause(m_decoderHandle)
            SetControlPropertyThreadSafe(PlayPictureBox, ResourceStrings.GetString(320253258), True)
            SetControlPropertyThreadSafe(PausePictureBox, ResourceStrings.GetString(320253258), False)
            ' Position 0 draws the line at the left edge instead of clearing the overlay.
            DrawPlayhead(0L, Bass.BASS_ChannelGetLength(m_decoderHandle, BASSMode.BASS_POS_BYTES))
            m_waveForm.ColorBackground = Color.Black
            RefreshWaveform()
            PlaybackTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Playback always starts again at the start marker, converted to bytes, not at the point where
    ''' it was paused. The dark red background marks the playing state.
    ''' </summary>
    Private Sub PlayPictureBox_Click(sender As Object, e As EventArgs) Handles PlayPictureBox.Click
        If Not m_decoderHandle = 0 Then
            Bass.BASS_ChannelSetPosition(m_decoderHandle, Bass.BASS_ChannelSeconds2Bytes(m_decoderHandle, m_StartMarker))
            BassMix.BASS_Mixer_ChannelPlay(m_decoderHandle)
            PlayPictureBox.Enabled = False
            PausePictureBox.Enabled = True
            PlaybackTimer.Enabled = True
            m_waveForm.ColorBackground = Color.DarkRed
            RefreshWaveform()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the playhead from the stream's byte position on each tick while the timer is
    ''' enabled.
    ''' </summary>
    Private Sub PlaybackTimer_Tick(sender As Object, e As EventArgs) Handles PlaybackTimer.Tick
        Dim pos As Long = Bass.BASS_ChannelGetPosition(m_decoderHandle, BASSMode.BASS_POS_BYTES)
        DrawPlayhead(pos, Bass.BASS_ChannelGetLength(m_decoderHandle, BASSMode.BASS_POS_BYTES))
    End Sub

    Private Sub WaveformPictureBox_Click(sender As Object, e As EventArgs) Handles WaveformPictureBox.Click
    End Sub

    ''' <summary>
    ''' Seeking by click works only while playing. The click's x is mapped to a byte position over
    ''' the whole track, matching the -1 bounds used by RefreshWaveform.
    ''' </summary>
    Private Sub WaveformPictureBox_MouseDown(sender As Object, e As MouseEventArgs) Handles WaveformPictureBox.MouseDown
        If m_waveForm Is Nothing Then
            Return
        End If
        If BassMix.BASS_Mixer_ChannelIsActive(m_decoderHandle) = BASSActive.BASS_ACTIVE_PLAYING Then
            Dim pos As Long = m_waveForm.GetBytePositionFromX(e.X, WaveformPictureBox.Width, -1, -1)
            Bass.BASS_ChannelSetPosition(m_decoderHandle, pos)
        End If
    End Sub

    Private Sub PausePictureBox_Click(sender As Object, e As EventArgs) Handles PausePictureBox.Click
        StopPlayback()
    End Sub

    ''' <summary>
    ''' Captures the current play position in seconds, but only while the preview is playing. Each
    ''' Set button below works the same way for its own marker.
    ''' </summary>
    Private Sub SetStartButton_Click(sender As Object, e As EventArgs) Handles SetStartButton.Click
        If BassMix.BASS_Mixer_ChannelIsActive(m_decoderHandle) = BASSActive.BASS_ACTIVE_PLAYING Then
            m_StartMarker = Bass.BASS_ChannelBytes2Seconds(m_decoderHandle, Bass.BASS_ChannelGetPosition(m_decoderHandle))
            StartMarkerTextBox.Text = Utils.FixTimespan(m_StartMarker, ResourceStrings.GetString(320271487))
            m_waveForm.AddMarker(ResourceStrings.GetString(320273213), m_StartMarker)
            RefreshWaveform()
        End If
    End Sub

    Private Sub SetMixButton_Click(sender As Object, e As EventArgs) Handles SetMixButton.Click
        If BassMix.BASS_Mixer_ChannelIsActive(m_decoderHandle) = BASSActive.BASS_ACTIVE_PLAYING Then
            m_MixMarker = Bass.BASS_ChannelBytes2Seconds(m_decoderHandle, Bass.BASS_ChannelGetPosition(m_decoderHandle))
            MixMarkerTextBox.Text = Utils.FixTimespan(m_MixMarker, ResourceStrings.GetString(320271487))
            m_waveForm.AddMarker(ResourceStrings.GetString(320273155), m_MixMarker)
            RefreshWaveform()
        End If
    End Sub

    Private Sub SetCue1Button_Click(sender As Object, e As EventArgs) Handles SetCue1Button.Click
        If BassMix.BASS_Mixer_ChannelIsActive(m_decoderHandle) = BASSActive.BASS_ACTIVE_PLAYING Then
            m_MarkerCue1 = Bass.BASS_ChannelBytes2Seconds(m_decoderHandle, Bass.BASS_ChannelGetPosition(m_decoderHandle))
            Cue1MarkerTextBox.Text = Utils.FixTimespan(m_MarkerCue1, ResourceStrings.GetString(320271487))
            m_waveForm.AddMarker(Cue1NameTextBox.Text & ResourceStrings.GetString(320273407), m_MarkerCue1)
            RefreshWaveform()
        End If
    End Sub

    Private Sub SetCue2Button_Click(sender As Object, e As EventArgs) Handles SetCue2Button.Click
        If BassMix.BASS_Mixer_ChannelIsActive(m_decoderHandle) = BASSActive.BASS_ACTIVE_PLAYING Then
            m_MarkerCue2 = Bass.BASS_ChannelBytes2Seconds(m_decoderHandle, Bass.BASS_ChannelGetPosition(m_decoderHandle))
            Cue2MarkerTextBox.Text = Utils.FixTimespan(m_MarkerCue2, ResourceStrings.GetString(320271487))
            m_waveForm.AddMarker(Cue2NameTextBox.Text & ResourceStrings.GetString(320273368), m_MarkerCue2)
            RefreshWaveform()
        End If
    End Sub

    Private Sub SetCue3Button_Click(sender As Object, e As EventArgs) Handles SetCue3Button.Click
        If BassMix.BASS_Mixer_ChannelIsActive(m_decoderHandle) = BASSActive.BASS_ACTIVE_PLAYING Then
            m_MarkerCue3 = Bass.BASS_ChannelBytes2Seconds(m_decoderHandle, Bass.BASS_ChannelGetPosition(m_decoderHandle))
            Cue3MarkerTextBox.Text = Utils.FixTimespan(m_MarkerCue3, ResourceStrings.GetString(320271487))
            m_waveForm.AddMarker(Cue3NameTextBox.Text & ResourceStrings.GetString(320273328), m_MarkerCue3)
            RefreshWaveform()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the gain over the whole track and redetects start and mix markers, overwriting
    ''' any manual values. Cue markers are left alone. The knob shows the new level rounded to a
    ''' whole percent.
    ''' </summary>
    Private Sub NormalizeButton_Click(sender As Object, e As EventArgs) Handles NormalizeButton.Click
        Dim peakLevel As Single

        m_LevelReference = m_waveForm.GetNormalizationGain(-1, -1, peakLevel)
        m_waveForm.GainFactor = m_LevelReference
        m_waveForm.GetCuePoints(m_StartMarker, m_MixMarker, AppSettings.Current.startMarkerThreshold,
                                AppSettings.Current.mixMarkerThreshold)

        StartMarkerTextBox.Text = Utils.FixTimespan(m_StartMarker, ResourceStrings.GetString(320271487))
        m_waveForm.AddMarker(ResourceStrings.GetString(320273213), m_StartMarker)

        MixMarkerTextBox.Text = Utils.FixTimespan(m_MixMarker, ResourceStrings.GetString(320271487))
        m_waveForm.AddMarker(ResourceStrings.GetString(320273155), m_MixMarker)

        GainKnob.Value = CInt(m_LevelReference * 100)
        GainKnob.Text = String.Format(ResourceStrings.GetString(320247565), Utils.LevelToDB(m_LevelReference, 1.0))
        RefreshWaveform()
    End Sub
End Class
