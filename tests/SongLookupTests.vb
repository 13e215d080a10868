''' <summary>
''' The song search against the replacement server (stubs/LibraryServer), started here on a free port
''' of 127.0.0.1 with a data folder made here; the SongLookupAddress setting points at it.
''' </summary>
<Collection("Dialogs")>
Public Class SongLookupTests

    Friend Shared Function StartServer() As LibraryServerProcess
        Dim data As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        ' Two songs are titled "Blue Monday" by different artists, and a second New Order song
        ' exists, so only a search that filters on both title and artist returns just SO1; SO2 and
        ' SO3 hold nothing but energy.
        File.WriteAllText(Path.Combine(data, "profiles.json"),
            "[{""id"":""SO1"",""title"":""Blue Monday"",""artist_id"":""AR1"",""artist_name"":""New Order"",""audio_summary"":{""key"":5,""energy"":0.81,""tempo"":130.2,""mode"":1,""duration"":448.5}}," &
            "{""id"":""SO2"",""title"":""Blue Monday"",""artist_id"":""AR2"",""artist_name"":""Orkestra"",""audio_summary"":{""energy"":0.2}}," &
            "{""id"":""SO3"",""title"":""Temptation"",""artist_id"":""AR1"",""artist_name"":""New Order"",""audio_summary"":{""energy"":0.7}}]")
        Dim server As New LibraryServerProcess(data)
        ' Every SongLookup call made while this server runs goes to its port; the caller disposes
        ' the server.
        AppSettings.Current.SongLookupAddress = "http://127.0.0.1:" & server.Port & "/"
        Return server
    End Function

    <Fact>
    Public Sub SearchAndProfileReturnWhatTheServerHoldsForATitleAndArtist()
        Using server As LibraryServerProcess = StartServer()
            ' The title is searched in lower case, so the match must not depend on case.
            Dim found As SearchEnvelope = SongLookup.GetSongSearch("blue monday", "New Order")
            ' A status code of 0 marks a successful response.
            Assert.Equal(0, found.response.status.Code)
            Dim song As SongSummary = Assert.Single(found.response.songs)
            Assert.Equal({"SO1", "AR1", "New Order", "Blue Monday"}, {song.SongId, song.artist_id, song.artist_name, song.title})

            ' The profile is fetched by the SongId that was found; JSON key 5 arrives as
            ' MusicalKey.
            Dim profile As AudioSummary = Assert.Single(SongLookup.GetSongInfo(song.SongId).response.songs).audio_summary
            Assert.Equal(5, profile.MusicalKey)
            Assert.Equal(1, profile.Mode)
            Assert.Equal({0.81, 130.2, 448.5}, {profile.energy, profile.tempo, profile.duration})

            ' An artist with no stored song gives an empty list, not an error.
            Assert.Empty(SongLookup.GetSongSearch("Blue Monday", "Nobody").response.songs)
        End Using
    End Sub

End Class
