''' <summary>
''' Covers both directions of SongStorage: SaveSong writes a song as JSON next to its audio file,
''' and the private Load reads a binary-serialized song and lets go of the file whether it succeeds
''' or fails.
''' </summary>
Public Class SongStorageTests

    <Fact>
    Public Sub SaveSongWritesTheSongAsJsonBesideTheAudioFile()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim song As New DataRoutines.Song With {.SongID = 5, .Title = "Tune", .Filename = Path.Combine(folder, "tune.mp3"), .Mix = 181.5}
        SongStorage.SaveSong(song)
        ' tune.mp3 becomes tune.json in the same folder; reading it back with Json.NET shows the
        ' fields survive, including the fractional Mix of 181.5.
        Dim saved = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataRoutines.Song)(File.ReadAllText(Path.Combine(folder, "tune.json")))
        Assert.Equal(5, saved.SongID)
        Assert.Equal("Tune", saved.Title)
        Assert.Equal(181.5, saved.Mix)
    End Sub

    <Fact>
    Public Sub LoadReleasesTheFileWhetherItReadsASongOrFails()
        ' Load is private and Shared, so reflection reaches it, and its exceptions arrive wrapped,
        ' which ThrowsAny still accepts.
        Dim load = GetType(SongStorage).GetMethod("Load", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim songFile As String = Path.GetTempFileName()
        Using fs As New FileStream(songFile, FileMode.Create)
            Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            bf.Serialize(fs, New DataRoutines.Song With {.Title = "Tune"})
        End Using
        Assert.Equal("Tune", CType(load.Invoke(Nothing, {songFile}), DataRoutines.Song).Title)
        ' Opening with FileShare.None fails while any handle on the file is open, so reaching End
        ' Using shows that Load closed it.
        Using New FileStream(songFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
        Dim badFile As String = Path.GetTempFileName()
        IO.File.WriteAllText(badFile, "not a song")
        Assert.ThrowsAny(Of Exception)(Function() load.Invoke(Nothing, {badFile}))
        Using New FileStream(badFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
    End Sub

End Class
