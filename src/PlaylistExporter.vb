Imports System.IO

''' <summary>
''' Writes song paths to an extended M3U playlist, with an #EXTM3U header and then, for each song,
''' an #EXTINF line holding the file name without its extension, followed by the full path. An
''' existing file is replaced only after the user answers Yes; answering No returns False.
''' </summary>
Module PlaylistExporter
    Public Function SavePlaylist(ByVal psFile As String, ByVal Songs As List(Of String)) As Boolean
        If File.Exists(psFile) = True Then
            Dim res As MsgBoxResult = MsgBox(My.Resources.ResourceManager.GetString("OVERWRITE"), vbQuestion Or vbYesNo, Application.ProductName)
            If res = MsgBoxResult.No Then Return False
            File.Delete(psFile)
        End If
        Dim swStream As StreamWriter
        swStream = File.AppendText(psFile)
        Try
            swStream.WriteLine("#EXTM3U")
            For Each loSong As String In Songs
                swStream.WriteLine("#EXTINF:" & System.IO.Path.GetFileNameWithoutExtension(loSong))
                swStream.WriteLine(loSong)
            Next
        Finally
            swStream.Close()
        End Try

        Return True
    End Function

End Module
