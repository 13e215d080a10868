Imports NLog
Imports Un4seen.Bass
Imports Un4seen.Bass.AddOn.Mix
Imports Un4seen.BassWasapi

''' <summary>
''' The WASAPI twin of AsioOutputManager: one mixer per WASAPI output device, indexed by device. A
''' handle of 0 means that device has not been started.
''' </summary>
Module WasapiDevices
    Private log As Logger = LogManager.GetLogger("PlaybackRoutines")

    Public _deviceMixerHandles() As Integer = {}

    ''' <summary>
    ''' The device pulls its sound from these callbacks, which are kept here so the garbage
    ''' collector cannot take them while a device runs.
    ''' </summary>
    Private _deviceProcs() As WASAPIPROC = {}

    Public Sub StartDevice(ByVal device As Integer)
        ' Arrays are sized to the WASAPI device count on first use, as AsioOutputManager does.
        If UBound(_deviceMixerHandles) = -1 Then
            ReDim _deviceMixerHandles(BassWasapi.BASS_WASAPI_GetDeviceCount() - 1)
            ReDim _deviceProcs(BassWasapi.BASS_WASAPI_GetDeviceCount() - 1)
        End If
        If _deviceMixerHandles(device) <> 0 Then Return
        ' A decoding float mixer that keeps running with no sources; the device reads it.
        Dim mixer As Integer = BassMix.BASS_Mixer_StreamCreate(BassEngine.SampleRate, 2, BASSFlag.BASS_SAMPLE_FLOAT Or BASSFlag.BASS_STREAM_DECODE Or BASSFlag.BASS_MIXER_NONSTOP)
        _deviceProcs(device) = New WASAPIPROC(Function(buffer, length, user) Bass.BASS_ChannelGetData(mixer, buffer, length))
        If BassWasapi.BASS_WASAPI_Init(device, BassEngine.SampleRate, 2, BASSWASAPIInit.BASS_WASAPI_SHARED, 0.1F, 0, _deviceProcs(device), IntPtr.Zero) Then
            BassWasapi.BASS_WASAPI_Start()
        Else
            log.Debug("WASAPI device {0} could not be opened", device)
        End If
        _deviceMixerHandles(device) = mixer
    End Sub

    Public Sub StopAllDevices()
        For t = 0 To UBound(_deviceMixerHandles)
            If _deviceMixerHandles(t) <> 0 AndAlso BassWasapi.BASS_WASAPI_SetDevice(t) Then
                BassWasapi.BASS_WASAPI_Stop(True)
                BassWasapi.BASS_WASAPI_Free()
            End If
            If _deviceMixerHandles(t) <> 0 Then Bass.BASS_StreamFree(_deviceMixerHandles(t))
            _deviceMixerHandles(t) = 0
        Next
    End Sub

End Module
