''' <summary>
''' Declares an internal refresh contract and handler signatures for directory-state, change and
''' monitor events.
''' </summary>
Friend Interface IRefreshable
    Sub Refresh()
End Interface

Public Delegate Sub DirectoryStateEventHandler(ByVal sender As Object, ByVal e As DirectoryStateEventArgs)

Public Delegate Sub ChangeEventHandler(ByVal sender As Object, ByVal e As WatcherEventArgs)

Public Delegate Sub MonitorEventHandler(ByVal sender As Object, ByVal e As MonitorEventArgs)
