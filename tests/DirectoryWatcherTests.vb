Imports System.Collections.Concurrent
Imports System.Threading

Public Class DirectoryWatcherTests

    Private Shared Function NewFolder() As String
        ' A fresh random folder under the temp path keeps each test's files apart.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ' Waits up to three seconds for an event whose file name is the given one.
    Private Shared Function WaitFor(ByVal events As BlockingCollection(Of WatcherEventArgs), ByVal name As String) As WatcherEventArgs
        Dim e As WatcherEventArgs = Nothing
        Dim until As Date = Date.Now.AddSeconds(3)
        ' The wait is the time left of the three seconds, recomputed on each pass and kept at zero
        ' or above; events naming other files are dropped along the way.
        While events.TryTake(e, CInt(Math.Max(0, (until - Date.Now).TotalMilliseconds)))
            If CType(e.GetArgs(), FileSystemEventArgs).Name = name Then Return e
        End While
        Return Nothing
    End Function

    ' Mono's watcher on Linux reports a rename as a create and a delete, so Renamed is not seen here.
    <Fact>
    Public Sub CreatedAndDeletedFilesRaiseTheirEvents()
        Dim folder As String = NewFolder()
        Dim created, deleted As New BlockingCollection(Of WatcherEventArgs)
        ' Only Path is set, so the events seen depend on the settings' default filter and change
        ' types.
        Using w As New DirectoryWatcher(New WatcherSettings With {.Path = folder})
            AddHandler w.Created, Sub(s, e) created.Add(e)
            AddHandler w.Deleted, Sub(s, e) deleted.Add(e)
            w.EnableWatchers()
            File.WriteAllText(Path.Combine(folder, "a.mp3"), "x")
            ' For a created file the watcher's change kind is Changed, while DirectoryMonitor
            ' reports Normal for the same case.
            Assert.Equal(WatcherEventKind.Changed, WaitFor(created, "a.mp3").GetChangeKind())
            File.Delete(Path.Combine(folder, "a.mp3"))
            ' The Deleted event passes on the raw FileSystemEventArgs, whose ChangeType is
            ' Deleted.
            Assert.Equal(WatcherChangeTypes.Deleted, CType(WaitFor(deleted, "a.mp3").GetArgs(), FileSystemEventArgs).ChangeType)
        End Using
    End Sub

    <Fact>
    Public Sub AWrittenFileRaisesTheChangeOfItsFilterOnly()
        Dim folder As String = NewFolder()
        Dim written, created As New BlockingCollection(Of WatcherEventArgs)
        ' ChangeTypes holds only Changed, so creating the file below must not raise Created, while
        ' the LastWrite filter reports the write.
        Using w As New DirectoryWatcher(New WatcherSettings With {.Path = folder, .NotifyFilter = NotifyFilters.LastWrite, .ChangeTypes = WatcherChangeTypes.Changed})
            AddHandler w.LastWriteChanged, Sub(s, e) written.Add(e)
            AddHandler w.Created, Sub(s, e) created.Add(e)
            w.EnableWatchers()
            File.WriteAllText(Path.Combine(folder, "c.mp3"), "x")
            File.AppendAllText(Path.Combine(folder, "c.mp3"), "more")
            Assert.Equal(NotifyFilters.LastWrite, WaitFor(written, "c.mp3").GetFilter())
            ' Count is read at once, after the write event for the same file has already arrived.
            Assert.Equal(0, created.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NoEventArrivesBeforeEnableOrAfterDisable()
        Dim folder As String = NewFolder()
        Dim created As New BlockingCollection(Of WatcherEventArgs)
        Using w As New DirectoryWatcher(New WatcherSettings With {.Path = folder})
            AddHandler w.Created, Sub(s, e) created.Add(e)
            ' This file is written while the watchers are still off.
            File.WriteAllText(Path.Combine(folder, "early.mp3"), "x")
            w.EnableWatchers()
            ' Disabling right after enabling must stop events from reaching the handler, so the
            ' file written next must not be reported.
            w.DisableWatchers()
            File.WriteAllText(Path.Combine(folder, "late.mp3"), "x")
            ' Half a second lets any late event arrive before the count is checked.
            Thread.Sleep(500)
            Assert.Equal(0, created.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DisposingReportsDisposedOncePerWatcher()
        Dim count As Integer
        ' Two filter bits are set here and three Disposed events are expected, one for each
        ' watcher these settings give rise to.
        Dim w As New DirectoryWatcher(New WatcherSettings With {.Path = NewFolder(), .ReportDisposed = True, .NotifyFilter = NotifyFilters.Size Or NotifyFilters.LastWrite})
        AddHandler w.Disposed, Sub(s, e) Interlocked.Increment(count)
        w.Dispose()
        ' A second Dispose must raise no further Disposed events, so the count stays at 3.
        w.Dispose()
        Assert.Equal(3, count)
    End Sub

    <Fact>
    Public Sub SettingsAreRequiredAndTheBufferIsClampedTo4To64Kb()
        ' ThrowsAny passes for an exception of any type, so only the failure on Nothing settings
        ' is checked.
        Assert.ThrowsAny(Of Exception)(Function() New DirectoryWatcher(Nothing))
        Dim small As New WatcherSettings With {.Path = NewFolder(), .BufferSizeKb = 2UI}
        Dim large As New WatcherSettings With {.Path = small.Path, .BufferSizeKb = 100UI}
        ' The constructor clamps BufferSizeKb on the settings object itself, which is why the
        ' originals are read afterwards: 2 becomes 4 and 100 becomes 64.
        Using a As New DirectoryWatcher(small), b As New DirectoryWatcher(large)
        End Using
        Assert.Equal(4UI, small.BufferSizeKb)
        Assert.Equal(64UI, large.BufferSizeKb)
    End Sub

    <Fact>
    Public Sub AFilterIsEnabledOnlyWhenAllItsBitsAreSet()
        ' IsFilterEnabled and IsChangeTypeEnabled are true only when every bit asked about is set.
        ' Size is in FileName Or Size, but Size Or LastWrite lacks LastWrite, and Created Or
        ' Deleted lacks Deleted.
        Using w As New DirectoryWatcher(New WatcherSettings With {.Path = NewFolder(), .NotifyFilter = NotifyFilters.FileName Or NotifyFilters.Size, .ChangeTypes = WatcherChangeTypes.Created})
            Assert.True(w.IsFilterEnabled(NotifyFilters.Size))
            Assert.False(w.IsFilterEnabled(NotifyFilters.Size Or NotifyFilters.LastWrite))
            Assert.False(w.IsChangeTypeEnabled(WatcherChangeTypes.Created Or WatcherChangeTypes.Deleted))
        End Using
    End Sub

End Class
