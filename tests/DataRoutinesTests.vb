Imports System.Data.SQLite

' DataRoutines keeps one shared connection, so its tests run one after another in this collection.
<Collection("DataRoutines")>
Public Class DataRoutinesTests

    ' Opens the shared connection on an empty database file and builds the tables the visible SQL reads.
    Friend Shared Sub OpenEmptyLibrary()
        ' The shared connection is closed before it is pointed at a new file.
        DataRoutines.Connection.Close()
        ' GetTempFileName creates a new empty file, which SQLite opens as an empty database, so no
        ' test sees another test's rows.
        DataRoutines.Connection.ConnectionString = "Data Source=" & Path.GetTempFileName()
        DataRoutines.Connection.Open()
        DataRoutines.ExecuteSql("CREATE TABLE [grouping] (groupingID INTEGER PRIMARY KEY AUTOINCREMENT, groupingname char(255), predecessor INTEGER, follower INTEGER)")
        DataRoutines.ExecuteSql("CREATE TABLE song (songID INTEGER PRIMARY KEY, title, artist, album, labelcode, industrynumber, informationtext, imagefilename, filename, start, intro, mix, cuemarker1, cuemarker2, cuemarker3, cuedescription1, cuedescription2, cuedescription3, referencelevel, year, displayduration, category, bpm, encrypted, peakscanned, levelscanned)")
    End Sub

    <Fact>
    Public Sub GroupNamesAreListedFoundAndResolvedToTheirIds()
        OpenEmptyLibrary()
        ' The two rows get ids 1 and 2 in insert order, so Late resolves to 2; an unknown name
        ' gives -1.
        DataRoutines.ExecuteSql("INSERT INTO [grouping] (groupingname) VALUES ('Breakfast'), ('Late')")
        Assert.Equal(New List(Of String) From {"Breakfast", "Late"}, DataRoutines.GetNameList())
        Assert.True(DataRoutines.HasNameEntry("Late"))
        Assert.False(DataRoutines.HasNameEntry("Night"))
        Assert.Equal(2, DataRoutines.GetIdByName("Late"))
        Assert.Equal(-1, DataRoutines.GetIdByName("Night"))
    End Sub

    <Fact>
    Public Sub NameListIsEmptyWhenTheTableIsMissing()
        ' The new file has no tables at all, so listing names must give an empty list rather than
        ' fail.
        DataRoutines.Connection.Close()
        DataRoutines.Connection.ConnectionString = "Data Source=" & Path.GetTempFileName()
        DataRoutines.Connection.Open()
        Assert.Empty(DataRoutines.GetNameList())
    End Sub

    <Fact>
    Public Sub LoadSongByIdReadsTheRowAndFillsNullsWithDefaults()
        OpenEmptyLibrary()
        ' album, intro, year and displayduration stay NULL in this row, so the asserts at the end
        ' show the default that each NULL is read as.
        DataRoutines.ExecuteSql("INSERT INTO song (songID, title, artist, filename, start, mix, referencelevel, category, bpm, encrypted, peakscanned, levelscanned) VALUES (7, 'Song', 'Band', '/m/a.mp3', 1.5, 200.25, 0.5, 3, 120, 1, 0, 1)")
        Dim s As DataRoutines.Song = DataRoutines.LoadSongById(7)
        Assert.Equal(7, s.SongID)
        Assert.Equal("Song", s.Title)
        Assert.Equal("Band", s.Artist)
        Assert.Equal("/m/a.mp3", s.Filename)
        Assert.Equal(1.5, s.Start)
        Assert.Equal(200.25, s.Mix)
        ' referencelevel is read into a Single. The integer columns encrypted, peakscanned and
        ' levelscanned are read as Booleans, with 1 giving True and 0 giving False.
        Assert.Equal(0.5F, s.LevelReference)
        Assert.Equal(3, s.Category)
        Assert.Equal(120.0, s.BPM)
        Assert.True(s.EncryptedAudio)
        Assert.False(s.PeakScanned)
        Assert.True(s.LevelScanned)
        Assert.Equal(String.Empty, s.Album)
        Assert.Equal(0.0, s.Intro)
        Assert.Equal("0", s.Year)
        Assert.Equal("00:00", s.DisplayDuration)
    End Sub

    <Fact>
    Public Sub LoadSongByIdGivesAnEmptySongWhenNoRowMatches()
        OpenEmptyLibrary()
        ' With no matching row the song stays empty: its id is 0 and Title is Nothing, unlike the
        ' empty-string Album of a row read with a NULL album.
        Dim s As DataRoutines.Song = DataRoutines.LoadSongById(99)
        Assert.Equal(0, s.SongID)
        Assert.Null(s.Title)
    End Sub

    <Fact>
    Public Sub LoadSongByFilenameTakesTheIdFromTheRow()
        OpenEmptyLibrary()
        DataRoutines.ExecuteSql("INSERT INTO song (songID, title, filename, encrypted, peakscanned, levelscanned) VALUES (12, 'Found', '/m/b.mp3', 0, 1, 0)")
        Dim s As DataRoutines.Song = DataRoutines.LoadSongByFilename("/m/b.mp3")
        ' The id comes from the matched row, 12.
        Assert.Equal(12, s.SongID)
        Assert.Equal("Found", s.Title)
        Assert.True(s.PeakScanned)
    End Sub

    <Fact>
    Public Sub TrimAfterLastSeparatorKeepsTheFolderWithItsBackslash()
        ' The result keeps the trailing backslash, and a name without a backslash gives an empty
        ' string.
        Assert.Equal("C:\Music\", DataRoutines.TrimAfterLastSeparator("C:\Music\a.mp3"))
        Assert.Equal(String.Empty, DataRoutines.TrimAfterLastSeparator("a.mp3"))
    End Sub

End Class
