' Starts ASIO output on a device the first time it is asked for and stops every started device at
' shutdown. Each device index owns one playback object and the mixer handle it exposes, kept in
' two parallel arrays. A nonzero handle marks a started device, so repeated calls for the same
' device do nothing.
Imports NLog
Imports Un4seen.BassAsio
Imports RosiBass

Module AsioOutputManager
    Private log As Logger = LogManager.GetLogger("PlaybackRoutines")

    Private _players() As EasyAudioPlayback = {}

    Public _mixerHandles() As Integer = {}

    Public Sub StartAsioOutput(ByVal device As Integer)
        ' UBound of an empty array is -1, so both arrays are sized to the ASIO device count only
        ' on the first call, and later calls keep them.
        If UBound(_mixerHandles) = -1 Then
            ReDim _players(BassAsio.BASS_ASIO_GetDeviceCount() - 1)
            ReDim _mixerHandles(BassAsio.BASS_ASIO_GetDeviceCount() - 1)
        End If
        If _mixerHandles(device) = 0 Then
            log.Debug(ResourceStrings.GetString(320271696), device)
            _players(device) = New EasyAudioPlayback()
            _players(device).Start_ASIO_Output(device, BassEngine.SampleRate)
            _mixerHandles(device) = _players(device).mixerHandle
            log.Debug(ResourceStrings.GetString(320271630), _mixerHandles(device))
        End If
    End Sub

    Public Sub StopAsioOutputs()
        If UBound(_players) < 0 Then Return
        For t = 0 To UBound(_players)
            ' Only slots with a nonzero handle have a playback object, so the others are skipped.
            If _mixerHandles(t) <> 0 Then _players(t).Stop_ASIO_Output()
        Next

        log.Debug("All playback devices destroyed")
    End Sub

End Module
