' A Windows Forms control that plays one audio file through a BASS mixer and paints it as a
' gradient bar with a waveform image, a caption and a pressed-state border. Playback and waveform
' loading both read the file through one set of four user file callbacks. Each callback picks a
' FileStream from a shared slot array by the user value BASS passes back: 0 for the playing stream
' and 1 for the waveform decode. Setting the file path may start a background load that reads a
' cached waveform or renders one, then turns it into a bitmap that the paint handler draws at 60
' percent opacity. StartPlayback creates a decoding stream, applies gain, start position and an
' end sync, adds the stream to a mixer and starts a 50 ms repaint timer, and the end sync or
' StopIfActive frees the stream on the UI thread. The Load handler must run before either stream
' is created, because it builds the callback set both of them use.
Imports System.Drawing.Drawing2D

Public NotInheritable Class WaveformPlayerControl

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ' set/get
    Private isPressed As Boolean = False
    ''' <summary>
    ''' Only SetSongIndex changes this, and it derives invertData from the new value at the same
    ''' time, so the two stay in step.
    ''' </summary>
    Private songIndex As Integer = 0
    Private backgroundColor As Color = Color.Black
    Private labelColor As Color = Color.White
    Private accentColor As Color = Color.Red
    Private progressColor As Color = Color.Yellow
    Private borderColor As Color = Color.Black
    Private highlightColor As Color = Color.Yellow
    ''' <summary>
    ''' Serves as the caption font; the Font property reads and replaces this field, while the badge
    ''' builds its own 9-point bold font.
    ''' </summary>
    Private captionFont As Font = New Font(ResourceStrings.GetString(320244091), 12)
    Private showBadge As Boolean = True
    Private title As String = String.Empty
    Private artist As String = String.Empty
    Private badgeText As String = String.Empty
    ''' <summary>
    ''' When set, FileRead flips every bit of each block it reads, so playback and waveform decoding
    ''' both see the inverted bytes.
    ''' </summary>
    Private invertData As Boolean = False
    Private filePath As String = String.Empty
    ''' <summary>
    ''' Handle of the playing decode stream; 0 means nothing is playing, which StartPlayback and
    ''' StopIfActive test and StopPlaybackCore restores.
    ''' </summary>
    Private streamHandle As Integer = 0
    Private syncHandle As Integer = 0
    ''' <summary>
    ''' Length of the playing stream in seconds, which DrawBackground uses to scale the elapsed
    ''' fill; it is read only while isPlaying is set.
    ''' </summary>
    Private streamLength As Double = 0.0
    Private isPlaying As Boolean = False
    Private gainFactor As Single = CSng(0.0)
    Private startPosition As Double = 0.0
    Private mixerSlot As Integer = 0
    ''' <summary>
    ''' Ticks only while playing, so the control repaints and the progress fill follows the playback
    ''' position.
    ''' </summary>
    Private WithEvents updateTimer As Un4seen.Bass.BASSTimer = New Un4seen.Bass.BASSTimer
    ''' <summary>
    ''' Points at HandlePlaybackEnd from the moment StartPlayback registers the end sync with BASS.
    ''' </summary>
    Private endSyncProc As Un4seen.Bass.SYNCPROC
    ''' <summary>
    ''' Kept in a field like endSyncProc, so the gain stays reachable while BASS still calls it.
    ''' </summary>
    Private dspGain As Un4seen.Bass.Misc.DSP_Gain
    ''' <summary>
    ''' Renderer of the load in progress. OnWaveformProgress compares its own renderer with this
    ''' field and ignores callbacks once another load or CreateWaveformBitmap has replaced or
    ''' cleared it.
    ''' </summary>
    Private waveFormRenderer As Un4seen.Bass.Misc.WaveForm
    ''' <summary>
    ''' The last waveform load's decode stream. It reads through slot 1, so the next load frees it
    ''' before it opens that slot again.
    ''' </summary>
    Private waveformStream As Integer = 0
    ''' <summary>
    ''' Bitmap drawn on every paint. CreateWaveformBitmap builds it at the control's size at that
    ''' moment, and paint stretches it to the current size. SetSongIndex disposes and clears it.
    ''' </summary>
    Private waveformImage As System.Drawing.Image = Nothing
    ''' <summary>
    ''' Width in pixels of the green render-progress strip. At 0 the strip is hidden, and it goes
    ''' back to 0 when rendering finishes or a new load drops the old one.
    ''' </summary>
    Private renderProgress As Integer = 0
    ''' <summary>
    ''' The callback set built in the Load handler and passed to both stream creations; the field
    ''' keeps its delegates referenced while BASS holds them.
    ''' </summary>
    Private fileProcs As Un4seen.Bass.BASS_FILEPROCS
    ''' <summary>
    ''' Indexed by the user value BASS hands each callback: slot 0 belongs to playback and slot 1 to
    ''' waveform loading. The array's lock also serialises waveform loads and their progress
    ''' callbacks.
    ''' </summary>
    Private fileStreams(2) As System.IO.FileStream
    ''' <summary>
    ''' Decides how StartPlayback attaches the stream to the mixer: 0 uses default flags, 1 uses
    ''' mixFlags, and any other value attaches nothing.
    ''' </summary>
    Private playMode As Integer
    Private mixFlags As Integer


    Public Function GetSongIndex() As Integer
        Return Me.songIndex
    End Function

    ''' <summary>
    ''' Call this before SetFilePath. The load that SetFilePath starts decodes through FileRead,
    ''' which inverts data according to invertData, and this method throws away any waveform image
    ''' already present.
    ''' </summary>
    Public Sub SetSongIndex(ByVal value As Integer)
        If Me.waveformImage IsNot Nothing Then
            Me.waveformImage.Dispose()
        End If
        Me.waveformImage = Nothing
        Me.songIndex = value
        Me.invertData = PelsaNix.DataRoutines.IsFlagSet(Me.songIndex)
    End Sub

    Public Function GetPlayMode() As Integer
        Return Me.playMode
    End Function

    Public Sub SetPlayMode(ByVal value As Integer)
        Me.playMode = value
    End Sub

    Public Function GetMixFlags() As Integer
        Return Me.mixFlags
    End Function

    Public Sub SetMixFlags(ByVal value As Integer)
        Me.mixFlags = value
    End Sub

    Public Function GetMixerSlot() As Integer
        Return Me.mixerSlot
    End Function

    ''' <summary>
    ''' Read only by StartPlayback, to choose the mixer handle, so changing it does not move a
    ''' stream that is already playing.
    ''' </summary>
    Public Sub SetMixerSlot(ByVal value As Integer)
        Me.mixerSlot = value
    End Sub

    Public Function GetGainFactor() As Single
        Return Me.gainFactor
    End Function

    ''' <summary>
    ''' Read when StartPlayback sets the DSP gain and when LoadWaveform sets the renderer's
    ''' GainFactor, so a stream already playing keeps its old gain.
    ''' </summary>
    Public Sub SetGainFactor(ByVal value As Single)
        Me.gainFactor = value
    End Sub

    Public Function GetStartPosition() As Double
        Return Me.startPosition
    End Function

    ''' <summary>
    ''' Applied by StartPlayback through the Double overload of BASS_ChannelSetPosition, which takes
    ''' seconds. The value is never reset, so every new start begins there again.
    ''' </summary>
    Public Sub SetStartPosition(ByVal value As Double)
        Me.startPosition = value
    End Sub

    Public Function GetHighlightColor() As Color
        Return Me.highlightColor
    End Function

    Public Sub SetHighlightColor(ByVal value As Color)
        Me.highlightColor = value
    End Sub

    Public Function GetBorderColor() As Color
        Return Me.borderColor
    End Function

    Public Sub SetBorderColor(ByVal value As Color)
        Me.borderColor = value
    End Sub

    Public Function GetBackgroundColor() As Color
        Return Me.backgroundColor
    End Function

    ''' <summary>
    ''' Like the other colour setters, this only stores the value; DrawBackground uses it for the
    ''' idle gradient at the next repaint.
    ''' </summary>
    Public Sub SetBackgroundColor(ByVal value As Color)
        Me.backgroundColor = value
    End Sub

    Public Function GetLabelColor() As Color
        Return Me.labelColor
    End Function

    Public Sub SetLabelColor(ByVal value As Color)
        Me.labelColor = value
    End Sub

    Public Function GetAccentColor() As Color
        Return Me.accentColor
    End Function

    ''' <summary>
    ''' DrawBackground fills the whole control with this gradient while playing, under the progress
    ''' fill.
    ''' </summary>
    Public Sub SetAccentColor(ByVal value As Color)
        Me.accentColor = value
    End Sub

    Public Function GetProgressColor() As Color
        Return Me.progressColor
    End Function

    ''' <summary>
    ''' DrawBackground paints this over the elapsed part of the bar while playing.
    ''' </summary>
    Public Sub SetProgressColor(ByVal value As Color)
        Me.progressColor = value
    End Sub

    ''' <summary>
    ''' Redirects the control's Font to captionFont, which only DrawCaption uses; the badge text
    ''' keeps its own font whatever is set here.
    ''' </summary>
    Public Overrides Property Font() As Font
        Get
            Return Me.captionFont
        End Get
        Set(value As Font)
            Me.captionFont = value
        End Set
    End Property

    Public Function GetTitle() As String
        Return Me.title
    End Function

    Public Sub SetTitle(ByVal value As String)
        Me.title = value
    End Sub

    Public Function GetArtist() As String
        Return Me.artist
    End Function

    Public Sub SetArtist(ByVal value As String)
        Me.artist = value
    End Sub

    Public Function GetBadgeText() As String
        Return Me.badgeText
    End Function

    Public Sub SetBadgeText(ByVal value As String)
        Me.badgeText = value
    End Sub

    Public Function GetFilePath() As String
        Return Me.filePath
    End Function

    Public Sub SetFilePath(ByVal value As String)
        Me.filePath = value
        ' Nothing becomes an empty string, so the paint handler skips the caption and the
        ' missing-file icon, and no load is started.
        If IsNothing(Me.filePath) Then
            Me.filePath = String.Empty
        Else
            ' Each non-null call starts a new thread when the setting allows it. LoadWaveform
            ' reads filePath when it runs, not the value passed here, and returns at once for an
            ' empty or missing path.
            If AppSettings.GetInstance().PaletteUseWaveform Then
                Dim thrReadData As New Threading.Thread(AddressOf LoadWaveform)
                ' Below-normal priority lets the UI thread be scheduled ahead of rendering.
                thrReadData.Priority = Threading.ThreadPriority.BelowNormal
                thrReadData.Start()
            End If
        End If
    End Sub

    Public Function GetShowBadge() As Boolean
        Return Me.showBadge
    End Function

    Public Sub SetShowBadge(ByVal value As Boolean)
        Me.showBadge = value
    End Sub

    ''' <summary>
    ''' Checked on each repaint of a control that has a path, to decide whether to draw the
    ''' missing-file icon.
    ''' </summary>
    Private Function FileExists() As Boolean
        Return System.IO.File.Exists(Me.filePath)
    End Function

#Region "WaveForm"

    ''' <summary>
    ''' Runs on a worker thread. It either loads a cached waveform file beside the audio or renders
    ''' a new one, which is saved when rendering finishes. Loads take turns on the slot array's
    ''' lock, and each one's callbacks carry its own renderer and path.
    ''' </summary>
    Private Sub LoadWaveform()
        If Me.filePath Is Nothing Then
            Return
        End If

        ' Copies the path once, so the opened file and the cache name agree even if SetFilePath
        ' changes the field while this load runs.
        Dim strFilename As String = Me.filePath
        Dim stream As Integer = 0
        Dim renderer As Un4seen.Bass.Misc.WaveForm = Nothing

        ' A missing file has no waveform; opening it would throw on this thread and end the program.
        If strFilename.Length = 0 OrElse Not System.IO.File.Exists(strFilename) Then
            Return
        End If

        ' The lock is held for the whole setup, so OnWaveformProgress, which takes the same lock,
        ' never sees a renderer or slot that is only partly replaced.
        SyncLock Me.fileStreams
            ' A load not yet finished is dropped together with its progress bar.
            If Me.waveFormRenderer IsNot Nothing Then
                Me.waveFormRenderer = Nothing
                Me.renderProgress = 0
            End If
            ' Frees the previous load's decode stream before slot 1 is reused. On the first load
            ' the field is still 0.
            Un4seen.Bass.Bass.BASS_StreamFree(Me.waveformStream)
            If Me.fileStreams(1) IsNot Nothing Then
                Me.fileStreams(1).Close()
            End If

            ' Opens slot 1; the user value 1 passed to the stream below routes BASS's reads, seeks
            ' and length queries to it.
            Me.fileStreams(1) = New System.IO.FileStream(strFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            stream = Un4seen.Bass.Bass.BASS_StreamCreateFileUser(Un4seen.Bass.BASSStreamSystem.STREAMFILE_NOBUFFER, Un4seen.Bass.BASSFlag.BASS_SAMPLE_FLOAT Or Un4seen.Bass.BASSFlag.BASS_STREAM_AUTOFREE Or Un4seen.Bass.BASSFlag.BASS_STREAM_DECODE, Me.fileProcs, New System.IntPtr(1))
            Me.waveformStream = stream
            ' The lambda runs only after RenderStart, and renderer is assigned by then, so the
            ' captured variable already holds this load's renderer when the first callback
            ' arrives.
            renderer = New Un4seen.Bass.Misc.WaveForm(CStr(stream), New Un4seen.Bass.Misc.WAVEFORMPROC(Sub(CurrentLength, Length, ElapsedTime, Finished) OnWaveformProgress(renderer, strFilename, CurrentLength, Length, ElapsedTime, Finished)), Me) With {
                .ColorBackground = System.Drawing.Color.Transparent,
                .ColorLeft = System.Drawing.Color.DarkGray,
                .ColorLeft2 = System.Drawing.Color.DarkGray,
                .FrameResolution = 0.05F,
                .CallbackFrequency = 1000,
                .DrawWaveForm = Un4seen.Bass.Misc.WaveForm.WAVEFORMDRAWTYPE.Mono,
                .GainFactor = Me.gainFactor
            }
            Me.waveFormRenderer = renderer
            ' The cache file sits beside the audio, with the same base name plus a suffix from the
            ' resource strings. OnWaveformProgress builds the same name when it saves.
            Dim FileWF As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(strFilename), System.IO.Path.GetFileNameWithoutExtension(strFilename) + ResourceStrings.GetString(320273278))
            If (System.IO.File.Exists(FileWF)) Then
                ' If reading the cache fails, no bitmap is made, and the renderer stays in the
                ' field until the next load drops it.
                If (Me.waveFormRenderer.WaveFormLoadFromFile(FileWF)) Then
                    Me.CreateWaveformBitmap()
                End If
                ' Nothing decodes the stream then, so AUTOFREE never comes; freeing it closes slot 1.
                Un4seen.Bass.Bass.BASS_StreamFree(stream)
            Else
                ' Starts rendering; progress and completion then arrive through
                ' OnWaveformProgress.
                Me.waveFormRenderer.RenderStart(stream, True, True)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Scales rendering progress to pixels. For example, width 300, Length 6000 and CurrentLength
    ''' 2000 give 100 px. A load that a later one replaced reports nothing.
    ''' </summary>
    Private Sub OnWaveformProgress(ByVal renderer As Un4seen.Bass.Misc.WaveForm, ByVal strFilename As String, ByVal CurrentLength As Integer, ByVal Length As Integer, ByVal ElapsedTime As System.TimeSpan, ByVal Finished As Boolean)
        SyncLock Me.fileStreams
            If renderer IsNot Me.waveFormRenderer Then
                Return
            End If
            Me.renderProgress = Convert.ToInt32(Me.Width / Length * CurrentLength)
            If Finished Then
                Me.renderProgress = 0
                Dim FileWF As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(strFilename), System.IO.Path.GetFileNameWithoutExtension(strFilename) + ResourceStrings.GetString(320273278))

                ' An existing cache is never overwritten, so a render writes one only when none
                ' was there.
                If (Not System.IO.File.Exists(FileWF)) Then
                    Me.waveFormRenderer.WaveFormSaveToFile(FileWF)
                End If

                ' CreateWaveformBitmap clears waveFormRenderer, so any later callback from this
                ' renderer fails the identity check above.
                Me.CreateWaveformBitmap()
            End If
        End SyncLock

        ' Reached only for the current renderer's callbacks, because a stale one returns from
        ' inside the lock.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Both callers hold the fileStreams lock. Draws the renderer's data into an image the size of
    ''' the control; any failure, or a missing renderer, leaves no image. The renderer field is
    ''' cleared afterwards in every case, which ends that load's callbacks and tells the next
    ''' LoadWaveform there is nothing to drop.
    ''' </summary>
    Private Sub CreateWaveformBitmap()
        Try
            If Me.waveFormRenderer IsNot Nothing Then
                Me.waveFormRenderer.ClearAllMarker()
                Me.waveformImage = Me.waveFormRenderer.CreateBitmap(Me.Width, Me.Height, -1, -1, True)
                Me.Invalidate()
            Else
                Me.waveformImage = Nothing
            End If
        Catch
            Me.waveformImage = Nothing
        End Try

        If Me.waveFormRenderer IsNot Nothing Then
            Me.waveFormRenderer = Nothing
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Pushes targetColor's brightness away from referenceColor's when they are closer than amount,
    ''' keeping hue, saturation and alpha. A dark reference (below 0.5) moves the target to the
    ''' reference plus amount, and a light one to the reference minus amount, clamped to 0..1.
    ''' Example: target 0.3, reference 0.2, amount 0.25; the difference of 0.1 is under 0.25 and the
    ''' reference is dark, so the new brightness is 0.45. Colours already far enough apart are left
    ''' unchanged.
    ''' </summary>
    Public Shared Sub AdjustBrightness(ByRef targetColor As System.Drawing.Color, ByVal referenceColor As System.Drawing.Color, ByVal amount As Single)
        Dim red As Single
        Dim green As Single

        Dim blue As Single
        Dim brightness As Single
        Dim brightness2 As Single
        Dim num2 As Single
        brightness = targetColor.GetBrightness
        brightness2 = referenceColor.GetBrightness
        num2 = brightness - brightness2
        Math.Abs(num2)
        If (Math.Abs(num2) < amount) Then
            If (brightness2 < 0.5!) Then
                brightness = brightness2 + amount
                If (brightness > 1.0!) Then
                    brightness = 1.0!
                End If
            Else
                brightness = brightness2 - amount
                If (brightness < 0.0!) Then
                    brightness = 0.0!
                End If
            End If
            HsvToRgb(targetColor.GetHue, targetColor.GetSaturation, brightness, red, green, blue)
            ' HsvToRgb returns channels in 0..1; scaling by 255 and flooring gives byte values, so
            ' 0.5 becomes 127.
            targetColor = System.Drawing.Color.FromArgb(CInt(targetColor.A), CInt(Fix(Math.Floor(CDbl((red * 255.0!))))), CInt(Fix(Math.Floor(CDbl((green * 255.0!))))), CInt(Fix(Math.Floor(CDbl((blue * 255.0!))))))
        End If
    End Sub

    ''' <summary>
    ''' Converts hue in degrees with saturation and brightness in 0..1 into red, green and blue in
    ''' 0..1 through the ByRef parameters. Zero saturation gives a grey equal to the brightness.
    ''' </summary>
    Public Shared Sub HsvToRgb(ByVal hue As Single, ByVal saturation As Single, ByVal brightness As Single, ByRef red As Single, ByRef green As Single, ByRef blue As Single)
        If (saturation = 0.0!) Then
            red = brightness
            green = brightness
            blue = brightness
        Else
            Dim introp1 As Single
            Dim introp2 As Single
            Dim introp3 As Single
            Dim index As Integer
            Dim num6 As Single

            Dim num As Single = CSng(hue)
            ' A hue of 360 is the same angle as 0, and without this it would fall into sector 6.
            If (hue = 360.0!) Then
                num = 0.0!
            End If
            num = (num / 60.0!)
            ' The integer part picks one of six 60-degree sectors and the remainder is the
            ' position inside it. Example: hue 90 with saturation 1 and brightness 1 gives num
            ' 1.5, sector 1 and fraction 0.5, so introp2 is 0.5 and the colour is red 0.5, green
            ' 1, blue 0.
            index = CInt(Fix(Math.Floor(Convert.ToDouble(num))))
            num6 = (num - index)
            introp1 = (brightness * (1.0! - saturation))
            introp2 = (brightness * (1.0! - (saturation * num6)))
            introp3 = (brightness * (1.0! - (saturation * (1.0! - num6))))
            Select Case index
                Case 0
                    red = brightness
                    green = introp3
                    blue = introp1
                Case 1
                    red = introp2
                    green = brightness
                    blue = introp1
                Case 2
                    red = introp1
                    green = brightness
                    blue = introp3
                Case 3
                    red = introp1
                    green = introp2
                    blue = brightness
                Case 4
                    red = introp3
                    green = introp1
                    blue = brightness
                Case 5
                    red = brightness
                    green = introp1
                    blue = introp2
                ' A hue below 0 or above 360 lands outside sectors 0 to 5 and yields black.
                Case Else
                    red = 0.0!
                    green = 0.0!
                    blue = 0.0!
            End Select
        End If
    End Sub

    ''' <summary>
    ''' FixedSingle draws a black rectangle shrunk by one pixel so its right and bottom edges fall
    ''' inside the area. Fixed3D draws two nested outlines: top and left in the first two colours,
    ''' bottom and right in the last two. The pressed state swaps light and dark, so the control
    ''' looks sunk while held. Any other style draws nothing.
    ''' </summary>
    Private Sub DrawBorder(ByVal bg As System.Drawing.Graphics, ByVal barea As System.Drawing.Rectangle, ByVal bdrawstyle As System.Windows.Forms.BorderStyle, ByVal bdrawState As Boolean)
        Dim borderColors() As System.Drawing.Color
        Dim linePen As System.Drawing.Pen

        Select Case bdrawstyle
            Case BorderStyle.FixedSingle

                barea.Width = barea.Width - 1
                barea.Height = barea.Height - 1
                bg.DrawRectangle(Pens.Black, barea)
            Case BorderStyle.Fixed3D
                If bdrawState Then
                    borderColors = New System.Drawing.Color() {System.Drawing.SystemColors.ControlDark, System.Drawing.SystemColors.ControlDarkDark, System.Drawing.SystemColors.ControlLightLight, System.Drawing.SystemColors.ControlLight}
                Else
                    borderColors = New System.Drawing.Color() {System.Drawing.SystemColors.ControlLightLight, System.Drawing.SystemColors.ControlLight, System.Drawing.SystemColors.ControlDark, System.Drawing.SystemColors.ControlDarkDark}
                End If
                linePen = New System.Drawing.Pen(borderColors(0))
                bg.DrawLine(linePen, barea.X, (barea.Y + barea.Height) - 1, barea.X, barea.Y)
                bg.DrawLine(linePen, barea.X, barea.Y, (barea.X + barea.Width) - 1, barea.Y)
                linePen.Dispose()
                linePen = New System.Drawing.Pen(borderColors(1))
                bg.DrawLine(linePen, barea.X + 1, (barea.Y + barea.Height) - 2, barea.X + 1, barea.Y + 1)
                bg.DrawLine(linePen, barea.X + 1, barea.Y + 1, (barea.X + barea.Width) - 2, barea.Y + 1)
                linePen.Dispose()
                linePen = New System.Drawing.Pen(borderColors(2))
                bg.DrawLine(linePen, barea.X, (barea.Y + barea.Height) - 1, (barea.X + barea.Width) - 1, (barea.Y + barea.Height) - 1)
                bg.DrawLine(linePen, (barea.X + barea.Width) - 1, (barea.Y + barea.Height) - 1, (barea.X + barea.Width) - 1, barea.Y)
                linePen.Dispose()
                linePen = New System.Drawing.Pen(borderColors(3))
                bg.DrawLine(linePen, barea.X + 1, (barea.Y + barea.Height) - 2, (barea.X + barea.Width) - 2, (barea.Y + barea.Height) - 2)
                bg.DrawLine(linePen, (barea.X + barea.Width) - 2, (barea.Y + barea.Height) - 2, (barea.X + barea.Width) - 2, barea.Y + 1)
                linePen.Dispose()
        End Select

    End Sub

#Region "Draw Gradient"

    ''' <summary>
    ''' Draws nothing when disabled. While playing, the elapsed width is the control width times
    ''' position over length in seconds: width 400, length 200 s and position 50 s give a 100 px
    ''' progress fill over the accent gradient.
    ''' </summary>
    Private Sub DrawBackground(ByVal g As System.Drawing.Graphics)
        If Me.Enabled Then
            If Me.isPlaying Then
                Dim iWidth1 As Integer

                Dim drawarea As New Rectangle(0, 0, Me.Width, Me.Height)
                g.FillRectangle(New System.Drawing.Drawing2D.LinearGradientBrush(drawarea, Me.accentColor, ControlPaint.Dark(Me.accentColor), LinearGradientMode.Vertical), drawarea)

                iWidth1 = Convert.ToInt32((Me.Width / Me.streamLength * Un4seen.Bass.Bass.BASS_ChannelBytes2Seconds(Me.streamHandle, Un4seen.Bass.Bass.BASS_ChannelGetPosition(Me.streamHandle))))

                ' At the very start of playback the width is 0 and the second fill is skipped.
                If iWidth1 > 0 Then
                    drawarea = New Rectangle(0, 0, iWidth1, Me.Height)
                    g.FillRectangle(New System.Drawing.Drawing2D.LinearGradientBrush(drawarea, Me.progressColor, ControlPaint.Dark(Me.progressColor), LinearGradientMode.Vertical), drawarea)
                End If
                drawarea = Nothing

            Else
                Dim rect1 As New Rectangle(0, 0, Me.Width, Me.Height)
                g.FillRectangle(New System.Drawing.Drawing2D.LinearGradientBrush(rect1, Me.backgroundColor, ControlPaint.Dark(Me.backgroundColor), System.Drawing.Drawing2D.LinearGradientMode.Vertical), rect1)
                rect1 = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws a 2 px LimeGreen strip 4 px above the bottom edge, as wide as renderProgress; the
    ''' paint handler calls it only when that width is positive.
    ''' </summary>
    Private Sub DrawProgressBar(ByVal g As System.Drawing.Graphics)
        If Me.Enabled Then
            Dim progressArea As New Rectangle(0, Me.Height - 4, Me.renderProgress, 2)
            g.FillRectangle(New SolidBrush(System.Drawing.Color.LimeGreen), progressArea)
            progressArea = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The caption comes from a resource format string filled with title and artist. It is drawn
    ''' from x 5 and the vertical middle downward. The optional badge is a 62 by 15 box in the
    ''' top-right corner with badgeText in white.
    ''' </summary>
    Private Sub DrawCaption(ByVal g As System.Drawing.Graphics)
        If Me.Enabled Then
            Dim caption As String = String.Format(ResourceStrings.GetString(320244061), Me.title, Me.artist)
            Dim MessageSize As New SizeF
            MessageSize = g.MeasureString(caption, Me.captionFont)


            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

            ' The text contrasts with the control's BackColor, not with the gradient colours
            ' painted behind it.
            Dim textColor As System.Drawing.Color = ColorUtil.GetContrastColor(Me.BackColor)
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Dim rectangle As New System.Drawing.Rectangle(New System.Drawing.Point(5, CInt((Me.Height / 2))), New System.Drawing.Size(CInt(MessageSize.Width + 1), CInt(MessageSize.Height)))
            g.DrawString(caption, Me.captionFont, New System.Drawing.SolidBrush(textColor), rectangle)

            If Me.showBadge Then

                Dim foreignFont2 As New Font(ResourceStrings.GetString(320244091), 9, FontStyle.Bold)

                Dim foreignPen As New Pen(Color.Black)
                foreignPen.Brush = New SolidBrush(Color.Black)
                foreignPen.Width = 1

                Dim Area_CatName As New Rectangle(Me.Width - 65, 3, 62, 15)
                g.DrawRectangle(foreignPen, Area_CatName)
                g.FillRectangle(New SolidBrush(Color.DarkSlateGray), Area_CatName)
                g.DrawString(Me.badgeText, foreignFont2, New SolidBrush(Color.White), Me.Width - 62, 3)
                foreignPen.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' An identity ColorMatrix with Matrix33 set scales only each pixel's alpha, so opacity 0.6
    ''' turns alpha 255 into 153. Returns a new bitmap that the caller must dispose, and leaves the
    ''' input untouched.
    ''' </summary>
    Public Shared Function ChangeImageAlpha(ByVal img As System.Drawing.Image, ByVal opacity As Single) As System.Drawing.Image
        'create a Bitmap the size of the image provided  

        Dim bmp As New Bitmap(img.Width, img.Height)
        'create a graphics object from the image  
        Dim gfx As Graphics = Graphics.FromImage(bmp)

        'create a color matrix object  
        Dim matrix As New System.Drawing.Imaging.ColorMatrix()

        'set the opacity  
        matrix.Matrix33 = opacity

        'create image attributes  
        Dim attributes As New System.Drawing.Imaging.ImageAttributes()

        'set the color(opacity) of the image  
        attributes.SetColorMatrix(matrix, System.Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)

        'now draw the image  
        gfx.DrawImage(img, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, attributes)
        gfx.Dispose()
        attributes.Dispose()

        Return bmp
    End Function

    Private Sub DrawWaveformPlaying(ByVal g As System.Drawing.Graphics)
        If Me.Enabled Then
            If Not IsNothing(Me.waveformImage) Then
                Dim tmpImg As Image = Me.waveformImage
                ' The local now refers to the faded copy, so the Dispose below frees only that
                ' copy and waveformImage stays for later paints.
                tmpImg = WaveformPlayerControl.ChangeImageAlpha(tmpImg, 0.6F)
                g.DrawImage(tmpImg, 0, 0, Me.Width, Me.Height)
                tmpImg.Dispose()
            End If
        End If
    End Sub

    Private Sub DrawWaveformIdle(ByVal g As System.Drawing.Graphics)
        If Me.Enabled Then
            If Not IsNothing(Me.waveformImage) Then
                Dim tmpImg As Image = Me.waveformImage
                tmpImg = WaveformPlayerControl.ChangeImageAlpha(tmpImg, 0.6F)
                g.DrawImage(tmpImg, 0, 0, Me.Width, Me.Height)
                tmpImg.Dispose()
            End If
        End If
    End Sub

    Private Sub DrawMissingFileIcon(ByVal g As System.Drawing.Graphics)
        If Me.Enabled Then
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            ' Draws the icon at its natural size, 3 px in from the top and right edges.
            g.DrawImage(ImageResources.GetFileMissingImage(), Me.Width - ImageResources.GetFileMissingImage().Width - 3, 3, ImageResources.GetFileMissingImage().Width, ImageResources.GetFileMissingImage().Height)
        End If
    End Sub

#End Region

#Region "Mouse-Events"

    Public Function GetIsPressed() As Boolean
        Return Me.isPressed
    End Function

    Public Sub SetIsPressed(ByVal value As Boolean)
        Me.isPressed = value
        Me.Invalidate()
    End Sub

    Public Function GetIsPlaying() As Boolean
        Return Me.isPlaying
    End Function

    ''' <summary>
    ''' BASS calls this when a stream over the slot is freed. Emptying the slot lets StartPlayback
    ''' open slot 0 afresh next time and lets LoadWaveform skip closing slot 1.
    ''' </summary>
    Private Sub FileClose(ByVal user As System.IntPtr)
        If Me.fileStreams(user.ToInt32) Is Nothing Then
            Return
        End If

        Me.fileStreams(user.ToInt32).Close()
        Me.fileStreams(user.ToInt32) = Nothing
    End Sub

    ''' <summary>
    ''' An empty slot reports length 0.
    ''' </summary>
    Private Function FileLength(ByVal user As System.IntPtr) As Long
        If Me.fileStreams(user.ToInt32) Is Nothing Then
            Return 0
        End If

        Return Me.fileStreams(user.ToInt32).Length
    End Function

    ''' <summary>
    ''' Reads into a managed buffer, optionally inverts it, and copies only the bytes actually read
    ''' into BASS's buffer. An empty slot or any exception is reported as 0 bytes read.
    ''' </summary>
    Private Function FileRead(ByVal buffer As IntPtr, ByVal length As Integer, ByVal user As System.IntPtr) As Integer
        Dim bytesRead As Integer

        If Me.fileStreams(user.ToInt32) Is Nothing Then
            Return 0
        End If

        Try
            Dim MemData(length - 1) As Byte
            bytesRead = Me.fileStreams(user.ToInt32).Read(MemData, 0, length)

            If Me.invertData Then
                ' Each bit is inverted, so a byte 00001111 becomes 11110000. This covers the whole
                ' buffer, but only bytesRead bytes are copied out.
                Dim MixBitArray As New System.Collections.BitArray(MemData)
                Dim NewBitArray As System.Collections.BitArray = MixBitArray.[Not]()

                NewBitArray.CopyTo(MemData, 0)
            End If

            Runtime.InteropServices.Marshal.Copy(MemData, 0, buffer, bytesRead)

            Return bytesRead
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The offset is taken from the start of the file; an empty slot or a failed seek returns
    ''' False.
    ''' </summary>
    Private Function FileSeek(ByVal offset As Long, ByVal user As System.IntPtr) As Boolean
        If Me.fileStreams(user.ToInt32) Is Nothing Then
            Return False
        End If

        Try
            Me.fileStreams(user.ToInt32).Seek(offset, IO.SeekOrigin.Begin)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The end sync calls this from a BASS thread, so it marshals to the UI thread through Invoke.
    ''' A failed Invoke is swallowed and leaves the stream as it was.
    ''' </summary>
    Private Sub StopPlayback()
        If Me.InvokeRequired Then
            Try
                Dim oDelegate As StopHandler = New StopHandler(AddressOf StopPlaybackCore)
                Me.Invoke(oDelegate)
            Catch
            End Try
        Else
            StopPlaybackCore()
        End If
    End Sub

    ''' <summary>
    ''' Turns the timer off first, then stops and frees the stream, which triggers FileClose for
    ''' slot 0. Zeroing the handle lets the next StartPlayback create a new stream.
    ''' </summary>
    Private Sub StopPlaybackCore()
        Me.updateTimer.Enabled = False
        Me.isPlaying = False
        Un4seen.Bass.Bass.BASS_ChannelStop(Me.streamHandle)
        Un4seen.Bass.Bass.BASS_StreamFree(Me.streamHandle)
        Me.streamHandle = 0
        Me.streamLength = 0

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Matches the SYNCPROC signature, and its arguments are ignored.
    ''' </summary>
    Public Sub HandlePlaybackEnd(ByVal handle As Integer, ByVal channel As Integer, ByVal data As Integer, ByVal user As Integer)
        StopPlayback()
    End Sub

    ''' <summary>
    ''' Does nothing when no stream exists.
    ''' </summary>
    Public Sub StopIfActive()
        If Not Me.streamHandle = 0 Then
            StopPlayback()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while a stream exists. Slot 0 is opened only when empty, so if stream creation
    ''' fails, the file stays open there and is reused on the next attempt.
    ''' </summary>
    Public Sub StartPlayback()
        If Me.streamHandle = 0 Then
            If Me.fileStreams(0) Is Nothing Then
                Me.fileStreams(0) = New System.IO.FileStream(Me.filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            End If
            Me.streamHandle = Un4seen.Bass.Bass.BASS_StreamCreateFileUser(Un4seen.Bass.BASSStreamSystem.STREAMFILE_NOBUFFER, Un4seen.Bass.BASSFlag.BASS_SAMPLE_FLOAT Or Un4seen.Bass.BASSFlag.BASS_STREAM_DECODE, Me.fileProcs, New System.IntPtr(0))

            If Not Me.streamHandle = 0 Then
                Me.dspGain = New Un4seen.Bass.Misc.DSP_Gain(Me.streamHandle, 1)
                If Me.endSyncProc IsNot Nothing Then
                    Me.endSyncProc = Nothing
                End If

                Me.endSyncProc = AddressOf HandlePlaybackEnd
                ' The sync fires HandlePlaybackEnd when the stream reaches its end.
                Me.syncHandle = Un4seen.Bass.Bass.BASS_ChannelSetSync(Me.streamHandle, Un4seen.Bass.BASSSync.BASS_SYNC_END, 0, Me.endSyncProc, IntPtr.Zero)

                dspGain.Gain = CDbl(Me.gainFactor)
                Un4seen.Bass.Bass.BASS_ChannelSetPosition(Me.streamHandle, Me.startPosition)
                ' The whole length in bytes, converted to seconds, for the progress fill.
                Me.streamLength = Un4seen.Bass.Bass.BASS_ChannelBytes2Seconds(Me.streamHandle, Un4seen.Bass.Bass.BASS_ChannelGetLength(Me.streamHandle, Un4seen.Bass.BASSMode.BASS_POS_BYTES))
                ' Mode 0 adds the channel with default flags, mode 1 with mixFlags cast to BASS
                ' flags; other values still mark the control as playing.
                Select Case Me.playMode
                    Case 0
                        Un4seen.Bass.AddOn.Mix.BassMix.BASS_Mixer_StreamAddChannel(WasapiDevices._deviceMixerHandles(Me.mixerSlot), Me.streamHandle, Un4seen.Bass.BASSFlag.BASS_DEFAULT)
                    Case 1
                        Un4seen.Bass.AddOn.Mix.BassMix.BASS_Mixer_StreamAddChannel(WasapiDevices._deviceMixerHandles(Me.mixerSlot), Me.streamHandle, CType(Me.mixFlags, Un4seen.Bass.BASSFlag))
                End Select
                Me.isPlaying = True
                Me.Invalidate()
                ' 50 ms gives about 20 repaints a second.
                Me.updateTimer.Interval = 50
                Me.updateTimer.Enabled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Double buffering keeps the layered paint from flickering.
    ''' </summary>
    Private Sub WaveformPlayerControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.DoubleBuffered = True
        ' Must run before any stream is created, because both StartPlayback and LoadWaveform pass
        ' this structure to BASS.
        Me.fileProcs = New Un4seen.Bass.BASS_FILEPROCS(AddressOf FileClose, AddressOf FileLength, AddressOf FileRead, AddressOf FileSeek)
    End Sub

    ''' <summary>
    ''' Together with MouseUp, this drives the sunk border look while the button is held.
    ''' </summary>
    Private Sub WaveformPlayerControl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        Me.isPressed = True
        Invalidate()
    End Sub

#End Region

    ''' <summary>
    ''' Layers are painted in order, each over the last: background, waveform, render progress,
    ''' border, caption and missing-file icon. Any paint exception is swallowed, so the frame simply
    ''' ends where it failed.
    ''' </summary>
    Private Sub WaveformPlayerControl_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Me.SuspendLayout()

        Try
            Dim myRect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)

            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            e.Graphics.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High

            If Not Me.isPlaying Then
                DrawBackground(e.Graphics)
            Else
                DrawBackground(e.Graphics)
            End If

            If Me.isPlaying Then
                DrawWaveformPlaying(e.Graphics)
            Else
                DrawWaveformIdle(e.Graphics)
            End If

            If renderProgress > 0 Then
                DrawProgressBar(e.Graphics)
            End If

            ' The border is always Fixed3D, with isPressed choosing the sunk or raised colours.
            DrawBorder(e.Graphics, myRect, BorderStyle.Fixed3D, Me.isPressed)

            ' An empty path draws no caption and no missing-file icon.
            If Not Me.filePath = String.Empty Then
                DrawCaption(e.Graphics)

                If Not FileExists() Then
                    DrawMissingFileIcon(e.Graphics)
                End If
            End If

        Catch
        End Try

        ' Pairs with the SuspendLayout at the start and runs even when painting failed.
        MyBase.ResumeLayout()
    End Sub

    Private Sub WaveformPlayerControl_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        Me.isPressed = False
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Each tick only requests a repaint; DrawBackground reads the current position itself.
    ''' </summary>
    Private Sub UpdateTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles updateTimer.Tick
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Used by StopPlayback to invoke StopPlaybackCore on the UI thread.
    ''' </summary>
    Private Delegate Sub StopHandler()

End Class
