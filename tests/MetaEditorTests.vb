''' <summary>
''' The metadata editor on a song of a library made here: a second of 44.1 kHz 16-bit stereo
''' silence in a WAV file, with its row in the song table.
''' </summary>
<Collection("Dialogs")>
Public Class MetaEditorTests

    Private Shared Function MakeSong() As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".wav")
        Using w As New BinaryWriter(IO.File.Create(file))
            w.Write("RIFF".ToCharArray()) : w.Write(36 + 176400) : w.Write("WAVEfmt ".ToCharArray())
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(2)) : w.Write(44100) : w.Write(176400) : w.Write(CShort(4)) : w.Write(CShort(16))
            w.Write("data".ToCharArray()) : w.Write(176400) : w.Write(New Byte(176399) {})
        End Using
        DataRoutinesTests.OpenEmptyLibrary()
        DataRoutines.ExecuteSql("INSERT INTO song (songID, title, artist, filename, year, referencelevel, bpm, encrypted, peakscanned, levelscanned) VALUES (3, 'Blue Monday', 'New Order', '" & file & "', '1983', 1.25, 130, 0, 0, 0)")
        Return file
    End Function

    <Fact>
    Public Sub OpensWithTheSongsDetailsAndADoubleClickFetchesItsEnergy()
        Dim file As String = MakeSong()
        ' The main window starts the output devices before it opens the editor.
        WasapiDevices.StartDevice(AppSettings.Current.PlayerPreviewDevice)
        Using editor As New MetaEditor()
            editor.Filename = file
            editor.Show()
            Assert.Equal({"Blue Monday", "New Order", "1983"}, {editor.TitleTextBox.Text, editor.ArtistTextBox.Text, editor.YearTextBox.Text})
            ' A double-click looks the song up and shows the first hit's energy.
            Using server As LibraryServerProcess = SongLookupTests.StartServer()
                GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(editor, {EventArgs.Empty})
            End Using
            Assert.Equal(CStr(0.81), editor.IndustryNumberTextBox.Text)
            editor.Close()
        End Using
    End Sub

End Class
