' Stand-in for the BASS audio engine: the channel table and clock behind Un4seen.Bass. Channels read
' their bytes from a file, from BASS_FILEPROCS or (CD, mixer) produce silence; a playing channel's
' position advances with time and its syncs fire once their point is passed.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace Un4seen.Bass

    Friend Enum ChannelKind
        File
        User
        Tempo
        Mixer
        Cd
    End Enum

    ''' <summary>Pulled means a decode channel nobody started: it is active until decoded to its end.</summary>
    Friend Enum ChannelState
        Pulled
        Playing
        Paused
        Stopped
    End Enum

    Friend NotInheritable Class SyncEntry
        Public Id As Integer
        Public Type As BASSSync
        Public Param As Long
        Public Proc As SYNCPROC
        Public User As IntPtr
    End Class

    Friend NotInheritable Class Channel
        Public Handle As Integer
        Public Kind As ChannelKind
        Public Flags As BASSFlag
        Public Freq As Integer = 44100
        Public Chans As Integer = 2
        Public Bits As Integer = 16
        Public IsFloat As Boolean
        Public DataStart As Long
        Public Length As Long
        Public FileData As FileStream
        Public Procs As BASS_FILEPROCS
        Public User As IntPtr
        Public Source As Channel
        Public Mixer As Channel
        Public Tempo As Single
        Public Volume As Single = 1
        Public Bpm As Single
        Public Taps As New List(Of Action(Of Byte(), Integer))

        Private _state As ChannelState = ChannelState.Pulled
        Private _basePos As Long
        Private _baseTicks As Long
        Private _lastPos As Long
        Private _syncs As New List(Of SyncEntry)
        Private _slideFrom, _slideTo As Single
        Private _slideAttrib As BASSAttribute
        Private _slideStart As Long
        Private _slideMs As Integer = -1
        Private ReadOnly _lock As New Object()

        Public ReadOnly Property BlockAlign As Integer
            Get
                Return Math.Max(1, Chans * Bits \ 8)
            End Get
        End Property

        ''' <summary>The byte position rounded down to a whole sample frame.</summary>
        Public Function Align(ByVal pos As Long) As Long
            Return (pos \ BlockAlign) * BlockAlign
        End Function

        Public ReadOnly Property ByteRate As Double
            Get
                Return CDbl(Freq) * BlockAlign
            End Get
        End Property

        Public ReadOnly Property Rate As Double
            Get
                Return 1.0 + Tempo / 100.0
            End Get
        End Property

        ''' <summary>
        ''' The position comes from the stopwatch, not from audio actually played, so a playing
        ''' channel never stalls; real BASS reports where decoding or output has really reached. At
        ''' 44100 Hz 16-bit stereo (176400 bytes per second) with Tempo 10, 0.5 s adds 176400 × 1.1
        ''' × 0.5 = 97020 bytes to the base position.
        ''' </summary>
        Public Function Position() As Long
            SyncLock _lock
                If _state <> ChannelState.Playing Then Return _basePos
                Dim elapsed = (Engine.Clock.ElapsedTicks - _baseTicks) / CDbl(Stopwatch.Frequency)
                Return Math.Min(Length, Align(_basePos + CLng(elapsed * ByteRate * Rate)))
            End SyncLock
        End Function

        Public Sub SetPosition(ByVal pos As Long)
            SyncLock _lock
                _basePos = Align(Math.Max(0, Math.Min(Length, pos)))
                _lastPos = _basePos
                _baseTicks = Engine.Clock.ElapsedTicks
                If _state = ChannelState.Stopped AndAlso Mixer Is Nothing Then _state = ChannelState.Pulled
            End SyncLock
        End Sub

        Public Sub SetState(ByVal state As ChannelState)
            SyncLock _lock
                _basePos = Position()
                _baseTicks = Engine.Clock.ElapsedTicks
                _state = state
            End SyncLock
        End Sub

        Public Function Active() As BASSActive
            SyncLock _lock
                Select Case _state
                    Case ChannelState.Playing
                        Return BASSActive.BASS_ACTIVE_PLAYING
                    Case ChannelState.Paused
                        Return BASSActive.BASS_ACTIVE_PAUSED
                    Case ChannelState.Pulled
                        Return If(_basePos < Length, BASSActive.BASS_ACTIVE_PLAYING, BASSActive.BASS_ACTIVE_STOPPED)
                    Case Else
                        Return BASSActive.BASS_ACTIVE_STOPPED
                End Select
            End SyncLock
        End Function

        Public Sub SetAttribute(ByVal attrib As BASSAttribute, ByVal value As Single)
            SyncLock _lock
                _basePos = Position()
                _baseTicks = Engine.Clock.ElapsedTicks
                ' Any attribute other than tempo is stored as the volume, so setting pan or
                ' frequency changes Volume here; real BASS keeps each attribute separately.
                If attrib = BASSAttribute.BASS_ATTRIB_TEMPO Then Tempo = value Else Volume = value
            End SyncLock
        End Sub

        Public Sub StartSlide(ByVal attrib As BASSAttribute, ByVal value As Single, ByVal ms As Integer)
            SyncLock _lock
                _slideAttrib = attrib
                _slideFrom = If(attrib = BASSAttribute.BASS_ATTRIB_TEMPO, Tempo, Volume)
                _slideTo = value
                _slideStart = Engine.Clock.ElapsedMilliseconds
                _slideMs = Math.Max(0, ms)
            End SyncLock
        End Sub

        Public Function AddSync(ByVal type As BASSSync, ByVal param As Long, ByVal proc As SYNCPROC, ByVal user As IntPtr) As Integer
            Dim entry As New SyncEntry With {.Id = Engine.NextId(), .Type = type, .Param = param, .Proc = proc, .User = user}
            SyncLock _lock
                _syncs.Add(entry)
            End SyncLock
            Return entry.Id
        End Function

        Public Function RemoveSync(ByVal id As Integer) As Boolean
            SyncLock _lock
                Return _syncs.RemoveAll(Function(s) s.Id = id) > 0
            End SyncLock
        End Function

        ''' <summary>Called by the clock: moves slides on and fires the syncs whose point was passed.</summary>
        Public Sub Update()
            ' Slides and syncs move on only when the 10 ms timer calls this, so a position sync
            ' can fire a tick or more after its point, whereas real BASS ties syncs to the audio
            ' itself.
            Dim due As New List(Of SyncEntry)
            Dim ended As Boolean
            SyncLock _lock
                If _slideMs >= 0 Then
                    Dim t = Engine.Clock.ElapsedMilliseconds - _slideStart
                    Dim f = If(_slideMs = 0, 1.0, Math.Min(1.0, t / _slideMs))
                    Dim v = CSng(_slideFrom + (_slideTo - _slideFrom) * f)
                    If _slideAttrib = BASSAttribute.BASS_ATTRIB_TEMPO Then Tempo = v Else Volume = v
                    If f >= 1.0 Then
                        _slideMs = -1
                        due.AddRange(_syncs.Where(Function(s) KindOf(s) = BASSSync.BASS_SYNC_SLIDE))
                    End If
                End If
                Dim pos = Position()
                CollectPassed(pos, due)
                If _state = ChannelState.Playing AndAlso pos >= Length Then
                    _basePos = Length
                    _state = ChannelState.Stopped
                    due.AddRange(_syncs.Where(Function(s) KindOf(s) = BASSSync.BASS_SYNC_END))
                    ended = True
                End If
                _syncs.RemoveAll(Function(s) due.Contains(s) AndAlso (s.Type And BASSSync.BASS_SYNC_ONETIME) <> 0)
            End SyncLock
            Fire(due)
            If ended AndAlso (Flags And BASSFlag.BASS_STREAM_AUTOFREE) <> 0 Then Engine.Free(Handle)
        End Sub

        Private Sub CollectPassed(ByVal pos As Long, ByVal due As List(Of SyncEntry))
            If pos > _lastPos Then
                due.AddRange(_syncs.Where(Function(s) KindOf(s) = BASSSync.BASS_SYNC_POS AndAlso s.Param > _lastPos AndAlso s.Param <= pos))
            End If
            _lastPos = pos
        End Sub

        Private Shared Function KindOf(ByVal s As SyncEntry) As BASSSync
            Return s.Type And Not BASSSync.BASS_SYNC_ONETIME
        End Function

        Private Sub Fire(ByVal due As List(Of SyncEntry))
            For Each s In due
                Try
                    s.Proc(s.Id, Handle, 0, s.User)
                Catch
                End Try
            Next
        End Sub

        ''' <summary>Reads bytes at a position without moving the channel.</summary>
        Public Function ReadAt(ByVal pos As Long, ByVal buffer As Byte(), ByVal count As Integer) As Integer
            count = CInt(Math.Max(0, Math.Min(count, Length - pos)))
            If count = 0 Then Return 0
            Select Case Kind
                Case ChannelKind.File
                    SyncLock FileData
                        FileData.Seek(DataStart + pos, SeekOrigin.Begin)
                        Return FileData.Read(buffer, 0, count)
                    End SyncLock
                Case ChannelKind.User
                    Return ReadUser(DataStart + pos, buffer, count)
                Case ChannelKind.Tempo
                    Return Source.ReadAt(pos, buffer, count)
                Case Else
                    Array.Clear(buffer, 0, count)
                    Return count
            End Select
        End Function

        Public Function ReadUser(ByVal offset As Long, ByVal buffer As Byte(), ByVal count As Integer) As Integer
            If Not Procs.seek(offset, User) Then Return 0
            Dim mem = Marshal.AllocHGlobal(Math.Max(1, count))
            Try
                Dim got = Procs.read(mem, count, User)
                If got > 0 Then Marshal.Copy(mem, buffer, 0, got)
                Return Math.Max(0, got)
            Finally
                Marshal.FreeHGlobal(mem)
            End Try
        End Function

        ''' <summary>Decoding moves the position, feeds the encoders, and at the end fires END.</summary>
        Public Function Decode(ByVal buffer As Byte(), ByVal count As Integer) As Integer
            Dim pos = Position()
            Dim got = ReadAt(pos, buffer, count)
            Dim due As New List(Of SyncEntry)
            Dim ended As Boolean
            SyncLock _lock
                _basePos = pos + got
                _baseTicks = Engine.Clock.ElapsedTicks
                CollectPassed(_basePos, due)
                If got = 0 OrElse _basePos >= Length Then
                    ended = _state <> ChannelState.Stopped
                    _state = ChannelState.Stopped
                    If ended Then due.AddRange(_syncs.Where(Function(s) KindOf(s) = BASSSync.BASS_SYNC_END))
                End If
            End SyncLock
            For Each tap In Taps.ToArray()
                tap(buffer, got)
            Next
            Fire(due)
            If ended AndAlso (Flags And BASSFlag.BASS_STREAM_AUTOFREE) <> 0 Then Engine.Free(Handle)
            If got = 0 AndAlso ended Then Return -1
            Return got
        End Function

        ''' <summary>Takes the format from a WAV header; any other file counts as 44.1 kHz 16-bit stereo.</summary>
        Public Sub Probe(ByVal total As Long)
            ' Only the first 4096 bytes are scanned, so a WAV whose data chunk starts beyond them
            ' keeps DataStart 0 and the default format and is read header included; real BASS
            ' parses the whole header.
            Dim head(4095) As Byte
            Dim n As Integer
            If Kind = ChannelKind.File Then
                FileData.Seek(0, SeekOrigin.Begin)
                n = FileData.Read(head, 0, head.Length)
            Else
                n = ReadUser(0, head, head.Length)
            End If
            DataStart = 0
            Length = total
            If n < 12 OrElse Text.Encoding.ASCII.GetString(head, 0, 4) <> "RIFF" OrElse Text.Encoding.ASCII.GetString(head, 8, 4) <> "WAVE" Then Return
            Dim p = 12
            While p + 8 <= n
                Dim id = Text.Encoding.ASCII.GetString(head, p, 4)
                Dim size = BitConverter.ToInt32(head, p + 4)
                If id = "fmt " AndAlso p + 24 <= n Then
                    IsFloat = BitConverter.ToInt16(head, p + 8) = 3
                    Chans = Math.Max(1, CInt(BitConverter.ToInt16(head, p + 10)))
                    Freq = Math.Max(1, BitConverter.ToInt32(head, p + 12))
                    Bits = Math.Max(8, CInt(BitConverter.ToInt16(head, p + 22)))
                ElseIf id = "data" Then
                    DataStart = p + 8
                    Length = Math.Min(CLng(size) And &HFFFFFFFFL, total - DataStart)
                    Return
                End If
                p += 8 + size + (size And 1)
            End While
        End Sub

        ''' <summary>Sample value (-1..1) of one channel of one frame in a buffer read by ReadAt.</summary>
        Public Function Sample(ByVal buffer As Byte(), ByVal offset As Integer) As Single
            Select Case Bits
                Case 8
                    Return (buffer(offset) - 128) / 128.0F
                Case 16
                    Return BitConverter.ToInt16(buffer, offset) / 32768.0F
                Case 24
                    Return ((CInt(buffer(offset + 2)) << 24 Or CInt(buffer(offset + 1)) << 16 Or CInt(buffer(offset)) << 8) >> 8) / 8388608.0F
                Case Else
                    If IsFloat Then Return BitConverter.ToSingle(buffer, offset)
                    Return BitConverter.ToInt32(buffer, offset) / 2147483648.0F
            End Select
        End Function

        ''' <summary>Peak of the left and right channel over count bytes from pos.</summary>
        Public Sub Peaks(ByVal pos As Long, ByVal count As Integer, ByRef left As Single, ByRef right As Single)
            left = 0 : right = 0
            Dim buf(Math.Max(1, count) - 1) As Byte
            Dim got = ReadAt(pos, buf, count)
            Dim bps = Bits \ 8
            Dim i = 0
            While i + BlockAlign <= got
                left = Math.Max(left, Math.Abs(Sample(buf, i)))
                right = Math.Max(right, Math.Abs(Sample(buf, i + If(Chans > 1, bps, 0))))
                i += BlockAlign
            End While
        End Sub

        Public Sub Close()
            SyncLock _lock
                _state = ChannelState.Stopped
                _syncs.Clear()
            End SyncLock
            If FileData IsNot Nothing Then FileData.Dispose()
            If Kind = ChannelKind.User Then
                Try
                    Procs.close(User)
                Catch
                End Try
            End If
        End Sub
    End Class

    Friend NotInheritable Class Engine
        Public Shared ReadOnly Clock As Stopwatch = Stopwatch.StartNew()
        <ThreadStatic()> Public Shared LastError As BASSError
        Private Shared _nextId As Integer = &H10000
        Private Shared ReadOnly _channels As New Dictionary(Of Integer, Channel)
        Private Shared ReadOnly _fx As New Dictionary(Of Integer, Object)
        Private Shared _ticker As Timer

        Public Shared Function NextId() As Integer
            Return Interlocked.Increment(_nextId)
        End Function

        Public Shared Function Fail(ByVal code As BASSError) As Integer
            LastError = code
            Return 0
        End Function

        ''' <summary>Probes a file or user stream and gives it a handle; an empty source fails.</summary>
        Public Shared Function Open(ByVal ch As Channel) As Integer
            Dim total As Long
            Try
                total = If(ch.Kind = ChannelKind.File, ch.FileData.Length, ch.Procs.length(ch.User))
                If total > 0 Then ch.Probe(total)
            Catch
                total = 0
            End Try
            If total <= 0 OrElse ch.Length <= 0 Then
                ch.Close()
                Return Fail(BASSError.BASS_ERROR_FILEFORM)
            End If
            Return Add(ch)
        End Function

        Public Shared Function Add(ByVal ch As Channel) As Integer
            ch.Handle = NextId()
            SyncLock _channels
                _channels(ch.Handle) = ch
                If _ticker Is Nothing Then _ticker = New Timer(AddressOf Tick, Nothing, 10, 10)
            End SyncLock
            LastError = BASSError.BASS_OK
            Return ch.Handle
        End Function

        Public Shared Function Find(ByVal handle As Integer) As Channel
            Dim ch As Channel = Nothing
            SyncLock _channels
                If handle = 0 OrElse Not _channels.TryGetValue(handle, ch) Then
                    LastError = BASSError.BASS_ERROR_HANDLE
                    Return Nothing
                End If
            End SyncLock
            LastError = BASSError.BASS_OK
            Return ch
        End Function

        Public Shared Function All() As Channel()
            SyncLock _channels
                Return _channels.Values.ToArray()
            End SyncLock
        End Function

        ''' <summary>0 and freed handles answer False; a user stream's FILECLOSEPROC is called.</summary>
        Public Shared Function Free(ByVal handle As Integer) As Boolean
            Dim ch As Channel = Nothing
            SyncLock _channels
                If Not _channels.TryGetValue(handle, ch) Then
                    LastError = BASSError.BASS_ERROR_HANDLE
                    Return False
                End If
                _channels.Remove(handle)
            End SyncLock
            ch.Close()
            Return True
        End Function

        Public Shared Sub FreeAll()
            For Each ch In All()
                Free(ch.Handle)
            Next
        End Sub

        ''' <summary>
        ''' The channel and type are ignored and no effect is attached to any channel, unlike real
        ''' BASS, where setting an effect changes that channel's sound.
        ''' </summary>
        Public Shared Function NewFx(ByVal channel As Integer, ByVal type As BASSFXType) As Integer
            Dim id = NextId()
            SyncLock _fx
                _fx(id) = Nothing
            End SyncLock
            Return id
        End Function

        ''' <summary>
        ''' The parameters are only stored and nothing reads them back to alter a channel, whereas
        ''' in real BASS they take effect on the channel's sound.
        ''' </summary>
        Public Shared Function SetFxParameters(ByVal fx As Integer, ByVal par As Object) As Boolean
            SyncLock _fx
                If Not _fx.ContainsKey(fx) Then Return False
                _fx(fx) = par
            End SyncLock
            Return True
        End Function

        Private Shared Sub Tick(ByVal state As Object)
            For Each ch In All()
                ch.Update()
            Next
        End Sub
    End Class

End Namespace
