Imports System.IO

''' <summary>
''' Simple class to handle a set of file system watchers for one folder
''' </summary>
Public NotInheritable Class DirectoryMonitor
	Implements IDisposable

	Public Event AttributesChanged As MonitorEventHandler
	Public Event CreationTimeChanged As MonitorEventHandler
	Public Event DirectoryNameChanged As MonitorEventHandler
	Public Event FileNameChanged As MonitorEventHandler
	Public Event LastAccessChanged As MonitorEventHandler
	Public Event LastWriteChanged As MonitorEventHandler
	Public Event SecurityChanged As MonitorEventHandler
	Public Event SizeChanged As MonitorEventHandler
	Public Event Created As MonitorEventHandler
	Public Event Deleted As MonitorEventHandler
	Public Event Renamed As MonitorEventHandler
	Public Event [Error] As MonitorEventHandler
	Public Event Disposed As MonitorEventHandler
	Public Event Refreshed As MonitorEventHandler

	Private _isDisposed As Boolean = False

	''' <summary>
	''' Holds the settings of the watched folder.
	''' </summary>
	Private _settings As WatcherSettings = Nothing

	''' <summary>
	''' Holds the current list of watchers in the collection.
	''' </summary>
	Private _watchers As New WatcherList

	''' <summary>
	''' Throws when settings is Nothing. The settings object is held by reference and Initialize
	''' clamps its BufferSizeKb, so the caller's instance changes too.
	''' </summary>
	Public Sub New(ByVal settings As WatcherSettings)

		If settings Is Nothing Then
			Throw New Exception(ResourceStrings.GetString(320258282))
		End If

		_settings = settings

		Initialize()

	End Sub

	''' <summary>
	''' Clears the list and remove all the current watchers, ending their polling
	''' </summary>
	Public Sub DisposeWatchers()

		' cnt is -1 for an empty list, so the loop body does not run.
		Dim cnt = _watchers.Count - 1

		For i = 0 To cnt
			_watchers(i).Stop()
			_watchers(i).Dispose()
		Next

		_watchers.Clear()

	End Sub

	''' <summary>
	''' Check if event is enabled on the watcher
	''' </summary>
	''' <param name="filter"></param>
	Public Function HasNotifyFilter(ByVal filter As NotifyFilters) As Boolean

		Return (_settings.NotifyFilter And filter) = filter

	End Function

	''' <summary>
	''' Check if event is enabled on the watcher
	''' </summary>
	''' <param name="changeType"></param>
	Public Function HasChangeType(ByVal changeType As WatcherChangeTypes) As Boolean

		Return (_settings.ChangeTypes And changeType) = changeType

	End Function

	''' <summary>
	''' Initialize the watchers.
	''' </summary>
	Private Sub Initialize()

		' Set some default value if need to.
		_settings.BufferSizeKb = CUInt(Math.Max(4, Math.Min(_settings.BufferSizeKb, 64)))

		' Always depends on the event(s) to watch.
		WatchEvents(False, _settings.NotifyFilter)

		' Always watch the changed events considering the its nature, 
		' otherwise we may lost this information.
		WatchEvents(True, NotifyFilters.Attributes)
		WatchEvents(True, NotifyFilters.CreationTime)
		WatchEvents(True, NotifyFilters.DirectoryName)
		WatchEvents(True, NotifyFilters.FileName)
		WatchEvents(True, NotifyFilters.LastAccess)
		WatchEvents(True, NotifyFilters.LastWrite)
		WatchEvents(True, NotifyFilters.Security)
		WatchEvents(True, NotifyFilters.Size)

	End Sub


	''' <summary>
	''' With IsWatchChanged True, this builds one poller for a single NotifyFilters value, but only
	''' when that value is in settings.NotifyFilter. With False, it builds the one poller for
	''' Created, Deleted and Renamed, which is skipped when none of those and neither errors nor
	''' disposal are reported. For example, NotifyFilter = Attributes Or Size with the default
	''' change types makes Initialize create three pollers.
	''' </summary>
	Private Sub WatchEvents(ByVal IsWatchChanged As Boolean, ByVal EventToWatch As NotifyFilters)

		' Initialize clamped BufferSizeKb to 4..64, so BufferSize lies between 4096 and 65536
		' bytes. The default of 8 gives 8192.
		Dim Watcher As DirectoryPoller = Nothing

		' Calculate the buffer size.
		Dim BufferSize As Integer = _
		 CInt(_settings.BufferSizeKb) * 1024

		If IsWatchChanged Then
			' Only notifications are enabled for watching.
			If HasNotifyFilter(EventToWatch) = False Then _
			 Return

			' Prepares the filewatcher
			Watcher = New DirectoryPoller(_settings.Path)
			Watcher.IncludeSubdirectories = _settings.IncludeSubdirectories
			Watcher.Filter = _settings.Filter
			Watcher.NotifyFilter = EventToWatch
			Watcher.InternalBufferSize = BufferSize

			' Add the handler
			Select Case EventToWatch
				Case NotifyFilters.Attributes
					AddHandler Watcher.Changed, AddressOf OnAttributesChanged

				Case NotifyFilters.CreationTime
					AddHandler Watcher.Changed, AddressOf OnCreationTimeChanged

				Case NotifyFilters.DirectoryName
					AddHandler Watcher.Changed, AddressOf OnDirectoryNameChanged

				Case NotifyFilters.FileName
					AddHandler Watcher.Changed, AddressOf OnFileNameChanged

				Case NotifyFilters.LastAccess
					AddHandler Watcher.Changed, AddressOf OnLastAccessChanged

				Case NotifyFilters.LastWrite
					AddHandler Watcher.Changed, AddressOf OnLastWriteChanged

				Case NotifyFilters.Security
					AddHandler Watcher.Changed, AddressOf OnSecurityChanged

				Case NotifyFilters.Size
					AddHandler Watcher.Changed, AddressOf OnSizeChanged

			End Select
		Else
			' Watch the change type.
			If HasChangeType(WatcherChangeTypes.Created) = False AndAlso _
				HasChangeType(WatcherChangeTypes.Deleted) = False AndAlso _
				HasChangeType(WatcherChangeTypes.Renamed) = False AndAlso _
				_settings.ReportErrors = False AndAlso _
				_settings.ReportDisposed = False _
			Then
				Return
			End If

			' Set the filewatcher.
			Watcher = New DirectoryPoller(_settings.Path, _settings.PollInterval)
			Watcher.IncludeSubdirectories = _settings.IncludeSubdirectories
			Watcher.Filter = _settings.Filter
			Watcher.InternalBufferSize = BufferSize

			' Add the handle to watch the event.
			If HasChangeType(WatcherChangeTypes.Created) Then _
			 AddHandler Watcher.Created, AddressOf OnCreatedOrDeleted

			' Deleted shares the OnCreatedOrDeleted handler, which tells the two events apart by
			' e.ChangeType.
			If HasChangeType(WatcherChangeTypes.Deleted) Then _
			 AddHandler Watcher.Deleted, AddressOf OnCreatedOrDeleted

			If HasChangeType(WatcherChangeTypes.Renamed) Then _
			 AddHandler Watcher.Renamed, AddressOf OnRenamed

			' The state listener is attached only when PollInterval is positive. It drives
			' OnRefreshed, which rebuilds every poller.
			If _settings.PollInterval > 0 Then Watcher.AddStateListener(New DirectoryStateEventHandler(AddressOf OnRefreshed))
		End If

		If Watcher IsNot Nothing Then

			If _settings.ReportErrors Then _
			 AddHandler Watcher.Error, AddressOf OnError

			If _settings.ReportDisposed Then _
			 AddHandler Watcher.Disposed, AddressOf OnDisposed

			' Add to the list.
			_watchers.Add(Watcher)

		End If

	End Sub

	''' <summary>
	''' Begin watching.
	''' </summary>
	Public Sub StartWatchers()

		' Requires at least one poller, because the first one is indexed directly. Only that first
		' poller gets Start, but every poller has its events enabled.
		_watchers(0).Start()

		Dim cnt = _watchers.Count - 1

		For i = 0 To cnt
			With _watchers(i)
				.EnableRaisingEvents = True
			End With
		Next

	End Sub

	''' <summary>
	''' Stop watching.
	''' </summary>
	Public Sub StopWatchers()

		' Mirrors StartWatchers. Only the first poller is stopped, and the list must not be empty.
		_watchers(0).Stop()

		Dim cnt = _watchers.Count - 1

		For i = 0 To cnt
			With _watchers(i)
				.EnableRaisingEvents = False
			End With

		Next

	End Sub

	''' <summary>
	''' Raise AttributesChanged event.
	''' </summary>
	Private Sub OnAttributesChanged(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)

		RaiseEvent AttributesChanged(Me, _
			New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal, NotifyFilters.Attributes))

	End Sub

	''' <summary>
	''' Raise CreationTimeChanged event.
	''' </summary>
	Private Sub OnCreationTimeChanged(ByVal sender As Object, _
	 ByVal e As System.IO.FileSystemEventArgs)

		RaiseEvent CreationTimeChanged(Me, _
			New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal, NotifyFilters.CreationTime))

	End Sub

	''' <summary>
	''' Raise DirectoryNameChanged event.
	''' </summary>
	Private Sub OnDirectoryNameChanged(ByVal sender As Object, _
	 ByVal e As System.IO.FileSystemEventArgs)

		RaiseEvent DirectoryNameChanged(Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal, NotifyFilters.DirectoryName))

	End Sub

	''' <summary>
	''' Raise FileNameChanged event.
	''' </summary>
	Private Sub OnFileNameChanged(ByVal sender As Object, _
	 ByVal e As System.IO.FileSystemEventArgs)

		RaiseEvent FileNameChanged(Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal, NotifyFilters.FileName))

	End Sub

	''' <summary>
	''' Raise LastAccessChanged event.
	''' </summary>
	Private Sub OnLastAccessChanged(ByVal sender As Object, _
	 ByVal e As System.IO.FileSystemEventArgs)

		RaiseEvent LastAccessChanged(Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal, NotifyFilters.LastAccess))

	End Sub

	''' <summary>
	''' Raise LastWriteChanged event.
	''' </summary>
	Private Sub OnLastWriteChanged(ByVal sender As Object, _
	 ByVal e As System.IO.FileSystemEventArgs)

		RaiseEvent LastWriteChanged(Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal, NotifyFilters.LastWrite))

	End Sub

	''' <summary>
	''' Raise SecurityChanged event.
	''' </summary>
	Private Sub OnSecurityChanged(ByVal sender As Object, _
	 ByVal e As System.IO.FileSystemEventArgs)

		RaiseEvent SecurityChanged(Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal, NotifyFilters.Security))

	End Sub

	''' <summary>
	''' Raise SizeChanged event.
	''' </summary>
	Private Sub OnSizeChanged(ByVal sender As Object, _
	 ByVal e As System.IO.FileSystemEventArgs)

		RaiseEvent SizeChanged(Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal, NotifyFilters.Size))

	End Sub

	''' <summary>
	''' Raise Disposed event.
	''' </summary>
	Private Sub OnDisposed(ByVal sender As Object, ByVal e As EventArgs)

		RaiseEvent Disposed(Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Disposed))

	End Sub


	''' <summary>
	''' Raise Error event.
	''' </summary>
	Private Sub OnError(ByVal sender As Object, ByVal e As ErrorEventArgs)

		RaiseEvent [Error](Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.[Error]))

	End Sub

	''' <summary>
	''' Raise Renamed event.
	''' </summary>
	Private Sub OnRenamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs)

		RaiseEvent Renamed(Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Renamed))

	End Sub

	''' <summary>
	''' Raise Created/Deleted event.
	''' </summary>
	Private Sub OnCreatedOrDeleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)

		' Only Created and Deleted are forwarded. Any other change type is ignored.
		Select Case e.ChangeType
			Case WatcherChangeTypes.Created
				RaiseEvent Created(Me, _
					New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal))

			Case WatcherChangeTypes.Deleted
				RaiseEvent Deleted(Me, _
						 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Normal))

		End Select


	End Sub

	''' <summary>
	''' Raise the Refreshed event.
	''' </summary>
	Private Sub OnRefreshed(ByVal sender As Object, ByVal e As DirectoryStateEventArgs)

		' Refreshed is raised before the rebuild. When the directory exists, all pollers are
		' stopped, disposed and recreated from the same settings, and the new pollers are started
		' and enabled, as this is raised only while the monitor runs.
		RaiseEvent Refreshed(Me, _
		 New MonitorEventArgs(TryCast(sender, DirectoryPoller), e, WatcherEventKind.Refreshed))

		If e.GetExists() Then

			' Clear the current item in the list.
			DisposeWatchers()

			' Reinitialize the instance.
			Initialize()
			StartWatchers()

		End If

	End Sub


#Region " IDisposable Support "

	''' <summary>
	''' Release the current instance of <see cref="DirectoryMonitor"/>.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose

		' Calls after the first do nothing.
		If _isDisposed = False Then

			' Release the current watchers.
			DisposeWatchers()

			' Message that the watcher has been disposed.
			_isDisposed = True

			Call System.GC.Collect()
			Call System.GC.WaitForPendingFinalizers()
		End If

	End Sub

#End Region

End Class

''' <summary>
''' The event arguments of <see cref="DirectoryMonitor"/>.
''' </summary>
Public NotInheritable Class MonitorEventArgs

	Public Sub New(ByVal watcherItem As DirectoryPoller, ByVal fsArguments As Object, ByVal argsKind As WatcherEventKind, ByVal eventFilters As NotifyFilters)

		Watcher = watcherItem
		Argument = fsArguments
		Kind = argsKind
		Filters = eventFilters

	End Sub

	''' <summary>
	''' Used for events that carry no filter. Filters is then Attributes with no meaning, so check
	''' Kind first.
	''' </summary>
	Public Sub New(ByVal watcherItem As DirectoryPoller, ByVal fsArguments As Object, ByVal argsKind As WatcherEventKind)

		Watcher = watcherItem
		Argument = fsArguments
		Kind = argsKind
		Filters = NotifyFilters.Attributes ' Just type it with an arbitrary filter.

	End Sub

#Region " Properties "

	''' <summary>
	''' Gets or sets the watcher.
	''' </summary>
	Public Property Watcher() As DirectoryPoller

	''' <summary>
	''' Gets or sets the arguments of the original event.
	''' </summary>
	Public Property Argument() As Object

	''' <summary>
	''' Gets or sets the event type. Whether it is a normal event or a filter event.
	''' </summary>
	Public Property Kind() As WatcherEventKind

	''' <summary>
	''' Gets or sets the NotifyFilters when this event rises.
	''' </summary>
	Public Property Filters() As NotifyFilters

#End Region

End Class

''' <summary>
''' The settings of a watched folder.
''' </summary>
Public NotInheritable Class WatcherSettings

	''' <summary>
	''' Defaults watch attribute changes and every change type on Path only, with an 8 KB buffer and
	''' no polling of the folder.
	''' </summary>
	Public Sub New()

		Path = String.Empty
		IncludeSubdirectories = False
		ReportErrors = False
		ReportDisposed = False
		NotifyFilter = NotifyFilters.Attributes
		ChangeTypes = WatcherChangeTypes.All
		Filter = String.Empty
		BufferSizeKb = 8UI
		PollInterval = 0

	End Sub

	Public Property Path() As String

	Public Property IncludeSubdirectories() As Boolean

	Public Property ReportErrors() As Boolean

	Public Property ReportDisposed() As Boolean

	Public Property NotifyFilter() As NotifyFilters

	Public Property ChangeTypes() As WatcherChangeTypes

	Public Property Filter() As String

	Public Property BufferSizeKb() As UInteger

	Public Property PollInterval() As Integer

End Class

Public NotInheritable Class WatcherList
	Inherits List(Of DirectoryPoller)

End Class

Public NotInheritable Class FileWatcherList
	Inherits List(Of FileSystemWatcher)

End Class
