Public Class SongStorageTests

    <Fact>
    Public Sub SaveSongWritesTheSongAsJsonBesideTheAudioFile()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim song As New DataRoutines.Song With {.SongID = 5, .Title = "Tune", .Filename = Path.Combine(folder, "tune.mp3"), .Mix = 181.5}
        SongStorage.SaveSong(song)
        Dim saved = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataRoutines.Song)(File.ReadAllText(Path.Combine(folder, "tune.json")))
        Assert.Equal(5, saved.SongID)
        Assert.Equal("Tune", saved.Title)
        Assert.Equal(181.5, saved.Mix)
    End Sub

End Class
