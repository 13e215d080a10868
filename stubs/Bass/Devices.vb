' Stand-in for BASSASIO and BASSWASAPI (Un4seen.BassAsio, Un4seen.BassWasapi) and for RosiBass's
' ASIO helper (RosiBass, Rosi.Bass.Extensions), native sound-device libraries that no registry here
' serves. Each reports one output device; no device is opened and no sound is made.
Imports Un4seen.Bass
Imports Un4seen.Bass.AddOn.Mix

Namespace Un4seen.BassAsio

    Public Enum BASSASIOInit
        BASS_ASIO_THREAD = 1
    End Enum

    Public NotInheritable Class BASS_ASIO_DEVICEINFO
        Public name As String
    End Class

    Public NotInheritable Class BASS_ASIO_INFO
        Public outputs As Integer
    End Class

    Public NotInheritable Class BassAsio
        Inherits NativeLibrary
        Private Shared _initialised As Integer = -1
        Private Shared _current As Integer = -1
        Private Const DeviceCount As Integer = 1

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Always reports one device, whereas the real BASSASIO counts the ASIO drivers installed
        ''' on the machine.
        ''' </summary>
        Public Shared Function BASS_ASIO_GetDeviceCount() As Integer
            Return DeviceCount
        End Function

        Public Shared Function BASS_ASIO_GetDeviceInfo(ByVal device As Integer) As BASS_ASIO_DEVICEINFO
            If device < 0 OrElse device >= DeviceCount Then Return Nothing
            Return New BASS_ASIO_DEVICEINFO With {.name = "ASIO Output " & (device + 1)}
        End Function

        ''' <summary>Fails for a device that is not initialised.</summary>
        Public Shared Function BASS_ASIO_SetDevice(ByVal device As Integer) As Boolean
            If device <> _initialised Then Return False
            _current = device
            Return True
        End Function

        ''' <summary>
        ''' Only records the device number: the flags are ignored and no driver is loaded, unlike
        ''' the real call, which loads and starts the ASIO driver.
        ''' </summary>
        Public Shared Function BASS_ASIO_Init(ByVal device As Integer, ByVal flags As BASSASIOInit) As Boolean
            If device < 0 OrElse device >= DeviceCount Then Return False
            _initialised = device
            _current = device
            Return True
        End Function

        ''' <summary>
        ''' Reports two outputs for any initialised device, instead of the driver's actual number of
        ''' output channels.
        ''' </summary>
        Public Shared Function BASS_ASIO_GetInfo() As BASS_ASIO_INFO
            If _current < 0 Then Return Nothing
            Return New BASS_ASIO_INFO With {.outputs = 2}
        End Function

        Public Shared Function BASS_ASIO_Free() As Boolean
            If _current < 0 Then Return False
            If _initialised = _current Then _initialised = -1
            _current = -1
            Return True
        End Function
    End Class

End Namespace

Namespace Un4seen.BassWasapi

    Public Delegate Function WASAPIPROC(ByVal buffer As IntPtr, ByVal length As Integer, ByVal user As IntPtr) As Integer

    <Flags()> Public Enum BASSWASAPIInit
        BASS_WASAPI_SHARED = 0
    End Enum

    Public NotInheritable Class BASS_WASAPI_DEVICEINFO
        Public name As String
        Public IsInput As Boolean
        Public IsEnabled As Boolean
        Public IsDisabled As Boolean
    End Class

    Public NotInheritable Class BassWasapi
        Inherits NativeLibrary
        Private Const DeviceCount As Integer = 1
        Private Shared ReadOnly _procs As New Dictionary(Of Integer, WASAPIPROC)
        Private Shared ReadOnly _started As New HashSet(Of Integer)
        Private Shared _current As Integer = -1

        Private Sub New()
        End Sub

        Public Shared Function BASS_WASAPI_GetDeviceCount() As Integer
            Return DeviceCount
        End Function

        Public Shared Function BASS_WASAPI_GetDeviceInfo(ByVal device As Integer, ByVal info As BASS_WASAPI_DEVICEINFO) As Boolean
            If device < 0 OrElse device >= DeviceCount OrElse info Is Nothing Then Return False
            info.name = "Speakers " & (device + 1)
            info.IsInput = False
            info.IsEnabled = True
            info.IsDisabled = False
            Return True
        End Function

        Public Shared Function BASS_WASAPI_SetDevice(ByVal device As Integer) As Boolean
            SyncLock _procs
                If Not _procs.ContainsKey(device) Then Return False
                _current = device
            End SyncLock
            Return True
        End Function

        ''' <summary>Keeps the device's feeding callback; nothing is ever played through it.</summary>
        Public Shared Function BASS_WASAPI_Init(ByVal device As Integer, ByVal freq As Integer, ByVal chans As Integer, ByVal flags As BASSWASAPIInit, ByVal buffer As Single, ByVal period As Single, ByVal proc As WASAPIPROC, ByVal user As IntPtr) As Boolean
            ' The freq, chans, flags, buffer, period and user arguments are ignored here, whereas
            ' the real BASSWASAPI sets the device up with them.
            If device < 0 OrElse device >= DeviceCount Then Return False
            SyncLock _procs
                If _procs.ContainsKey(device) Then Return False
                _procs(device) = proc
                _current = device
            End SyncLock
            Return True
        End Function

        Public Shared Function BASS_WASAPI_Start() As Boolean
            SyncLock _procs
                If _current < 0 Then Return False
                _started.Add(_current)
            End SyncLock
            Return True
        End Function

        ''' <summary>
        ''' The reset argument is ignored; in the real library it also discards the device's
        ''' buffered data.
        ''' </summary>
        Public Shared Function BASS_WASAPI_Stop(ByVal reset As Boolean) As Boolean
            SyncLock _procs
                Return _started.Remove(_current)
            End SyncLock
        End Function

        Public Shared Function BASS_WASAPI_Free() As Boolean
            SyncLock _procs
                If _current < 0 Then Return False
                _started.Remove(_current)
                _procs.Remove(_current)
                _current = -1
            End SyncLock
            Return True
        End Function
    End Class

End Namespace

Namespace RosiBass

    ''' <summary>One ASIO output fed by a mixer; mixerHandle is that mixer.</summary>
    Public Class EasyAudioPlayback
        Public mixerHandle As Integer

        Public Function Start_ASIO_Output(ByVal device As Integer, ByVal sampleRate As Integer) As Boolean
            If Not Un4seen.BassAsio.BassAsio.BASS_ASIO_Init(device, Un4seen.BassAsio.BASSASIOInit.BASS_ASIO_THREAD) Then Return False
            mixerHandle = BassMix.BASS_Mixer_StreamCreate(sampleRate, 2, BASSFlag.BASS_SAMPLE_FLOAT Or BASSFlag.BASS_STREAM_DECODE Or BASSFlag.BASS_MIXER_NONSTOP)
            Return mixerHandle <> 0
        End Function

        Public Function Stop_ASIO_Output() As Boolean
            Bass.BASS_StreamFree(mixerHandle)
            mixerHandle = 0
            Return Un4seen.BassAsio.BassAsio.BASS_ASIO_Free()
        End Function
    End Class

End Namespace

Namespace Rosi.Bass.Extensions

    ''' <summary>The namespace PelsaNix imports; it uses none of its members.</summary>
    Friend Module ExtensionsMarker
    End Module

End Namespace
