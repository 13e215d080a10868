''' <summary>
''' One disc as a CDDB lookup describes it: its id, title, artist, genre and the track titles
''' by track number (Ripper fills it, frmCDDBDialog lets the user choose one).
''' </summary>
Public Class Cddb_Entry

    Public Property DiscID As String
    Public Property DiscTitle As String
    Public Property DiscArtist As String
    Public Property DiscGenre As String
    Public Property Tracks As New List(Of Cddb_Track)

    ''' <summary>
    ''' Stores the title of track number (0 based); numbers skipped so far get empty titles.
    ''' </summary>
    Public Sub AddTrack(ByVal number As Integer, ByVal title As String)
        While Tracks.Count <= number
            Tracks.Add(New Cddb_Track())
        End While
        Tracks(number).TrackTitle = title
    End Sub

End Class

Public Class Cddb_Track

    Public Property TrackTitle As String = String.Empty

End Class
