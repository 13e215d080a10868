Imports System.IO

''' <summary>
''' Splits one WatcherSettings into several FileSystemWatchers: one per enabled NotifyFilter flag,
''' plus one for Created, Deleted, Renamed, Error and Disposed. Each watcher feeds its own event, so
''' a consumer can tell which kind of change occurred. Watchers start with events off until
''' EnableWatchers is called.
''' </summary>
Public NotInheritable Class DirectoryWatcher
    Implements IDisposable

#Region "Private Variables"

    Private _disposed As Boolean = False
    Private _watcherSettings As WatcherSettings = Nothing
    Private _watchers As New FileWatcherList

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The only thing this class needs for initialization is a WatcherSettings
    ''' instance which contains all of the filter settings for the FileSystemWatchers
    ''' that will be used.
    ''' </summary>
    ''' <param name="settings"></param>
    ''' <remarks></remarks>
    Public Sub New(settings As WatcherSettings)
        ' A settings instance is required; every watcher reads its path, filter and buffer size.
        If settings Is Nothing Then
            Throw New Exception(ResourceStrings.GetString(320258282))
        End If
        Me._watcherSettings = settings
        Me.Initialize()
    End Sub

#End Region

#Region "Events"

    Public Event AttributesChanged As ChangeEventHandler
    Public Event CreationTimeChanged As ChangeEventHandler
    Public Event DirectoryNameChanged As ChangeEventHandler
    Public Event FileNameChanged As ChangeEventHandler
    Public Event LastAccessChanged As ChangeEventHandler
    Public Event LastWriteChanged As ChangeEventHandler
    Public Event SecurityChanged As ChangeEventHandler
    Public Event SizeChanged As ChangeEventHandler
    Public Event Created As ChangeEventHandler
    Public Event Deleted As ChangeEventHandler
    Public Event Renamed As ChangeEventHandler
    Public Event [Error] As ChangeEventHandler
    Public Event Disposed As ChangeEventHandler

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Mandatory implementation for IDisposable classes. All of the FileSystemWatchers
    ''' that have been setup for this class are disposed.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' _disposed makes repeat calls no-ops.
        If Me._disposed = False Then
            Me.StopWatchers()
            Me._disposed = True
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End If
    End Sub

    ''' <summary>
    ''' Loops through all of the _watchers and disposes of them. Clears the _watchers
    ''' List object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StopWatchers()
        For i As Integer = 0 To Me._watchers.Count - 1
            Me._watchers.Item(i).Dispose()
        Next i

        ' After clearing, EnableWatchers and DisableWatchers loop over nothing; the watchers are
        ' not recreated.
        Me._watchers.Clear()
    End Sub

    ''' <summary>
    ''' Provides and external method for checking to see if the current
    ''' filter has been applied to this Watcher.
    ''' </summary>
    ''' <param name="filter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsFilterEnabled(filter As System.IO.NotifyFilters) As Boolean
        ' True only when every bit of filter is set. With NotifyFilter = FileName Or Size, passing
        ' Size gives True, but Size Or LastWrite gives False.
        Return (Me._watcherSettings.NotifyFilter And filter) = filter
    End Function

    ''' <summary>
    ''' Provides an external method for checking the change type
    ''' settings applied to this Watcher.
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsChangeTypeEnabled(type As System.IO.WatcherChangeTypes) As Boolean
        ' Same all-bits rule as IsFilterEnabled, applied to ChangeTypes.
        Return (Me._watcherSettings.ChangeTypes And type) = type
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The initialization is set up so that the initial buffer size setting
    ''' is limited to between 4kb and 64kb.
    ''' 
    ''' If a FileSystemWatcher is need for the filter we intend to use, then
    ''' we go ahead and create a new FileSystemWatcher based on that filter.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initialize()

        ' Clamps the buffer to 4..64 KB. Widening to Long lets the UInt32 value and the integer
        ' literals share one Math overload. Example: 2 becomes 4, 100 becomes 64, and 16 is kept.
        Me._watcherSettings.BufferSizeKb = CType(Math.Max(CType(4, Long), Math.Min(CType(Me._watcherSettings.BufferSizeKb, Long), CType(64, Long))), UInt32)

        ' The first call builds the ChangeTypes watcher; prop is ignored when isFilter is False.
        ' The remaining calls each create one watcher per flag, skipped when that flag is off in
        ' NotifyFilter.
        Me.CreateWatcher(False, Me._watcherSettings.NotifyFilter)
        Me.CreateWatcher(True, System.IO.NotifyFilters.Attributes)
        Me.CreateWatcher(True, System.IO.NotifyFilters.CreationTime)
        Me.CreateWatcher(True, System.IO.NotifyFilters.DirectoryName)
        Me.CreateWatcher(True, System.IO.NotifyFilters.FileName)
        Me.CreateWatcher(True, System.IO.NotifyFilters.LastAccess)
        Me.CreateWatcher(True, System.IO.NotifyFilters.LastWrite)
        Me.CreateWatcher(True, System.IO.NotifyFilters.Security)
        Me.CreateWatcher(True, System.IO.NotifyFilters.Size)
    End Sub

    ''' <summary>
    ''' Depending on the isFilter parameter, we can create a watcher based on
    ''' the properties of one NotifyFilter, or a watcher based on the
    ''' properties of various ChangeTypes.
    ''' </summary>
    ''' <param name="isFilter"></param>
    ''' <param name="prop"></param>
    ''' <remarks></remarks>
    Private Sub CreateWatcher(ByVal isFilter As Boolean, ByVal prop As System.IO.NotifyFilters)
        Dim watcher As FileSystemWatcher = Nothing
        'get our filter values
        Dim bufferSize As Integer = CInt(Me._watcherSettings.BufferSizeKb) * 1024

        If (isFilter = True) Then
            'then the requested conditions are for a NotifyFilter
            'watcher and see if we should create one
            If (IsFilterEnabled(prop)) Then
                ' No SynchronizingObject is set, so events arrive on thread-pool threads and UI
                ' handlers must marshal to the UI thread.
                watcher = New FileSystemWatcher(_watcherSettings.Path)
                watcher.IncludeSubdirectories = _watcherSettings.IncludeSubdirectories
                watcher.Filter = _watcherSettings.Filter
                ' Exactly one flag per watcher, so a Changed event from it identifies which
                ' property changed.
                watcher.NotifyFilter = prop
                watcher.InternalBufferSize = bufferSize

                'based on the property which is the key to what events we want
                'to assign to to the watcher
                Select Case prop
                    Case System.IO.NotifyFilters.Attributes : AddHandler watcher.Changed, AddressOf Watcher_Attributes
                    Case System.IO.NotifyFilters.CreationTime : AddHandler watcher.Changed, AddressOf Watcher_CreationTime
                    Case System.IO.NotifyFilters.DirectoryName : AddHandler watcher.Changed, AddressOf Watcher_DirectoryName
                    Case System.IO.NotifyFilters.FileName : AddHandler watcher.Changed, AddressOf Watcher_FileName
                    Case System.IO.NotifyFilters.LastAccess : AddHandler watcher.Changed, AddressOf Watcher_LastAccess
                    Case System.IO.NotifyFilters.LastWrite : AddHandler watcher.Changed, AddressOf Watcher_LastWrite
                    Case System.IO.NotifyFilters.Security : AddHandler watcher.Changed, AddressOf Watcher_Security
                    Case System.IO.NotifyFilters.Size : AddHandler watcher.Changed, AddressOf Watcher_Size

                End Select
            End If
        Else
            'Then the prop values are expected to be a combination of ChangeTypes
            'so see if we need to create a watcher
            If (IsChangeTypeEnabled(System.IO.WatcherChangeTypes.Created) OrElse _
                IsChangeTypeEnabled(System.IO.WatcherChangeTypes.Deleted) OrElse _
                IsChangeTypeEnabled(System.IO.WatcherChangeTypes.Renamed) OrElse _
                 (Me._watcherSettings.ReportErrors = True) OrElse _
                 (Me._watcherSettings.ReportDisposed = True)) Then

                'then we set up our watcher
                watcher = New FileSystemWatcher(Me._watcherSettings.Path)
                watcher.IncludeSubdirectories = _watcherSettings.IncludeSubdirectories
                watcher.Filter = _watcherSettings.Filter
                'we don't have a NotifyFiltler set if we have ChangeTypes
                watcher.InternalBufferSize = bufferSize

            End If

            'now set up the various event handlers based on the requested WatcherChangeTypes
            If IsChangeTypeEnabled(System.IO.WatcherChangeTypes.Created) Then AddHandler watcher.Created, AddressOf Watcher_CreatedOrDeleted
            If IsChangeTypeEnabled(System.IO.WatcherChangeTypes.Deleted) Then AddHandler watcher.Deleted, AddressOf Watcher_CreatedOrDeleted
            If IsChangeTypeEnabled(System.IO.WatcherChangeTypes.Renamed) Then AddHandler watcher.Renamed, AddressOf Watcher_Renamed

        End If

        'and as the last step, assign the general event handlers manually

        If watcher IsNot Nothing Then
            ' Error and Disposed are wired on every watcher created, so one StopWatchers call can
            ' raise Disposed once per watcher.
            If _watcherSettings.ReportErrors = True Then AddHandler watcher.Error, AddressOf Watcher_Error
            If _watcherSettings.ReportDisposed = True Then AddHandler watcher.Disposed, AddressOf Watcher_Disposed

            _watchers.Add(watcher)
        End If

    End Sub

    ''' <summary>
    ''' Enables the raising of events
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EnableWatchers()
        For i As Integer = 0 To Me._watchers.Count - 1
            ' Watchers are created with raising off, so no event fires before this runs.
            Me._watchers.Item(i).EnableRaisingEvents = True
        Next i
    End Sub

    ''' <summary>
    ''' Disabled the raising of events
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DisableWatchers()
        For i As Integer = 0 To Me._watchers.Count - 1
            Me._watchers.Item(i).EnableRaisingEvents = False
        Next i
    End Sub

#End Region

#Region "Watch Events"

    ''' <summary>
    ''' Watcher Settings was built for a single key set of filters, so we
    ''' should see the filter in all of the Watchers as they are raised.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Watcher_Attributes(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        ' sender is the watcher holding only the Attributes flag; the same pattern holds for the
        ' handlers below.
        RaiseEvent AttributesChanged(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed, NotifyFilters.Attributes))
    End Sub

    Private Sub Watcher_CreationTime(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        RaiseEvent CreationTimeChanged(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed, NotifyFilters.CreationTime))
    End Sub

    Private Sub Watcher_DirectoryName(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        RaiseEvent DirectoryNameChanged(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed, NotifyFilters.DirectoryName))
    End Sub


    Private Sub Watcher_FileName(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        RaiseEvent FileNameChanged(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed, NotifyFilters.FileName))
    End Sub

    Private Sub Watcher_LastAccess(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        RaiseEvent LastAccessChanged(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed, NotifyFilters.LastAccess))
    End Sub

    Private Sub Watcher_LastWrite(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        RaiseEvent LastWriteChanged(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed, NotifyFilters.LastWrite))
    End Sub

    Private Sub Watcher_Security(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        RaiseEvent SecurityChanged(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed, NotifyFilters.Security))
    End Sub

    Private Sub Watcher_Size(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        RaiseEvent SizeChanged(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed, NotifyFilters.Size))
    End Sub

    Private Sub Watcher_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Disposed(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Disposed))
    End Sub

    Private Sub Watcher_Error(ByVal sender As Object, ByVal e As System.IO.ErrorEventArgs)
        ' e is the ErrorEventArgs, and its GetException holds the cause. The filter defaults to
        ' Attributes and carries no meaning here.
        RaiseEvent [Error](Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.ErrorException))
    End Sub

    Private Sub Watcher_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs)
        ' e is a RenamedEventArgs, carrying both the old and new paths.
        RaiseEvent Renamed(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Renamed))
    End Sub

#End Region

    ''' <summary>
    ''' Shared by the Created and Deleted subscriptions, so the branch follows e.ChangeType. Other
    ''' change types raise nothing here.
    ''' </summary>
    Private Sub Watcher_CreatedOrDeleted(sender As Object, e As FileSystemEventArgs)
        'we want to fire the event based on the event arguments, not the sender because
        'there is only one watcher per watcher change type.
        Select Case e.ChangeType
            Case System.IO.WatcherChangeTypes.Created
                RaiseEvent Created(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed))
            Case System.IO.WatcherChangeTypes.Deleted
                RaiseEvent Deleted(Me, New WatcherEventArgs(TryCast(sender, FileSystemWatcher), e, WatcherEventKind.Changed))

        End Select
    End Sub

End Class
