''' <summary>
''' Checks that SavePlaylist returns True and writes a header line, then, for each path in order, an
''' EXTINF line holding the file name without folder or extension, followed by the path itself.
''' </summary>
Public Class PlaylistExporterTests

    <Fact>
    Public Sub SavePlaylistWritesTheHeaderAndOneEntryPerSong()
        Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".m3u")
        Assert.True(PlaylistExporter.SavePlaylist(file, New List(Of String) From {"/music/One.mp3", "/music/Two.flac"}))
        Assert.Equal(New String() {"#EXTM3U", "#EXTINF:One", "/music/One.mp3", "#EXTINF:Two", "/music/Two.flac"}, IO.File.ReadAllLines(file))
    End Sub

End Class
