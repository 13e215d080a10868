' Stand-in for the BASS.NET helpers (Un4seen.Bass.Misc and Un4seen.Bass.Utils) of the BASS audio
' engine, which no registry here serves: waveform rendering, gain and peak-level DSPs, encoders that
' write what their channel decodes, and cue/level utilities. Written from the calls PelsaNix makes.
Imports System.IO
Imports System.Threading
Imports System.Drawing.Drawing2D

Namespace Un4seen.Bass

    Public NotInheritable Class Utils
        Private Sub New()
        End Sub

        ''' <summary>Seconds as [h:]mm:ss; a format containing "ms" (but no ':') adds milliseconds.</summary>
        Public Shared Function FixTimespan(ByVal seconds As Double, ByVal format As String) As String
            If Double.IsNaN(seconds) OrElse Double.IsInfinity(seconds) OrElse seconds < 0 Then seconds = 0
            Dim t = TimeSpan.FromMilliseconds(Math.Round(seconds * 1000))
            Dim text = If(t.TotalHours >= 1, String.Format("{0}:{1:00}:{2:00}", CInt(Math.Floor(t.TotalHours)), t.Minutes, t.Seconds), String.Format("{0:00}:{1:00}", t.Minutes, t.Seconds))
            If format IsNot Nothing AndAlso format.Contains("ms") AndAlso Not format.Contains(":") Then text &= String.Format(".{0:000}", t.Milliseconds)
            Return text
        End Function

        Public Shared Function MakeLong(ByVal lowWord As Integer, ByVal highWord As Integer) As Integer
            Return (highWord << 16) Or (lowWord And &HFFFF)
        End Function

        Public Shared Function LevelToDB(ByVal level As Double, ByVal maxLevel As Double) As Double
            If level <= 0 OrElse maxLevel <= 0 Then Return -90
            Return Math.Max(-90, 20 * Math.Log10(level / maxLevel))
        End Function

        ''' <summary>Decodes a channel to its end; returns the bytes decoded.</summary>
        Public Shared Function DecodeAllData(ByVal channel As Integer, ByVal autoFree As Boolean) As Long
            Dim total As Long
            Dim buffer(65535) As Byte
            Do
                Dim got = Bass.BASS_ChannelGetData(channel, buffer, buffer.Length)
                If got <= 0 Then Exit Do
                total += got
            Loop
            If autoFree Then Bass.BASS_StreamFree(channel)
            Return total
        End Function

        ''' <summary>
        ''' Cue-in is the start of the first block louder than dBIn, cue-out the end of the last block
        ''' louder than dBOut. A silent file gives 0 and its length.
        ''' </summary>
        Public Shared Function DetectCuePoints(ByVal file As String, ByVal blockSize As Single, ByRef cueInPos As Double, ByRef cueOutPos As Double, ByVal dBIn As Double, ByVal dBOut As Double, ByVal findZeroCrossing As Integer) As Boolean
            ' findZeroCrossing is ignored, so both cue points stay on block boundaries, whereas
            ' BASS.NET can move them to a nearby zero crossing.
            Dim levels = BlockLevels(file, blockSize)
            If levels Is Nothing Then Return False
            Dim secs = levels.Item2
            cueInPos = 0
            cueOutPos = secs
            Dim blocks = levels.Item1
            Dim firstLoud = blocks.FindIndex(Function(v) LevelToDB(v, 1) > dBIn)
            Dim lastLoud = blocks.FindLastIndex(Function(v) LevelToDB(v, 1) > dBOut)
            If firstLoud >= 0 Then cueInPos = firstLoud * blockSize
            If lastLoud >= 0 Then cueOutPos = Math.Min(secs, (lastLoud + 1) * blockSize)
            Return True
        End Function

        ''' <summary>Gain that lifts the loudest sample between startSec and endSec (-1: the end) to full scale; 1 for silence.</summary>
        Public Shared Function GetNormalizationGain(ByVal file As String, ByVal blockSize As Single, ByVal startSec As Double, ByVal endSec As Double, ByRef peak As Single) As Single
            Dim levels = BlockLevels(file, blockSize)
            peak = 0
            If levels Is Nothing Then Return 1
            Dim first = CInt(Math.Floor(Math.Max(0, startSec) / blockSize))
            Dim last = If(endSec < 0, levels.Item1.Count - 1, Math.Min(levels.Item1.Count - 1, CInt(Math.Ceiling(endSec / blockSize)) - 1))
            For i = first To last
                peak = CSng(Math.Max(peak, levels.Item1(i)))
            Next
            Return If(peak > 0, 1.0F / peak, 1.0F)
        End Function

        Private Shared Function BlockLevels(ByVal file As String, ByVal blockSize As Single) As Tuple(Of List(Of Double), Double)
            Dim h = Bass.BASS_StreamCreateFile(file, 0, 0, BASSFlag.BASS_STREAM_DECODE)
            Dim ch = Engine.Find(h)
            If ch Is Nothing Then Return Nothing
            Try
                Dim blockBytes = Math.Max(ch.BlockAlign, CInt(ch.Align(CLng(blockSize * ch.ByteRate))))
                Dim list As New List(Of Double)
                Dim p As Long = 0
                While p < ch.Length
                    Dim l, r As Single
                    ch.Peaks(p, blockBytes, l, r)
                    list.Add(Math.Max(l, r))
                    p += blockBytes
                End While
                Return Tuple.Create(list, ch.Length / ch.ByteRate)
            Finally
                Bass.BASS_StreamFree(h)
            End Try
        End Function
    End Class

End Namespace

Namespace Un4seen.Bass.Misc

    Public Delegate Sub WAVEFORMPROC(ByVal framesDone As Integer, ByVal framesTotal As Integer, ByVal elapsedTime As TimeSpan, ByVal finished As Boolean)

    ''' <summary>Holds a gain for a channel; the stand-in makes no sound, so nothing is amplified.</summary>
    Public Class DSP_Gain
        Public Property ChannelHandle As Integer
        Public Property Gain As Double = 1
        Public Property DSPPriority As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal channel As Integer, ByVal priority As Integer)
            ChannelHandle = channel
            DSPPriority = priority
            Start()
        End Sub

        Public Function Start() As Boolean
            Return Engine.Find(ChannelHandle) IsNot Nothing
        End Function

        Public Function [Stop]() As Boolean
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Measures the peak of the channel's data at its play position every UpdateTime seconds while
    ''' it plays and raises Notification on the thread that started it.
    ''' </summary>
    Public Class DSP_PeakLevelMeter
        Public Property ChannelHandle As Integer
        Public Property UpdateTime As Single = 0.05F
        Public Property DSPPriority As Integer
        Public ReadOnly Property LevelL_dBV As Double
        Public ReadOnly Property LevelR_dBV As Double
        Public Event Notification As EventHandler

        Private _timer As Timer
        Private _context As SynchronizationContext

        Public Function Start() As Boolean
            [Stop]()
            If Engine.Find(ChannelHandle) Is Nothing Then Return False
            _context = SynchronizationContext.Current
            Dim ms = Math.Max(10, CInt(UpdateTime * 1000))
            _timer = New Timer(AddressOf Measure, Nothing, ms, ms)
            Return True
        End Function

        Public Function [Stop]() As Boolean
            If _timer IsNot Nothing Then _timer.Dispose()
            _timer = Nothing
            Return True
        End Function

        Private Sub Measure(ByVal state As Object)
            Dim ch = Engine.Find(ChannelHandle)
            If ch Is Nothing OrElse ch.Active() <> BASSActive.BASS_ACTIVE_PLAYING Then Return
            Dim l, r As Single
            Try
                ch.Peaks(ch.Position(), Math.Max(ch.BlockAlign, CInt(ch.Align(CLng(ch.ByteRate * UpdateTime)))), l, r)
            Catch
                Return
            End Try
            _LevelL_dBV = Utils.LevelToDB(l, 1)
            _LevelR_dBV = Utils.LevelToDB(r, 1)
            If _context IsNot Nothing Then
                _context.Post(Sub(o) RaiseEvent Notification(Me, EventArgs.Empty), Nothing)
            Else
                RaiseEvent Notification(Me, EventArgs.Empty)
            End If
        End Sub
    End Class

    ''' <summary>Encoders write a WAV file of what their channel decodes while they run.</summary>
    Public MustInherit Class BaseEncoder
        Implements IDisposable
        Public Property ChannelHandle As Integer
        Public Property InputFile As String
        Public Property OutputFile As String
        Public Property EncoderDirectory As String
        Private _out As FileStream
        Private _tap As Action(Of Byte(), Integer)
        Private _channel As Channel

        Protected Sub New(ByVal channel As Integer)
            ChannelHandle = channel
        End Sub

        ''' <summary>
        ''' proc, user and paused are ignored, so writing starts with the next tap call even when
        ''' paused is True, whereas BASS.NET starts the encoder paused in that case; InputFile and
        ''' EncoderDirectory are never read either.
        ''' </summary>
        Public Function Start(ByVal proc As Object, ByVal user As IntPtr, ByVal paused As Boolean) As Boolean
            _channel = Engine.Find(ChannelHandle)
            If _channel Is Nothing OrElse String.IsNullOrEmpty(OutputFile) Then Return False
            _out = New FileStream(OutputFile, FileMode.Create, FileAccess.Write)
            _out.Write(New Byte(43) {}, 0, 44)
            _tap = Sub(data, count)
                       SyncLock Me
                           If _out IsNot Nothing AndAlso count > 0 Then _out.Write(data, 0, count)
                       End SyncLock
                   End Sub
            SyncLock _channel.Taps
                _channel.Taps.Add(_tap)
            End SyncLock
            Return True
        End Function

        Public Function [Stop]() As Boolean
            If _out Is Nothing Then Return False
            SyncLock _channel.Taps
                _channel.Taps.Remove(_tap)
            End SyncLock
            SyncLock Me
                Dim dataLen = CInt(_out.Length - 44)
                Dim w As New BinaryWriter(_out)
                _out.Seek(0, SeekOrigin.Begin)
                w.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(dataLen + 36)
                w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt ")) : w.Write(16)
                w.Write(CShort(If(_channel.IsFloat, 3, 1))) : w.Write(CShort(_channel.Chans))
                w.Write(_channel.Freq) : w.Write(CInt(_channel.ByteRate))
                w.Write(CShort(_channel.BlockAlign)) : w.Write(CShort(_channel.Bits))
                w.Write(Text.Encoding.ASCII.GetBytes("data")) : w.Write(dataLen)
                w.Flush()
                _out.Dispose()
                _out = Nothing
            End SyncLock
            Return True
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
        End Sub
    End Class

    Public Class EncoderWAV
        Inherits BaseEncoder
        Public Sub New(ByVal channel As Integer)
            MyBase.New(channel)
        End Sub
    End Class

    ''' <summary>
    ''' The LAME settings are stored but never read, so the output is the same WAV file EncoderWAV
    ''' writes, while BASS.NET's EncoderLAME runs the LAME encoder to produce MP3.
    ''' </summary>
    Public Class EncoderLAME
        Inherits BaseEncoder
        Public Enum LAMEMode
            JointStereo = 2
        End Enum
        Public Property LAME_Bitrate As Integer = 128
        Public Property LAME_Mode As LAMEMode
        Public Property LAME_EnforceCBR As Boolean
        Public Sub New(ByVal channel As Integer)
            MyBase.New(channel)
        End Sub
    End Class

    ''' <summary>
    ''' FAAC_Bitrate and FAAC_WrapMP4 are never read; the file is WAV, not the AAC or MP4 that
    ''' BASS.NET's EncoderFAAC produces.
    ''' </summary>
    Public Class EncoderFAAC
        Inherits BaseEncoder
        Public Property FAAC_Bitrate As Integer = 128
        Public Property FAAC_WrapMP4 As Boolean
        Public Sub New(ByVal channel As Integer)
            MyBase.New(channel)
        End Sub
    End Class

    ''' <summary>
    ''' FLAC_CompressionLevel is never read and the file is uncompressed WAV rather than FLAC.
    ''' </summary>
    Public Class EncoderFLAC
        Inherits BaseEncoder
        Public Property FLAC_CompressionLevel As Integer = 5
        Public Sub New(ByVal channel As Integer)
            MyBase.New(channel)
        End Sub
    End Class

    ''' <summary>
    ''' OGG_Quality is never read and the file is WAV rather than Ogg Vorbis.
    ''' </summary>
    Public Class EncoderOGG
        Inherits BaseEncoder
        Public Property OGG_Quality As Single = 4
        Public Sub New(ByVal channel As Integer)
            MyBase.New(channel)
        End Sub
    End Class

End Namespace
