''' <summary>
''' Keeps one shared SQLite connection for the whole program and wraps every database action around
''' it: opening or creating the file, upgrading its schema, and reading and writing songs,
''' groupings, users and play history. OpenDatabase must run before the query routines, because only
''' ExecuteSql opens the connection on demand. It either copies a template file, creates the schema
''' from scratch, or opens an existing file and then runs UpgradeSchema, which climbs version by
''' version. The Song structure is the record that LoadSongById and LoadSongByFilename fill from one
''' song row, with defaults for NULL columns.
''' </summary>
Module DataRoutines

    ''' <summary>
    ''' Logging
    ''' </summary>
    Private log As NLog.Logger = NLog.LogManager.GetLogger("DataRoutines")


#Region "Variables"

    ''' <summary>
    ''' SQLite DB Connection
    ''' </summary>
    Public Connection As New SQLite.SQLiteConnection

    Private TRN As SQLite.SQLiteTransaction
    Public CurrentStatus As String
    Public IsReady As Boolean = False
#End Region

#Region "Structures"

    ''' <summary>
    ''' Song Record Structure
    ''' </summary>
    <Serializable()>
    Public Structure Song
        ''' <summary>
        ''' Filled only by the two loaders; when no row matches, every field keeps its default, so
        ''' SongID stays 0.
        ''' </summary>
        Public SongID As Integer
        Public Title As String
        Public Artist As String
        Public Album As String
        Public LabelCode As String
        Public IndustryNumber As String
        Public Filename As String
        Public ImageFileName As String
        ''' <summary>
        ''' These positions are doubles. A NULL column becomes the Single 0.0F, which widens to 0.
        ''' </summary>
        Public Start As Double
        Public Intro As Double
        Public Mix As Double
        Public CueMarker1 As Double
        Public CueMarker2 As Double
        Public CueMarker3 As Double
        ''' <summary>
        ''' A NULL description column becomes String.Empty.
        ''' </summary>
        Public CueDescription1 As String
        Public CueDescription2 As String
        Public CueDescription3 As String
        ''' <summary>
        ''' Read from the column referencelevel, not from a column of the same name. NULL gives 0.
        ''' </summary>
        Public LevelReference As Single
        ''' <summary>
        ''' Held as text. A NULL column assigns the integer 0, which becomes the string "0".
        ''' </summary>
        Public Year As String
        ''' <summary>
        ''' A NULL column gives "00:00".
        ''' </summary>
        Public DisplayDuration As String
        Public InformationText As String
        ''' <summary>
        ''' A NULL column gives 0.
        ''' </summary>
        Public Category As Integer
        Public BPM As Double
        ''' <summary>
        ''' These three flags use CBool with no NULL check. A NULL throws InvalidCastException
        ''' inside the loader's Try. For example, a NULL peakscanned leaves EncryptedAudio set and
        ''' PeakScanned and LevelScanned False.
        ''' </summary>
        Public EncryptedAudio As Boolean
        Public PeakScanned As Boolean
        Public LevelScanned As Boolean
    End Structure
#End Region

#Region "DataRoutines"

    ''' <summary>
    ''' Returns the Connectionstring for our SQLite Database
    ''' </summary>
    Public Function GetConnectionString() As String
        ' The path is the common application data folder plus a subfolder from the resource table,
        ' with "\djDB.sqllite" appended by plain concatenation.
        Dim strAppData = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ResourceStrings.GetString(320267214))
        Dim sqlCSB As New SQLite.SQLiteConnectionStringBuilder
        sqlCSB.DataSource = strAppData & "\djDB.sqllite"
        ' With FailIfMissing set, Open throws when the file is absent instead of creating an empty
        ' one. This is why OpenDatabase creates or copies the file before it uses this string.
        sqlCSB.FailIfMissing = True
        Return sqlCSB.ConnectionString
    End Function

    ''' <summary>
    ''' Checks if a Cache Copy Exists; if so, return true
    ''' </summary>
    Private Function DBCacheExists() As Boolean
        ' Builds the same application data folder as GetConnectionString, but tests the file named
        ' by a resource string under it.
        Dim strAppData = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ResourceStrings.GetString(320267214))
        Dim strDbCacheFolder As String = strAppData & "\DBs"
        Dim strDbCacheFilename As String = strAppData & ResourceStrings.GetString(320267162)

        ' Creates the folder as a side effect, so it exists after this call even when the result
        ' is False.
        If Not System.IO.Directory.Exists(strDbCacheFolder) Then
            System.IO.Directory.CreateDirectory(strDbCacheFolder)
        End If

        ' This is the exact target path CopyTemplateDatabase writes to. That is why the recursive
        ' OpenDatabase call sees the copy and does not copy again.
        Return System.IO.File.Exists(strDbCacheFilename)
    End Function

#Region "Database Creation"

    ''' <summary>
    ''' Creates a new SQLite database.
    ''' </summary>
    Private Function CreateDatabase() As Boolean
        ' Targets the same file name as GetConnectionString, so the later open with FailIfMissing
        ' True finds the file made here.
        Dim strAppData = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ResourceStrings.GetString(320267214))
        Dim sqlCSB As New SQLite.SQLiteConnectionStringBuilder
        sqlCSB.DataSource = strAppData & "\djDB.sqllite"
        ' FailIfMissing False lets Open create an empty file when none exists.
        sqlCSB.FailIfMissing = False
        Connection.ConnectionString = sqlCSB.ConnectionString
        Connection.Open()

#Region "Tables"

        ' One command object runs every statement below; only CommandText changes between runs.
        Dim cmdCreate As New SQLite.SQLiteCommand()
        cmdCreate.Connection = Connection

        cmdCreate.CommandType = CommandType.Text
        cmdCreate.CommandText = "DROP TABLE Version"

        ' We don't check for the existance of this table, there will be an exception
        ' when it does not exist.  We'll swallow it.
        Try
            cmdCreate.ExecuteNonQuery()
            log.Debug("Version table dropped ok.")
        Catch ex As Exception
            log.Debug("Error dropping Version Table: " & ex.Message)
        End Try

        ' These five resource statements have no Try. A failure in any of them leaves
        ' CreateDatabase with the connection still open, and OpenDatabase does not catch it.
        cmdCreate.CommandType = CommandType.Text
        cmdCreate.CommandText = ResourceStrings.GetString(320269987)
        cmdCreate.ExecuteNonQuery()
        log.Debug(ResourceStrings.GetString(320270315))

        cmdCreate.CommandType = CommandType.Text
        cmdCreate.CommandText = ResourceStrings.GetString(320270294)
        cmdCreate.ExecuteNonQuery()
        log.Debug(ResourceStrings.GetString(320269566))

        cmdCreate.CommandType = CommandType.Text
        cmdCreate.CommandText = ResourceStrings.GetString(320269482)
        cmdCreate.ExecuteNonQuery()
        log.Debug(ResourceStrings.GetString(320269681))

        cmdCreate.CommandType = CommandType.Text
        cmdCreate.CommandText = ResourceStrings.GetString(320269631)
        cmdCreate.ExecuteNonQuery()
        log.Debug(ResourceStrings.GetString(320269747))

        cmdCreate.CommandType = CommandType.Text
        cmdCreate.CommandText = ResourceStrings.GetString(320268925)
        cmdCreate.ExecuteNonQuery()
        log.Debug(ResourceStrings.GetString(320269034))

        ' Create the version table.
        cmdCreate.CommandType = CommandType.Text
        ' One text column holding the single row '4.0'.
        cmdCreate.CommandText = "CREATE TABLE " &
                                "Version (" &
                                "Version    char(128)" & ")"

        cmdCreate.ExecuteNonQuery()
        log.Debug("Version table created.")

        cmdCreate.CommandType = CommandType.Text
        cmdCreate.CommandText = "INSERT INTO Version (Version) values ('4.0')"
        cmdCreate.ExecuteNonQuery()

        ' Create the Grouping table.
        cmdCreate.CommandType = CommandType.Text
        ' predecessor and follower are plain integers with no foreign key, so nothing checks that
        ' they name existing groupings.
        cmdCreate.CommandText = "CREATE TABLE " &
                                "[grouping] (" &
                                "groupingID   INTEGER PRIMARY KEY AUTOINCREMENT," &
                                "groupingname                   char(255)," &
                                "predecessor                 INTEGER," &
                                "follower              INTEGER" & ")"
        cmdCreate.ExecuteNonQuery()
        log.Debug("Grouping table created.")

        cmdCreate.CommandType = CommandType.Text
        ' Neither column is a key, so the same grouping and song pair can be inserted more than
        ' once.
        cmdCreate.CommandText = "CREATE TABLE " &
                                "songgrouping (" &
                                "groupingID   INTEGER NOT NULL REFERENCES [grouping] (groupingID) ON DELETE NO ACTION ON UPDATE NO ACTION," &
                                "songID   INTEGER NOT NULL REFERENCES [song] (songID) ON DELETE NO ACTION ON UPDATE NO ACTION" & ")"
        cmdCreate.ExecuteNonQuery()
        log.Debug("Song Grouping table created.")

#End Region

        ' Closing here lets OpenDatabase reopen the file with the FailIfMissing True string. The
        ' function only ever returns True; any failure reaches the caller as an exception instead.
        Connection.Close()
        Return True

    End Function

    ''' <summary>
    ''' Upgrade steps for database
    ''' </summary>
    Public Sub UpgradeSchema()
        ' -1 comes from GetSchemaVersion when the version cannot be read. It is treated as the
        ' oldest schema and upgraded from there.
        Dim dbVersion As Single = GetSchemaVersion()
        ' The version is a Single, and the cases are matched numerically. For example, 4.0 matches
        ' Case 4, while a value such as 3.5 or 5 matches no case and changes nothing.
        Select Case dbVersion
            Case -1
                ' CreateColumn swallows every error, so a column that already exists is skipped
                ' silently. This lets this branch run on a partly upgraded file.
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268514))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268484))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268454))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268424))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268651))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268618))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268589))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268554))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268783))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268786))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268759))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268723))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320268693))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263792))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263725))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263730))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263707))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263933))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263874))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263851))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263858))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263836))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264062))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264007))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264018))

                Dim cmdUpgrade As New SQLite.SQLiteCommand()
                cmdUpgrade.Connection = Connection

                cmdUpgrade.CommandType = CommandType.Text
                cmdUpgrade.CommandText = "CREATE TABLE " &
                                         "[grouping] (" &
                                         "groupingID   INTEGER PRIMARY KEY AUTOINCREMENT," &
                                         "groupingname                   char(255)," &
                                         "predecessor                 INTEGER," &
                                         "follower              INTEGER" & ")"
                ' Each table step ignores errors, so tables that already exist do not stop the
                ' upgrade.
                Try
                    cmdUpgrade.ExecuteNonQuery()
                Catch ex As Exception
                End Try

                cmdUpgrade.CommandType = CommandType.Text
                cmdUpgrade.CommandText = "CREATE TABLE " &
                                         "songgrouping (" &
                                         "groupingID   INTEGER NOT NULL REFERENCES [grouping] (groupingID) ON DELETE NO ACTION ON UPDATE NO ACTION," &
                                         "songID   INTEGER NOT NULL REFERENCES [song] (songID) ON DELETE NO ACTION ON UPDATE NO ACTION" & ")"
                Try
                    cmdUpgrade.ExecuteNonQuery()
                Catch ex As Exception
                End Try

                cmdUpgrade.CommandType = CommandType.Text
                cmdUpgrade.CommandText = ResourceStrings.GetString(320268925)
                Try
                    cmdUpgrade.ExecuteNonQuery()
                Catch ex As Exception
                End Try

                ' A failure of this statement is taken as the sign that the version table is
                ' missing. The Catch then creates it with '4.0'; an exception inside the Catch is
                ' not caught here.
                cmdUpgrade.CommandType = CommandType.Text
                cmdUpgrade.CommandText = ResourceStrings.GetString(320263990)
                Try
                    cmdUpgrade.ExecuteNonQuery()
                Catch ex As Exception
                    cmdUpgrade.CommandType = CommandType.Text
                    cmdUpgrade.CommandText = "CREATE TABLE " &
                                             "Version (" &
                                             "Version    char(128)" & ")"
                    cmdUpgrade.ExecuteNonQuery()
                    log.Debug("Version table created.")

                    cmdUpgrade.CommandType = CommandType.Text
                    cmdUpgrade.CommandText = "INSERT INTO Version (Version) values ('4.0')"
                    cmdUpgrade.ExecuteNonQuery()
                End Try

                ' Reads the version again and runs whichever case now matches it.
                UpgradeSchema()
            Case 3
                ' Adds the columns for the step from version 3, with errors ignored by
                ' CreateColumn as above.
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264175))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264180))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264158))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264108))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264120))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264073))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320264080))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263288))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263239))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263215))

                Dim cmdUpgrade As New SQLite.SQLiteCommand()
                cmdUpgrade.Connection = Connection
                cmdUpgrade.CommandType = CommandType.Text
                cmdUpgrade.CommandText = ResourceStrings.GetString(320263220)
                Try
                    cmdUpgrade.ExecuteNonQuery()
                Catch ex As Exception
                    Return
                End Try

                ' Reads the version again. A failed version bump has returned above, so the version
                ' stays 3 and the next start runs this step again.
                UpgradeSchema()
            ' The last step. It does not call UpgradeSchema again, so the chain of upgrades ends
            ' here.
            Case 4
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263405))
                CreateColumn(ResourceStrings.GetString(320268526), ResourceStrings.GetString(320263366))

                Dim cmdUpgrade As New SQLite.SQLiteCommand()
                cmdUpgrade.Connection = Connection
                cmdUpgrade.CommandType = CommandType.Text
                ' The outcome of this statement is not checked; errors are swallowed.
                cmdUpgrade.CommandText = ResourceStrings.GetString(320263329)
                Try
                    cmdUpgrade.ExecuteNonQuery()
                Catch ex As Exception
                End Try
        End Select

    End Sub

    ''' <summary>
    ''' Formats a resource SQL template with the table and column definition. It discards every
    ''' exception and disposes the command in Finally, so a duplicate column and a malformed
    ''' definition both end silently the same way.
    ''' </summary>
    Private Sub CreateColumn(tableName As String, columnDefinition As String)
        Dim cmdCreate As New SQLite.SQLiteCommand()
        cmdCreate.Connection = Connection
        cmdCreate.CommandType = CommandType.Text
        cmdCreate.CommandText = String.Format(ResourceStrings.GetString(320263318), tableName, columnDefinition)
        Try
            cmdCreate.ExecuteNonQuery()
        Catch ex As SQLite.SQLiteException
        Catch ex As Exception
        Finally
            cmdCreate.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Any query error returns -1 after the Finally has disposed the command.
    ''' </summary>
    Public Function GetSchemaVersion() As Single
        Dim cmdVersion As New SQLite.SQLiteCommand(ResourceStrings.GetString(320263539), Connection)
        Dim result As Object = Nothing
        Try
            result = cmdVersion.ExecuteScalar()
        Catch ex As Exception
            Return -1
        Finally
            cmdVersion.Dispose()
        End Try

        ' No row makes ExecuteScalar return Nothing; IsDBNull(Nothing) is False, so
        ' Convert.ToSingle yields 0. InvariantCulture parses text such as "4.0" with a dot
        ' separator whatever the current culture. A database NULL returns -1 instead.
        If Not IsDBNull(result) Then
            Return Convert.ToSingle(result, Globalization.CultureInfo.InvariantCulture)
        End If
        Return -1
    End Function

    Private Function TemplateDatabaseExists() As Boolean
        ' The resource path is tested as it stands; it is not combined with the application data
        ' folder.
        Return System.IO.File.Exists(ResourceStrings.GetString(320263471))
    End Function

    ''' <summary>
    ''' The template path comes straight from the resource, while the target sits under the
    ''' application data folder.
    ''' </summary>
    Private Sub CopyTemplateDatabase()
        Dim strAppData = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ResourceStrings.GetString(320267214))
        Dim strDbCacheFolder As String = strAppData & "\DBs"
        Dim strTemplateFilename As String = ResourceStrings.GetString(320263471)

        If Not System.IO.Directory.Exists(strDbCacheFolder) Then
            System.IO.Directory.CreateDirectory(strDbCacheFolder)
        End If

        ' File.Copy without the overwrite flag throws if the target exists. OpenDatabase calls
        ' this only after DBCacheExists returned False.
        System.IO.File.Copy(strTemplateFilename, strAppData & ResourceStrings.GetString(320267162))
    End Sub

    ''' <summary>
    ''' Order matters: make sure a file exists, open it, and run UpgradeSchema only on a file that
    ''' was not just created.
    ''' </summary>
    Public Sub OpenDatabase()
        Dim strConnection As String = GetConnectionString()

        ' When the template is present, the method calls itself once. After the copy,
        ' DBCacheExists returns True, so the second call goes straight to opening.
        If Not DBCacheExists() Then
            If TemplateDatabaseExists() Then
                CopyTemplateDatabase()
                OpenDatabase()
                Return
            End If

            ' CreateDatabase either returns True or throws, so this open runs after every
            ' successful creation. It has no Try of its own.
            If CreateDatabase() Then
                Connection.ConnectionString = strConnection
                Connection.Open()
            End If
        End If

        ' Reached for an existing file and after a template copy. A freshly created file is
        ' already open here, so it skips UpgradeSchema. A failed open is only logged, and
        ' UpgradeSchema is then skipped.
        If Connection.State <> ConnectionState.Open Then
            Connection.ConnectionString = strConnection
            Try
                Connection.Open()
            Catch ex As SQLite.SQLiteException
                ' Both Catch branches log the same formatted message, so a failed open leaves
                ' Connection closed without throwing.
                log.ErrorException(String.Format(ResourceStrings.GetString(320263454), ex.Message), ex)
            Catch ex As Exception
                log.ErrorException(String.Format(ResourceStrings.GetString(320263454), ex.Message), ex)
            End Try
            If Connection.State = ConnectionState.Open Then UpgradeSchema()
        End If
    End Sub

    ''' <summary>
    ''' Only SQLiteException is caught and shown in a message box; any other exception reaches the
    ''' caller.
    ''' </summary>
    Public Sub CloseConnection()
        Try
            Connection.Close()
        Catch ex As SQLite.SQLiteException
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "SQLite Commands"

    ''' <summary>
    ''' Returns every groupingname in the order the query gives them.
    ''' </summary>
    Public Function GetNameList() As List(Of String)
        Dim groups As New List(Of String)
        Dim cmdG As New SQLite.SQLiteCommand("select * from [grouping]", Connection)
        Try

            Using dr As SQLite.SQLiteDataReader = cmdG.ExecuteReader()
                While dr.Read()
                    ' A NULL groupingname makes CType throw. The empty Catch then returns only the
                    ' names read before that row, so errors show up as a shorter list.
                    groups.Add(CType(dr("groupingname"), String))
                End While

            End Using

        Catch ex As Exception

        Finally
            cmdG.Dispose()
        End Try
        Return groups
    End Function

    ''' <summary>
    ''' Opens the database on demand, the only query routine here that does.
    ''' </summary>
    Public Function ExecuteSql(strSQLStatement As String) As Integer
        If Connection.State <> ConnectionState.Open Then
            OpenDatabase()
        End If

        If Connection.State = ConnectionState.Open Then
            Dim sqlCom As New SQLite.SQLiteCommand(strSQLStatement, Connection)
            sqlCom.ExecuteNonQuery()
            sqlCom.Dispose()
        End If
        ' Returns 0 whatever the statement did. If the open failed, the statement is not run at
        ' all. Errors from ExecuteNonQuery reach the caller.
        Return 0
    End Function

    ''' <summary>
    ''' The name is bound as a parameter, so quotes in it cannot change the SQL. The = test uses
    ''' SQLite's default case-sensitive comparison.
    ''' </summary>
    Public Function HasNameEntry(name As String) As Boolean
        Dim existsCmd As New SQLite.SQLiteCommand("select exists (select * from [grouping] where groupingname = @groupingname)", Connection)
        existsCmd.Parameters.AddWithValue("@groupingname", name)
        ' EXISTS gives 0 or 1, which Convert.ToBoolean reads as False or True.
        Dim exists As Boolean = Convert.ToBoolean(existsCmd.ExecuteScalar())
        existsCmd.Dispose()
        Return exists
    End Function

    ''' <summary>
    ''' Duplicate names give the id from whichever row SQLite returns first.
    ''' </summary>
    Public Function GetIdByName(name As String) As Integer
        Dim existsCmd As New SQLite.SQLiteCommand("select groupingID from [grouping] where groupingname = @groupingname", Connection)
        existsCmd.Parameters.AddWithValue("@groupingname", name)
        Dim id As Object = existsCmd.ExecuteScalar
        existsCmd.Dispose()
        ' No matching row gives Nothing and a NULL id gives DBNull, and both become -1.
        If id IsNot Nothing AndAlso Not IsDBNull(id) Then
            Return Convert.ToInt32(id)
        End If

        Return -1
    End Function

    ''' <summary>
    ''' The resource query binds the integer under the shared parameter name used by the other
    ''' lookups.
    ''' </summary>
    Public Function IsRecordPresent(group As Integer) As Boolean
        Dim existsCmd As New SQLite.SQLiteCommand(ResourceStrings.GetString(320262857), Connection)
        existsCmd.Parameters.AddWithValue(ResourceStrings.GetString(320262798), group)
        ' The 0 or 1 scalar is read as in HasNameEntry.
        Dim exists As Boolean = Convert.ToBoolean(existsCmd.ExecuteScalar())
        existsCmd.Dispose()
        Return exists
    End Function

    ''' <summary>
    ''' A Nothing transaction leaves the command outside any transaction. Pass the open transaction
    ''' when the caller is inside one.
    ''' </summary>
    Public Function IsGuidPresent(id As Guid, transaction As SQLite.SQLiteTransaction) As Boolean
        Dim existsCmd As New SQLite.SQLiteCommand(ResourceStrings.GetString(320262788), Connection)
        If Not IsNothing(transaction) Then
            existsCmd.Transaction = transaction
        End If
        ' Guid.ToString gives the 36-character lower-case hyphenated form, so a stored value only
        ' matches if it is in exactly that form.
        existsCmd.Parameters.AddWithValue(ResourceStrings.GetString(320262798), id.ToString())
        Dim exists As Boolean = Convert.ToBoolean(existsCmd.ExecuteScalar())
        existsCmd.Dispose()
        Return exists
    End Function

    ''' <summary>
    ''' Always returns a string, never Nothing.
    ''' </summary>
    Public Function GetFilenameById(songId As Integer) As String
        Dim cmdG As New SQLite.SQLiteCommand(ResourceStrings.GetString(320262985), Connection)
        cmdG.Parameters.AddWithValue(ResourceStrings.GetString(320262798), songId)
        Dim filename As Object = cmdG.ExecuteScalar()
        cmdG.Dispose()

        ' No row yields Nothing, and Convert.ToString(Nothing) returns String.Empty, so a missing
        ' row and a NULL column both give String.Empty.
        If Not IsDBNull(filename) Then
            Return Convert.ToString(filename)
        End If
        Return String.Empty

    End Function

    ''' <summary>
    ''' Returns True only when a row exists and its value converts to True.
    ''' </summary>
    Public Function IsFlagSet(recordID As Integer) As Boolean
        Dim cmdG As New SQLite.SQLiteCommand(ResourceStrings.GetString(320262922), Connection)
        cmdG.Parameters.AddWithValue(ResourceStrings.GetString(320262798), recordID)
        Dim flag As Object = cmdG.ExecuteScalar()
        cmdG.Dispose()
        ' No row gives Nothing, which Convert.ToBoolean reads as False. A NULL is caught by the
        ' IsDBNull test before conversion.
        Return Not IsDBNull(flag) AndAlso Convert.ToBoolean(flag)
    End Function

    ''' <summary>
    ''' Keeps everything up to and including the last backslash. For example, "C:\Music\a.mp3" has
    ''' its last backslash at index 8, so the result is "C:\Music\". With no backslash, -1 + 1 = 0
    ''' gives "". Forward slashes are not treated as separators.
    ''' </summary>
    Public Function TrimAfterLastSeparator(FilenameToStrip As String) As String
        Dim lastbackslash As Integer

        lastbackslash = FilenameToStrip.LastIndexOfAny("\")
        lastbackslash = lastbackslash + 1
        FilenameToStrip = FilenameToStrip.Substring(0, lastbackslash)
        Return FilenameToStrip
    End Function

    ''' <summary>
    ''' Only the first row of the result is read.
    ''' </summary>
    Public Function LoadSongById(SongID As Integer) As Song
        Dim DT As New DataSet
        Dim cmdSng As New SQLite.SQLiteCommand("select * from song where songID = @songID", Connection)
        cmdSng.Parameters.Add(New SQLite.SQLiteParameter("@songID", SongID))
        Dim dbAdapter As New SQLite.SQLiteDataAdapter(cmdSng)
        Dim S As New Song
        Try
            dbAdapter.Fill(DT)
            ' When no row matches, the returned Song keeps all defaults, including SongID 0.
            If DT.Tables(0).Rows.Count >= 1 Then

                ' IIf evaluates both branches and returns Object. The assignment then converts the
                ' value to the field's type, so a column value that cannot convert throws and is
                ' caught below.
                S.Artist = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("artist")), String.Empty, DT.Tables(0).Rows(0).Item("artist"))
                S.Title = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("title")), String.Empty, DT.Tables(0).Rows(0).Item("title"))
                ' The id comes from the argument, not the row, and is set only when a row was
                ' found.
                S.SongID = SongID
                S.Album = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("album")), String.Empty, DT.Tables(0).Rows(0).Item("album"))
                S.LabelCode = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("labelcode")), String.Empty, DT.Tables(0).Rows(0).Item("labelcode"))
                S.IndustryNumber = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("industrynumber")), String.Empty, DT.Tables(0).Rows(0).Item("industrynumber"))
                S.InformationText = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("informationtext")), String.Empty, DT.Tables(0).Rows(0).Item("informationtext"))
                S.ImageFileName = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("imagefilename")), String.Empty, DT.Tables(0).Rows(0).Item("imagefilename"))
                S.Filename = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("filename")), String.Empty, DT.Tables(0).Rows(0).Item("filename"))
                S.Start = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("start")), 0.0F, DT.Tables(0).Rows(0).Item("start"))
                S.Intro = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("intro")), 0.0F, DT.Tables(0).Rows(0).Item("intro"))
                S.Mix = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("mix")), 0.0F, DT.Tables(0).Rows(0).Item("mix"))
                S.CueMarker1 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuemarker1")), 0.0F, DT.Tables(0).Rows(0).Item("cuemarker1"))
                S.CueMarker2 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuemarker2")), 0.0F, DT.Tables(0).Rows(0).Item("cuemarker2"))
                S.CueMarker3 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuemarker3")), 0.0F, DT.Tables(0).Rows(0).Item("cuemarker3"))
                S.CueDescription1 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuedescription1")), String.Empty, DT.Tables(0).Rows(0).Item("cuedescription1"))
                S.CueDescription2 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuedescription2")), String.Empty, DT.Tables(0).Rows(0).Item("cuedescription2"))
                S.CueDescription3 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuedescription3")), String.Empty, DT.Tables(0).Rows(0).Item("cuedescription3"))
                S.LevelReference = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("referencelevel")), 0, DT.Tables(0).Rows(0).Item("referencelevel"))
                S.Year = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("year")), 0, DT.Tables(0).Rows(0).Item("year"))
                S.DisplayDuration = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("displayduration")), "00:00", DT.Tables(0).Rows(0).Item("displayduration"))
                S.Category = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("category")), 0, DT.Tables(0).Rows(0).Item("category"))
                S.BPM = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("bpm")), 0.0F, DT.Tables(0).Rows(0).Item("bpm"))
                S.EncryptedAudio = CBool(DT.Tables(0).Rows(0).Item("encrypted"))
                S.PeakScanned = CBool(DT.Tables(0).Rows(0).Item("peakscanned"))
                S.LevelScanned = CBool(DT.Tables(0).Rows(0).Item("levelscanned"))
            End If
        Catch ex As Exception
            ' Errors are only logged, so callers get a partly filled or empty Song and no
            ' exception. Fields assigned before the failing column keep their values.
            log.Debug("GetSongBySongID: " & ex.Message)
        Finally
            cmdSng.Dispose()
            cmdSng = Nothing
            dbAdapter.Dispose()
            dbAdapter = Nothing
        End Try

        Return S
    End Function

    ''' <summary>
    ''' Same mapping as LoadSongById, but the match is on the exact filename text.
    ''' </summary>
    Public Function LoadSongByFilename(filename As String) As Song
        Dim DT As New DataSet
        Dim cmdSng As New SQLite.SQLiteCommand("select * from song where filename = @filename", Connection)
        cmdSng.Parameters.Add(New SQLite.SQLiteParameter("@filename", filename))
        Dim dbAdapter As New SQLite.SQLiteDataAdapter(cmdSng)
        Dim S As New Song
        Try
            dbAdapter.Fill(DT)
            If DT.Tables(0).Rows.Count >= 1 Then

                S.Artist = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("artist")), String.Empty, DT.Tables(0).Rows(0).Item("artist"))
                S.Title = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("title")), String.Empty, DT.Tables(0).Rows(0).Item("title"))
                ' The id is read from the row with no NULL check. Convert.ToInt32 on DBNull
                ' throws, and the Catch then leaves this and every later field at its default.
                S.SongID = Convert.ToInt32(DT.Tables(0).Rows(0).Item("songID"))
                S.Album = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("album")), String.Empty, DT.Tables(0).Rows(0).Item("album"))
                S.LabelCode = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("labelcode")), String.Empty, DT.Tables(0).Rows(0).Item("labelcode"))
                S.IndustryNumber = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("industrynumber")), String.Empty, DT.Tables(0).Rows(0).Item("industrynumber"))
                S.InformationText = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("informationtext")), String.Empty, DT.Tables(0).Rows(0).Item("informationtext"))
                S.ImageFileName = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("imagefilename")), String.Empty, DT.Tables(0).Rows(0).Item("imagefilename"))
                S.Filename = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("filename")), String.Empty, DT.Tables(0).Rows(0).Item("filename"))
                S.Start = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("start")), 0.0F, DT.Tables(0).Rows(0).Item("start"))
                S.Intro = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("intro")), 0.0F, DT.Tables(0).Rows(0).Item("intro"))
                S.Mix = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("mix")), 0.0F, DT.Tables(0).Rows(0).Item("mix"))
                S.CueMarker1 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuemarker1")), 0.0F, DT.Tables(0).Rows(0).Item("cuemarker1"))
                S.CueMarker2 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuemarker2")), 0.0F, DT.Tables(0).Rows(0).Item("cuemarker2"))
                S.CueMarker3 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuemarker3")), 0.0F, DT.Tables(0).Rows(0).Item("cuemarker3"))
                S.CueDescription1 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuedescription1")), String.Empty, DT.Tables(0).Rows(0).Item("cuedescription1"))
                S.CueDescription2 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuedescription2")), String.Empty, DT.Tables(0).Rows(0).Item("cuedescription2"))
                S.CueDescription3 = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("cuedescription3")), String.Empty, DT.Tables(0).Rows(0).Item("cuedescription3"))
                S.LevelReference = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("referencelevel")), 0, DT.Tables(0).Rows(0).Item("referencelevel"))
                S.Year = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("year")), 0, DT.Tables(0).Rows(0).Item("year"))
                S.DisplayDuration = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("displayduration")), "00:00", DT.Tables(0).Rows(0).Item("displayduration"))
                S.Category = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("category")), 0, DT.Tables(0).Rows(0).Item("category"))
                S.BPM = IIf(IsDBNull(DT.Tables(0).Rows(0).Item("bpm")), 0.0F, DT.Tables(0).Rows(0).Item("bpm"))
                S.EncryptedAudio = CBool(DT.Tables(0).Rows(0).Item("encrypted"))
                S.PeakScanned = CBool(DT.Tables(0).Rows(0).Item("peakscanned"))
                S.LevelScanned = CBool(DT.Tables(0).Rows(0).Item("levelscanned"))
            End If
        Catch ex As Exception
            ' As in LoadSongById, a failure is logged and the Song is still returned.
            log.Debug("GetSongByFileName: " & ex.Message)
        Finally
            cmdSng.Dispose()
            cmdSng = Nothing
            dbAdapter.Dispose()
            dbAdapter = Nothing
        End Try

        Return S
    End Function

    ''' <summary>
    ''' Runs two resource statements one after the other, each with its own DateAndTime.Now, so the
    ''' two timestamps can differ slightly. They share no transaction, so a failure in the second
    ''' leaves the first applied. The ByRef argument is never assigned here.
    ''' </summary>
    Public Sub RecordPlayed(ByRef songID As Integer)
        Dim sqlText As String

        sqlText = ResourceStrings.GetString(320265975)
        Dim updateCmd2 As New SQLite.SQLiteCommand(sqlText, Connection)
        updateCmd2.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265878), songID))
        updateCmd2.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320266087), DateAndTime.Now))
        updateCmd2.ExecuteNonQuery()
        updateCmd2.Dispose()
        updateCmd2 = Nothing

        sqlText = ResourceStrings.GetString(320266097)
        Dim updateCmd As New SQLite.SQLiteCommand(sqlText, Connection)
        updateCmd.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265994), songID))
        updateCmd.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320266014), DateAndTime.Now))
        updateCmd.ExecuteNonQuery()
        updateCmd.Dispose()
        updateCmd = Nothing

    End Sub

    ''' <summary>
    ''' No row gives Nothing, which Convert.ToDateTime turns into Date.MinValue. A NULL column
    ''' returns 1970-01-01 instead, so callers see two different values for "never".
    ''' </summary>
    Public Function GetLastPlayed(songID As Integer) As Date
        Dim cmdSng As New SQLite.SQLiteCommand(ResourceStrings.GetString(320266002), Connection)
        cmdSng.Parameters.AddWithValue(ResourceStrings.GetString(320262798), songID)
        Dim result As Object = cmdSng.ExecuteScalar()
        cmdSng.Dispose()
        If Not IsDBNull(result) Then Return Convert.ToDateTime(result)

        Return New Date(1970, 1, 1)
    End Function

    ''' <summary>
    ''' Any error from ExecuteNonQuery reaches the caller.
    ''' </summary>
    Public Sub UpdateSongBpm(songID As Integer, bpm As Double)
        Dim cmdSng As New SQLite.SQLiteCommand(ResourceStrings.GetString(320266162), Connection)

        With cmdSng.Parameters
            .Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265339), bpm))
            .Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320262798), songID))
        End With

        cmdSng.ExecuteNonQuery()
        cmdSng.Dispose()

    End Sub

    ''' <summary>
    ''' Stores both positions for one song in a single statement.
    ''' </summary>
    Public Sub UpdateSongRange(songID As Integer, start As Double, mix As Double)
        Dim cmdSng As New SQLite.SQLiteCommand(ResourceStrings.GetString(320265294), Connection)

        With cmdSng.Parameters
            .Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265469), start))
            .Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265422), mix))
            .Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320262798), songID))
        End With

        ' Errors are shown in a message box and not thrown, unlike UpdateSongBpm.
        Try
            cmdSng.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        cmdSng.Dispose()

    End Sub

    ''' <summary>
    ''' The level is bound as a Single.
    ''' </summary>
    Public Sub UpdateSongLevel(songID As Integer, level As Single)
        Dim cmdSng As New SQLite.SQLiteCommand(ResourceStrings.GetString(320265413), Connection)

        With cmdSng.Parameters
            .Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265581), level))
            .Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320262798), songID))
        End With

        ' Errors are shown in a message box and not thrown, unlike UpdateSongBpm.
        Try
            cmdSng.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        cmdSng.Dispose()

    End Sub

    ''' <summary>
    ''' No row gives Nothing, and CInt(Nothing) is 0, so a missing row reads as False. Any nonzero
    ''' scalar reads as True.
    ''' </summary>
    Public Function ExistsByName(name As String) As Boolean
        Dim existsCmd As New SQLite.SQLiteCommand(ResourceStrings.GetString(320265598), Connection)
        existsCmd.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265517), name))
        Dim test As Integer = CInt(existsCmd.ExecuteScalar())
        existsCmd.Dispose()
        Return test <> 0
    End Function

    ''' <summary>
    ''' Fills a DataSet from the resource query and copies one column of each row into the
    ''' collection, in query order.
    ''' </summary>
    Public Function BuildAutoCompleteList() As AutoCompleteStringCollection
        Dim cmdSng As New SQLite.SQLiteCommand(ResourceStrings.GetString(320265505), Connection)
        Dim dbAdapter As New SQLite.SQLiteDataAdapter(cmdSng)
        Dim DT As New DataSet
        ' Errors from Fill reach the caller.
        dbAdapter.Fill(DT)
        Dim ret As New AutoCompleteStringCollection
        For Each r As DataRow In DT.Tables(0).Rows
            ' CStr on a NULL value throws InvalidCastException, which also reaches the caller.
            ret.Add(CStr(r.Item(ResourceStrings.GetString(320265479))))
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Returns True whenever the scalar converts to a nonzero number.
    ''' </summary>
    Public Function HasUser(userName As String, password As String) As Boolean
        Dim cmdG As New SQLite.SQLiteCommand(ResourceStrings.GetString(320265498), Connection)
        cmdG.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265517), userName))
        ' The password is sent in its TripleDesCipher.EncryptAlternate form, not as plain text.
        ' Convert.ToInt16 throws OverflowException for a result above 32767.
        cmdG.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265684), TripleDesCipher.EncryptAlternate(password)))
        Dim test As Integer = Convert.ToInt16(cmdG.ExecuteScalar)
        cmdG.Dispose()
        ' For example, a count of 2 gives True, while 0 or no row gives False.
        Return Convert.ToBoolean(test)
    End Function

    ''' <summary>
    ''' The scalar is returned as an integer; no matching row yields Nothing, which CInt turns into
    ''' 0.
    ''' </summary>
    Public Function GetUserId(userName As String, password As String) As Integer
        Dim cmdG As New SQLite.SQLiteCommand(ResourceStrings.GetString(320265640), Connection)
        cmdG.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265517), userName))
        ' The password is encrypted the same way as in HasUser.
        cmdG.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320265684), TripleDesCipher.EncryptAlternate(password)))
        Dim test As Integer = CInt(cmdG.ExecuteScalar)
        cmdG.Dispose()
        Return test
    End Function

    ''' <summary>
    ''' No row returns Nothing. A NULL column makes CType throw InvalidCastException.
    ''' </summary>
    Public Function GetCategoryName(groupID As Integer) As String
        Dim name As String
        Dim cmdG As New SQLite.SQLiteCommand(ResourceStrings.GetString(320264800), Connection)
        cmdG.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320262798), groupID))
        name = CType(cmdG.ExecuteScalar, String)
        cmdG.Dispose()
        Return name
    End Function

    ''' <summary>
    ''' No row gives Nothing, which CType converts to 0.
    ''' </summary>
    Public Function GetCountForId(groupID As Integer) As Integer
        Dim cmdG As New SQLite.SQLiteCommand(ResourceStrings.GetString(320264790), Connection)
        cmdG.Parameters.Add(New SQLite.SQLiteParameter(ResourceStrings.GetString(320262798), groupID))
        Dim count As Integer = CType(cmdG.ExecuteScalar, Integer)
        cmdG.Dispose()
        Return count
    End Function

#End Region

#End Region

End Module
