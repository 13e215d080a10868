' Carries the details of one file system notification: the source FileSystemWatcher, the raw
' event-argument object, a WatcherEventKind and a NotifyFilters value. Both constructors fill
' every field through the public setters, and each value can be read or replaced later through
' matching Get and Set methods.
Imports System.IO

Public NotInheritable Class WatcherEventArgs

#Region "Private Variables"

    Private _fileSystemWatcher As System.IO.FileSystemWatcher
    ''' <summary>
    ''' Held as Object because it may be FileSystemEventArgs, RenamedEventArgs, ErrorEventArgs or
    ''' plain EventArgs; callers must cast it.
    ''' </summary>
    Private _changeData As Object
    Private _changeEventType As WatcherEventKind
    Private _filters As System.IO.NotifyFilters

#End Region

#Region "Constructor"

    Public Sub New(ByVal watcher As FileSystemWatcher, ByVal changeData As Object, ByVal eventType As WatcherEventKind, ByVal filters As NotifyFilters)
        Me.SetWatcher(watcher)
        Me.SetArgs(changeData)
        Me.SetChangeKind(eventType)
        Me.SetFilter(filters)
    End Sub

    Public Sub New(ByVal watcher As FileSystemWatcher, ByVal changeData As Object, ByVal eventType As WatcherEventKind)
        Me.SetWatcher(watcher)
        Me.SetArgs(changeData)
        Me.SetChangeKind(eventType)
        ' Without a filter argument Attributes is stored, so read GetChangeKind before trusting
        ' GetFilter.
        Me.SetFilter(NotifyFilters.Attributes)
    End Sub

#End Region

#Region "Properties"

    Public Function GetWatcher() As System.IO.FileSystemWatcher
        Return Me._fileSystemWatcher
    End Function

    Public Sub SetWatcher(watcher As System.IO.FileSystemWatcher)
        Me._fileSystemWatcher = watcher
    End Sub

    Public Function GetArgs() As Object
        Return Me._changeData
    End Function

    Public Sub SetArgs(data As Object)
        Me._changeData = data
    End Sub

    Public Function GetChangeKind() As WatcherEventKind
        Return Me._changeEventType
    End Function

    Public Sub SetChangeKind(eventType As WatcherEventKind)
        Me._changeEventType = eventType
    End Sub

    Public Function GetFilter() As System.IO.NotifyFilters
        Return Me._filters
    End Function

    Public Sub SetFilter(filter As System.IO.NotifyFilters)
        Me._filters = filter
    End Sub

#End Region

End Class
