' Part of the stand-in library server (LibraryServer.vb): the song search web service that the
' program's SongLookup calls, which cannot be had here. It answers, beside the store, two GETs from
' the data folder's profiles.json (a JSON array of songs: id, title, artist_id, artist_name and
' audio_summary, the track profile):
'   /song/search?title=T&artist=A   the songs whose title and artist are T and A (case ignored)
'   /song/profile?id=I              the song I with its audio_summary
Imports System.IO
Imports System.Net
Imports Newtonsoft.Json.Linq

Partial Public Class LibraryServer

    ''' <summary>Answers a song search or profile request; False for any other path.</summary>
    Private Function AnswerSongLookup(context As HttpListenerContext) As Boolean
        Dim query As Specialized.NameValueCollection = context.Request.QueryString
        Dim songs As New JArray()
        Select Case context.Request.Url.AbsolutePath
            Case "/song/search"
                For Each song As JObject In Profiles()
                    If String.Equals(CStr(song("title")), query("title"), StringComparison.OrdinalIgnoreCase) AndAlso
                       String.Equals(CStr(song("artist_name")), query("artist"), StringComparison.OrdinalIgnoreCase) Then
                        songs.Add(New JObject(New JProperty("id", song("id")), New JProperty("artist_id", song("artist_id")),
                                              New JProperty("artist_name", song("artist_name")), New JProperty("title", song("title"))))
                    End If
                Next
            Case "/song/profile"
                For Each song As JObject In Profiles()
                    If CStr(song("id")) = query("id") Then songs.Add(song)
                Next
            Case Else
                Return False
        End Select
        Dim status As New JObject(New JProperty("version", "1"), New JProperty("code", 0), New JProperty("message", "Success"))
        Dim body As Byte() = Text.Encoding.UTF8.GetBytes(New JObject(New JProperty("response", New JObject(New JProperty("status", status), New JProperty("songs", songs)))).ToString())
        context.Response.ContentType = "application/json"
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
        Return True
    End Function

    Private Function Profiles() As JArray
        Dim file As String = Path.Combine(dataFolder, "profiles.json")
        If Not IO.File.Exists(file) Then Return New JArray()
        Return JArray.Parse(IO.File.ReadAllText(file))
    End Function

End Class
