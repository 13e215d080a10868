''' <summary>
''' What a watcher event reports; WatcherEventArgs.GetChangeKind tells how to cast its arguments.
''' </summary>
Public Enum WatcherEventKind
    Normal
    Changed
    Renamed
    [Error]
    ErrorException
    Disposed
    Refreshed
End Enum
