Imports NLog
Imports Un4seen.Bass
Imports XDMessaging
Imports System.Threading
Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' Rescans the music folders into the track database on a background thread and announces
''' ScanStarted and ScanFinished on the ScanStatus channel.
''' </summary>
Friend Module LibraryScanner
	Dim log As Logger = LogManager.GetLogger(ResourceStrings.GetString(320258242))

	''' <summary>
	''' When empty, StartScan rescans every sync folder. Otherwise it scans only this folder, and
	''' the single-folder scan sets it back to empty before committing.
	''' </summary>
	Public PendingFolder As String = String.Empty

	''' <summary>
	''' Each call starts a new thread and returns at once. Progress is reported only through the
	''' ScanStatus messages.
	''' </summary>
	Public Sub StartScan()

		If PendingFolder = String.Empty Then
			'No specific Directory to subscribe to.  We scan the whole database of music
			Dim Worker As New Thread(AddressOf ProcessFolderChangeAllSyncFolders)
			Worker.Priority = ThreadPriority.Normal
			Worker.Start()

		Else
			'We only scan the specified directory. (Ie. We add a new folder to the musicpath table)
			Dim worker As New Thread(AddressOf ProcessFolderChangeSingleSubFolder)
			worker.Priority = ThreadPriority.Normal
			worker.Start()

		End If


	End Sub

	Private Sub ProcessFolderChangeAllSyncFolders()

		Dim XDClient As New XDMessagingClient()
		Dim broadcaster As IXDBroadcaster = XDClient.Broadcasters.GetBroadcasterForMode(XDTransportMode.Compatibility)
		broadcaster.SendToChannel("ScanStatus", "ScanStarted")


		'Update music library with all new or moved files in the sync folders
		Dim sw As New Stopwatch
		sw.Start()
		'Get a list of the files in the database
		Dim DatabaseList As List(Of String) = PelsaNix.DataRoutines.GetNameList()
		'Get a list of actual files
		Dim FileList As New List(Of String)
		' SyncFolderList holds folder paths separated by '|'. Empty segments, such as one left by
		' a trailing separator, are skipped.
		For Each foldername As String In AppSettings.Instance.SyncFolderList.Split(New Char() {"|"c})
			If foldername.Length <> 0 Then
				FileList.AddRange(FileCollector.ListFilesRecursively(foldername))
			End If
		Next
		'Begin a big transaction to add everything in
		Dim trans As SQLiteTransaction
		'NOTE: records will only added to the database if the folders were marked as "sync" folders when added to the data store

		'Get the files NOT in the library by subtracting the existing library files from Actual 
		Dim NewFiles = FileList.Except(DatabaseList)

		log.Debug("Found {0} music files starting at the selected path", FileList.Count)

		' One transaction covers the imports and both removal passes, and they are committed
		' together at the end.
		trans = PelsaNix.DataRoutines.Connection.BeginTransaction
		' NewFiles is evaluated here. Except also drops duplicate paths, so a file reached through
		' two sync folders is imported once. The shared connection is not thread-safe, so each
		' file's database work here and below takes its turn under a lock on the transaction.
		Parallel.ForEach(NewFiles, Sub(filename)
									   SyncLock trans
										   LibraryImporter.ImportTrack(filename, trans)
									   End SyncLock
								   End Sub)

		log.Debug("Checking for old music files to Delete from the SDL")

		Parallel.ForEach(DatabaseList, Sub(filename As String)
										   'To check if this file is from a iport folder or a subfolder of a import folder, it is sufficient to check if the drive the file
										   'is present on has the same root as the scan folder
										   Dim FileRoot As String = Path.GetPathRoot(filename)

										   ' The root check keeps tracks on a drive that is not
										   ' currently present instead of removing them.
										   If Directory.Exists(FileRoot) AndAlso File.Exists(filename) = False Then
											   'We remove this file from the musicid table.
											   'We do not remove the actual file, as presumably this file has already been deleted by the user
											   SyncLock trans
												   LibraryImporter.RemoveTrack(filename, trans)
											   End SyncLock
										   End If
									   End Sub)

		'Completed scanning. Show the total files in the music library
		DatabaseList = PelsaNix.DataRoutines.GetNameList()

		'Remove folders which are no longer present from the musicPath table (and remove all their files - unless these are in a subfolder of a Sync Folder
		Dim MissingFiles = DatabaseList.Except(FileList)
		' Anything in the library that the folder walk did not find is removed, again only when
		' its drive is present. This also drops tracks whose folder is no longer listed in
		' SyncFolderList.
		Parallel.ForEach(MissingFiles, Sub(filename)
										   Dim FileRoot As String = Path.GetPathRoot(filename)
										   If Directory.Exists(FileRoot) Then
											   SyncLock trans
												   LibraryImporter.RemoveTrack(filename, trans)
											   End SyncLock
										   End If
									   End Sub)
		log.Debug("Removing missing files from the library.")
		trans.Commit()
		sw.Stop()
		log.Debug("Finished scanning folder.  Time taken: {0}", Utils.FixTimespan(sw.ElapsedMilliseconds / 1000, ResourceStrings.GetString(320271487)))
		' The broadcaster is fetched again if it died during the scan, so ScanFinished still goes
		' out.
		If broadcaster.IsAlive = False Then
			log.Debug("Broadcaster dead.  Attempting to set new broadcaster")
			broadcaster = XDClient.Broadcasters.GetBroadcasterForMode(XDTransportMode.Compatibility)
		End If
		log.Debug("Sent the message to alert subscribers")
		broadcaster.SendToChannel("ScanStatus", "ScanFinished")

	End Sub

	Private Sub ProcessFolderChangeSingleSubFolder()

		Dim XDClient As New XDMessagingClient()
		Dim broadcaster As IXDBroadcaster = XDClient.Broadcasters.GetBroadcasterForMode(XDTransportMode.Compatibility)
		broadcaster.SendToChannel("ScanStatus", "ScanStarted")

		'Update music library with all new or moved files in a specific folder
		Dim sw As New Stopwatch
		sw.Start()
		'Get a list of the files in the database
		Dim DatabaseList As List(Of String) = PelsaNix.DataRoutines.GetNameList()
		'Get the files in the specified directory
		Dim FileList As New List(Of String)
		FileList.AddRange(FileCollector.ListFilesRecursively(PendingFolder))
		log.Debug("Found {0} music files starting at the selected path", FileList.Count)
		'Begin a big transaction to add everything in
		Dim trans As SQLiteTransaction
		trans = PelsaNix.DataRoutines.Connection.BeginTransaction

		'Add files which are not yet in the library. The shared connection is not thread-safe, so
		'each import takes its turn under a lock on the transaction.
		Parallel.ForEach(FileList, Sub(filename)
										' This pass only adds tracks. Files deleted from this
										' folder stay in the library until a full scan runs.
										If Not DatabaseList.Contains(filename) Then
											SyncLock trans
												LibraryImporter.ImportTrack(filename, trans)
											End SyncLock
										End If
									End Sub)


		sw.Stop()
		' Cleared here so the next StartScan goes back to the full scan.
		PendingFolder = String.Empty
		trans.Commit()
		log.Debug("Finished scanning folder.  Time taken: {0}", Utils.FixTimespan(sw.ElapsedMilliseconds / 1000, ResourceStrings.GetString(320271487)))
		If broadcaster.IsAlive = False Then
			log.Debug("Broadcaster dead.  Attempting to set new broadcaster")
			broadcaster = XDClient.Broadcasters.GetBroadcasterForMode(XDTransportMode.Compatibility)
		End If
		log.Debug("Sent the message to alert subscribers")
		broadcaster.SendToChannel("ScanStatus", "ScanFinished")

	End Sub

End Module
