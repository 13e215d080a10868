' Stand-in for the BASS.NET WaveForm renderer (Un4seen.Bass.Misc.WaveForm) of the BASS audio engine,
' which no registry here serves. It scans a decode stream into per-frame peaks, reports progress
' through its WAVEFORMPROC, draws the peaks and markers into a bitmap and saves/loads the peaks.
Imports System.IO
Imports System.Threading

Namespace Un4seen.Bass.Misc

    Public Class WaveForm
        <Flags()> Public Enum MARKERDRAWTYPE
            None = 0
            Line = 1
            Name = 2
        End Enum

        Public Enum WAVEFORMDRAWTYPE
            Stereo
            Mono
            HalfMono
            HalfMonoFlipped
        End Enum

        Public Enum BEATDRAWTYPE
            TopBottom = 3
        End Enum

        Public Property FileName As String
        Public Property ColorBackground As Color = Color.Black
        Public Property ColorLeft As Color = Color.Green
        Public Property ColorLeft2 As Color = Color.Green
        Public Property ColorMarker As Color = Color.Yellow
        Public Property FrameResolution As Single = 0.02F
        Public Property CallbackFrequency As Integer = 250
        Public Property MarkerLength As Single = 0.1F
        Public Property DrawGradient As Boolean
        Public Property DrawMarker As MARKERDRAWTYPE = MARKERDRAWTYPE.Line Or MARKERDRAWTYPE.Name
        Public Property DrawWaveForm As WAVEFORMDRAWTYPE = WAVEFORMDRAWTYPE.Stereo
        Public Property DrawBeat As BEATDRAWTYPE
        Public Property GainFactor As Single = 1
        Public Property MarkerFont As Font = SystemFonts.DefaultFont

        Private ReadOnly _proc As WAVEFORMPROC
        Private ReadOnly _win As Control
        Private _peaks As New List(Of Single)
        Private _byteRate As Double = 176400
        Private _markers As New SortedDictionary(Of String, Double)

        Public Sub New(ByVal fileName As String, ByVal proc As WAVEFORMPROC, ByVal win As Control)
            Me.FileName = fileName
            _proc = proc
            _win = win
        End Sub

        ''' <summary>Renders from the file named in the constructor.</summary>
        Public Function RenderStart(ByVal background As Boolean, ByVal priority As ThreadPriority, ByVal flags As BASSFlag) As Boolean
            ' flags is ignored and the stream is always opened with BASS_STREAM_DECODE alone,
            ' whereas BASS.NET passes the flags on when it creates the decode stream.
            Dim h = Bass.BASS_StreamCreateFile(FileName, 0, 0, BASSFlag.BASS_STREAM_DECODE)
            If h = 0 Then Return False
            Return Begin(h, True, background, priority)
        End Function

        ''' <summary>Renders from a decode stream the caller made.</summary>
        Public Function RenderStart(ByVal decodingStream As Integer, ByVal background As Boolean, ByVal fullScan As Boolean) As Boolean
            If Engine.Find(decodingStream) Is Nothing Then Return False
            ' fullScan is ignored, and a background render always runs at BelowNormal priority.
            Return Begin(decodingStream, False, background, ThreadPriority.BelowNormal)
        End Function

        Private Function Begin(ByVal handle As Integer, ByVal ownStream As Boolean, ByVal background As Boolean, ByVal priority As ThreadPriority) As Boolean
            If background Then
                Dim t As New Thread(Sub() Render(handle, ownStream)) With {.IsBackground = True, .Priority = priority}
                t.Start()
            Else
                Render(handle, ownStream)
            End If
            Return True
        End Function

        Private Sub Render(ByVal handle As Integer, ByVal ownStream As Boolean)
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return
            Dim watch = Stopwatch.StartNew()
            _byteRate = ch.ByteRate
            Dim frameBytes = Math.Max(ch.BlockAlign, CInt(ch.Align(CLng(FrameResolution * ch.ByteRate))))
            Dim total = CInt(Math.Max(1, Math.Ceiling(ch.Length / CDbl(frameBytes))))
            Dim peaks As New List(Of Single)(total)
            Dim buffer(frameBytes - 1) As Byte
            Dim lastCall = -CallbackFrequency
            Do
                Dim got = Bass.BASS_ChannelGetData(handle, buffer, frameBytes)
                If got <= 0 Then Exit Do
                Dim peak As Single = 0
                Dim i = 0
                While i + ch.BlockAlign <= got
                    peak = Math.Max(peak, Math.Abs(ch.Sample(buffer, i)))
                    i += ch.BlockAlign \ ch.Chans
                End While
                peaks.Add(Math.Min(1.0F, peak))
                If watch.ElapsedMilliseconds - lastCall >= CallbackFrequency Then
                    lastCall = CInt(watch.ElapsedMilliseconds)
                    _peaks = peaks
                    Report(peaks.Count, total, watch.Elapsed, False)
                End If
            Loop
            _peaks = peaks
            If ownStream Then Bass.BASS_StreamFree(handle)
            Report(peaks.Count, Math.Max(total, peaks.Count), watch.Elapsed, True)
        End Sub

        ''' <summary>The callback runs through the control when it has a window, else directly.</summary>
        Private Sub Report(ByVal done As Integer, ByVal total As Integer, ByVal elapsed As TimeSpan, ByVal finished As Boolean)
            If _proc Is Nothing Then Return
            If _win IsNot Nothing AndAlso _win.IsHandleCreated AndAlso Not _win.IsDisposed Then
                Try
                    _win.BeginInvoke(_proc, done, total, elapsed, finished)
                    Return
                Catch ex As InvalidOperationException
                End Try
            End If
            _proc(done, total, elapsed, finished)
        End Sub

        Public Function SyncPlayback(ByVal channel As Integer) As Boolean
            Return Engine.Find(channel) IsNot Nothing
        End Function

        Public Sub ClearAllMarker()
            SyncLock _markers
                _markers.Clear()
            End SyncLock
        End Sub

        ''' <summary>A marker at a position in seconds; a name already used is moved.</summary>
        Public Function AddMarker(ByVal name As String, ByVal position As Double) As Boolean
            SyncLock _markers
                _markers(name) = position
            End SyncLock
            Return True
        End Function

        Public Function Position2Frames(ByVal bytes As Long) As Integer
            Return CInt(Math.Floor(bytes / _byteRate / FrameResolution))
        End Function

        Private Sub FrameRange(ByRef first As Integer, ByRef last As Integer)
            If first < 0 Then first = 0
            If last < 0 OrElse last >= _peaks.Count Then last = _peaks.Count - 1
        End Sub

        Public Function GetBytePositionFromX(ByVal x As Integer, ByVal graphicsWidth As Integer, ByVal frameStart As Integer, ByVal frameEnd As Integer) As Long
            FrameRange(frameStart, frameEnd)
            If graphicsWidth <= 0 Then Return 0
            Dim frame = frameStart + (frameEnd - frameStart + 1) * Math.Max(0, Math.Min(x, graphicsWidth)) / CDbl(graphicsWidth)
            Return CLng(frame * FrameResolution * _byteRate)
        End Function

        ''' <summary>Gain that lifts the loudest frame in the range to full scale; 1 for silence.</summary>
        Public Function GetNormalizationGain(ByVal frameStart As Integer, ByVal frameEnd As Integer, ByRef peak As Single) As Single
            FrameRange(frameStart, frameEnd)
            peak = 0
            For i = frameStart To frameEnd
                peak = Math.Max(peak, _peaks(i))
            Next
            Return If(peak > 0, 1.0F / peak, 1.0F)
        End Function

        Public Function GetCuePoints(ByRef cueIn As Double, ByRef cueOut As Double, ByVal dBIn As Double, ByVal dBOut As Double) As Boolean
            Return GetCuePoints(cueIn, cueOut, dBIn, dBOut, False)
        End Function

        ''' <summary>In: the first frame louder than dBIn; out: the end of the last frame louder than dBOut.</summary>
        Public Function GetCuePoints(ByRef cueIn As Double, ByRef cueOut As Double, ByVal dBIn As Double, ByVal dBOut As Double, ByVal findZeroCrossing As Boolean) As Boolean
            ' findZeroCrossing is ignored, so both points stay on frame boundaries, whereas
            ' BASS.NET can move them to a nearby zero crossing.
            If _peaks.Count = 0 Then Return False
            Dim first = _peaks.FindIndex(Function(v) Utils.LevelToDB(v, 1) > dBIn)
            Dim last = _peaks.FindLastIndex(Function(v) Utils.LevelToDB(v, 1) > dBOut)
            cueIn = If(first < 0, 0, first * FrameResolution)
            cueOut = If(last < 0, _peaks.Count * FrameResolution, (last + 1) * FrameResolution)
            Return True
        End Function

        Public Function CreateBitmap(ByVal width As Integer, ByVal height As Integer, ByVal frameStart As Integer, ByVal frameEnd As Integer, ByVal highQuality As Boolean) As Bitmap
            ' highQuality is ignored, and DrawGradient and DrawBeat are never read, so no gradient
            ' fill or beat lines are drawn as BASS.NET's WaveForm can draw them.
            Dim bmp As New Bitmap(Math.Max(1, width), Math.Max(1, height))
            FrameRange(frameStart, frameEnd)
            Using g = Graphics.FromImage(bmp)
                g.Clear(ColorBackground)
                Dim count = frameEnd - frameStart + 1
                Using pen1 As New Pen(ColorLeft), pen2 As New Pen(ColorLeft2)
                    For x = 0 To bmp.Width - 1
                        If count <= 0 Then Exit For
                        Dim a = frameStart + CInt(Math.Floor(x * count / CDbl(bmp.Width)))
                        Dim b = Math.Max(a, frameStart + CInt(Math.Floor((x + 1) * count / CDbl(bmp.Width))) - 1)
                        Dim peak As Single = 0
                        For i = a To Math.Min(b, frameEnd)
                            peak = Math.Max(peak, _peaks(i))
                        Next
                        peak = Math.Min(1.0F, peak * GainFactor)
                        Select Case DrawWaveForm
                            Case WAVEFORMDRAWTYPE.HalfMono
                                g.DrawLine(pen2, x, bmp.Height - 1, x, CInt(bmp.Height - 1 - peak * (bmp.Height - 1)))
                            Case WAVEFORMDRAWTYPE.HalfMonoFlipped
                                g.DrawLine(pen2, x, 0, x, CInt(peak * (bmp.Height - 1)))
                            ' Stereo and Mono draw the same bar mirrored about the middle. Its
                            ' height comes from a single peak that Render took over the samples of
                            ' all channels together. BASS.NET's Stereo mode instead draws the left
                            ' channel above the centre and the right channel below it.
                            Case Else
                                Dim mid = bmp.Height \ 2
                                Dim h = CInt(peak * mid)
                                g.DrawLine(pen1, x, mid - h, x, mid)
                                g.DrawLine(pen2, x, mid, x, mid + h)
                        End Select
                    Next
                End Using
                DrawMarkers(g, bmp.Size, frameStart, count)
            End Using
            Return bmp
        End Function

        Private Sub DrawMarkers(ByVal g As Graphics, ByVal size As Size, ByVal frameStart As Integer, ByVal count As Integer)
            If count <= 0 OrElse DrawMarker = MARKERDRAWTYPE.None Then Return
            Dim list As KeyValuePair(Of String, Double)()
            SyncLock _markers
                list = _markers.ToArray()
            End SyncLock
            Using pen As New Pen(ColorMarker), brush As New SolidBrush(ColorMarker)
                For Each m In list
                    Dim x = CInt((m.Value / FrameResolution - frameStart) * size.Width / count)
                    If x < 0 OrElse x >= size.Width Then Continue For
                    If (DrawMarker And MARKERDRAWTYPE.Line) <> 0 Then g.DrawLine(pen, x, 0, x, CInt(size.Height * Math.Max(0.05F, Math.Min(1.0F, MarkerLength))))
                    If (DrawMarker And MARKERDRAWTYPE.Name) <> 0 Then g.DrawString(m.Key, MarkerFont, brush, x + 1, 0)
                Next
            End Using
        End Sub

        Public Function WaveFormSaveToFile(ByVal file As String) As Boolean
            Try
                Using w As New BinaryWriter(New FileStream(file, FileMode.Create, FileAccess.Write))
                    w.Write("PNWF1")
                    w.Write(FrameResolution)
                    w.Write(_byteRate)
                    w.Write(_peaks.Count)
                    For Each p In _peaks
                        w.Write(p)
                    Next
                End Using
                Return True
            Catch ex As IOException
                Return False
            End Try
        End Function

        Public Function WaveFormLoadFromFile(ByVal file As String) As Boolean
            Try
                Using r As New BinaryReader(New FileStream(file, FileMode.Open, FileAccess.Read))
                    If r.ReadString() <> "PNWF1" Then Return False
                    Dim res = r.ReadSingle()
                    Dim rate = r.ReadDouble()
                    Dim n = r.ReadInt32()
                    Dim peaks As New List(Of Single)(n)
                    For i = 1 To n
                        peaks.Add(r.ReadSingle())
                    Next
                    FrameResolution = res
                    _byteRate = rate
                    _peaks = peaks
                End Using
                Return _peaks.Count > 0
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Return False
            End Try
        End Function
    End Class

End Namespace
