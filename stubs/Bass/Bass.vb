' Stand-in for the BASS audio engine (Un4seen.Bass), a native sound library that no registry here
' serves. No sound leaves the machine: channels keep handles, byte lengths, byte rates and positions
' that advance with time, and fire their syncs. Written from the calls PelsaNix makes.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace Un4seen.Bass

    <Flags()> Public Enum BASSFlag
        BASS_DEFAULT = 0
        BASS_SAMPLE_FLOAT = 1
        BASS_STREAM_DECODE = 2
        BASS_STREAM_AUTOFREE = 4
        BASS_ASYNCFILE = 8
        BASS_MIXER_PAUSE = 16
        BASS_MIXER_END = 32
        BASS_MIXER_NONSTOP = 64
    End Enum

    Public Enum BASSActive
        BASS_ACTIVE_STOPPED = 0
        BASS_ACTIVE_PLAYING = 1
        BASS_ACTIVE_PAUSED = 2
    End Enum

    ''' <summary>POS is 0, so ONETIME alone is a one-time position sync.</summary>
    <Flags()> Public Enum BASSSync
        BASS_SYNC_POS = 0
        BASS_SYNC_END = 1
        BASS_SYNC_SLIDE = 2
        BASS_SYNC_ONETIME = &H40000000
    End Enum

    Public Enum BASSMode
        BASS_POS_BYTES = 0
    End Enum

    Public Enum BASSAttribute
        BASS_ATTRIB_VOL = 1
        BASS_ATTRIB_TEMPO = 2
    End Enum

    Public Enum BASSStreamSystem
        STREAMFILE_NOBUFFER = 0
    End Enum

    Public Enum BASSConfig
        BASS_CONFIG_BUFFER = 0
        BASS_CONFIG_UPDATEPERIOD = 1
        BASS_CONFIG_FLOATDSP = 2
        BASS_CONFIG_MIXER_BUFFER = 3
    End Enum

    Public Enum BASSInit
        BASS_DEVICE_DEFAULT = 0
    End Enum

    Public Enum BASSFXType
        BASS_FX_BFX_VOLUME = 1
        BASS_FX_BFX_VOLUME_ENV = 2
    End Enum

    Public Enum BASSError
        BASS_OK = 0
        BASS_ERROR_FILEOPEN = 2
        BASS_ERROR_HANDLE = 5
        BASS_ERROR_POSITION = 7
        BASS_ERROR_FILEFORM = 41
    End Enum

    Public Delegate Sub SYNCPROC(ByVal handle As Integer, ByVal channel As Integer, ByVal data As Integer, ByVal user As IntPtr)
    Public Delegate Sub FILECLOSEPROC(ByVal user As IntPtr)
    Public Delegate Function FILELENPROC(ByVal user As IntPtr) As Long
    Public Delegate Function FILEREADPROC(ByVal buffer As IntPtr, ByVal length As Integer, ByVal user As IntPtr) As Integer
    Public Delegate Function FILESEEKPROC(ByVal offset As Long, ByVal user As IntPtr) As Boolean

    Public NotInheritable Class BASS_FILEPROCS
        Public close As FILECLOSEPROC
        Public length As FILELENPROC
        Public read As FILEREADPROC
        Public seek As FILESEEKPROC

        Public Sub New(ByVal closeCallback As FILECLOSEPROC, ByVal lengthCallback As FILELENPROC, ByVal readCallback As FILEREADPROC, ByVal seekCallback As FILESEEKPROC)
            close = closeCallback
            length = lengthCallback
            read = readCallback
            seek = seekCallback
        End Sub
    End Class

    Public NotInheritable Class BassNet
        Public Shared Property OmitCheckVersion As Boolean

        ''' <summary>Keeps the name and key; the stand-in has no licence check of its own.</summary>
        Public Shared Sub Registration(ByVal email As String, ByVal key As String)
        End Sub
    End Class

    ''' <summary>A timer whose Tick comes on the thread that made it (the UI thread).</summary>
    Public Class BASSTimer
        Private WithEvents _timer As New System.Windows.Forms.Timer()
        Public Event Tick As EventHandler

        Public Sub New()
            _timer.Interval = 50
        End Sub

        Public Property Interval As Integer
            Get
                Return _timer.Interval
            End Get
            Set(value As Integer)
                _timer.Interval = Math.Max(1, value)
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _timer.Enabled
            End Get
            Set(value As Boolean)
                _timer.Enabled = value
            End Set
        End Property

        Private Sub OnTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
            RaiseEvent Tick(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Loading and freeing a native library of the engine: there is none to load, so both succeed.</summary>
    Public MustInherit Class NativeLibrary
        Public Shared Function LoadMe(ByVal path As String) As Boolean
            Return True
        End Function

        Public Shared Function FreeMe() As Boolean
            Return True
        End Function
    End Class

    Public NotInheritable Class Bass
        Inherits NativeLibrary
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Loads nothing and returns an empty dictionary, whereas the real call loads the BASS
        ''' plugins found in the folder and returns their handles and names.
        ''' </summary>
        Public Shared Function BASS_PluginLoadDirectory(ByVal dir As String) As Dictionary(Of Integer, String)
            Return New Dictionary(Of Integer, String)()
        End Function

        ''' <summary>
        ''' Every setting is ignored and both overloads report success, whereas the real call
        ''' changes the engine's configuration.
        ''' </summary>
        Public Shared Function BASS_SetConfig(ByVal config As BASSConfig, ByVal value As Integer) As Boolean
            Return True
        End Function

        Public Shared Function BASS_SetConfig(ByVal config As BASSConfig, ByVal value As Boolean) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Always succeeds and ignores the device, rate and window, whereas the real BASS_Init can
        ''' fail, for instance when it is already initialized or when the device can't be opened.
        ''' </summary>
        Public Shared Function BASS_Init(ByVal device As Integer, ByVal freq As Integer, ByVal flags As BASSInit, ByVal win As IntPtr) As Boolean
            Return True
        End Function

        Public Shared Function BASS_Free() As Boolean
            Engine.FreeAll()
            Return True
        End Function

        Public Shared Function BASS_ErrorGetCode() As BASSError
            Return Engine.LastError
        End Function

        ''' <summary>
        ''' Offset and length are ignored, so the whole file is opened, whereas real BASS streams
        ''' only that part of the file when they are given.
        ''' </summary>
        Public Shared Function BASS_StreamCreateFile(ByVal file As String, ByVal offset As Long, ByVal length As Long, ByVal flags As BASSFlag) As Integer
            If String.IsNullOrEmpty(file) OrElse Not IO.File.Exists(file) Then Return Engine.Fail(BASSError.BASS_ERROR_FILEOPEN)
            Dim ch As New Channel With {.Kind = ChannelKind.File, .Flags = flags}
            Try
                ch.FileData = New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Catch
                Return Engine.Fail(BASSError.BASS_ERROR_FILEOPEN)
            End Try
            Return Engine.Open(ch)
        End Function

        Public Shared Function BASS_StreamCreateFileUser(ByVal system As BASSStreamSystem, ByVal flags As BASSFlag, ByVal procs As BASS_FILEPROCS, ByVal user As IntPtr) As Integer
            If procs Is Nothing Then Return Engine.Fail(BASSError.BASS_ERROR_FILEOPEN)
            Dim ch As New Channel With {.Kind = ChannelKind.User, .Flags = flags, .Procs = procs, .User = user}
            Return Engine.Open(ch)
        End Function

        Public Shared Function BASS_StreamFree(ByVal handle As Integer) As Boolean
            Return Engine.Free(handle)
        End Function

        Public Shared Function BASS_ChannelGetLength(ByVal handle As Integer) As Long
            Return BASS_ChannelGetLength(handle, BASSMode.BASS_POS_BYTES)
        End Function

        Public Shared Function BASS_ChannelGetLength(ByVal handle As Integer, ByVal mode As BASSMode) As Long
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return -1
            Return ch.Length
        End Function

        Public Shared Function BASS_ChannelGetPosition(ByVal handle As Integer) As Long
            Return BASS_ChannelGetPosition(handle, BASSMode.BASS_POS_BYTES)
        End Function

        Public Shared Function BASS_ChannelGetPosition(ByVal handle As Integer, ByVal mode As BASSMode) As Long
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return -1
            Return ch.Position()
        End Function

        Public Shared Function BASS_ChannelSetPosition(ByVal handle As Integer, ByVal pos As Long) As Boolean
            Return BASS_ChannelSetPosition(handle, pos, BASSMode.BASS_POS_BYTES)
        End Function

        Public Shared Function BASS_ChannelSetPosition(ByVal handle As Integer, ByVal pos As Long, ByVal mode As BASSMode) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return False
            If pos < 0 OrElse pos > ch.Length Then
                Engine.LastError = BASSError.BASS_ERROR_POSITION
                Return False
            End If
            ch.SetPosition(pos)
            Return True
        End Function

        ''' <summary>Takes seconds.</summary>
        Public Shared Function BASS_ChannelSetPosition(ByVal handle As Integer, ByVal seconds As Double) As Boolean
            Return BASS_ChannelSetPosition(handle, BASS_ChannelSeconds2Bytes(handle, seconds), BASSMode.BASS_POS_BYTES)
        End Function

        Public Shared Function BASS_ChannelBytes2Seconds(ByVal handle As Integer, ByVal pos As Long) As Double
            Dim ch = Engine.Find(handle)
            If ch Is Nothing OrElse pos < 0 Then Return -1
            Return pos / ch.ByteRate
        End Function

        Public Shared Function BASS_ChannelSeconds2Bytes(ByVal handle As Integer, ByVal seconds As Double) As Long
            Dim ch = Engine.Find(handle)
            If ch Is Nothing OrElse seconds < 0 Then Return -1
            Return ch.Align(CLng(Math.Round(seconds * ch.ByteRate)))
        End Function

        Public Shared Function BASS_ChannelIsActive(ByVal handle As Integer) As BASSActive
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return BASSActive.BASS_ACTIVE_STOPPED
            Return ch.Active()
        End Function

        Public Shared Function BASS_ChannelPlay(ByVal handle As Integer, ByVal restart As Boolean) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return False
            If restart Then ch.SetPosition(0)
            ch.SetState(ChannelState.Playing)
            Return True
        End Function

        Public Shared Function BASS_ChannelStop(ByVal handle As Integer) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return False
            ch.SetState(ChannelState.Stopped)
            Return True
        End Function

        Public Shared Function BASS_ChannelSetAttribute(ByVal handle As Integer, ByVal attrib As BASSAttribute, ByVal value As Single) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return False
            ch.SetAttribute(attrib, value)
            Return True
        End Function

        ''' <summary>The attribute reaches value after time milliseconds; then SLIDE syncs fire.</summary>
        Public Shared Function BASS_ChannelSlideAttribute(ByVal handle As Integer, ByVal attrib As BASSAttribute, ByVal value As Single, ByVal time As Integer) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return False
            ch.StartSlide(attrib, value, time)
            Return True
        End Function

        Public Shared Function BASS_ChannelSetSync(ByVal handle As Integer, ByVal type As BASSSync, ByVal param As Long, ByVal proc As SYNCPROC, ByVal user As IntPtr) As Integer
            Dim ch = Engine.Find(handle)
            If ch Is Nothing OrElse proc Is Nothing Then Return 0
            Return ch.AddSync(type, param, proc, user)
        End Function

        Public Shared Function BASS_ChannelRemoveSync(ByVal handle As Integer, ByVal sync As Integer) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return False
            Return ch.RemoveSync(sync)
        End Function

        ''' <summary>
        ''' Priority is ignored, whereas BASS uses it to order the effects on a channel.
        ''' </summary>
        Public Shared Function BASS_ChannelSetFX(ByVal handle As Integer, ByVal type As BASSFXType, ByVal priority As Integer) As Integer
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return 0
            Return Engine.NewFx(handle, type)
        End Function

        Public Shared Function BASS_FXSetParameters(ByVal handle As Integer, ByVal par As Object) As Boolean
            Return Engine.SetFxParameters(handle, par)
        End Function

        ''' <summary>Decodes length bytes into buffer and moves the position on.</summary>
        Public Shared Function BASS_ChannelGetData(ByVal handle As Integer, ByVal buffer As Byte(), ByVal length As Integer) As Integer
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return -1
            Return ch.Decode(buffer, Math.Min(length, buffer.Length))
        End Function

        Public Shared Function BASS_ChannelGetData(ByVal handle As Integer, ByVal buffer As IntPtr, ByVal length As Integer) As Integer
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return -1
            Dim data(Math.Max(0, length) - 1) As Byte
            Dim got = ch.Decode(data, data.Length)
            If got > 0 Then Marshal.Copy(data, 0, buffer, got)
            Return got
        End Function
    End Class

End Namespace
