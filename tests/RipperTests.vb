''' <summary>
''' The ripper against the audio stand-in's CD drive: one disc of three tracks of 20, 25 and 30 s.
''' </summary>
<Collection("Dialogs")>
Public Class RipperTests

    <Fact>
    Public Sub LoadListsTheDiscsTracksWithTheirLengths()
        Using ripper As New Ripper()
            ripper.Show()
            Assert.Equal(3, ripper.TrackGrid.Rows.Count)
            ' Column 3 is the length column that DrawGrid adds.
            Assert.Equal({"00:20", "00:25", "00:30"}, Enumerable.Range(0, 3).Select(Function(i) CStr(ripper.TrackGrid.Cells(i, 3).Value)))
            Assert.True(ripper.StartButton.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The rip runs through the encoder; the tagging after it stops at a hidden text: the name format
    ''' (ResourceStrings 320239581) gives the file no extension, so TagLib cannot tell its type.
    ''' </summary>
    <Fact>
    Public Sub StartRipsTheCheckedTrackThroughTheEncoder()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        AppSettings.wi.UpdateBaseDirectory = folder
        ' The first format the settings dialog offers (frmSettings_Load), the one Ripper encodes to WAV.
        AppSettings.wi.rippingFormat = ResourceStrings.GetString(320253656)
        Using ripper As New Ripper()
            ripper.Show()
            ripper.TrackGrid.Cells(1, 0).Value = True
            Assert.Throws(Of TagLib.UnsupportedFormatException)(Sub() ripper.StartButton.PerformClick())
        End Using
        Dim ripped As String() = Directory.GetFiles(folder)
        Assert.Single(ripped)
        ' A 44-byte header and 25 s of 44.1 kHz 16-bit stereo.
        Assert.Equal(44 + 25 * 176400, New FileInfo(ripped(0)).Length)
    End Sub

End Class
