' Adds and removes rows of the Tracks table for audio files on the shared database connection.
' ImportTrack reads duration, bitrate and tags with TagLib. When no artist is found, it takes
' artist and title from a filename of the form "X - Y", in the order that a setting picks. It then
' inserts one row with parameters. Both methods can join a caller's transaction, and they log
' failures instead of throwing them.
Imports System.Data.SQLite
Imports Un4seen.Bass

Module LibraryImporter
    Private log As NLog.Logger = NLog.LogManager.GetLogger("DatabaseLoader")

#Region "ALL insert/update/delete statements"

    Public Sub ImportTrack(ByVal songFilename As String, ByVal externalTransaction As System.Data.SQLite.SQLiteTransaction)
        Dim file As TagLib.File
        Dim strTitle As String
        Dim strArtist As String
        Dim ext As String = System.IO.Path.GetExtension(songFilename)
        ' CD audio track files are skipped, and UCase makes the extension check case-insensitive.
        If UCase(ext) = ".CDA" Then Return
        strTitle = String.Empty
        strArtist = String.Empty
        Dim strTagYear As String = String.Empty
        Dim strAlbum As String = String.Empty
        Dim dblDuration As Double = 0
        Dim intBitrate As Integer = 0
        ' If TagLib throws, the error is logged and the import continues with duration 0, bitrate
        ' 0 and empty text fields.
        Try
            ' read tag data from the file
            file = TagLib.File.Create(songFilename)
            dblDuration = file.Properties.Duration.TotalSeconds
            intBitrate = file.Properties.AudioBitrate
            If (file.Tag.IsEmpty = False) Then
                strArtist = file.Tag.FirstPerformer
                strTitle = file.Tag.Title
                ' TagLib's Year is a number that is 0 when the tag has no year, so this gives "0"
                ' rather than an empty string.
                strTagYear = file.Tag.Year.ToString
                If (Not file.Tag.Album Is Nothing) Then
                    strAlbum = file.Tag.Album.ToString
                Else
                    strAlbum = String.Empty
                End If
            Else
                ' if no tag data, use the filename at least
                strTitle = songFilename
                strArtist = String.Empty
            End If
        Catch ex As TagLib.CorruptFileException
            log.Error(ex, "Corrupt file; solve the problem before playing on the radio OR skip the track completely")
        Catch ex As TagLib.UnsupportedFormatException
            log.Error(ex, "Unsupported audio format; skip the track before playing")
        Catch ex As Exception
            log.Error(ex, "Error reading tag data from audio file")
        End Try

        ' In VB a Nothing string compares equal to String.Empty, so a missing performer also
        ' triggers this. The tag title is then overwritten by the filename parsing.
        If strArtist = String.Empty Then ' this means the id3 tag reading failed, or it wasn't complete
            Try
                Dim strFilename As String = System.IO.Path.GetFileName(songFilename)
                If strFilename.Contains(" - ") Then
                    Dim intPosStart As Integer = strFilename.IndexOf(" - ")
                    ' The first occurrence of the extension text marks where the title ends. For
                    ' "Artist - Song.mp3" the start is 6 and the end is 13, which gives artist
                    ' "Artist" and title "Song". If the extension text is not found, the negative
                    ' length throws, and the Catch sets the title to the filename.
                    Dim intPosEnd As Integer = strFilename.IndexOf(ext)
                    ' A setting of 0 means artist first; any other value reads the title first.
                    If My.Settings.importFilenameFilterMethod = 0 Then
                        strArtist = strFilename.Substring(0, intPosStart)
                        strArtist = strArtist.Trim
                        strTitle = strFilename.Substring(intPosStart + 3, intPosEnd - (intPosStart + 3))
                        strTitle = strTitle.Trim
                    Else ' filter is reversed
                        strTitle = strFilename.Substring(0, intPosStart)
                        strTitle = strTitle.Trim
                        strArtist = strFilename.Substring(intPosStart + 3, intPosEnd - (intPosStart + 3))
                        strArtist = strArtist.Trim
                    End If

                Else
                    strTitle = strFilename
                End If
            Catch
                strTitle = System.IO.Path.GetFileName(songFilename)
            End Try
        End If

        Dim command As SQLiteCommand
        command = New SQLiteCommand("INSERT INTO Tracks (tracks_title, tracks_artist, tracks_path, tracks_active, tracks_gain, " & _
                                    "tracks_duration, tracks_tagyear, tracks_tagalbum, " & _
                                    "tracks_lastplayed, tracks_drivename, tracks_bitrate) " & _
                                    "VALUES (@title, @artist, @filename, @active, @gain, @duration, @tagyear, " & _
                                    "@tagalbum, @lastplayed, @drivename, @bitrate)", PelsaNix.DataRoutines.Connection)
        Try
            ' With a transaction the insert joins the caller's batch, and commit or rollback is
            ' left to the caller.
            If Not IsNothing(externalTransaction) Then command.Transaction = externalTransaction
            command.Parameters.Add(New SQLiteParameter("@title", strTitle))
            command.Parameters.Add(New SQLiteParameter("@artist", strArtist))
            command.Parameters.Add(New SQLiteParameter("@filename", songFilename))
            ' Every new row gets the same fixed values for active and gain.
            command.Parameters.Add(New SQLiteParameter("@active", 0))
            command.Parameters.Add(New SQLiteParameter("@gain", 1.001F))
            command.Parameters.Add(New SQLiteParameter("@duration", Utils.FixTimespan(dblDuration, "it-IT")))
            command.Parameters.Add(New SQLiteParameter("@tagyear", strTagYear))
            command.Parameters.Add(New SQLiteParameter("@tagalbum", strAlbum))
            ' The last-played time starts as the moment of import.
            command.Parameters.Add(New SQLiteParameter("@lastplayed", Now))
            ' The path root is stored, such as "D:\" for "D:\Music\a.mp3".
            command.Parameters.Add(New SQLiteParameter("@drivename", System.IO.Path.GetPathRoot(songFilename)))
            command.Parameters.Add(New SQLiteParameter("@bitrate", intBitrate))
            Try
                command.ExecuteNonQuery()
            Catch ex As Exception
                ' An insert failure, such as a constraint error, is logged at Info level and not
                ' rethrown, so a batch import goes on.
                log.InfoException("Errors inserting incremental track", ex)
            End Try

        Finally
            ' The command is disposed even when adding the parameters throws.
            command.Dispose()
        End Try
    End Sub

    Public Sub RemoveTrack(ByVal songFilename As String, ByVal externalTransaction As System.Data.SQLite.SQLiteTransaction)
        Dim command As SQLiteCommand
        ' Every row with exactly this path is deleted, and no match is not an error.
        command = New SQLiteCommand("DELETE FROM Tracks WHERE tracks_path =@filename", PelsaNix.DataRoutines.Connection)
        Try
            command.Parameters.Add(New SQLiteParameter("@filename", songFilename))
            If Not IsNothing(externalTransaction) Then command.Transaction = externalTransaction
            Try
                command.ExecuteNonQuery()
            Catch ex As Exception
                log.InfoException("Can't remove track from database", ex)
            End Try
        Finally
            command.Dispose()
        End Try
    End Sub


#End Region


End Module
