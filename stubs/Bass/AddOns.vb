' Stand-in for the BASS add-ons BASSmix, BASS_FX, BASSCD and BASSenc (Un4seen.Bass.AddOn.*), native
' libraries that no registry here serves. Mixers hold channels without sounding them; the tempo
' stream wraps its source; the CD drive holds a disc of a few silent tracks.
Imports System.IO

Namespace Un4seen.Bass.AddOn.Mix

    Public NotInheritable Class BassMix
        Inherits NativeLibrary
        Private Sub New()
        End Sub

        ''' <summary>A mixer decodes silence as long as its last source reaches (NONSTOP: 24 hours).</summary>
        Public Shared Function BASS_Mixer_StreamCreate(ByVal freq As Integer, ByVal chans As Integer, ByVal flags As BASSFlag) As Integer
            Dim mixer As New Channel With {.Kind = ChannelKind.Mixer, .Flags = flags, .Freq = freq, .Chans = chans,
                .Bits = If((flags And BASSFlag.BASS_SAMPLE_FLOAT) <> 0, 32, 16), .IsFloat = (flags And BASSFlag.BASS_SAMPLE_FLOAT) <> 0}
            mixer.Length = If((flags And BASSFlag.BASS_MIXER_END) <> 0, 0, CLng(mixer.ByteRate * 86400))
            Return Engine.Add(mixer)
        End Function

        Public Shared Function BASS_Mixer_StreamAddChannel(ByVal mixer As Integer, ByVal channel As Integer, ByVal flags As BASSFlag) As Boolean
            Return BASS_Mixer_StreamAddChannelEx(mixer, channel, flags, 0, -1)
        End Function

        ''' <summary>Added unpaused, the channel plays (its position advances with time) until paused.</summary>
        Public Shared Function BASS_Mixer_StreamAddChannelEx(ByVal mixer As Integer, ByVal channel As Integer, ByVal flags As BASSFlag, ByVal start As Long, ByVal length As Long) As Boolean
            Dim m = Engine.Find(mixer)
            Dim ch = Engine.Find(channel)
            If m Is Nothing OrElse ch Is Nothing OrElse m.Kind <> ChannelKind.Mixer Then Return False
            ch.Mixer = m
            ch.Flags = ch.Flags Or (flags And BASSFlag.BASS_STREAM_AUTOFREE)
            If (m.Flags And BASSFlag.BASS_MIXER_END) <> 0 Then
                Dim srcBytes = If(length < 0, ch.Length - ch.Position(), length)
                m.Length = Math.Max(m.Length, start + CLng(srcBytes / ch.ByteRate * m.ByteRate))
            End If
            ch.SetState(If((flags And BASSFlag.BASS_MIXER_PAUSE) <> 0, ChannelState.Paused, ChannelState.Playing))
            Return True
        End Function

        Public Shared Function BASS_Mixer_ChannelIsActive(ByVal handle As Integer) As BASSActive
            Dim ch = Engine.Find(handle)
            If ch Is Nothing OrElse ch.Mixer Is Nothing Then Return BASSActive.BASS_ACTIVE_STOPPED
            Return ch.Active()
        End Function

        Public Shared Function BASS_Mixer_ChannelPlay(ByVal handle As Integer) As Boolean
            Return SetMixerState(handle, ChannelState.Playing)
        End Function

        Public Shared Function BASS_Mixer_ChannelPause(ByVal handle As Integer) As Boolean
            Return SetMixerState(handle, ChannelState.Paused)
        End Function

        Public Shared Function BASS_Mixer_ChannelRemove(ByVal handle As Integer) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing OrElse ch.Mixer Is Nothing Then Return False
            ch.SetState(ChannelState.Stopped)
            ch.Mixer = Nothing
            Return True
        End Function

        ''' <summary>Only a channel plugged into a mixer can be set through it.</summary>
        Public Shared Function BASS_Mixer_ChannelSetPosition(ByVal handle As Integer, ByVal pos As Long) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing OrElse ch.Mixer Is Nothing Then Return False
            Return Bass.BASS_ChannelSetPosition(handle, pos, BASSMode.BASS_POS_BYTES)
        End Function

        Private Shared Function SetMixerState(ByVal handle As Integer, ByVal state As ChannelState) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing OrElse ch.Mixer Is Nothing Then Return False
            ch.SetState(state)
            Return True
        End Function
    End Class

End Namespace

Namespace Un4seen.Bass.AddOn.Fx

    Public Delegate Sub BPMPROGRESSPROC(ByVal channel As Integer, ByVal percent As Single, ByVal user As IntPtr)
    Public Delegate Sub BPMPROC(ByVal channel As Integer, ByVal bpm As Single, ByVal user As IntPtr)

    <Flags()> Public Enum BASSFXBpm
        BASS_FX_BPM_MULT2 = 1
    End Enum

    Public Enum BASSFXBpmTrans
        BASS_FX_BPM_TRAN_PERCENT2 = 0
    End Enum

    Public Enum BASSFXChan
        BASS_BFX_CHANALL = -1
    End Enum

    Public Structure BASS_BFX_ENV_NODE
        Public pos As Double
        Public val As Single

        Public Sub New(ByVal position As Double, ByVal value As Single)
            pos = position
            val = value
        End Sub
    End Structure

    Public NotInheritable Class BASS_BFX_VOLUME_ENV
        ''' <summary>
        ''' The nodes passed in are ignored and no fields are kept, whereas the BASS_FX class stores
        ''' the node array that describes the volume envelope.
        ''' </summary>
        Public Sub New(ByVal nodes As BASS_BFX_ENV_NODE())
        End Sub
    End Class

    Public NotInheritable Class BASS_BFX_VOLUME
        Public lChannel As BASSFXChan = BASSFXChan.BASS_BFX_CHANALL
        Public fVolume As Single = 1
    End Class

    Public NotInheritable Class BassFx
        Inherits NativeLibrary
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Returns a fixed number instead of reading the version of a loaded BASS_FX library.
        ''' </summary>
        Public Shared Function BASS_FX_GetVersion() As Integer
            Return &H2040000
        End Function

        ''' <summary>A tempo stream has its source's format and length; BASS_ATTRIB_TEMPO (percent) sets its speed.</summary>
        Public Shared Function BASS_FX_TempoCreate(ByVal channel As Integer, ByVal flags As BASSFlag) As Integer
            Dim src = Engine.Find(channel)
            If src Is Nothing Then Return 0
            Dim t As New Channel With {.Kind = ChannelKind.Tempo, .Flags = flags, .Source = src, .Freq = src.Freq,
                .Chans = src.Chans, .Bits = src.Bits, .IsFloat = src.IsFloat, .Length = src.Length}
            Return Engine.Add(t)
        End Function

        Public Shared Function BASS_FX_TempoGetRateRatio(ByVal handle As Integer) As Single
            Dim ch = Engine.Find(handle)
            If ch Is Nothing OrElse ch.Kind <> ChannelKind.Tempo Then Return 0
            Return CSng(ch.Rate)
        End Function

        ''' <summary>
        ''' Finds the beat by autocorrelating the 100 Hz loudness envelope over the lags that lie in
        ''' the BPM range (low word minimum, high word maximum). Silence gives 0.
        ''' </summary>
        Public Shared Function BASS_FX_BPM_DecodeGet(ByVal channel As Integer, ByVal startSec As Double, ByVal endSec As Double, ByVal minMaxBpm As Integer, ByVal flags As BASSFXBpm, ByVal proc As BPMPROGRESSPROC, ByVal user As IntPtr) As Single
            Dim ch = Engine.Find(channel)
            If ch Is Nothing Then Return -1
            Dim minBpm = Math.Max(30, minMaxBpm And &HFFFF)
            Dim maxBpm = Math.Max(minBpm + 1, (minMaxBpm >> 16) And &HFFFF)
            If maxBpm <= minBpm + 1 AndAlso (minMaxBpm >> 16) = 0 Then maxBpm = 180
            Dim step_ = CInt(ch.Align(CLng(ch.ByteRate / 100)))
            Dim first = ch.Align(CLng(startSec * ch.ByteRate))
            Dim last = Math.Min(ch.Length, CLng(endSec * ch.ByteRate))
            Dim env As New List(Of Double)
            Dim p = first
            While p + step_ <= last
                Dim l, r As Single
                ch.Peaks(p, step_, l, r)
                env.Add(Math.Max(l, r))
                p += step_
                If proc IsNot Nothing AndAlso env.Count Mod 1000 = 0 Then proc(channel, CSng(100 * (p - first) / Math.Max(1, last - first)), user)
            End While
            If proc IsNot Nothing Then proc(channel, 100, user)
            Dim mean = If(env.Count > 0, env.Average(), 0)
            Dim best = 0.0, bestLag = 0
            For lag = CInt(6000 / maxBpm) To CInt(6000 / minBpm)
                Dim score = 0.0
                For i = 0 To env.Count - lag - 1
                    score += (env(i) - mean) * (env(i + lag) - mean)
                Next
                If score > best Then best = score : bestLag = lag
            Next
            ch.Bpm = If(bestLag = 0, 0, CSng(6000 / bestLag))
            Return ch.Bpm
        End Function

        ''' <summary>PERCENT2 gives the BPM at the given playback speed in percent.</summary>
        Public Shared Function BASS_FX_BPM_Translate(ByVal handle As Integer, ByVal val2tran As Single, ByVal trans As BASSFXBpmTrans) As Single
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return -1
            Return ch.Bpm * val2tran / 100.0F
        End Function

        Public Shared Function BASS_FX_BPM_Free(ByVal handle As Integer) As Boolean
            Dim ch = Engine.Find(handle)
            If ch Is Nothing Then Return False
            ch.Bpm = 0
            Return True
        End Function
    End Class

End Namespace

Namespace Un4seen.Bass.AddOn.Cd

    Public Enum BASSCDId
        BASS_CDID_CDDB = 1
        BASS_CDID_CDDB_QUERY = 2
        BASS_CDID_MUSICBRAINZ = 3
        BASS_CDID_CDDB_READ = &H200
    End Enum

    Public NotInheritable Class BASS_CD_INFO
        Public DriveLetter As Char
    End Class

    ''' <summary>One drive (0, letter D) holding a disc of three silent 44.1 kHz 16-bit stereo tracks.</summary>
    Public NotInheritable Class BassCd
        Inherits NativeLibrary
        Private Shared ReadOnly TrackSeconds As Double() = {20.0, 25.0, 30.0}

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Only drive 0 counts as ready, and it always does, whereas the real BASSCD call checks
        ''' whether a disc is present in the given drive.
        ''' </summary>
        Public Shared Function BASS_CD_IsReady(ByVal drive As Integer) As Boolean
            Return drive = 0
        End Function

        ''' <summary>
        ''' Gives a fixed letter D for drive 0 instead of details read from the drive.
        ''' </summary>
        Public Shared Function BASS_CD_GetInfo(ByVal drive As Integer) As BASS_CD_INFO
            If drive <> 0 Then Return Nothing
            Return New BASS_CD_INFO With {.DriveLetter = "D"c}
        End Function

        Public Shared Function BASS_CD_GetTracks(ByVal drive As Integer) As Integer
            Return If(drive = 0, TrackSeconds.Length, -1)
        End Function

        Public Shared Function BASS_CD_GetTrackLengthSeconds(ByVal drive As Integer, ByVal track As Integer) As Double
            If drive <> 0 OrElse track < 0 OrElse track >= TrackSeconds.Length Then Return -1
            Return TrackSeconds(track)
        End Function

        ''' <summary>Identifiers are built from the track table; CDDB reads answer from a local CDDB folder.</summary>
        Public Shared Function BASS_CD_GetID(ByVal drive As Integer, ByVal id As BASSCDId) As String
            If drive <> 0 Then Return Nothing
            Dim offsets As New List(Of Integer)
            Dim frame = 150
            For Each s In TrackSeconds
                offsets.Add(frame)
                frame += CInt(s * 75)
            Next
            Dim total = CInt(TrackSeconds.Sum())
            Dim discId = String.Format("{0:x2}{1:x4}{2:x2}", offsets.Sum(Function(o) DigitSum(o \ 75)) Mod 255, total, TrackSeconds.Length)
            Select Case id
                Case BASSCDId.BASS_CDID_CDDB
                    Return discId
                Case BASSCDId.BASS_CDID_CDDB_QUERY
                    Return String.Format("{0} {1} {2} {3}", discId, TrackSeconds.Length, String.Join(" ", offsets), frame \ 75)
                Case BASSCDId.BASS_CDID_MUSICBRAINZ
                    Return String.Format("1+{0}+{1}+{2}", TrackSeconds.Length, frame, String.Join("+", offsets))
                Case Else
                    ' CDDB_READ + n: the n-th entry for this disc in a local CDDB folder of freedb layout
                    ' (<folder>/<category>/<disc id>) that the environment variable BASS_CDDB_FOLDER names;
                    ' none past the last or without the folder. Lines end in CR, as the callers split them.
                    Dim folder = Environment.GetEnvironmentVariable("BASS_CDDB_FOLDER")
                    If id < BASSCDId.BASS_CDID_CDDB_READ OrElse String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then Return Nothing
                    Dim entries = Directory.GetDirectories(folder).OrderBy(Function(d) d, StringComparer.Ordinal).Select(Function(d) Path.Combine(d, discId)).Where(AddressOf File.Exists).ToList()
                    Dim n As Integer = id - BASSCDId.BASS_CDID_CDDB_READ
                    Return If(n < entries.Count, String.Join(vbCr, File.ReadAllLines(entries(n))), Nothing)
            End Select
        End Function

        Private Shared Function DigitSum(ByVal n As Integer) As Integer
            Return n.ToString().Sum(Function(c) AscW(c) - 48)
        End Function

        Public Shared Function BASS_CD_StreamCreate(ByVal drive As Integer, ByVal track As Integer, ByVal flags As BASSFlag) As Integer
            Dim secs = BASS_CD_GetTrackLengthSeconds(drive, track)
            If secs <= 0 Then Return Engine.Fail(BASSError.BASS_ERROR_FILEOPEN)
            Dim ch As New Channel With {.Kind = ChannelKind.Cd, .Flags = flags}
            ch.Length = CLng(secs * ch.ByteRate)
            Return Engine.Add(ch)
        End Function
    End Class

End Namespace

Namespace Un4seen.Bass.AddOn.Enc

    ''' <summary>
    ''' Has nothing beyond the loader inherited from NativeLibrary, so none of the BASSenc encoder
    ''' calls are offered here.
    ''' </summary>
    Public NotInheritable Class BassEnc
        Inherits NativeLibrary
        Private Sub New()
        End Sub
    End Class

End Namespace
