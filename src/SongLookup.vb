Imports Newtonsoft.Json

''' <summary>
''' Client of the song search web service. Both calls fetch JSON over HTTP from the address in the
''' SongLookupAddress setting and read it into the shapes in EchoNestSearch.vb.
''' </summary>
Public NotInheritable Class SongLookup

    ''' <summary>
    ''' Songs whose title and artist match; response.songs is empty when none does.
    ''' </summary>
    Public Shared Function GetSongSearch(title As String, artist As String) As SearchEnvelope
        Return Fetch(Of SearchEnvelope)("song/search?title=" & Uri.EscapeDataString(title) & "&artist=" & Uri.EscapeDataString(artist))
    End Function

    ''' <summary>
    ''' The song with this id, with its audio_summary (the track profile).
    ''' </summary>
    Public Shared Function GetSongInfo(id As String) As AnalysisEnvelope
        Return Fetch(Of AnalysisEnvelope)("song/profile?id=" & Uri.EscapeDataString(id))
    End Function

    Private Shared Function Fetch(Of T)(query As String) As T
        Using client As New Net.WebClient
            client.Encoding = System.Text.Encoding.UTF8
            Dim address As New Uri(New Uri(AppSettings.Current.SongLookupAddress), query)
            Return JsonConvert.DeserializeObject(Of T)(client.DownloadString(address))
        End Using
    End Function

End Class
