' Renders a playlist into a single encoded audio file on a background thread. Each song is opened
' as a decoding stream, given a fade-out envelope after its mix point and a level adjustment, then
' placed into a decoding mixer at a running offset so that consecutive tracks overlap. The mixer
' is then drained through an encoder chosen by the output file's extension. Messages go out on one
' channel when rendering begins and when it finishes. SetPlaylist and SetOutputFile must be called
' before Start.
Imports System.IO
Imports System.Threading
Imports XDMessaging
Imports Un4seen.Bass
Imports Un4seen.Bass.AddOn.Mix
Imports Un4seen.Bass.AddOn.Fx
Imports Un4seen.Bass.Misc

Public NotInheritable Class PlaylistEncoder
    Private _playlist As List(Of String)
    Private _encoderThread As Thread
    Private _outputFile As String

    Public Sub SetPlaylist(ByVal playlist As List(Of String))
        _playlist = playlist
    End Sub

    Public Sub SetOutputFile(ByVal outputFile As String)
        _outputFile = outputFile
    End Sub

    Public Sub Start()
        ' Start returns at once; completion is signalled only by the closing broadcast message.
        _encoderThread = New Thread(AddressOf EncodePlaylist)
        _encoderThread.Priority = ThreadPriority.Lowest
        _encoderThread.Start()
    End Sub

    Private Sub EncodePlaylist()
        Dim mixer, stream As Integer
        Dim lame As EncoderLAME
        Dim faac As EncoderFAAC
        Dim flac As EncoderFLAC
        Dim ogg As EncoderOGG
        Dim wav As EncoderWAV
        Dim nodes() As BASS_BFX_ENV_NODE
        Dim mixPosition, fadeEnd As Double
        Dim broadcaster As IXDBroadcaster
        Dim trackLength As Double
        Dim messagingClient As New XDMessagingClient()
        broadcaster = messagingClient.Broadcasters.GetBroadcasterForMode(XDTransportMode.Compatibility)
        broadcaster.SendToChannel(ResourceStrings.GetString(320259035), ResourceStrings.GetString(320258986))
        Dim extension As String = Path.GetExtension(_outputFile)
        ' The mixer is decode-only at 44100 Hz stereo float. BASS_MIXER_END makes it end once its
        ' sources are exhausted, which lets DecodeAllData finish.
        mixer = BassMix.BASS_Mixer_StreamCreate(44100, 2, BASSFlag.BASS_SAMPLE_FLOAT Or BASSFlag.BASS_STREAM_DECODE Or BASSFlag.BASS_MIXER_END)
        mixPosition = 0
        Dim fxHandle As Integer
        Dim envelope As BASS_BFX_VOLUME_ENV
        Dim song As DataRoutines.Song
        For Each filename As String In _playlist
            song = DataRoutines.LoadSongByFilename(filename)
            stream = Bass.BASS_StreamCreateFile(song.Filename, 0L, 0L, BASSFlag.BASS_STREAM_DECODE Or BASSFlag.BASS_SAMPLE_FLOAT)
            trackLength = Bass.BASS_ChannelBytes2Seconds(stream, Bass.BASS_ChannelGetLength(stream, BASSMode.BASS_POS_BYTES))
            ' The fade lasts one second after the mix point and is clipped to just before the end.
            ' For a mix point of 200 and a length of 200.5, the end moves from 201 to 200.48.
            fadeEnd = song.Mix + 1
            If fadeEnd > trackLength Then
                fadeEnd = trackLength - 0.02
            End If
            ' The envelope holds full volume from 0 up to the mix point and then ramps to silence
            ' at fadeEnd.
            nodes = New BASS_BFX_ENV_NODE(2) {}
            nodes(0) = New BASS_BFX_ENV_NODE(0, 1.0F)
            nodes(1) = New BASS_BFX_ENV_NODE(song.Mix, 1.0F)
            nodes(2) = New BASS_BFX_ENV_NODE(fadeEnd, 0.0F)
            envelope = New BASS_BFX_VOLUME_ENV(nodes)
            ' In BASS a higher priority runs earlier, so this envelope at 100 acts before the
            ' level volume at 10.
            fxHandle = Bass.BASS_ChannelSetFX(stream, BASSFXType.BASS_FX_BFX_VOLUME_ENV, 100)
            Bass.BASS_FXSetParameters(fxHandle, envelope)
            ApplyVolume(stream, song.LevelReference, 10)
            ' Seeking to the cue-in point before the stream is added makes the mixer play from
            ' there.
            Bass.BASS_ChannelSetPosition(stream, Bass.BASS_ChannelSeconds2Bytes(stream, song.Start))
            ' The stream starts at mixPosition, converted to mixer bytes, and runs its full length
            ' (-1). AUTOFREE frees it once it ends in the mixer.
            BassMix.BASS_Mixer_StreamAddChannelEx(mixer, stream, BASSFlag.BASS_STREAM_AUTOFREE, Bass.BASS_ChannelSeconds2Bytes(mixer, mixPosition), -1L)
            ' The next track starts where this one reaches its mix point, measured from its
            ' cue-in. For a start of 2 and a mix of 180, the next track begins 178 seconds later.
            mixPosition += song.Mix - song.Start
        Next

        ' The extension is compared case-sensitively. With no match, the mixer is freed unencoded,
        ' but the end message is still sent.
        Select Case extension
            Case ResourceStrings.GetString(320258994)
                faac = New EncoderFAAC(mixer)
                faac.FAAC_Bitrate = 96
                ' With no input file the encoder is fed from the mixer channel it was built on.
                faac.InputFile = Nothing
                faac.OutputFile = _outputFile
                faac.Start(Nothing, IntPtr.Zero, False)
                ' Pulling all data from the decoding mixer passes it through the encoder, and True
                ' lets the mixer be freed when it ends.
                Utils.DecodeAllData(mixer, True)
                faac.Stop()
            Case ResourceStrings.GetString(320258953)
                lame = New EncoderLAME(mixer)
                lame.EncoderDirectory = Application.StartupPath
                lame.LAME_Bitrate = 128
                lame.InputFile = Nothing
                lame.OutputFile = _outputFile
                lame.Start(Nothing, IntPtr.Zero, False)
                Utils.DecodeAllData(mixer, True)
                lame.Stop()
            Case ResourceStrings.GetString(320258972)
                wav = New EncoderWAV(mixer)
                wav.InputFile = Nothing
                wav.OutputFile = _outputFile
                wav.Start(Nothing, IntPtr.Zero, False)
                Utils.DecodeAllData(mixer, True)
                wav.Stop()
            Case ResourceStrings.GetString(320258963)
                flac = New EncoderFLAC(mixer)
                flac.FLAC_CompressionLevel = 5
                flac.InputFile = Nothing
                flac.OutputFile = _outputFile
                flac.Start(Nothing, IntPtr.Zero, False)
                Utils.DecodeAllData(mixer, True)
                flac.Stop()
            Case ResourceStrings.GetString(320258151)
                ogg = New EncoderOGG(mixer)
                ogg.OGG_Quality = 10.0F
                ogg.InputFile = Nothing
                ogg.OutputFile = _outputFile
                ogg.Start(Nothing, IntPtr.Zero, False)
                Utils.DecodeAllData(mixer, True)
                ogg.Stop()
            Case Else
                Bass.BASS_StreamFree(mixer)
        End Select

        broadcaster.SendToChannel(ResourceStrings.GetString(320259035), ResourceStrings.GetString(320258170))
    End Sub

    Private Sub ApplyVolume(ByVal channel As Integer, ByVal level As Single, ByVal priority As Integer)
        ' Calling into BASS_FX first ensures its library is loaded before its effect types are
        ' used.
        BassFx.BASS_FX_GetVersion()
        Dim volume As BASS_BFX_VOLUME
        Dim fxHandle As Integer = Bass.BASS_ChannelSetFX(channel, BASSFXType.BASS_FX_BFX_VOLUME, priority)
        volume = New BASS_BFX_VOLUME()
        ' If the effect cannot be set, the handle is 0 and the level is not applied.
        If fxHandle <> 0 Then
            volume.fVolume = level
            ' The level applies to every channel of the stream.
            volume.lChannel = BASSFXChan.BASS_BFX_CHANALL
            Bass.BASS_FXSetParameters(fxHandle, volume)
        End If
        volume = Nothing
    End Sub
End Class
