Imports System.Collections.Concurrent
Imports System.Threading

Public Class DirectoryMonitorTests

    ''' <summary>
    ''' Each call makes a new, randomly named folder under the temp path, so no test sees another
    ''' test's files.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Private Shared Function WaitFor(ByVal events As BlockingCollection(Of MonitorEventArgs), ByVal name As String, Optional ByVal seconds As Double = 3) As MonitorEventArgs
        Dim e As MonitorEventArgs = Nothing
        Dim until As Date = Date.Now.AddSeconds(seconds)
        ' TryTake's timeout is the time left until the deadline, worked out afresh on each pass,
        ' so events for other names use up the same budget. With 3 s and an unrelated event after
        ' 1 s, the next wait is about 2000 ms. Math.Max keeps the timeout from going negative,
        ' which TryTake would refuse, or at -1 would turn into an endless wait.
        While events.TryTake(e, CInt(Math.Max(0, (until - Date.Now).TotalMilliseconds)))
            ' Events for other file names are taken and dropped, not put back.
            If CType(e.Argument, FileSystemEventArgs).Name = name Then Return e
        End While
        ' Nothing means no matching event came before the deadline; the check after StopWatchers
        ' relies on this.
        Return Nothing
    End Function

    <Fact>
    Public Sub StartedMonitorRaisesCreatedDeletedAndFilterChangesUntilStopped()
        Dim folder As String = NewFolder()
        Dim created, deleted, written As New BlockingCollection(Of MonitorEventArgs)
        ' Only LastWrite is in the filter, so the append below shows up as LastWriteChanged and
        ' its Filters equal that one flag.
        Using m As New DirectoryMonitor(New WatcherSettings With {.Path = folder, .NotifyFilter = NotifyFilters.LastWrite})
            AddHandler m.Created, Sub(s, e) created.Add(e)
            AddHandler m.Deleted, Sub(s, e) deleted.Add(e)
            AddHandler m.LastWriteChanged, Sub(s, e) written.Add(e)
            ' The handlers are attached before StartWatchers so the first create cannot slip past
            ' them.
            m.StartWatchers()
            File.WriteAllText(Path.Combine(folder, "a.mp3"), "x")
            Assert.Equal(WatcherEventKind.Normal, WaitFor(created, "a.mp3").Kind)
            File.AppendAllText(Path.Combine(folder, "a.mp3"), "more")
            Assert.Equal(NotifyFilters.LastWrite, WaitFor(written, "a.mp3").Filters)
            File.Delete(Path.Combine(folder, "a.mp3"))
            Assert.NotNull(WaitFor(deleted, "a.mp3"))
            m.StopWatchers()
            File.WriteAllText(Path.Combine(folder, "b.mp3"), "x")
            ' After StopWatchers a new file must raise nothing; half a second is enough to wait
            ' for an event that should not come.
            Assert.Null(WaitFor(created, "b.mp3", 0.5))
        End Using
    End Sub

    <Fact>
    Public Sub WithPollingAVanishedFolderIsReportedAndWatchedAgainWhenItReturns()
        Dim folder As String = NewFolder()
        Dim refreshed As New BlockingCollection(Of MonitorEventArgs)
        Dim created As New BlockingCollection(Of MonitorEventArgs)
        ' A 20 ms poll interval lets the monitor notice the folder's removal, and its return, well
        ' within the 3 s waits.
        Using m As New DirectoryMonitor(New WatcherSettings With {.Path = folder, .PollInterval = 20})
            AddHandler m.Refreshed, Sub(s, e) refreshed.Add(e)
            AddHandler m.Created, Sub(s, e) created.Add(e)
            m.StartWatchers()
            Directory.Delete(folder)
            Dim args As MonitorEventArgs = Nothing
            ' Refreshed carries a DirectoryStateEventArgs rather than a FileSystemEventArgs, so it
            ' is taken directly instead of through WaitFor.
            Assert.True(refreshed.TryTake(args, 3000))
            Assert.Equal(WatcherEventKind.Refreshed, args.Kind)
            Assert.False(CType(args.Argument, DirectoryStateEventArgs).GetExists())
            ' When the folder is back, the rebuilt watchers go on watching it.
            Directory.CreateDirectory(folder)
            Assert.True(refreshed.TryTake(args, 3000))
            Assert.True(CType(args.Argument, DirectoryStateEventArgs).GetExists())
            ' The pause gives the monitor time to rebuild its watchers after the folder returns,
            ' before the file that must be seen is written.
            Thread.Sleep(500)
            File.WriteAllText(Path.Combine(folder, "c.mp3"), "x")
            Assert.NotNull(WaitFor(created, "c.mp3"))
            m.StopWatchers()
        End Using
    End Sub

End Class
