' Runs one player deck as a WinForms user control: it loads a song by database id or file path,
' decodes it through custom BASS file callbacks, wraps the decode stream in a BASS_FX tempo stream
' and adds that stream paused to a WASAPI or ASIO mixer, then drives play, pause, stop, jog, cue
' jumps and eject from its buttons. Syncs set on the tempo stream fire on BASS threads, and each
' hands its work to a new thread that reaches the UI through RaiseCommandSafe and Invoke. Three
' FileStreams in _fileStreams, picked by the user pointer 0, 1 or 2, feed the playback, waveform
' and BPM decode streams separately. The waveform is rendered, or loaded from a .wf file beside
' the audio, and is then used to find start and mix cues and a normalisation gain that are written
' back to the song record. LoadTrack and UnloadTrack bracket all per-track state, and the
' _isPlaying, _isPaused and _isStopped flags change only in ShowPlaying, ShowPaused, ShowStopped
' and UnloadTrack.
Imports Un4seen.Bass
Imports Un4seen.Bass.AddOn.Fx
Imports Un4seen.Bass.AddOn.Mix
Imports Un4seen.Bass.Misc
Imports System.IO
Imports System.Reflection
Imports System.Drawing.Imaging
Imports NLog

Public NotInheritable Class PlayerPanel

    Public Delegate Sub ColorChangedHandler(ByVal color As System.Drawing.Color)

    ''' <summary>
    ''' Matches the signature of SetEnabledCursor, so SetControlEnabled can run that method again on
    ''' the UI thread through Invoke.
    ''' </summary>
    Public Delegate Sub ControlEnabledHandler(ByVal target As System.Windows.Forms.Control, ByVal enabled As Boolean)

    ''' <summary>
    ''' Lets the text setters below run themselves again on the UI thread when they are called from
    ''' a sync or BPM thread.
    ''' </summary>
    Public Delegate Sub TextChangedHandler(ByVal text As String)

    ''' <summary>
    ''' Wraps parameterless calls such as ClearWaveform and UnloadTrack so that Invoke can run them
    ''' on the UI thread.
    ''' </summary>
    Public Delegate Sub ActionHandler()
    Public Delegate Sub TempoKnobChangedHandler(ByVal value As Integer)
    Public Delegate Sub PlayRequestedHandler(ByVal sender As Object)
    Public Delegate Sub EmptyDeckClickedHandler(ByVal sender As Object)
    Public Delegate Sub PlaybackStoppedHandler(ByVal sender As Object, ByVal songId As Integer)
    Public Delegate Sub PlaybackPausedHandler(ByVal sender As Object)
    Public Delegate Sub MixPointReachedHandler(ByVal sender As Object)
    Public Delegate Sub PlaybackStartedHandler(ByVal sender As Object)
    Public Delegate Sub CommandHandler(ByVal command As String)
    ''' <summary>
    ''' Matches SetControlProperty, which uses it to run itself again on the thread that owns the
    ''' target control.
    ''' </summary>
    Public Delegate Sub PropertyHandler(ByVal target As System.Windows.Forms.Control, ByVal propertyName As String, ByVal value As Object)
    Public Delegate Sub StateChangedHandler(ByVal sender As Object, ByVal state As Boolean)
    Public Delegate Sub TrackEjectedHandler(ByVal sender As Object, ByVal songId As Integer)

    ''' <summary>
    ''' Raised through RaiseCommand. The warning sync before the mix point and a failed
    ''' decode-stream creation in LoadTrack both request it.
    ''' </summary>
    Public Event PlayRequested As PlayRequestedHandler

    ''' <summary>
    ''' Raised once the tempo stream passes the mix point, and also at end of stream if the mix
    ''' point was never reached during that play.
    ''' </summary>
    Public Event MixPointReached As MixPointReachedHandler

    ''' <summary>
    ''' Raised when the panel or the waveform is clicked while no track is loaded, so the host can
    ''' offer a track for this deck.
    ''' </summary>
    Public Event EmptyDeckClicked As EmptyDeckClickedHandler

    ''' <summary>
    ''' Carries _songId as it stands when RaiseCommand runs. StopAndClear and EjectTrack raise it
    ''' before UnloadTrack, and UnloadTrack does not reset _songId anyway.
    ''' </summary>
    Public Event TrackEjected As TrackEjectedHandler

    Public Event PlaybackStarted As PlaybackStartedHandler

    ''' <summary>
    ''' Raised only from ShowStopped, and only when the stop is not the end of a fade.
    ''' </summary>
    Public Event PlaybackStopped As PlaybackStoppedHandler

    Public Event PlaybackPaused As PlaybackPausedHandler

    Public Event StateChanged As StateChangedHandler

    Private _log As Logger = LogManager.GetLogger(ResourceStrings.GetString(320274197))

    Private _channelIndex As Integer
    ''' <summary>
    ''' 0 routes the cue output through WasapiDevices, and any other value routes it through
    ''' AsioOutputManager (see AttachToCueOutput).
    ''' </summary>
    Private _channelMode As Integer
    Private _streamIndex As Integer
    ''' <summary>
    ''' 0 sends the main output through WasapiDevices._deviceMixerHandles(_channelSlot), and any
    ''' other value sends it through AsioOutputManager._mixerHandles(_channelSlot).
    ''' </summary>
    Private _streamMode As Integer
    ''' <summary>
    ''' ORed into the mixer-add flags only when the main output is ASIO (_streamMode other than 0).
    ''' </summary>
    Private _streamFlags As Integer

    ''' <summary>
    ''' Zero until DetectBpm finishes, and TempoKnob_ValueChanged skips BPM translation while it is
    ''' zero. A failed detection leaves -1 here. The knob handler overwrites it with the
    ''' tempo-adjusted value.
    ''' </summary>
    Public Bpm As Single = 0F
    Private _lastLeftLevel As Integer = -1
    Private _lastRightLevel As Integer = -1
    ''' <summary>
    ''' These three flags are set together by ShowPlaying, ShowPaused and ShowStopped, so at most
    ''' one of them is true after any of those calls, and UnloadTrack clears all three.
    ''' </summary>
    Private _isPlaying As Boolean = False
    Private _isPaused As Boolean = False
    Private _isStopped As Boolean = False
    ''' <summary>
    ''' Set by FadeOut. While it is true, ShowStopped records the play and unloads instead of
    ''' parking at the start. StopToCue clears it before stopping.
    ''' </summary>
    Private _isFading As Boolean = False
    ''' <summary>
    ''' True from LoadSlot until LoadTrack finishes or bails out. Play requests made in that window
    ''' only set _playWhenLoaded.
    ''' </summary>
    Private _isLoading As Boolean = False
    Private _isLoaded As Boolean = False
    Private _isLooping As Boolean = False
    ''' <summary>
    ''' True while the tempo stream is attached to the cue mixer. Plays heard only there are not
    ''' recorded, and IsAudiblePlayback reports False. UnloadTrack resets it without re-attaching,
    ''' because the stream is freed at the same time.
    ''' </summary>
    Private _isCueView As Boolean = False
    ''' <summary>
    ''' Consumed at the end of LoadTrack, which then starts playback and clears it. A missing file
    ''' or a failed load also clears it.
    ''' </summary>
    Private _playWhenLoaded As Boolean = False
    ''' <summary>
    ''' Set by the mix-sync thread and cleared by every ShowPlaying. OnStreamEnded reads it so that
    ''' MixPointReached is raised only once per play.
    ''' </summary>
    Private _mixPointReached As Boolean = False

    ''' <summary>
    ''' SetDeckNumber ignores values of zero or less, so the deck keeps its last positive number.
    ''' The number only appears in log text.
    ''' </summary>
    Private _deckNumber As Integer

    ''' <summary>
    ''' Nothing after UnloadTrack and empty after LoadSlot or Load. VB string comparison treats
    ''' Nothing as equal to String.Empty, so the `&lt;&gt; String.Empty` checks in SetFilePath and
    ''' the jog methods reject both.
    ''' </summary>
    Private _filePath As String = Nothing
    Private _mixTimeText As String = "SONG INFO"
    Private _positionText As String = "SONG INFO"
    Private _bpmText As String = "0"
    Private _levelText As String = "0"
    Private _waveForm As WaveForm = Nothing

    ''' <summary>
    ''' Mix and start points are in seconds on the source timeline, before tempo scaling. Labels
    ''' divide them by the tempo rate ratio when they show them.
    ''' </summary>
    Private _mixPosition As Double = 0.0

    Private _startPosition As Double = 0.0

    ''' <summary>
    ''' ReturnToLoopStart seeks back here whenever _isLooping is set and the loop sync fires.
    ''' </summary>
    Private _loopPosition As Double = 0.0

    Private _loopEnd As Double = 0.0

    ''' <summary>
    ''' A cue position of 0 means no cue: its button stays disabled and AddCueMarkers draws no
    ''' marker for it.
    ''' </summary>
    Private _cue1Position As Double = 0.0

    Private _cue2Position As Double = 0.0

    Private _cue3Position As Double = 0.0
    ''' <summary>
    ''' Set by SetMessage. When MessageTimer is enabled, its tick clears this 2000 ms later.
    ''' </summary>
    Private _message As String = String.Empty
    ''' <summary>
    ''' Every text-drawing routine measures with this font, so it must be set before WaveformBox
    ''' first paints.
    ''' </summary>
    Private _labelFont As Font
    Private _updateInterval As Integer = 120
    Private _mainOffset As Integer = 0
    ''' <summary>
    ''' DrawPositionMarker subtracts this from the byte position before scaling it to pixels.
    ''' </summary>
    Private _positionOffset As Integer = 0
    Private _selectedCue As Integer = -1
    Private _hoverCue As Integer = -1
    ''' <summary>
    ''' Recomputed on every mouse move from how close the pointer is to each marker. While the left
    ''' button is held, they pick which marker the drag moves.
    ''' </summary>
    Private _dragStart As Boolean = False

    Private _dragMix As Boolean = False
    Private _mouseDown As Boolean = False
    Private _jogCount As Integer = 0

    ''' <summary>
    ''' Tempo-stream position in seconds, captured when TogglePlayPause pauses. CurrentPosition
    ''' reads it while paused, and the jog methods adopt it as the new start.
    ''' </summary>
    Private _pausedPosition As Double
    ''' <summary>
    ''' Set to 1 by JogBackward and to 0 by JogForward when a preview starts.
    ''' </summary>
    Private _jogDirection As Integer

    ''' <summary>
    ''' Database id of the loaded song. LoadSlot treats 0 as nothing to load.
    ''' </summary>
    Private _songId As Integer

    Private _isSeeking As Boolean = False

    ''' <summary>
    ''' Width in pixels of the waveform-render progress bar. Zero hides the bar.
    ''' </summary>
    Private _renderProgress As Integer = 0

    ''' <summary>
    ''' BPM detection progress in percent (0 to 100). Zero hides the bar.
    ''' </summary>
    Private _bpmProgress As Double = 0.0
    ''' <summary>
    ''' Runs every 5 ms while playing to move the position marker and refresh both time labels. It
    ''' is started by ShowPlaying and stopped by ShowStopped and UnloadTrack.
    ''' </summary>
    Private WithEvents PositionTimer As New BASSTimer()
    ''' <summary>
    ''' While the start point is being jogged, each 500 ms tick rewinds to _startPosition and
    ''' resumes, which loops a short preview from the marker.
    ''' </summary>
    Private WithEvents CuePreviewTimer As New BASSTimer()
    ''' <summary>
    ''' One-shot timer: its tick disables itself and clears the message.
    ''' </summary>
    Private WithEvents MessageTimer As New BASSTimer()

    Private _mixerHandle As Integer

    ''' <summary>
    ''' Index into the main-output mixer handle arrays. The same device is started at load.
    ''' </summary>
    Private _channelSlot As Integer

    ''' <summary>
    ''' Decode stream read through user pointer 0. It is the source of the tempo stream and is never
    ''' heard directly.
    ''' </summary>
    Private _decodeStream As Integer

    ''' <summary>
    ''' Separate decode stream (user pointer 2) used only by DetectBpm, so scanning does not move
    ''' the playback position.
    ''' </summary>
    Private _bpmStream As Integer

    ''' <summary>
    ''' Decode stream (user pointer 1) that feeds waveform rendering.
    ''' </summary>
    Private _waveStream As Integer

    ''' <summary>
    ''' The only stream added to a mixer. Play, pause, seek, syncs, DSPs and tempo changes all act
    ''' on this handle.
    ''' </summary>
    Private _tempoStream As Integer

    ''' <summary>
    ''' Sync handles are kept so each can be removed before it is set again when its marker moves.
    ''' This keeps one live sync per purpose.
    ''' </summary>
    Private _mixSync As Long

    Private _endSync As Long

    Private _warningSync As Long

    Private _slideSync As Long

    ''' <summary>
    ''' Held in fields because BASS keeps only an unmanaged pointer to each callback. A delegate
    ''' that nothing else referenced could be collected while a sync still points at it.
    ''' </summary>
    Private _mixSyncProc As SYNCPROC
    Private _endSyncProc As SYNCPROC
    Private _slideSyncProc As SYNCPROC
    Private _warningSyncProc As SYNCPROC
    Private _loopSyncProc As SYNCPROC
    Private _bpmProgressProc As BPMPROGRESSPROC
    Private _bpmProc As BPMPROC
    ''' <summary>
    ''' Applied to the tempo stream at DSP priority 10, with the song's LevelReference as its
    ''' factor.
    ''' </summary>
    Private _gain As DSP_Gain
    ''' <summary>
    ''' Attached at priority 5, so it runs after the gain DSP and meters the gained signal.
    ''' </summary>
    Private WithEvents _peakMeter As DSP_PeakLevelMeter
    ''' <summary>
    ''' Song record loaded in LoadTrack and set to Nothing by UnloadTrack. The title and artist
    ''' drawers check for Nothing.
    ''' </summary>
    Private _song As PelsaNix.DataRoutines.Song
    ''' <summary>
    ''' One set of callbacks serves all three decode streams. The user pointer passed to
    ''' BASS_StreamCreateFileUser selects the _fileStreams slot.
    ''' </summary>
    Private _fileProcs As BASS_FILEPROCS
    ''' <summary>
    ''' Upper bound 2 gives three slots: 0 for playback, 1 for the waveform and 2 for BPM. A slot is
    ''' opened only when it is empty, and CloseFileStream empties it when BASS frees the stream.
    ''' </summary>
    Private _fileStreams(2) As FileStream

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' ChannelIndex, ChannelMode, StreamIndex and StreamMode, like StreamFlags below, only store
    ''' values. They take effect at the next load, output attach or ApplyChannelSettings call, not
    ''' when they are set.
    ''' </summary>
    Public Property ChannelIndex() As Integer
        Get
            Return _channelIndex
        End Get
        Set(ByVal value As Integer)
            _channelIndex = value
        End Set
    End Property

    Public Property ChannelMode() As Integer
        Get
            Return _channelMode
        End Get
        Set(ByVal value As Integer)
            _channelMode = value
        End Set
    End Property

    Public Property StreamIndex() As Integer
        Get
            Return _streamIndex
        End Get
        Set(ByVal value As Integer)
            _streamIndex = value
        End Set
    End Property

    Public Property StreamMode() As Integer
        Get
            Return _streamMode
        End Get
        Set(ByVal value As Integer)
            _streamMode = value
        End Set
    End Property

    Public Property StreamFlags() As Integer
        Get
            Return _streamFlags
        End Get
        Set(ByVal value As Integer)
            _streamFlags = value
        End Set
    End Property

    ''' <summary>
    ''' Flips between main and cue output. The stream is removed from one mixer and added to the
    ''' other with a pause flag that matches the current play state, and the repaint adds or drops
    ''' the overlay.
    ''' </summary>
    Public Sub ToggleCueView()
        _isCueView = Not _isCueView

        WaveformBox.Invalidate()

        If _isCueView Then
            AttachToCueOutput()
        Else
            AttachToMainOutput()
        End If

    End Sub

    Public Function IsPlaying() As Boolean
        Return _isPlaying
    End Function

    Public Function IsAudiblePlayback() As Boolean
        ' False while the deck plays only into the cue output, so the host can tell whether this
        ' deck is heard on the main output.
        Return ((Not _isCueView) AndAlso _isPlaying)
    End Function

    ''' <summary>
    ''' Returns the time left until the mix point at the current tempo, not the elapsed time. For
    ''' example, mix 200 s, position 80 s and rate ratio 1.25 give (200 − 80) / 1.25 = 96 s.
    ''' </summary>
    Public Function CurrentPosition() As Double
        If Me.DesignMode() Then
            Return 0
        Else
            If Bass.BASS_ChannelIsActive(_tempoStream) = BASSActive.BASS_ACTIVE_PLAYING Then
                Dim playPosition = Bass.BASS_ChannelBytes2Seconds(_tempoStream, Bass.BASS_ChannelGetPosition(_tempoStream, BASSMode.BASS_POS_BYTES))
                Dim streamratio = BassFx.BASS_FX_TempoGetRateRatio(_tempoStream)
                ' A ratio of 0 is treated as 1 so that the division keeps the result finite.
                If streamratio = 0 Then
                    streamratio = 1
                End If
                Return _mixPosition / streamratio - playPosition / streamratio

            ElseIf Bass.BASS_ChannelIsActive(_tempoStream) = BASSActive.BASS_ACTIVE_PAUSED Then
                ' While paused, the live position is not read. The value captured by
                ' TogglePlayPause at pause time is used instead.
                Dim playPosition = _pausedPosition
                Dim streamratio = BassFx.BASS_FX_TempoGetRateRatio(_tempoStream)
                If streamratio = 0 Then
                    streamratio = 1
                End If
                Return _mixPosition / streamratio - playPosition / streamratio

            Else
                ' When stopped, the result comes from the stored song range, so start or mix
                ' markers dragged but not saved are not reflected here.
                Return _song.Mix - _song.Start
            End If

        End If
    End Function

    ''' <summary>
    ''' Starts the main device by _channelSlot and the cue device by _streamIndex, choosing WASAPI
    ''' for mode 0 and ASIO otherwise. It is the same startup that PlayerPanel_Load performs.
    ''' </summary>
    Public Sub ApplyChannelSettings()

        If (Me.DesignMode()) Then Exit Sub

        If _streamMode = 0 Then
            _log.Debug("Controls Init: Need to init Bass Mixer add on for Master channel {0}", _channelSlot)
            WasapiDevices.StartDevice(_channelSlot)
        Else
            AsioOutputManager.StartAsioOutput(_channelSlot)
        End If

        If _channelMode = 0 Then
            _log.Debug("Controls Init: Need to init Bass Mixer add on for MIC channel {0}", _streamIndex)
            WasapiDevices.StartDevice(_streamIndex)
        Else
            AsioOutputManager.StartAsioOutput(_streamIndex)
        End If

    End Sub

    Public Property LabelFont() As Font
        Get
            Return _labelFont
        End Get
        Set(ByVal value As Font)
            ' Any change repaints, because every label is drawn with this font.
            _labelFont = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Pairs the Enabled state with a cursor: a hand when usable and the No cursor when disabled.
    ''' It has no thread check, so callers off the UI thread go through SetControlEnabled.
    ''' </summary>
    Public Sub SetEnabledCursor(ByVal target As Control, ByVal enabled As Boolean)
        target.Enabled = enabled
        If enabled Then
            target.Cursor = Cursors.Hand
        Else
            target.Cursor = Cursors.No
        End If

    End Sub

    ''' <summary>
    ''' Drops the WaveForm and both images. It does nothing when no waveform exists, and it must run
    ''' on the UI thread.
    ''' </summary>
    Public Sub ClearWaveform()
        Try
            If _waveForm IsNot Nothing Then
                _waveForm = Nothing
                WaveformBox.Image = Nothing
                WaveformBox.BackgroundImage = Nothing
            End If
        Catch ex As Exception
            _log.ErrorException("Failed to clear WaveForm from Display", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps each of six resource-string commands to its event. Each If runs independently, so an
    ''' unrecognised string raises nothing. PlaybackStopped and StateChanged have no command here.
    ''' </summary>
    Public Sub RaiseCommand(ByVal command As String)
        If command = ResourceStrings.GetString(320273851) Then
            RaiseEvent PlayRequested(Me)
        End If

        If command = ResourceStrings.GetString(320273799) Then
            RaiseEvent MixPointReached(Me)
        End If

        If command = ResourceStrings.GetString(320273811) Then
            RaiseEvent EmptyDeckClicked(Me)
        End If

        If command = ResourceStrings.GetString(320273022) Then
            RaiseEvent TrackEjected(Me, _songId)
        End If

        If command = ResourceStrings.GetString(320272973) Then
            RaiseEvent PlaybackStarted(Me)
        End If

        If command = ResourceStrings.GetString(320272983) Then
            RaiseEvent PlaybackPaused(Me)
        End If

    End Sub

    ''' <summary>
    ''' Sets a property by name through reflection, matching names case-insensitively, so "image"
    ''' sets Image. Off the owning thread, it runs itself again through target.Invoke, which blocks
    ''' until done.
    ''' </summary>
    Private Sub SetControlProperty(ByVal target As Control, ByVal propertyName As String, ByVal value As Object)
        If target.InvokeRequired Then
            Dim d As New PropertyHandler(AddressOf SetControlProperty)
            target.Invoke(d, New Object() {target, propertyName, value})
        Else
            Dim properties As PropertyInfo() = Nothing
            Dim controlType As Type = Nothing
            controlType = target.GetType()
            properties = controlType.GetProperties()
            Dim prop As PropertyInfo
            For Each prop In properties
                If prop.Name.ToUpper = propertyName.ToUpper Then
                    prop.SetValue(target, value, Nothing)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes the knob directly, with no thread check. SetTempoKnobSafe covers calls from other
    ''' threads.
    ''' </summary>
    Public Sub SetTempoKnob(ByVal value As Integer)
        TempoKnob.KnobValue = value
    End Sub

    Private Sub SetControlEnabled(ByVal target As Control, ByVal enabled As Boolean)

        ' Checks the target's thread but invokes on Me. The two share a UI thread because the
        ' target is a child of this control.
        If target.InvokeRequired Then
            Dim d As New ControlEnabledHandler(AddressOf SetEnabledCursor)
            Me.Invoke(d, New Object() {target, enabled})
        Else
            SetEnabledCursor(target, enabled)
        End If

    End Sub

    ''' <summary>
    ''' Invoke failures, such as when the control has no window handle, are ignored.
    ''' </summary>
    Private Sub ClearWaveformSafe()
        If Me.InvokeRequired Then
            Try
                Dim d As New ActionHandler(AddressOf ClearWaveform)
                Me.Invoke(d)
            Catch
            End Try
        Else
            ClearWaveform()
        End If
    End Sub

    Public Sub SetTempoKnobSafe(ByVal value As Integer)
        ' Runs itself again on the UI thread. UnloadTrack uses it to reset tempo to 0.
        If TempoKnob.InvokeRequired Then
            Try
                Dim d As New TempoKnobChangedHandler(AddressOf SetTempoKnobSafe)
                Me.Invoke(d, New Object() {value})
            Catch
            End Try
        Else
            TempoKnob.KnobValue = value
        End If

    End Sub

    ''' <summary>
    ''' Handlers always run on the UI thread. Invoke blocks the calling sync thread until they
    ''' return, and any exception from a handler is swallowed so that the worker thread ends
    ''' quietly.
    ''' </summary>
    Public Sub RaiseCommandSafe(ByVal command As String)
        If Me.InvokeRequired Then
            Try
                Dim d As New CommandHandler(AddressOf RaiseCommand)
                Me.Invoke(d, New Object() {command})
            Catch
            End Try
        Else
            Try
                RaiseCommand(command)
            Catch
            End Try

        End If

    End Sub

    ''' <summary>
    ''' _positionText is the bottom-left label and carries the start or elapsed time.
    ''' </summary>
    Public Sub SetPositionTextSafe(ByVal text As String)
        ' The InvokeRequired check is on WaveformBox while the Invoke is on Me. Both belong to the
        ' same UI thread.
        If WaveformBox.InvokeRequired Then
            Try
                Dim d As New TextChangedHandler(AddressOf SetPositionTextSafe)
                Me.Invoke(d, New Object() {text})
            Catch
            End Try
        Else
            Try
                SetPositionText(text)
            Catch
            End Try

        End If
    End Sub

    ''' <summary>
    ''' _mixTimeText is the bottom-right label and carries the mix or remaining time.
    ''' </summary>
    Public Sub SetMixTimeTextSafe(ByVal text As String)
        If WaveformBox.InvokeRequired Then
            Try
                Dim d As New TextChangedHandler(AddressOf SetMixTimeTextSafe)
                Me.Invoke(d, New Object() {text})
            Catch
            End Try
        Else
            Try
                SetMixTimeText(text)
            Catch
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Sets the ♪ text shown in the info line, which holds the BPM.
    ''' </summary>
    Public Sub SetBpmTextSafe(ByVal text As String)
        ' Unlike the two setters above, it stores the text itself and lets an exception on the UI
        ' thread propagate.
        If WaveformBox.InvokeRequired Then
            Try
                Dim d As New TextChangedHandler(AddressOf SetBpmTextSafe)
                Me.Invoke(d, New Object() {text})
            Catch
            End Try
        Else
            _bpmText = text
            WaveformBox.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Turns a BASS error code into a message. The code is only read, even though it is passed
    ''' ByRef. Codes missing from the list, such as 10 or 26, fall through to "Unknown Error."
    ''' </summary>
    Public Function GetErrorText(ByRef errorCode As Integer) As String
        Select Case errorCode
            Case -1
                Return "No sound card."
            Case 0
                Return "Invalid handle"
            Case 1
                Return "Already initialized."
            Case 2
                Return "Not enough memory."
            Case 3
                Return "The sample buffer is full"
            Case 4
                Return "File can't be opened."
            Case 5
                Return "Invalid parameter."
            Case 6
                Return "Invalid format."
            Case 7
                Return "Unable to load file: This is not a valid file."
            Case 8
                Return "Already stopped."
            Case 9
                Return "Device does not support enough speakers."
            Case 14
                Return "Must reinitialize soundcard. (new soundcard connected)"
            Case 16
                Return "Multi-speaker not supported."
            Case 17
                Return "Already paused."
            Case 18
                Return "Playback buffered"
            Case 19
                Return "Invalid BASS library was loaded."
            Case 20
                Return "Invalid handle."
            Case 21
                Return "Unsupported sample format."
            Case 22
                Return "Invalid position."
            Case 23
                Return "BASS was already initialized."
            Case 24
                Return "BASS won’t play unless the audio is enabled."
            Case 25
                Return "No internet connection could be opened"
            Case 27
                Return "Unsupported file format."
            Case 29
                Return "This feature is not available."
            Case 31
                Return "Not playing."
            Case 32
                Return "Invalid sample rate."
            Case 33
                Return "Internal mixer limit hit."
            Case 34
                Return "Channel handle was given where the mixer handle is required (or vice versa)."
            Case 35
                Return "Invalid mixer source"
            Case 37
                Return "Invalid callback"
            Case 38
                Return "Invalid speaker number"
            Case 41
                Return "Ducking was declined."
            Case Else
                Return "Unknown Error."
        End Select

    End Function

    ''' <summary>
    ''' Builds a transparent overlay the size of WaveformBox: a yellow line with a triangle at top
    ''' and bottom. It is set as Image over the waveform BackgroundImage. For example, a length of
    ''' 4,000,000 bytes in an 800 px box gives 5000 bytes per pixel, so byte 1,000,000 lands at x =
    ''' 200.
    ''' </summary>
    Private Sub DrawPositionMarker(ByVal position As Long, ByVal length As Long)

        Dim markerColor As Color = Color.Yellow

        If (WaveformBox Is Nothing) Then Exit Sub

        ' A zero length, as with no stream, or a negative position removes the overlay instead of
        ' drawing.
        If (length = 0 OrElse position < 0) Then
            WaveformBox.Image = Nothing
            Exit Sub
        End If

        WaveformBox.SuspendLayout()

        Dim bmpWave As Bitmap = Nothing
        Dim tempGRAPH As Graphics = Nothing
        Dim penLine As Pen = Nothing
        Dim bytesPerPixel As Double = 0
        Try

            If (WaveformBox.Width <= 0) Then Exit Sub

            bytesPerPixel = length / CDbl(WaveformBox.Width)
            position -= _positionOffset

            penLine = New Pen(markerColor)
            bmpWave = New Bitmap(WaveformBox.Width, WaveformBox.Height)
            penLine.Width = 1
            tempGRAPH = Graphics.FromImage(bmpWave)

            tempGRAPH.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' The background is cleared to white and later made transparent, so only the marker
            ' covers the waveform image behind it.
            tempGRAPH.Clear(Color.White)
            Dim offset As Integer = Math.Round((position / bytesPerPixel))

            tempGRAPH.DrawLine(penLine, offset, 0, offset, WaveformBox.Height - 1)
            ' The bottom triangle spans 5 px either side of the line at the bottom edge, with its
            ' tip 5 px up. The top triangle mirrors it from y = 0.
            Dim point1 As Point = New Point((offset - 5), WaveformBox.Height)
            Dim point2 As Point = New Point(offset, (WaveformBox.Height - 5))
            Dim point3 As Point = New Point((offset + 5), WaveformBox.Height)
            Dim graphPath As New Drawing2D.GraphicsPath()

            graphPath.AddLine(point1.X, point1.Y, point2.X, point2.Y)
            graphPath.AddLine(point1.X, point1.Y, point3.X, point3.Y)
            graphPath.AddLine(point3.X, point3.Y, point2.X, point2.Y)
            Dim region1 As New Region(graphPath)
            Dim arrowBrush As New SolidBrush(System.Drawing.Color.Yellow)

            ' Filled a arrow of bottom position.
            tempGRAPH.FillRegion(arrowBrush, region1)
            region1.Dispose()
            arrowBrush.Dispose()
            graphPath.Dispose()

            point1 = New Point((offset - 5), 0)
            point2 = New Point(offset, 5)
            point3 = New Point(offset + 5, 0)
            graphPath = New Drawing2D.GraphicsPath()

            graphPath.AddLine(point1.X, point1.Y, point2.X, point2.Y)
            graphPath.AddLine(point1.X, point1.Y, point3.X, point3.Y)
            graphPath.AddLine(point3.X, point3.Y, point2.X, point2.Y)
            region1 = New Region(graphPath)
            arrowBrush = New SolidBrush(System.Drawing.Color.Yellow)

            ' Filled a arrow of top position.
            tempGRAPH.FillRegion(arrowBrush, region1)
            bmpWave.MakeTransparent(Color.White)

            region1.Dispose()
            region1 = Nothing

            arrowBrush.Dispose()
            arrowBrush = Nothing

            graphPath.Dispose()
            graphPath = Nothing

            point1 = Nothing
            point2 = Nothing
            point3 = Nothing

        Catch
            ' If drawing throws, the overlay is set to Nothing, which clears the marker instead of
            ' showing a partial one.
            bmpWave = Nothing
        Finally
            If (penLine IsNot Nothing) Then
                penLine.Dispose()
            End If

            If (tempGRAPH IsNot Nothing) Then
                tempGRAPH.Dispose()
            End If
        End Try

        ' The new image is assigned before the old one is disposed, so the PictureBox never holds
        ' a disposed bitmap.
        Dim oldImage As Image = WaveformBox.Image
        WaveformBox.Image = bmpWave
        If oldImage IsNot Nothing Then oldImage.Dispose()
        WaveformBox.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Opens file slot 1 and decodes through user pointer 1. It then either loads a cached waveform
    ''' or starts a background render that finishes in OnWaveformProgress. The cache sits beside the
    ''' audio with a .wf extension, for example song.mp3 becomes song.wf.
    ''' </summary>
    Private Sub CreateWaveform(ByVal fileName As String)
        If _waveForm IsNot Nothing Then
            _waveForm = Nothing
        End If

        If _fileStreams(1) Is Nothing Then
            _fileStreams(1) = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        End If

        _waveStream = Bass.BASS_StreamCreateFileUser(BASSStreamSystem.STREAMFILE_NOBUFFER, _
                                                  BASSFlag.BASS_SAMPLE_FLOAT Or BASSFlag.BASS_STREAM_DECODE, _
                                                  _fileProcs, _
                                                  New IntPtr(1))

        _log.Debug("creating stream for waveform for {0}. Stream is {1}", _filePath, _waveStream)

        ' If the decode stream cannot be created, no waveform exists, and the later paths that use
        ' _waveForm must cope with Nothing.
        If _waveStream = 0 Then
            _log.Debug("Failed to create stream for {0}.. Error is {1}", _filePath, GetErrorText(Bass.BASS_ErrorGetCode()))
            Exit Sub
        End If

        ' the waveform will render in the background
        _waveForm = New WaveForm(CStr(_waveStream), New WAVEFORMPROC(AddressOf Me.OnWaveformProgress), Me)
        _waveForm.ColorBackground = Color.Black
        _waveForm.ColorLeft = ControlPaint.Dark(AppSettings.Instance.playerWaveformColour1)
        _waveForm.ColorLeft2 = AppSettings.Instance.playerWaveformColour1
        _waveForm.FrameResolution = 0.01F
        _waveForm.CallbackFrequency = 1000
        _waveForm.MarkerLength = 0.4F
        _waveForm.DrawGradient = True
        _waveForm.DrawMarker = CType(531, WaveForm.MARKERDRAWTYPE)
        _waveForm.DrawWaveForm = WaveForm.WAVEFORMDRAWTYPE.HalfMonoFlipped

        ' The stored level scales the drawn waveform in the same way it scales playback.
        _waveForm.GainFactor = _song.LevelReference

        Dim wfoutput As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(_filePath), System.IO.Path.GetFileNameWithoutExtension(_filePath) & ".wf")
        If System.IO.File.Exists(wfoutput) Then

            ' A cached waveform runs the same finishing steps as a completed render (cues, gain,
            ' markers, bitmap, playback sync), just without saving the file again.
            If _waveForm.WaveFormLoadFromFile(wfoutput) Then
                _log.Debug("Generated stream for waveform for {0} (usedone)", wfoutput)
                DetectCueAndGain(_waveForm)
                AddCueMarkers()

                RenderWaveform()
                _waveForm.SyncPlayback(_tempoStream)
            Else
                ' Both render paths repaint first, so the empty or old area clears before progress
                ' arrives.
                Me.Invalidate()
                _waveForm.RenderStart(_waveStream, True, True)
            End If

        Else
            Me.Invalidate()
            _waveForm.RenderStart(_waveStream, True, True)
        End If

    End Sub

    ''' <summary>
    ''' Maps render progress onto the control width. For example, a width of 900 with 300 of 1200
    ''' frames done gives 900 / 1200 × 300 = 225 px.
    ''' </summary>
    Private Sub OnWaveformProgress(ByVal framesDone As Integer, ByVal framesTotal As Integer, ByVal elapsedTime As TimeSpan, ByVal finished As Boolean)
        _renderProgress = Convert.ToInt32(Me.Width / framesTotal * framesDone)

        WaveformBox.Invalidate()

        ' On completion, the progress bar is hidden, any old .wf file is replaced with the new
        ' render, and then cue detection, gain, markers, the bitmap and playback sync follow in
        ' the same order as the cached path.
        If finished Then
            _renderProgress = 0
            Me.Invalidate()
            Dim wfoutput As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(_filePath), System.IO.Path.GetFileNameWithoutExtension(_filePath) & ".wf")
            If System.IO.File.Exists(wfoutput) Then
                System.IO.File.Delete(wfoutput)
            End If
            _waveForm.WaveFormSaveToFile(wfoutput)
            DetectCueAndGain(_waveForm)
            AddCueMarkers()
            RenderWaveform()
            _waveForm.SyncPlayback(_tempoStream)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every marker from the current positions. Start and Mix are always added, and each
    ''' cue is added only when its position is nonzero, labelled with its description or CUE1 to
    ''' CUE3 when that is empty.
    ''' </summary>
    Private Sub AddCueMarkers()
        Dim CueFont As New System.Drawing.Font("Tahoma", 8, System.Drawing.FontStyle.Bold)
        _waveForm.ClearAllMarker()
        _waveForm.MarkerFont = CueFont
        _waveForm.AddMarker("Start", _startPosition)
        _waveForm.AddMarker("Mix", _mixPosition)
        If _cue1Position <> 0 Then
            Dim CueDescription = _song.CueDescription1
            If CueDescription.Length = 0 Then CueDescription = "CUE1"
            _waveForm.AddMarker(CueDescription & " ", _cue1Position)
        End If
        If _cue2Position <> 0 Then
            Dim CueDescription = _song.CueDescription2
            If CueDescription.Length = 0 Then CueDescription = "CUE2"
            _waveForm.AddMarker(CueDescription & " ", _cue2Position)
        End If
        If _cue3Position <> 0 Then
            Dim CueDescription = _song.CueDescription3
            If CueDescription.Length = 0 Then CueDescription = "CUE3"
            _waveForm.AddMarker(CueDescription & " ", _cue3Position)
        End If

    End Sub

    ''' <summary>
    ''' Runs only when the stored BPM is zero or less. It opens file slot 2 and scans on a
    ''' BelowNormal thread so that loading returns at once.
    ''' </summary>
    Private Sub StartBpmDetection()
        _log.Debug("creating stream for BPM for song")
        If _song.BPM <= 0 Then
            If _fileStreams(2) Is Nothing Then
                _fileStreams(2) = New FileStream(_filePath, FileMode.Open, FileAccess.Read)
            End If

            _bpmStream = Bass.BASS_StreamCreateFileUser(BASSStreamSystem.STREAMFILE_NOBUFFER, _
                                                  BASSFlag.BASS_SAMPLE_FLOAT Or BASSFlag.BASS_STREAM_DECODE, _
                                                  _fileProcs, _
                                                  New IntPtr(2))

            If _bpmStream <> 0 Then

                _log.Debug("generated stream for BPM count for song. stream is {0}", _bpmStream)
                Dim runbpmthread As New System.Threading.Thread(AddressOf DetectBpm)
                runbpmthread.Priority = Threading.ThreadPriority.BelowNormal
                runbpmthread.Start()
            Else
                _log.Debug("Failed to generate stream for BPM count - {0}", GetErrorText(Bass.BASS_ErrorGetCode))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Uses the finished waveform to set cue points and gain only where the song record lacks them.
    ''' LevelScanned gates the cue search and PeakScanned gates the gain. Either way, the warning
    ''' sync is rebuilt at mix minus turnPlayerRedSeconds, for example 210 − 10 = 200 s.
    ''' </summary>
    Private Sub DetectCueAndGain(ByVal wave As WaveForm)

        _log.Debug("Determine cue points and normalized gain from WaveForm")

        If Not _song.LevelScanned Then
            _log.Debug("We need to determine the cue")
            ' The start and mix fields are passed ByRef, so the detected points overwrite them in
            ' place.
            wave.GetCuePoints(_startPosition, _mixPosition, AppSettings.Instance.startMarkerThreshold, AppSettings.Instance.mixMarkerThreshold, True)
            _log.Debug("Determined cue points: start {0}, mix {1}", _startPosition, _mixPosition)
            ' Removing before setting keeps exactly one mix sync. The new one is a repeating
            ' BASS_SYNC_POS, replacing the one-time sync set by LoadTrack.
            Bass.BASS_ChannelRemoveSync(_tempoStream, _mixSync)
            _mixSync = Bass.BASS_ChannelSetSync(_tempoStream, _
                                      BASSSync.BASS_SYNC_POS, Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _mixPosition), _
                                      _mixSyncProc, IntPtr.Zero)

            Bass.BASS_ChannelRemoveSync(_tempoStream, _warningSync)
            _warningSync = Bass.BASS_ChannelSetSync(_tempoStream, _
                                      BASSSync.BASS_SYNC_ONETIME, Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _mixPosition - AppSettings.Instance.turnPlayerRedSeconds), _
                                      _warningSyncProc, IntPtr.Zero)
            ' A paused (loaded, not started) stream is moved to the newly found start, so the next
            ' play begins there.
            If BassMix.BASS_Mixer_ChannelIsActive(_tempoStream) = BASSActive.BASS_ACTIVE_PAUSED Then
                BassMix.BASS_Mixer_ChannelSetPosition(_tempoStream, Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _startPosition))
            End If
            PelsaNix.DataRoutines.UpdateSongRange(_songId, _startPosition, _mixPosition)

            ' Labels show the detected points unscaled, since the tempo knob was reset when the
            ' track loaded.
            SetMixTimeTextSafe(Utils.FixTimespan(_mixPosition, "ms"))
            SetPositionTextSafe(Utils.FixTimespan(_startPosition, "ms"))

        Else
            Bass.BASS_ChannelRemoveSync(_tempoStream, _warningSync)
            _warningSync = Bass.BASS_ChannelSetSync(_tempoStream, BASSSync.BASS_SYNC_ONETIME, Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _mixPosition - AppSettings.Instance.turnPlayerRedSeconds), _warningSyncProc, IntPtr.Zero)

        End If

        Dim gain As Single = 0.0F
        If Not _song.PeakScanned Then
            _log.Debug("we need to determine the normalised gain")
            ' Measures the normalisation gain over the frames between the start and mix points. It
            ' stores and persists the result, then applies it to both the waveform drawing and the
            ' live gain DSP.
            _song.LevelReference = wave.GetNormalizationGain(wave.Position2Frames(Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _startPosition)), wave.Position2Frames(Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _mixPosition)), gain)
            _log.Debug("Determined gain factor: {0}db", _song.LevelReference)
            PelsaNix.DataRoutines.UpdateSongLevel(_songId, _song.LevelReference)
            _waveForm.GainFactor = _song.LevelReference
            _gain.Gain = _song.LevelReference
        End If

    End Sub

    ''' <summary>
    ''' Draws the full waveform, including markers and the current colours, into BackgroundImage at
    ''' the box size. Colour changes in ShowPlaying, ShowPaused and ShowStopped take effect only
    ''' through this call. A missing waveform or a drawing failure clears it.
    ''' </summary>
    Private Sub RenderWaveform()

        Try
            If (_waveForm IsNot Nothing) Then
                WaveformBox.BackgroundImage = _waveForm.CreateBitmap(WaveformBox.Width, WaveformBox.Height, -1, -1, True)
            Else
                WaveformBox.BackgroundImage = Nothing
            End If
        Catch
            WaveformBox.BackgroundImage = Nothing
        End Try

    End Sub

    Private Sub OnMixPointReached()
        _mixPointReached = True

        ' Uses the same resource key that RaiseCommand matches for MixPointReached.
        RaiseCommandSafe(ResourceStrings.GetString(320273799))

    End Sub

    ''' <summary>
    ''' Sync callback for the mix point. It runs on a BASS thread, so the work is handed to a new
    ''' thread and the callback returns at once. The new thread sets _mixPointReached and raises the
    ''' command that RaiseCommand maps to MixPointReached.
    ''' </summary>
    Public Sub OnMixSync(ByVal handle As Integer, ByVal channel As Integer, ByVal data As Integer, ByVal user As Integer)

        Dim runthread As New System.Threading.Thread(AddressOf OnMixPointReached)
        runthread.Priority = Threading.ThreadPriority.Highest
        runthread.Start()

    End Sub

    ''' <summary>
    ''' Seeks back to the loop start only while looping is on, so a sync that fires after looping
    ''' ends does nothing.
    ''' </summary>
    Private Sub ReturnToLoopStart()

        If _isLooping Then
            Dim resetposition = Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _loopPosition)
            Bass.BASS_ChannelSetPosition(_tempoStream, resetposition, BASSMode.BASS_POS_BYTES)
        End If

    End Sub

    ''' <summary>
    ''' Hands the seek to a new thread so the BASS callback returns at once.
    ''' </summary>
    Public Sub OnLoopSync(ByVal handle As Integer, ByVal channel As Integer, ByVal data As Integer, ByVal user As Integer)

        Dim runthread As New System.Threading.Thread(AddressOf ReturnToLoopStart)
        runthread.Priority = Threading.ThreadPriority.Highest
        runthread.Start()

    End Sub

    Private Sub RequestPlay()
        RaiseCommandSafe(ResourceStrings.GetString(320273851))
    End Sub

    ''' <summary>
    ''' Fires once at the warning point before the mix. It raises the command that RaiseCommand maps
    ''' to PlayRequested, on a lowest-priority thread.
    ''' </summary>
    Public Sub OnWarningSync(ByVal handle As Integer, ByVal channel As Integer, ByVal data As Integer, ByVal user As Integer)
        Dim runthread As New System.Threading.Thread(AddressOf RequestPlay)
        runthread.Priority = Threading.ThreadPriority.Lowest
        runthread.Start()

    End Sub

    Private Sub OnStreamEnded()
        If Not _mixPointReached Then
            RaiseCommandSafe(ResourceStrings.GetString(320273799))
        End If
        If Not _isCueView Then
            PelsaNix.DataRoutines.RecordPlayed(_songId)
        End If
        ' UnloadTrack touches controls and frees the stream, so it runs on the UI thread. Invoke
        ' keeps this worker waiting until it finishes.
        Me.Invoke(New ActionHandler(AddressOf UnloadTrack))
    End Sub

    ''' <summary>
    ''' Sync callback for end of stream. OnStreamEnded raises the MixPointReached command only if the
    ''' mix point was never reached, so a track announces it once. It records the play unless in cue
    ''' view, then unloads.
    ''' </summary>
    Public Sub OnEndSync(ByVal handle As Integer, ByVal channel As Integer, ByVal data As Integer, ByVal user As Integer)
        Dim runthread As New System.Threading.Thread(AddressOf OnStreamEnded)
        runthread.Priority = Threading.ThreadPriority.Normal
        runthread.Start()

    End Sub

    ''' <summary>
    ''' Runs when a volume slide ends, which is how a FadeOut finishes: the stream stops and the
    ''' deck unloads on the UI thread.
    ''' </summary>
    Private Sub StopStream()
        Bass.BASS_ChannelStop(_tempoStream)
        Me.Invoke(New ActionHandler(AddressOf UnloadTrack))
    End Sub

    Public Sub OnSlideSync(ByVal handle As Integer, ByVal channel As Integer, ByVal data As Integer, ByVal user As Integer)
        Dim runthread As New System.Threading.Thread(AddressOf StopStream)
        runthread.Priority = Threading.ThreadPriority.Normal
        runthread.Start()

    End Sub

    ''' <summary>
    ''' BASS calls this when it frees a user-file stream. Closing and emptying the slot lets the
    ''' next load open a fresh FileStream for that index.
    ''' </summary>
    Private Sub CloseFileStream(ByVal user As IntPtr)

        If _fileStreams(user.ToInt32) Is Nothing Then Exit Sub

        _fileStreams(user.ToInt32).Close()
        _fileStreams(user.ToInt32) = Nothing

    End Sub

    ''' <summary>
    ''' Reports 0 when the slot is empty.
    ''' </summary>
    Private Function GetFileStreamLength(ByVal user As IntPtr) As Long
        If _fileStreams(user.ToInt32) Is Nothing Then Return 0
        Return _fileStreams(user.ToInt32).Length
    End Function

    ''' <summary>
    ''' Reads up to length bytes for BASS and copies back only what was read. For encrypted audio,
    ''' every bit is inverted, so byte 0x0F arrives as 0xF0 and a second inversion restores it. Any
    ''' exception returns 0, which BASS takes as no data.
    ''' </summary>
    Private Function ReadFileStream(ByVal buffer As IntPtr, ByVal length As Integer, ByVal user As IntPtr) As Integer

        If _fileStreams(user.ToInt32) Is Nothing Then Return 0

        Try

            Dim bytesread As Integer
            Dim data(length - 1) As Byte
            bytesread = _fileStreams(user.ToInt32).Read(data, 0, length)
            If _song.EncryptedAudio Then
                ' BitArray.Not inverts in place and returns the same array, and CopyTo writes the
                ' inverted bits back over data.
                Dim MyBitArray As BitArray = New BitArray(data)
                Dim notarray = MyBitArray.Not
                notarray.CopyTo(data, 0)
            End If

            System.Runtime.InteropServices.Marshal.Copy(data, 0, buffer, bytesread)
            Return bytesread

        Catch
            Return 0

        End Try

    End Function

    ''' <summary>
    ''' BASS gives absolute offsets, so the seek is always from the start of the file. A failure
    ''' returns False for BASS to handle.
    ''' </summary>
    Private Function SeekFileStream(ByVal offset As Long, ByVal user As IntPtr) As Boolean

        If _fileStreams(user.ToInt32) Is Nothing Then Return False

        Try
            _fileStreams(user.ToInt32).Seek(offset, SeekOrigin.Begin)
            Return True
        Catch
            Return False
        End Try

    End Function

    Public Function GetDeckNumber() As Integer
        Return _deckNumber
    End Function

    Public Sub SetDeckNumber(ByVal value As Integer)
        If value > 0 Then _deckNumber = value
    End Sub

    Public Function GetFilePath() As String
        Return _filePath
    End Function

    ''' <summary>
    ''' A nonempty path triggers LoadTrack, which looks up the song id from the path. Unlike
    ''' LoadSlot, this path does not set _isLoading.
    ''' </summary>
    Public Sub SetFilePath(ByVal value As String)

        _filePath = value
        If _filePath <> String.Empty Then
            LoadTrack()
        End If

    End Sub

    Public Function GetChannelSlot() As Integer
        Return _channelSlot
    End Function

    Public Sub SetChannelSlot(ByVal value As Integer)
        _channelSlot = value
    End Sub

    Public Function GetSongId() As Integer
        Return _songId
    End Function

    ''' <summary>
    ''' Clears the path so that LoadTrack resolves it from the id. An id of 0 is stored but loads
    ''' nothing, leaving any current track as it is.
    ''' </summary>
    Public Sub LoadSlot(ByVal value As Integer)
        _songId = value
        _filePath = String.Empty
        If _songId <> 0 Then
            _isLoading = True
            LoadTrack()
        End If
    End Sub

    Public ReadOnly Property IsLoaded() As Boolean
        Get
            Return _isLoaded
        End Get
    End Property

    ''' <summary>
    ''' Stops and shows the stopped state, which raises PlaybackStopped and records the play unless
    ''' fading. It then raises the TrackEjected command and unloads.
    ''' </summary>
    Public Sub StopAndClear()
        Bass.BASS_ChannelStop(_tempoStream)
        Me.ShowStopped()

        RaiseCommandSafe(ResourceStrings.GetString(320273022))

        Me.UnloadTrack()
    End Sub

    ''' <summary>
    ''' Slides volume to 0 over fadingTime milliseconds. The slide sync then stops and unloads the
    ''' deck, so a fade always ends in an unload.
    ''' </summary>
    Public Sub FadeOut()
        If _isPlaying Then
            Bass.BASS_ChannelSlideAttribute(_tempoStream, BASSAttribute.BASS_ATTRIB_VOL, 0.0F, AppSettings.Instance.fadingTime)
            _isFading = True
        End If
    End Sub

    ''' <summary>
    ''' Plays from the start marker. A request during loading is deferred. A failed seek is only
    ''' logged, but a failed play unloads and shows the error for 2 s.
    ''' </summary>
    Public Sub PlayFromCue()

        If _isLoading Then
            _playWhenLoaded = True
            Exit Sub
        End If

        If _isLoaded Then 'Not playing already so lets play

            If Not Bass.BASS_ChannelSetPosition(_tempoStream, Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _startPosition), BASSMode.BASS_POS_BYTES) Then
                LogFile.AppendToLog("failed to set position to cue " & _deckNumber & " position: " & Me.GetErrorText(Bass.BASS_ErrorGetCode()))
            End If
            If Not Bass.BASS_ChannelPlay(_tempoStream, False) Then
                Me.UnloadTrack()

                Me.SetMessage("Failed to start channel playing: " & Me.GetErrorText(Bass.BASS_ErrorGetCode()))
                Me.MessageTimer.Enabled = True
                Exit Sub
            Else
                Me.ShowPlaying()
            End If
        End If
    End Sub

    Private Sub SetMessage(ByVal message As String)
        _message = message
        WaveformBox.Invalidate()
    End Sub

    Public Sub FinishSeek()
        Me.StopToCue()
    End Sub

    ''' <summary>
    ''' Resolves in this order: defer while loading, ignore when nothing is loaded, end a cue
    ''' preview as a pause, pause while playing, otherwise play. Play and pause go through BassMix
    ''' because the stream is a mixer source.
    ''' </summary>
    Public Sub TogglePlayPause()
        If _isLoading Then
            _playWhenLoaded = True
            Exit Sub
        End If

        If Not _isLoaded Then
            Exit Sub
        End If

        If CuePreviewTimer.Enabled Then
            CuePreviewTimer.Enabled = False
            BassMix.BASS_Mixer_ChannelPause(_tempoStream)
            ShowPaused()
        Else

            If _isPlaying Then
                ' The position is captured before pausing, for CurrentPosition and for jogging
                ' from the paused point.
                _pausedPosition = Bass.BASS_ChannelBytes2Seconds(_tempoStream, Bass.BASS_ChannelGetPosition(_tempoStream, BASSMode.BASS_POS_BYTES))
                BassMix.BASS_Mixer_ChannelPause(_tempoStream)
                ShowPaused()
            Else

                ' Resuming from pause and starting from stop take the same path, because a stopped
                ' stream already sits at the start point.
                If _isPaused Then
                    BassMix.BASS_Mixer_ChannelPlay(_tempoStream)
                    ShowPlaying()
                Else
                    BassMix.BASS_Mixer_ChannelPlay(_tempoStream)
                    ShowPlaying()
                End If

            End If
        End If

    End Sub

    Public Sub OnStopClicked(ByVal sender As Object, ByVal e As EventArgs)
        StopButton_Click(sender, e)
    End Sub

    Public Sub OnJogForwardClicked(ByVal sender As Object, ByVal e As EventArgs)
        JogForward(sender, e)
    End Sub

    Public Sub OnJogBackwardClicked(ByVal sender As Object, ByVal e As EventArgs)
        JogBackward(sender, e)
    End Sub

    Public Sub OnTempoKnobUpClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' Each click moves one step, and the knob is kept within −40 to +40.
        If TempoKnob.KnobValue < 40 Then TempoKnob.KnobValue += 1

    End Sub

    Public Sub OnTempoKnobDownClicked(ByVal sender As Object, ByVal e As EventArgs)

        If TempoKnob.KnobValue > -40 Then TempoKnob.KnobValue -= 1

    End Sub

    Private Sub PlayerPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        If Not _isLoaded Then
            RaiseCommandSafe(ResourceStrings.GetString(320273811))
        End If

    End Sub

    ''' <summary>
    ''' Creates the DSPs, file callbacks and sync delegates once per control. LoadTrack uses all of
    ''' them, so a load before this handler runs would find them unset. Buttons start disabled until
    ''' a track loads.
    ''' </summary>
    Private Sub PlayerPanel_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        If (Me.DesignMode()) Then Exit Sub

        If _streamMode = 0 Then
            _log.Debug("Controls Init: Need to init Bass Mixer add on for Master channel {0}", _channelSlot)
            WasapiDevices.StartDevice(_channelSlot)
        Else
            AsioOutputManager.StartAsioOutput(_channelSlot)
        End If

        If _channelMode = 0 Then
            _log.Debug("Controls Init: Need to init Bass Mixer add on for MIC channel {0}", _streamIndex)
            WasapiDevices.StartDevice(_streamIndex)
        Else
            AsioOutputManager.StartAsioOutput(_streamIndex)
        End If

        MessageTimer.Interval = 2000

        SetControlEnabled(Cue1Button, False)
        SetControlEnabled(Cue2Button, False)
        SetControlEnabled(Cue3Button, False)
        SetControlEnabled(StopButton, False)
        SetControlEnabled(PlayPauseButton, False)
        SetControlEnabled(EjectButton, False)
        PositionTimer.Enabled = False
        ' A 5 ms interval keeps the marker and labels close to real time during playback.
        PositionTimer.Interval = 5
        CuePreviewTimer.Enabled = False
        CuePreviewTimer.Interval = 500
        _gain = New DSP_Gain()
        _peakMeter = New DSP_PeakLevelMeter()

        _fileProcs = New BASS_FILEPROCS(New FILECLOSEPROC(AddressOf Me.CloseFileStream), New FILELENPROC(AddressOf Me.GetFileStreamLength), New FILEREADPROC(AddressOf Me.ReadFileStream), New FILESEEKPROC(AddressOf Me.SeekFileStream))

        ' Each sync delegate is built in its own Try, so one failure leaves the others usable and
        ' only logs.
        Try
            _mixSyncProc = New SYNCPROC(AddressOf Me.OnMixSync)
        Catch ex As Exception
            LogFile.AppendToLog("pos sync not set " & ex.Message)
        End Try
        Try
            _endSyncProc = New SYNCPROC(AddressOf Me.OnEndSync)
        Catch ex As Exception
            LogFile.AppendToLog("stopped sync not set " & ex.Message)

        End Try
        Try
            _slideSyncProc = New SYNCPROC(AddressOf Me.OnSlideSync)
        Catch ex As Exception
            LogFile.AppendToLog("end sync not set " & ex.Message)

        End Try
        Try
            _warningSyncProc = New SYNCPROC(AddressOf Me.OnWarningSync)
        Catch ex As Exception
            LogFile.AppendToLog("rev 10 sync not set " & ex.Message)

        End Try
        Try
            _loopSyncProc = New SYNCPROC(AddressOf Me.OnLoopSync)
        Catch ex As Exception
            LogFile.AppendToLog("rev Volume sync not set " & ex.Message)

        End Try

        _filePath = String.Empty

    End Sub

    ''' <summary>
    ''' Raises PlaybackPaused before updating the flags, then switches the button to play, recolours
    ''' the waveform and allows eject. It uses _waveForm, which CreateWaveform sets during load.
    ''' </summary>
    Private Sub ShowPaused()
        RaiseEvent PlaybackPaused(Me)
        _isPaused = True
        _isPlaying = False
        _isStopped = False

        SetControlProperty(PlayPauseButton, "image", ImageResources.btn_play)

        _waveForm.ColorLeft = ControlPaint.Dark(AppSettings.Instance.playerPausedColour)
        _waveForm.ColorLeft2 = AppSettings.Instance.playerPausedColour

        RenderWaveform()
        SetControlEnabled(EjectButton, True)

    End Sub

    ''' <summary>
    ''' Raises PlaybackStarted, disables eject while playing, and switches to the pause image.
    ''' Clearing _mixPointReached lets the next pass of the mix point raise MixPointReached again.
    ''' It starts the position timer.
    ''' </summary>
    Private Sub ShowPlaying()
        RaiseEvent PlaybackStarted(Me)

        _isPlaying = True
        _isStopped = False
        _isPaused = False
        SetControlEnabled(EjectButton, False)
        SetControlEnabled(StopButton, True)
        _waveForm.ColorLeft = ControlPaint.Dark(AppSettings.Instance.playerFinal10SecondColour)
        _waveForm.ColorLeft2 = AppSettings.Instance.playerFinal10SecondColour
        RenderWaveform()

        SetControlProperty(PlayPauseButton, "image", ImageResources.btn_pause)

        _mixPointReached = False
        PositionTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Parks the deck at its start. Labels divide by the tempo ratio, so start 12 s and mix 180 s
    ''' at ratio 1.2 show 10 s and 150 s. It redraws the marker at the start and records the play
    ''' unless in cue view. A fading stop records the play and unloads instead.
    ''' </summary>
    Private Sub ShowStopped()

        If Not _isFading Then

            RaiseEvent PlaybackStopped(Me, _songId)

            _isStopped = True
            _isPlaying = False
            _isPaused = False
            PositionTimer.Enabled = False

            LeftChannelMeter.Value = 0
            RightChannelMeter.Value = 0
            _lastLeftLevel = -1
            _lastRightLevel = -1

            Dim streamratio As Single = BassFx.BASS_FX_TempoGetRateRatio(_tempoStream)
            If streamratio = 0 Then streamratio = 1

            Me.SetPositionTextSafe(Utils.FixTimespan(_startPosition / streamratio, "ms"))
            Me.SetMixTimeTextSafe(Utils.FixTimespan(_mixPosition / streamratio, "ms"))
            _waveForm.ColorLeft = ControlPaint.Dark(AppSettings.Instance.playerWaveformColour1)
            _waveForm.ColorLeft2 = AppSettings.Instance.playerWaveformColour1

            RenderWaveform()
            DrawPositionMarker(Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _startPosition), Bass.BASS_ChannelGetLength(_tempoStream, BASSMode.BASS_POS_BYTES))
            SetControlEnabled(StopButton, False)

            SetControlEnabled(EjectButton, True)

            SetControlProperty(PlayPauseButton, "image", ImageResources.btn_play)

            If Not _isCueView Then
                PelsaNix.DataRoutines.RecordPlayed(_songId)
            End If
        Else
            If Not _isCueView Then
                PelsaNix.DataRoutines.RecordPlayed(_songId)
            End If
            UnloadTrack()
        End If
    End Sub

    ''' <summary>
    ''' Clears the fade flag first so that ShowStopped parks rather than unloads. A running preview
    ''' becomes a pause, a playing stream is paused and returned to the start, and an already paused
    ''' stream is left alone.
    ''' </summary>
    Private Sub StopToCue()
        If _isLoaded Then

            _isFading = False
            If CuePreviewTimer.Enabled Then
                CuePreviewTimer.Enabled = False
                BassMix.BASS_Mixer_ChannelPause(_tempoStream)
                ShowPaused()

            Else
                If _isPlaying Then
                    BassMix.BASS_Mixer_ChannelPause(_tempoStream)
                    ' This overload takes seconds, so _startPosition needs no byte conversion.
                    Bass.BASS_ChannelSetPosition(_tempoStream, _startPosition)
                    ShowStopped()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes the stream from whichever mixer holds it and re-adds it to the main output. The
    ''' pause flag is added unless playing, so switching outputs never starts or stops playback.
    ''' </summary>
    Private Sub AttachToMainOutput()
        If (Me.DesignMode()) Then Exit Sub

        Dim newflags As Integer = 0
        If _isPlaying Then newflags = 0 Else newflags = BASSFlag.BASS_MIXER_PAUSE

        BassMix.BASS_Mixer_ChannelRemove(_tempoStream)

        Select Case _streamMode
            Case (0)

                BassMix.BASS_Mixer_StreamAddChannel(WasapiDevices._deviceMixerHandles(_channelSlot), _tempoStream, CType(BASSFlag.BASS_DEFAULT Or newflags, BASSFlag))

            Case 1

                BassMix.BASS_Mixer_StreamAddChannel(AsioOutputManager._mixerHandles(_channelSlot), _tempoStream, CType(_streamFlags Or newflags, BASSFlag))

        End Select
    End Sub

    ''' <summary>
    ''' The cue output counterpart of AttachToMainOutput. It picks the WASAPI or ASIO mixer by
    ''' _channelMode and keeps the same pause-flag rule.
    ''' </summary>
    Private Sub AttachToCueOutput()

        If (Me.DesignMode()) Then Exit Sub

        Dim newflags As Integer = 0
        If _isPlaying Then newflags = 0 Else newflags = BASSFlag.BASS_MIXER_PAUSE

        BassMix.BASS_Mixer_ChannelRemove(_tempoStream)

        Select Case _channelMode
            Case (0)

                BassMix.BASS_Mixer_StreamAddChannel(WasapiDevices._deviceMixerHandles(_channelIndex), _tempoStream, CType(BASSFlag.BASS_DEFAULT Or newflags, BASSFlag))
            Case 1

                BassMix.BASS_Mixer_StreamAddChannel(AsioOutputManager._mixerHandles(_streamIndex), _tempoStream, CType(_channelIndex Or newflags, BASSFlag))

        End Select
    End Sub

    ''' <summary>
    ''' Resolves the path from the id or the id from the path, and gives up with a 2 s message if
    ''' the file is missing. It frees the previous streams, builds decode, tempo and mixer links,
    ''' loads markers, DSPs, labels and syncs, and then starts waveform and BPM work. A deferred
    ''' play starts last.
    ''' </summary>
    Private Sub LoadTrack()
        If _filePath.Length = 0 Then
            _filePath = PelsaNix.DataRoutines.GetFilenameById(_songId)
        Else
            If System.IO.File.Exists(_filePath) Then
                _songId = PelsaNix.DataRoutines.GetIdByName(_filePath)
            End If
        End If

        If System.IO.File.Exists(_filePath) = False Then
            ' Both flags are cleared so a pending play does not fire on a later load.
            _isLoading = False
            _playWhenLoaded = False
            _log.Debug("cue-{0} - File does not exist. {1}", _deckNumber, _filePath)

            Me.SetMessage("File does not exist")
            MessageTimer.Enabled = True
            Exit Sub
        End If

        If _isPlaying Then
            Bass.BASS_ChannelStop(_tempoStream)
        End If
        ' Streams from a previous track are freed before new ones are created, so handles are not
        ' leaked when a loaded deck is reloaded.
        If _isLoaded Then
            Bass.BASS_StreamFree(_decodeStream)
            Bass.BASS_StreamFree(_bpmStream)
            Bass.BASS_StreamFree(_tempoStream)
            Bass.BASS_StreamFree(_waveStream)
        End If

        _song = PelsaNix.DataRoutines.LoadSongById(_songId)

        If _fileStreams(0) Is Nothing Then
            _fileStreams(0) = New FileStream(_filePath, FileMode.Open, FileAccess.Read)
        End If
        ' BASS_ASYNCFILE lets BASS read ahead on its own thread through the same callbacks.
        _decodeStream = Bass.BASS_StreamCreateFileUser(BASSStreamSystem.STREAMFILE_NOBUFFER, _
                                                  BASSFlag.BASS_ASYNCFILE Or BASSFlag.BASS_STREAM_DECODE Or BASSFlag.BASS_SAMPLE_FLOAT, _
                                                  _fileProcs, _
                                                  New IntPtr(0))
        If _decodeStream <> 0 Then
            _tempoStream = BassFx.BASS_FX_TempoCreate(_decodeStream, BASSFlag.BASS_SAMPLE_FLOAT Or BASSFlag.BASS_STREAM_DECODE)
        Else
            Me.SetMessage("Failed to start channel playing: " & Me.GetErrorText(Bass.BASS_ErrorGetCode()))
            Me.MessageTimer.Enabled = True

            _log.Debug("failed to create play stream to bass. error {0}", Me.GetErrorText(Bass.BASS_ErrorGetCode()))
            ' A failed decode stream raises the command RaiseCommand maps to PlayRequested, so the
            ' host hears of it.
            Me.RaiseCommandSafe(ResourceStrings.GetString(320273851))
            _isLoading = False
            Return
        End If

        If _tempoStream <> 0 Then
            _isLoaded = True

            Select Case _streamMode
                Case 0

                    ' The stream joins the mixer paused. Nothing sounds until a play call unpauses
                    ' it.
                    BassMix.BASS_Mixer_StreamAddChannel(WasapiDevices._deviceMixerHandles(_channelSlot), _tempoStream, BASSFlag.BASS_MIXER_PAUSE)
                Case 1
                    BassMix.BASS_Mixer_StreamAddChannel(AsioOutputManager._mixerHandles(_channelSlot), _tempoStream, CType(BASSFlag.BASS_MIXER_PAUSE Or _streamFlags, BASSFlag))
            End Select

            SetControlEnabled(EjectButton, True)
            SetControlEnabled(ViewToggleButton, True)
            SetControlEnabled(PlayPauseButton, True)
            _mixPosition = _song.Mix

            _startPosition = _song.Start
            _cue1Position = _song.CueMarker1
            _cue2Position = _song.CueMarker2
            _cue3Position = _song.CueMarker3

            If _cue1Position <> 0 Then

                SetControlEnabled(Cue1Button, True)
            End If
            If _cue2Position <> 0 Then

                SetControlEnabled(Cue2Button, True)
            End If
            If _cue3Position <> 0 Then

                SetControlEnabled(Cue3Button, True)
            End If
            SetMessage(String.Format("{0} - {1}", _song.Title, _song.Artist))
            Dim level As Single = _song.LevelReference
            ' An unscanned level of 0 becomes 1, so the track plays at unity gain instead of
            ' silence.
            If level = 0 Then level = 1
            _gain.ChannelHandle = _tempoStream
            _gain.Gain = level
            _gain.DSPPriority = 10
            _gain.Start()

            _peakMeter.ChannelHandle = _tempoStream
            ' 0.016 s between meter updates gives roughly 60 notifications a second.
            _peakMeter.UpdateTime = 0.016F
            _peakMeter.DSPPriority = 5
            _peakMeter.Start()

            Me.SetMixTimeTextSafe(Utils.FixTimespan(_mixPosition, "ms"))

            Me.SetPositionTextSafe(Utils.FixTimespan(_startPosition, "ms"))

            SetBpmTextSafe(String.Format("{0}bpm", _song.BPM))

            ' The end sync leads to OnStreamEnded, which records, announces and unloads.
            _endSync = Bass.BASS_ChannelSetSync(_tempoStream, BASSSync.BASS_SYNC_END, 0, _endSyncProc, IntPtr.Zero)

            ' One-time sync: it fires on the first pass of the mix point. Cue detection and marker
            ' drags replace it with a repeating one.
            _mixSync = Bass.BASS_ChannelSetSync(_tempoStream, BASSSync.BASS_SYNC_ONETIME, Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _mixPosition), _mixSyncProc, IntPtr.Zero)

            ' Fires when any attribute slide on the stream ends, which FadeOut relies on to stop
            ' the deck.
            _slideSync = Bass.BASS_ChannelSetSync(_tempoStream, BASSSync.BASS_SYNC_SLIDE, _
                                      0, _slideSyncProc, IntPtr.Zero)

            ' The stream is positioned at the start before the waveform is created, so cue
            ' detection's paused seek and the first play both begin there.
            Bass.BASS_ChannelSetPosition(_tempoStream, _startPosition)
            Me.CreateWaveform(_filePath)
            Me.StartBpmDetection()

            _isLoading = False
            If _playWhenLoaded Then
                _playWhenLoaded = False
                BassMix.BASS_Mixer_ChannelPlay(_tempoStream)
                ShowPlaying()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Frees only the tempo stream. The other streams are freed by UnloadTrack.
    ''' </summary>
    Private Sub PlayerPanel_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed

        If _tempoStream <> 0 Then
            Bass.BASS_StreamFree(_tempoStream)
        End If

    End Sub

    Private Sub PlayerPanel_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop
        ' Drops are accepted only while not playing and only as a copy. The data must be an
        ' Integer song id.
        If ((_isPlaying = False) _
                    AndAlso (e.AllowedEffect = DragDropEffects.Copy)) Then
            Dim songkey As Integer = CInt(e.Data.GetData(GetType(Integer)))
            UnloadTrack()
            _songId = songkey
            LoadSlot(_songId)
            Me.Cursor = Cursors.Default

        End If
        ' The effect is reset after every drop.
        e.Effect = DragDropEffects.None
    End Sub

    Private Sub PlayerPanel_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter

        ' When the condition fails, the drag effect stays at its default, so the cursor shows a
        ' drop as refused.
        If ((_isPlaying = False) _
                    AndAlso (e.AllowedEffect = DragDropEffects.Copy)) Then
            e.Effect = DragDropEffects.Copy
            Me.Cursor = Cursors.Arrow

        End If
    End Sub

    Private Sub PlayerPanel_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DragLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns the deck to empty. The DSPs are stopped before the stream they attach to is freed,
    ''' all four streams are released, and then controls, labels, markers and flags are reset. It
    ''' touches controls directly, so callers on other threads go through Invoke. _songId is kept.
    ''' </summary>
    Private Sub UnloadTrack()

        _isCueView = False

        _gain.Stop()
        _peakMeter.Stop()

        Bass.BASS_StreamFree(_tempoStream)

        Bass.BASS_StreamFree(_decodeStream)
        Bass.BASS_StreamFree(_waveStream)
        ' BPM resources tied to the stream are released before the stream itself is freed.
        BassFx.BASS_FX_BPM_Free(_bpmStream)
        Bass.BASS_StreamFree(_bpmStream)

        _tempoStream = 0
        _decodeStream = 0

        _filePath = Nothing

        PositionTimer.Enabled = False
        SetTempoKnobSafe(0)
        LeftChannelMeter.Value = 0
        RightChannelMeter.Value = 0

        SetMessage(String.Empty)
        SetBpmTextSafe(String.Empty)

        ClearWaveformSafe()

        _loopPosition = 0.0
        _loopEnd = 0.0
        _cue1Position = 0.0
        _cue2Position = 0.0
        _cue3Position = 0.0

        SetControlEnabled(Cue1Button, False)
        SetControlEnabled(Cue2Button, False)
        SetControlEnabled(Cue3Button, False)
        SetControlEnabled(StopButton, False)
        SetControlEnabled(PlayPauseButton, False)
        SetControlEnabled(EjectButton, False)
        SetControlEnabled(ViewToggleButton, False)

        SetMixTimeTextSafe(Utils.FixTimespan(0.0, "ms"))

        Me.SetPositionTextSafe(Utils.FixTimespan(0.0, "ms"))

        _song = Nothing

        _isPlaying = False
        _isPaused = False
        _isStopped = False

        _isLooping = False

        _isLoaded = False

        WaveformBox.Invalidate()
    End Sub

    Private Function TranslateBpm(ByVal bpmStream As Integer, ByVal tempoStream As Integer) As Single
        ' Passes the tempo rate ratio as a percentage, for example 1.1 becomes 110, so the
        ' detected BPM is translated to the current tempo.
        Return (BassFx.BASS_FX_BPM_Translate(bpmStream, (BassFx.BASS_FX_TempoGetRateRatio(tempoStream) * 100), BASSFXBpmTrans.BASS_FX_BPM_TRAN_PERCENT2))
    End Function

    ''' <summary>
    ''' The waveform fills all but the bottom 35 px and the right panel. Buttons run left to right
    ''' along the bottom. Both meters share the width left after the last button, minus 6 px: the
    ''' left-channel meter sits level with the button tops, the right-channel meter level with
    ''' their bottoms.
    ''' </summary>
    Private Sub PlayerPanel_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize

        ' Minimised or zero sizes are skipped, so no control gets a negative size.
        If Me.Size.Width <= 0 Then Exit Sub
        If Me.Size.Height <= 0 Then Exit Sub

        WaveformBox.Top = 0
        WaveformBox.Height = Me.Height - 35
        WaveformBox.Width = Me.Width - ControlPanel.Width
        WaveformBox.Left = 0

        EjectButton.Left = 2
        EjectButton.Top = Me.Height - 32

        StopButton.Top = EjectButton.Top

        StopButton.Left = EjectButton.Width + 3

        PlayPauseButton.Top = EjectButton.Top

        PlayPauseButton.Left = StopButton.Left + StopButton.Width + 2

        ViewToggleButton.Top = EjectButton.Top

        ViewToggleButton.Left = PlayPauseButton.Left + PlayPauseButton.Width + 2

        Cue1Button.Top = EjectButton.Top

        Cue2Button.Top = EjectButton.Top

        Cue3Button.Top = EjectButton.Top

        Cue1Button.Left = ViewToggleButton.Left + ViewToggleButton.Width + 2

        Cue2Button.Left = Cue1Button.Left + Cue1Button.Width + 1

        Cue3Button.Left = Cue2Button.Left + Cue2Button.Width + 1

        LeftChannelMeter.Height = 13

        RightChannelMeter.Height = 13

        ' Meter width example: a width of 600, a control panel of 100 and the Cue3 right edge at
        ' 300 give 600 − 300 − 100 − 6 = 194 px.
        LeftChannelMeter.Width = Me.Width - Cue3Button.Left - Cue3Button.Width - ControlPanel.Width

        LeftChannelMeter.Width -= 6

        RightChannelMeter.Width = LeftChannelMeter.Width

        LeftChannelMeter.Left = Cue3Button.Left + Cue3Button.Width + 3

        RightChannelMeter.Left = LeftChannelMeter.Left
        LeftChannelMeter.Top = Me.Height - 32
        RightChannelMeter.Top = EjectButton.Top + EjectButton.Height - RightChannelMeter.Height

        ControlPanel.Height = Me.Height

        ControlPanel.Left = Me.Width - ControlPanel.Width

        ' The waveform bitmap is drawn at a fixed size, so it is rebuilt to fit the new box.
        If _waveForm IsNot Nothing Then
            RenderWaveform()
        End If

    End Sub

    ''' <summary>
    ''' Shows elapsed time and time to mix, both scaled by tempo. Position 60 s, mix 180 s and ratio
    ''' 1.2 show 50 s and 100 s. Past the mix point, the mix label holds at zero. Errors are logged
    ''' instead of stopping the timer.
    ''' </summary>
    Private Sub PositionTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles PositionTimer.Tick

        Try

            Dim playPosition As Double = 0
            Dim checkposition As Integer
            checkposition = Bass.BASS_ChannelGetPosition(_tempoStream)
            playPosition = Bass.BASS_ChannelBytes2Seconds(_tempoStream, checkposition)

            ' The marker is drawn only after playback has moved past zero.
            If (playPosition > 0) Then DrawPositionMarker(checkposition, Bass.BASS_ChannelGetLength(_tempoStream))
            Dim streamratio = BassFx.BASS_FX_TempoGetRateRatio(_tempoStream)
            If streamratio = 0 Then streamratio = 1

            SetPositionTextSafe(Utils.FixTimespan(playPosition / streamratio, "ms"))

            If (playPosition < _mixPosition) Then
                SetMixTimeTextSafe(Utils.FixTimespan(_mixPosition / streamratio - playPosition / streamratio, "ms"))
            Else
                SetMixTimeTextSafe(Utils.FixTimespan(0, "ms"))
            End If

        Catch ex As Exception
            _log.Error(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the BPM thread. It stores the percent for the progress bar and asks for a repaint.
    ''' </summary>
    Private Sub OnBpmProgress(ByVal channel As Integer, ByVal percent As Single, ByVal user As IntPtr)
        _bpmProgress = percent
        Invalidate()
    End Sub

    ''' <summary>
    ''' Runs on its own thread. A track whose mix point is at most 300 s is scanned in full, and
    ''' longer ones only over the first 301 s. The BPM range from settings is packed into one value
    ''' by MakeLong. A result of −1 means failure and is not saved.
    ''' </summary>
    Private Sub DetectBpm()

        _log.Debug("Determining BPM of {0}", IO.Path.GetFileName(_filePath))

        _bpmProgressProc = New BPMPROGRESSPROC(AddressOf OnBpmProgress)

        If _mixPosition <= 300 Then
            Bpm = BassFx.BASS_FX_BPM_DecodeGet(_bpmStream, 0, Bass.BASS_ChannelBytes2Seconds(_bpmStream, Bass.BASS_ChannelGetLength(_bpmStream)), Utils.MakeLong(AppSettings.Instance.BPM_Minimum, AppSettings.Instance.BPM_Maximum), BASSFXBpm.BASS_FX_BPM_MULT2, _bpmProgressProc, IntPtr.Zero)
        Else
            Bpm = BassFx.BASS_FX_BPM_DecodeGet(_bpmStream, 0, 301, Utils.MakeLong(AppSettings.Instance.BPM_Minimum, AppSettings.Instance.BPM_Maximum), BASSFXBpm.BASS_FX_BPM_MULT2, _bpmProgressProc, IntPtr.Zero)
        End If

        _bpmProgress = 0.0
        Invalidate()

        If Bpm = -1 Then
            _log.Error("BPM count failed - {0}", GetErrorText(Bass.BASS_ErrorGetCode))
            Exit Sub
        End If

        _log.Debug("determined BPM of {0}", Bpm)

        SetBpmTextSafe(String.Format("{0}bpm", Bpm))

        PelsaNix.DataRoutines.UpdateSongBpm(_songId, CDbl(Bpm))

    End Sub

    ''' <summary>
    ''' Loops a half-second preview from the start marker: each tick seeks back to the start and
    ''' plays again if playback has stopped.
    ''' </summary>
    Private Sub CuePreviewTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles CuePreviewTimer.Tick

        Bass.BASS_ChannelSetPosition(_tempoStream, _startPosition)

        If Bass.BASS_ChannelIsActive(_tempoStream) <> BASSActive.BASS_ACTIVE_PLAYING Then

            Bass.BASS_ChannelPlay(_tempoStream, False)

        End If

    End Sub

    Private Sub WaveformBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WaveformBox.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then

            _mouseDown = True

        End If

    End Sub

    ''' <summary>
    ''' Converts the pointer x to seconds. Being within 3 s of the mix point wins over being within
    ''' 3 s of the start, so with start 10 s and mix 12 s a pointer at 11 s grabs Mix.
    ''' </summary>
    Private Sub WaveformBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WaveformBox.MouseMove

        If _waveForm Is Nothing Then Exit Sub

        Dim mousePos As Double = Bass.BASS_ChannelBytes2Seconds(_tempoStream, _waveForm.GetBytePositionFromX(e.X, WaveformBox.Width, -1, -1))

        _dragStart = False

        _dragMix = False

        If mousePos > _mixPosition - 3 And mousePos < _mixPosition + 3 Then

            Me.Cursor = Cursors.SizeWE

            _dragMix = True

        ElseIf mousePos > _startPosition - 3 And mousePos < _startPosition + 3 Then

            Me.Cursor = Cursors.SizeWE

            _dragStart = True

        Else

            Me.Cursor = Cursors.Default

        End If

        If Not _mouseDown Then Exit Sub

        If _mouseDown Then

            If (_dragStart) Then

                _startPosition = mousePos
                _waveForm.AddMarker("Start", _startPosition)
                RenderWaveform()

            End If

            If (_dragMix) Then

                _mixPosition = mousePos

                ' The mix and warning syncs are rebuilt at the dragged mix point, so announcements
                ' follow the marker at once. Both are set as repeating BASS_SYNC_POS here.
                Bass.BASS_ChannelRemoveSync(_tempoStream, _mixSync)
                _mixSync = Bass.BASS_ChannelSetSync(_tempoStream, _
                                      BASSSync.BASS_SYNC_POS, Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _mixPosition), _
                                      _mixSyncProc, IntPtr.Zero)

                Bass.BASS_ChannelRemoveSync(_tempoStream, _warningSync)
                _warningSync = Bass.BASS_ChannelSetSync(_tempoStream, _
                                      BASSSync.BASS_SYNC_POS, Bass.BASS_ChannelSeconds2Bytes(_tempoStream, _mixPosition - AppSettings.Instance.turnPlayerRedSeconds), _
                                      _warningSyncProc, IntPtr.Zero)

                _waveForm.AddMarker("Mix", _mixPosition)

                RenderWaveform()
            End If

        End If

    End Sub

    ''' <summary>
    ''' With no track, a click raises EmptyDeckClicked. A release within 3 s of either marker is
    ''' treated as the end of a drag and does not seek. Anywhere else, playback jumps to the clicked
    ''' second.
    ''' </summary>
    Private Sub WaveformBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WaveformBox.MouseUp

        If Not _isLoaded Then
            RaiseCommandSafe(ResourceStrings.GetString(320273811))
            Exit Sub

        End If

        _mouseDown = False

        Dim managedJump As Boolean
        Dim mousePos As Double = Bass.BASS_ChannelBytes2Seconds(_tempoStream, _waveForm.GetBytePositionFromX(e.X, WaveformBox.Width, -1, -1))

        If mousePos > _mixPosition - 3 And mousePos < _mixPosition + 3 Then
            'dont jump

            Exit Sub

        ElseIf mousePos > _startPosition - 3 And mousePos < _startPosition + 3 Then
            'dont jump

            Exit Sub

        End If

        If Not managedJump Then
            Bass.BASS_ChannelSetPosition(_tempoStream, mousePos)
        End If

    End Sub

    Private Sub TempoKnob_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles TempoKnob.DoubleClick
        ' A double click returns the tempo to zero.
        TempoKnob.KnobValue = 0
    End Sub

    Private Sub MessageTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MessageTimer.Tick
        MessageTimer.Enabled = False
        Me.SetMessage(String.Empty)
    End Sub

    ''' <summary>
    ''' When not playing, the first jog starts the preview loop and, if paused, takes the paused
    ''' point as the start. Each jog then moves the start back by jogSpan, stopping at 0: a span of
    ''' 0.5 from 0.3 gives 0. When playing, the stream seeks back by jogSpan instead.
    ''' </summary>
    Private Sub JogBackward(ByVal sender As Object, ByVal e As EventArgs)

        If _filePath <> String.Empty Then
            If Not _isPlaying Then
                If Not CuePreviewTimer.Enabled Then
                    _jogDirection = 1
                    CuePreviewTimer.Enabled = True

                    If _isPaused Then _startPosition = _pausedPosition

                End If

                If (_startPosition >= AppSettings.Instance.jogSpan) Then
                    _startPosition -= AppSettings.Instance.jogSpan
                Else
                    _startPosition = 0

                End If

                _waveForm.AddMarker("Start", _startPosition)
                RenderWaveform()

            ElseIf _isPlaying Then

                Dim streampos = Bass.BASS_ChannelBytes2Seconds(_tempoStream, Bass.BASS_ChannelGetPosition(_tempoStream))

                Bass.BASS_ChannelSetPosition(_tempoStream, streampos - AppSettings.Instance.jogSpan)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the start forward by jogSpan only while it is before the mix point. One step can pass
    ''' the mix point: 179.8 s with a span of 0.5 and mix at 180 gives 180.3 s. When playing, the
    ''' stream seeks forward instead.
    ''' </summary>
    Private Sub JogForward(ByVal sender As Object, ByVal e As EventArgs)
        If _filePath <> String.Empty Then
            If Not _isPlaying Then
                If Not CuePreviewTimer.Enabled Then

                    _jogDirection = 0
                    CuePreviewTimer.Enabled = True

                    If _isPaused Then _startPosition = _pausedPosition

                End If

                If (_startPosition < _mixPosition) Then
                    _startPosition += AppSettings.Instance.jogSpan
                    _waveForm.AddMarker("Start", _startPosition)
                    RenderWaveform()
                End If

            ElseIf _isPlaying Then

                Dim streampos = Bass.BASS_ChannelBytes2Seconds(_tempoStream, Bass.BASS_ChannelGetPosition(_tempoStream))

                Bass.BASS_ChannelSetPosition(_tempoStream, streampos + AppSettings.Instance.jogSpan)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only on a loaded track that is not playing. A paused one is first detached from the
    ''' mixer. It then raises the command mapped to TrackEjected with the song id and unloads.
    ''' </summary>
    Private Sub EjectTrack()

        If _isLoaded AndAlso BassMix.BASS_Mixer_ChannelIsActive(_tempoStream) <> BASSActive.BASS_ACTIVE_PLAYING Then

            ' A paused stream is taken out of the mixer and shown as stopped, which also records
            ' the play. A stream that never started is recorded here unless in cue view.
            If BassMix.BASS_Mixer_ChannelIsActive(_tempoStream) = BASSActive.BASS_ACTIVE_PAUSED Then

                BassMix.BASS_Mixer_ChannelRemove(_tempoStream)
                If Not _isStopped Then ShowStopped()

            ElseIf Not _isCueView Then
                PelsaNix.DataRoutines.RecordPlayed(_songId)
            End If
            RaiseCommandSafe(ResourceStrings.GetString(320273022))
            UnloadTrack()

        End If

    End Sub

    ''' <summary>
    ''' Cue1Button jumps to cue 1, Cue2Button to cue 2 and Cue3Button to cue 3. The position is in
    ''' seconds, and the marker is redrawn at once, since PositionTimer may not be running.
    ''' </summary>
    Private Sub JumpToCue1(ByVal sender As Object, ByVal e As EventArgs) Handles Cue1Button.Click

        Bass.BASS_ChannelSetPosition(_tempoStream, _cue1Position)

        Me.DrawPositionMarker(Bass.BASS_ChannelGetPosition(_tempoStream, BASSMode.BASS_POS_BYTES), Bass.BASS_ChannelGetLength(_tempoStream))

    End Sub

    Private Sub JumpToCue2(ByVal sender As Object, ByVal e As EventArgs) Handles Cue2Button.Click

        Bass.BASS_ChannelSetPosition(_tempoStream, _cue2Position)

        Me.DrawPositionMarker(Bass.BASS_ChannelGetPosition(_tempoStream, BASSMode.BASS_POS_BYTES), Bass.BASS_ChannelGetLength(_tempoStream))

    End Sub

    Private Sub JumpToCue3(ByVal sender As Object, ByVal e As EventArgs) Handles Cue3Button.Click
        Bass.BASS_ChannelSetPosition(_tempoStream, _cue3Position)

        Me.DrawPositionMarker(Bass.BASS_ChannelGetPosition(_tempoStream, BASSMode.BASS_POS_BYTES), Bass.BASS_ChannelGetLength(_tempoStream))

    End Sub

    Private Sub StopButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StopButton.Click
        StopToCue()
    End Sub

    Private Sub EjectButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EjectButton.Click
        Me.EjectTrack()
    End Sub

    Private Sub EjectButton_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EjectButton.EnabledChanged

        If EjectButton.Enabled Then
            EjectButton.Image = ImageResources.btn_sync
        Else
            EjectButton.Image = ImageResources.btn_sync
        End If
    End Sub

    ''' <summary>
    ''' The image follows the play state only while the button is enabled. When disabled, it always
    ''' shows the dark play image.
    ''' </summary>
    Private Sub PlayPauseButton_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PlayPauseButton.EnabledChanged
        If PlayPauseButton.Enabled Then
            If _isPlaying Then
                PlayPauseButton.Image = ImageResources.btn_pause_enabled
            Else
                PlayPauseButton.Image = ImageResources.btn_play_enabled
            End If

        Else
            PlayPauseButton.Image = ImageResources.btn_play_black

        End If
    End Sub

    Private Sub StopButton_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles StopButton.EnabledChanged

        If StopButton.Enabled Then
            StopButton.Image = ImageResources.btn_eject
        Else
            StopButton.Image = ImageResources.btn_eject_black

        End If
    End Sub

    ''' <summary>
    ''' The render bar sits 4 px above the bottom and the BPM bar 6 px above it, both 2 px tall. The
    ''' BPM bar's width is its percent of the box width, so 25% of 800 px is 200 px.
    ''' </summary>
    Private Sub DrawProgressBars(ByVal canvas As Graphics)

        If _renderProgress > 0 Then

            Dim progressrect As New Rectangle(0, WaveformBox.Height - 4, _renderProgress, 2)
            Dim barBrush As New SolidBrush(Color.LimeGreen)
            canvas.FillRectangle(barBrush, progressrect)
            barBrush.Dispose()
            progressrect = Nothing

        End If

        If _bpmProgress > 0.0 Then

            Dim bpmrect As New Rectangle(0, WaveformBox.Height - 6, WaveformBox.Width / 100 * _bpmProgress, 2)
            Dim barBrush As New SolidBrush(Color.LimeGreen)
            canvas.FillRectangle(barBrush, bpmrect)
            barBrush.Dispose()
            bpmrect = Nothing

        End If

    End Sub

    Private Sub WaveformBox_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles WaveformBox.Paint
        Me.DoubleBuffered = True

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' The overlay is drawn before the text, so labels stay readable on top of it in cue view.
        If _isCueView Then
            DrawOverlayImage(e.Graphics)
        End If

        DrawSongTitle(e.Graphics)
        DrawSongArtist(e.Graphics)
        DrawPositionText(e.Graphics)
        DrawMixTimeText(e.Graphics)
        DrawInfoText(e.Graphics)

        If _renderProgress > 0 Or _bpmProgress > 0.0 Then

            Me.DrawProgressBars(e.Graphics)

        End If

    End Sub

    ''' <summary>
    ''' Returns a new bitmap whose alpha channel is multiplied by alpha through the colour matrix,
    ''' so 0.4 draws the image at 40% opacity. The caller owns and disposes the result.
    ''' </summary>
    Public Shared Function ApplyAlpha(ByVal source As Image, ByVal alpha As Single) As Image

        Dim result As New Bitmap(source.Width, source.Height)
        Dim l_g As Graphics = Graphics.FromImage(result)
        Dim l_colorMatrix As New ColorMatrix()

        l_colorMatrix.Matrix33 = alpha
        Dim l_imgAttribute As New ImageAttributes()

        l_imgAttribute.SetColorMatrix(l_colorMatrix, ColorMatrixFlag.[Default], ColorAdjustType.Bitmap)
        l_g.DrawImage(source, New Rectangle(0, 0, result.Width, result.Height), 0, 0, source.Width, source.Height, _
         GraphicsUnit.Pixel, l_imgAttribute)

        l_g.Dispose()
        l_imgAttribute.Dispose()
        Return result
    End Function

    Private Sub DrawOverlayImage(ByVal canvas As Graphics)

        Dim tempImage As Image = ApplyAlpha(ImageResources.alpha, 0.4F)
        Dim locrect As New Rectangle()
        ' Centres the image on the whole control, not just WaveformBox. An 800×200 control and a
        ' 100×50 image place it at (350, 75).
        Dim locpoint As New Point(CInt(Me.Width / 2) - ImageResources.alpha.Width / 2, _
                                  CInt(Me.Height / 2) - ImageResources.alpha.Height / 2)
        locrect.Location = locpoint

        locpoint = New Point(ImageResources.alpha.Width, ImageResources.alpha.Height)
        locrect.Size = CType(locpoint, Size)

        canvas.DrawImage(tempImage, locrect)

        tempImage.Dispose()

    End Sub

    ''' <summary>
    ''' FixedSingle shrinks the rectangle by one pixel so the right and bottom edges fall inside it.
    ''' Fixed3D draws two nested pairs of light and dark lines, with raised swapping which pair is
    ''' on top.
    ''' </summary>
    Private Sub DrawBorder(ByVal canvas As Graphics, ByVal rgn As Rectangle, ByVal border As BorderStyle, ByVal raised As Boolean)
        Select Case border
            Case BorderStyle.FixedSingle
                rgn.Width -= 1
                rgn.Height -= 1
                canvas.DrawRectangle(System.Drawing.Pens.Black, rgn)
            Case BorderStyle.Fixed3D
                Dim Clr As System.Drawing.Color() = Nothing
                If raised Then
                    Clr = New System.Drawing.Color() {
                   System.Drawing.SystemColors.ControlDark, System.Drawing.SystemColors.ControlDarkDark,
                   System.Drawing.SystemColors.ControlLightLight, System.Drawing.SystemColors.ControlLight
                }

                Else
                    Clr = New System.Drawing.Color() {
                   System.Drawing.SystemColors.ControlLightLight, System.Drawing.SystemColors.ControlLight,
                   System.Drawing.SystemColors.ControlDark, System.Drawing.SystemColors.ControlDarkDark
                }
                End If

                Dim mP As New System.Drawing.Pen(Clr(0))

                canvas.DrawLine(mP, rgn.X, rgn.Y + rgn.Height - 1, rgn.X, rgn.Y)

                canvas.DrawLine(mP, rgn.X, rgn.Y, rgn.X + rgn.Width - 1, rgn.Y)

                mP = New System.Drawing.Pen(Clr(1))

                canvas.DrawLine(mP, rgn.X + 1, rgn.Y + rgn.Height - 2, rgn.X + 1, rgn.Y + 1)

                canvas.DrawLine(mP, rgn.X + 1, rgn.Y + 1, rgn.X + rgn.Width - 2, rgn.Y + 1)

                mP = New System.Drawing.Pen(Clr(2))

                canvas.DrawLine(mP, rgn.X, rgn.Y + rgn.Height - 1, rgn.X + rgn.Width - 1, rgn.Y + rgn.Height - 1)

                canvas.DrawLine(mP, rgn.X + rgn.Width - 1, rgn.Y + rgn.Height - 1, rgn.X + rgn.Width - 1, rgn.Y)

                mP = New System.Drawing.Pen(Clr(3))

                canvas.DrawLine(mP, rgn.X + 1, rgn.Y + rgn.Height - 2, rgn.X + rgn.Width - 2, rgn.Y + rgn.Height - 2)

                canvas.DrawLine(mP, rgn.X + rgn.Width - 2, rgn.Y + rgn.Height - 2, rgn.X + rgn.Width - 2, rgn.Y + 1)

        End Select
    End Sub

    ''' <summary>
    ''' Right-aligns the text at the bottom. A 70-alpha black box goes behind it, and the text is
    ''' drawn in a colour that contrasts with the box background.
    ''' </summary>
    Private Sub DrawMixTimeText(ByVal canvas As Graphics)

        Dim songTextSize As New SizeF()
        songTextSize = canvas.MeasureString(_mixTimeText, _labelFont)

        Dim songTextrect As New Rectangle(New Point(WaveformBox.Width - songTextSize.Width - 1, WaveformBox.Height - songTextSize.Height - 4), New Size(songTextSize.Width + 2, songTextSize.Height + 2))

        Dim bkcolor As New SolidBrush(Color.FromArgb(70, Color.Black))
        canvas.FillRectangle(bkcolor, songTextrect)
        bkcolor.Dispose()

        Dim drawingcolor As Color = ColorUtil.GetContrastColor(WaveformBox.BackColor)

        songTextrect = New Rectangle(New Point(WaveformBox.Width - songTextSize.Width - 2, WaveformBox.Height - songTextSize.Height - 4), New Size(songTextSize.Width + 1, songTextSize.Height))
        canvas.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Dim textBrush As New SolidBrush(drawingcolor)
        canvas.DrawString(_mixTimeText, _labelFont, textBrush, songTextrect)
        textBrush.Dispose()
        songTextrect = Nothing

    End Sub

    Private Sub DrawInfoText(ByVal canvas As Graphics)

        ' Renders as "♪ 120bpm  ☼ Level 2 dB", with the values coming from SetBpmTextSafe and the
        ' tempo knob.
        Dim infoText As String = String.Format("♪ {0}  ☼ {1}", _bpmText, _levelText)

        Dim songTextSize As New SizeF()
        songTextSize = canvas.MeasureString(infoText, _labelFont)

        Dim songTextrect As New Rectangle(New Point(WaveformBox.Width / 2 - songTextSize.Width / 2, WaveformBox.Height - songTextSize.Height - 4), New Size(songTextSize.Width + 2, songTextSize.Height + 2))

        Dim bkcolor As New SolidBrush(Color.FromArgb(70, Color.Black))
        canvas.FillRectangle(bkcolor, songTextrect)
        bkcolor.Dispose()

        Dim drawingcolor As Color = ColorUtil.GetContrastColor(WaveformBox.BackColor)

        songTextrect = New Rectangle(New Point(WaveformBox.Width / 2 - songTextSize.Width / 2, WaveformBox.Height - songTextSize.Height - 4), New Size(songTextSize.Width + 1, songTextSize.Height))
        canvas.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Dim textBrush As New SolidBrush(drawingcolor)
        canvas.DrawString(infoText, _labelFont, textBrush, songTextrect)
        textBrush.Dispose()
        songTextrect = Nothing

    End Sub

    Private Sub DrawPositionText(ByVal canvas As Graphics)
        Dim songTextSize As New SizeF()
        songTextSize = canvas.MeasureString(_positionText, _labelFont)

        Dim songTextrect As New Rectangle(New Point(1, WaveformBox.Height - songTextSize.Height - 4), New Size(songTextSize.Width + 2, songTextSize.Height + 2))
        Dim bkcolor As New SolidBrush(Color.FromArgb(70, Color.Black))
        canvas.FillRectangle(bkcolor, songTextrect)
        bkcolor.Dispose()

        Dim drawingcolor As Color = ColorUtil.GetContrastColor(WaveformBox.BackColor)

        songTextrect = New Rectangle(New Point(2, WaveformBox.Height - songTextSize.Height - 4), New Size(songTextSize.Width + 1, songTextSize.Height))
        canvas.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Dim textBrush As New SolidBrush(drawingcolor)
        canvas.DrawString(_positionText, _labelFont, textBrush, songTextrect)
        textBrush.Dispose()
        songTextrect = Nothing

    End Sub

    Private Sub DrawSongTitle(ByVal canvas As Graphics)

        Dim songName As String = String.Empty
        If Not IsNothing(_song) Then
            songName = _song.Title
        End If

        Dim songTextSize As New SizeF()
        songTextSize = canvas.MeasureString(songName, _labelFont)

        Dim songTextrect As New Rectangle(1, 1, songTextSize.Width + 2, songTextSize.Height + 2)

        Dim bkcolor As New SolidBrush(Color.FromArgb(70, System.Drawing.Color.Black))
        canvas.FillRectangle(bkcolor, songTextrect)
        bkcolor.Dispose()

        Dim drawingcolor As Color = ColorUtil.GetContrastColor(Me.WaveformBox.BackColor)

        songTextrect = New Rectangle(New Point(2, 2), New Size(songTextSize.Width + 1, songTextSize.Height))
        canvas.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Dim textBrush As New SolidBrush(drawingcolor)
        canvas.DrawString(songName, _labelFont, textBrush, songTextrect)
        textBrush.Dispose()
        songTextrect = Nothing

    End Sub

    Private Sub DrawSongArtist(ByVal canvas As Graphics)

        Dim artist As String = String.Empty
        If Not IsNothing(_song) Then
            artist = _song.Artist
        End If

        Dim songTextSize As New SizeF()
        songTextSize = canvas.MeasureString(artist, _labelFont)

        ' The artist line starts one text height plus 2 px down, so it sits just under the title.
        Dim songTextrect As New Rectangle(1, songTextSize.Height + 2, songTextSize.Width + 2, songTextSize.Height + 2)
        Dim bkcolor As New SolidBrush(Color.FromArgb(70, Color.Black))
        canvas.FillRectangle(bkcolor, songTextrect)
        bkcolor.Dispose()

        Dim drawingcolor As Color = ColorUtil.GetContrastColor(Me.WaveformBox.BackColor)

        songTextrect = New Rectangle(New Point(2, songTextSize.Height + 2), New Size(songTextSize.Width + 1, songTextSize.Height))
        canvas.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        Dim textBrush As New SolidBrush(drawingcolor)
        canvas.DrawString(artist, _labelFont, textBrush, songTextrect)
        textBrush.Dispose()
        songTextrect = Nothing

    End Sub

    Private Sub PlayPauseButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PlayPauseButton.Click

        TogglePlayPause()

    End Sub

    ''' <summary>
    ''' The knob value is inverted and divided by 2.5 to get the tempo change in percent, so knob
    ''' −10 gives +4% and the ±40 range gives ±16%. The level label shows the same number. With a
    ''' known BPM, the displayed BPM and stopped-time labels are rescaled. Errors are swallowed.
    ''' </summary>
    Private Sub TempoKnob_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TempoKnob.ValueChanged
        Dim invertedKnobValue As Integer
        invertedKnobValue = TempoKnob.KnobValue * -1

        Try

            Bass.BASS_ChannelSetAttribute(_tempoStream, BASSAttribute.BASS_ATTRIB_TEMPO, invertedKnobValue / 2.5)

            _levelText = String.Format("Level {0} dB", invertedKnobValue / 2.5)

            If Not _tempoStream = 0 Then
                If Not Bpm = 0.0F Then

                    Dim tempbpm = Me.TranslateBpm(_bpmStream, _tempoStream)
                    If Not tempbpm = -1 Then
                        ' While not playing, both labels are rescaled so the stopped display
                        ' matches the new tempo, in the same way as ShowStopped.
                        If Not Bass.BASS_ChannelIsActive(_tempoStream) = BASSActive.BASS_ACTIVE_PLAYING Then
                            Dim streamratio = BassFx.BASS_FX_TempoGetRateRatio(_tempoStream)
                            If streamratio = 0 Then streamratio = 1
                            Dim position = _mixPosition

                            Me.SetPositionTextSafe(Utils.FixTimespan(_startPosition / streamratio, "ms"))
                            Me.SetMixTimeTextSafe(Utils.FixTimespan(position / streamratio, "ms"))
                        End If

                        SetBpmTextSafe(String.Format("{0}bpm", tempbpm))

                        Bpm = tempbpm

                    End If
                End If
            End If
        Catch

        End Try

        WaveformBox.Invalidate()
    End Sub

    Private Sub SetMixTimeText(ByVal text As String)
        _mixTimeText = text
        WaveformBox.Invalidate()

    End Sub

    Private Sub SetPositionText(ByVal text As String)
        _positionText = text
        WaveformBox.Invalidate()

    End Sub

    ''' <summary>
    ''' The button's counterpart of ToggleCueView, with the same switch and re-attach.
    ''' </summary>
    Private Sub ViewToggleButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewToggleButton.Click

        _isCueView = Not _isCueView

        WaveformBox.Invalidate()

        If _isCueView Then
            AttachToCueOutput()
        Else
            AttachToMainOutput()
        End If

    End Sub

    Private Sub ViewToggleButton_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ViewToggleButton.EnabledChanged

        If ViewToggleButton.Enabled Then
            ViewToggleButton.Image = ImageResources.btn_full_screen
        Else
            ViewToggleButton.Image = ImageResources.btn_full_screen_black

        End If
    End Sub

    Private Sub TempoKnob_ValueScroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles TempoKnob.ValueScroll

    End Sub

    Private Sub WaveformBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WaveformBox.Click

    End Sub

    Private Sub PeakMeter_Notification(ByVal sender As Object, ByVal e As EventArgs) Handles _peakMeter.Notification
        ' Copies the left and right dBV levels from each peak-meter notification into the two
        ' channel meters.
        LeftChannelMeter.ValueDecibels = _peakMeter.LevelL_dBV
        RightChannelMeter.ValueDecibels = _peakMeter.LevelR_dBV

    End Sub
End Class
