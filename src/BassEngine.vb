' Loads, configures and frees the BASS audio libraries, and turns BASS error codes into text.
' InitializeBass registers the library, loads every native add-on from the application folder,
' sets global configuration and then initialises the core. ShutdownBass works in reverse order: it
' stops the ASIO and WASAPI outputs, frees the core, and only then unloads each library.
' SampleRate is shared state, read by the core init here and by ASIO output start.
Imports System.IO
Imports NLog
Imports Un4seen.Bass
Imports Un4seen.BassAsio
Imports Un4seen.BassWasapi
Imports Un4seen.Bass.AddOn.Mix
Imports Un4seen.Bass.AddOn.Cd
Imports Un4seen.Bass.AddOn.Fx
Imports Un4seen.Bass.AddOn.Enc

Module BassEngine
    Public DefaultDeviceName As String

    ''' <summary>
    ''' This value is read when InitializeBass and AsioOutputManager.StartAsioOutput are called, so
    ''' a change affects only later calls.
    ''' </summary>
    Public SampleRate As Integer = 48000

    Private log As Logger = LogManager.GetLogger("Shared")

    ''' <summary>
    ''' basscd.dll is the only file checked, so the other libraries can still be missing when this
    ''' returns True.
    ''' </summary>
    Public Function BassLibraryExists() As Boolean
        Dim strDirectory As String = Application.StartupPath
        Return File.Exists(Path.Combine(strDirectory, "basscd.dll"))

    End Function

    Private Sub LoadBassLibraries()
        Dim strDirectory As String = Application.StartupPath
        ' Each LoadMe loads its native DLL from the startup folder, and this has to happen before
        ' any call into that library.
        Bass.LoadMe(strDirectory)
        BassAsio.LoadMe(strDirectory)
        BassWasapi.LoadMe(strDirectory)
        BassMix.LoadMe(strDirectory)
        BassCd.LoadMe(strDirectory)
        BassFx.LoadMe(strDirectory)
        BassEnc.LoadMe(strDirectory)
        ' Every BASS plugin found in the same folder is loaded, so the formats that can be decoded
        ' depend on which files are shipped beside the executable.
        Bass.BASS_PluginLoadDirectory(strDirectory)
    End Sub

    Public Sub InitializeBass()
        BassNet.Registration("registered.user@example.com", "<BASS_REGISTRATION_KEY>")
        BassNet.OmitCheckVersion = True
        LoadBassLibraries()
        ' An update period of 0 turns off BASS's automatic buffer updating; channels here are
        ' pulled by the ASIO or WASAPI outputs or by decoding.
        Bass.BASS_SetConfig(BASSConfig.BASS_CONFIG_UPDATEPERIOD, 0)
        Bass.BASS_SetConfig(BASSConfig.BASS_CONFIG_BUFFER, 0)
        Bass.BASS_SetConfig(BASSConfig.BASS_CONFIG_MIXER_BUFFER, 0)
        ' With float DSP on, effects and DSP callbacks get 32-bit floating-point samples.
        Bass.BASS_SetConfig(BASSConfig.BASS_CONFIG_FLOATDSP, True)
        ' Device 0 is BASS's no-sound device, which lets decoding channels and mixers work without
        ' a real output device.
        Bass.BASS_Init(0, SampleRate, BASSInit.BASS_DEVICE_DEFAULT, IntPtr.Zero)
    End Sub

    Public Sub ShutdownBass()
        log.Debug(ResourceStrings.GetString(320270972))
        ' Devices are stopped first: their callbacks read the mixers of the core and mixer
        ' libraries freed below, and stopping needs BassAsio and BassWasapi.
        AsioOutputManager.StopAsioOutputs()
        WasapiDevices.StopAllDevices()
        ' BASS_Free must run while the core library is still loaded, so it comes before the FreeMe
        ' calls.
        Bass.BASS_Free()
        Bass.FreeMe()
        BassMix.FreeMe()
        BassCd.FreeMe()
        BassFx.FreeMe()
        BassEnc.FreeMe()
        BassAsio.FreeMe()
        BassWasapi.FreeMe()
    End Sub

    ''' <summary>
    ''' The ByRef argument is only read. Codes with no Case of their own, such as 10 or 26 or
    ''' anything above 41, fall to Case Else and get the generic text.
    ''' </summary>
    Public Function GetErrorDescription(ByRef errorCode As Integer) As String
        Select Case errorCode
            Case -1
                Return ResourceStrings.GetString(320270912)
            Case 0
                Return ResourceStrings.GetString(320270883)
            Case 1
                Return ResourceStrings.GetString(320270899)
            Case 2
                Return ResourceStrings.GetString(320270878)
            Case 3
                Return ResourceStrings.GetString(320271076)
            Case 4
                Return ResourceStrings.GetString(320271041)
            Case 5
                Return ResourceStrings.GetString(320270984)
            Case 6
                Return ResourceStrings.GetString(320270997)
            Case 7
                Return ResourceStrings.GetString(320271223)
            Case 8
                Return ResourceStrings.GetString(320271191)
            Case 9
                Return ResourceStrings.GetString(320271132)
            Case 14
                Return ResourceStrings.GetString(320271306)
            Case 16
                Return ResourceStrings.GetString(320271312)
            Case 17
                Return ResourceStrings.GetString(320271265)
            Case 18
                Return ResourceStrings.GetString(320271238)
            Case 19
                Return ResourceStrings.GetString(320270441)
            Case 20
                Return ResourceStrings.GetString(320270405)
            Case 21
                Return ResourceStrings.GetString(320270394)
            Case 22
                Return ResourceStrings.GetString(320270342)
            Case 23
                Return ResourceStrings.GetString(320270355)
            Case 24
                Return ResourceStrings.GetString(320270583)
            Case 25
                Return ResourceStrings.GetString(320270533)
            Case 27
                Return ResourceStrings.GetString(320270507)
            Case 29
                Return ResourceStrings.GetString(320270491)
            Case 31
                Return ResourceStrings.GetString(320270710)
            Case 32
                Return ResourceStrings.GetString(320270639)
            Case 33
                Return ResourceStrings.GetString(320270592)
            Case 34
                Return ResourceStrings.GetString(320270819)
            Case 35
                Return ResourceStrings.GetString(320270789)
            Case 37
                Return ResourceStrings.GetString(320270758)
            Case 38
                Return ResourceStrings.GetString(320270748)
            Case 41
                Return ResourceStrings.GetString(320274034)
            Case Else
                Return ResourceStrings.GetString(320274004)
        End Select
    End Function

End Module
