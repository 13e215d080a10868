Imports System.ComponentModel
Imports System.Threading

Public Class BackgroundJobTests

    ' Starts the job with the argument and waits up to three seconds for its completion.
    Private Shared Function RunToEnd(ByVal job As BackgroundJob, ByVal argument As Object) As RunWorkerCompletedEventArgs
        ' The handler is added before the job starts, so even a completion that arrives at once is
        ' caught. result is read only after done is set, and a Wait that times out fails the
        ' assert rather than returning Nothing.
        Dim done As New ManualResetEventSlim()
        Dim result As RunWorkerCompletedEventArgs = Nothing
        job.AddRunWorkerCompletedHandler(Sub(s, e)
                                             result = e
                                             done.Set()
                                         End Sub)
        job.StartWorkWithArgument(argument)
        Assert.True(done.Wait(3000))
        Return result
    End Function

    <Fact>
    Public Sub WorkRunsWithItsArgumentReportsProgressAndCompletesWithTheResult()
        Dim job As New BackgroundJob
        Dim progress As ProgressChangedEventArgs = Nothing
        Dim reported As New ManualResetEventSlim()
        Dim workThread As Integer
        job.SetProgressDelay(0)
        ' Without a UI thread both notices are posted to the thread pool, so either may come first.
        job.AddProgressChangedHandler(Sub(s, e)
                                          progress = e
                                          reported.Set()
                                      End Sub)
        job.AddDoWorkHandler(Sub(s, e)
                                 ' The thread is recorded so the test can show afterwards that the
                                 ' work ran on a thread other than the test's own.
                                 workThread = Thread.CurrentThread.ManagedThreadId
                                 job.ReportProgressWithState(50, "half")
                                 ' The argument 21 comes back doubled as the completion's Result,
                                 ' 42.
                                 e.Result = CInt(e.Argument) * 2
                             End Sub)
        Dim done As RunWorkerCompletedEventArgs = RunToEnd(job, 21)
        Assert.Equal(42, done.Result)
        Assert.NotEqual(Thread.CurrentThread.ManagedThreadId, workThread)
        Assert.True(reported.Wait(3000))
        Assert.Equal(50, progress.ProgressPercentage)
        Assert.Equal("half", progress.UserState)
        ' Once the completion handler has run, the job no longer counts as busy.
        Assert.False(job.IsBusy())
    End Sub

    <Fact>
    Public Sub AnErrorInTheWorkArrivesWithTheCompletion()
        Dim job As New BackgroundJob
        ' The exception thrown inside the work does not reach the test thread; it is handed to the
        ' completion as Error, and Cancelled stays False.
        job.AddDoWorkHandler(Sub(s, e) Throw New IOException("disk gone"))
        Dim done As RunWorkerCompletedEventArgs = RunToEnd(job, Nothing)
        Assert.IsType(Of IOException)(done.Error)
        Assert.False(done.Cancelled)
    End Sub

    <Fact>
    Public Sub CancelAsyncLetsTheWorkEndAsCancelled()
        Dim job As New BackgroundJob
        job.AddDoWorkHandler(Sub(s, e)
                                 ' Cancellation is requested from inside the work itself; the work
                                 ' sees it as pending at once and marks itself cancelled. The
                                 ' Result set afterwards is not what the test checks.
                                 job.CancelAsync()
                                 e.Cancel = job.IsCancellationPending()
                                 e.Result = "dropped"
                             End Sub)
        Assert.True(RunToEnd(job, Nothing).Cancelled)
    End Sub

    <Fact>
    Public Sub EachStopEndsTheWorkWithOneCompletionReportedAsCancelled()
        Dim job As New BackgroundJob
        ' started counts runs that have begun and ended counts completions, so each round waits
        ' for exactly its own start and its own end.
        Dim started As New SemaphoreSlim(0), ended As New SemaphoreSlim(0)
        Dim completions As New List(Of RunWorkerCompletedEventArgs)
        job.AddDoWorkHandler(Sub(s, e)
                                 started.Release()
                                 ' The work sleeps far longer than the three-second waits below,
                                 ' so a round only ends in time if StopAsync cuts the run short.
                                 Thread.Sleep(10000)
                                 e.Result = "finished"
                             End Sub)
        job.AddRunWorkerCompletedHandler(Sub(s, e)
                                             ' Completions can arrive on pool threads, so the list
                                             ' is locked while adding.
                                             SyncLock completions
                                                 completions.Add(e)
                                             End SyncLock
                                             ended.Release()
                                         End Sub)
        For i As Integer = 1 To 40
            job.StartWork()
            Assert.True(started.Wait(3000))
            job.StopAsync()
            Assert.True(ended.Wait(3000))
        Next
        ' A short pause lets any extra completion for an already stopped run arrive, so a
        ' duplicate would push the count above 40.
        Thread.Sleep(200)
        Assert.Equal(40, completions.Count)
        ' A stopped run must be reported as cancelled, not as having failed with an error.
        Assert.All(completions, Sub(e) Assert.True(e.Cancelled AndAlso e.Error Is Nothing))
    End Sub

    ' Runs each posted notice at once on the posting thread, so a completion runs on the thread
    ' that did the work.
    Private Class InlineContext
        Inherits SynchronizationContext
        ''' <summary>
        ''' Posting calls the delegate synchronously instead of queuing it, so Post returns only
        ''' after the notice has run.
        ''' </summary>
        Public Overrides Sub Post(ByVal d As SendOrPostCallback, ByVal state As Object)
            d(state)
        End Sub
    End Class

    ' The previous run either returns or fails.
    <Theory, InlineData(False), InlineData(True)>
    Public Sub AStopBeforeTheNextRunBeginsLeavesThePreviousRunsThreadAlone(ByVal fails As Boolean)
        Dim job As New BackgroundJob
        Dim runs As Integer, aborted As Boolean
        Dim done As New ManualResetEventSlim()
        job.AddDoWorkHandler(Sub(s, e)
                                 If fails Then Throw New IOException("disk gone")
                                 e.Result = 1
                             End Sub)
        ' The first completion starts a second run and stops it at once, from the thread that ran
        ' the first; the second completion only signals the end.
        job.AddRunWorkerCompletedHandler(Sub(s, e)
                                             runs += 1
                                             If runs > 1 Then
                                                 done.Set()
                                                 Return
                                             End If
                                             Try
                                                 job.StartWork()
                                                 job.StopAsync()
                                             Catch ex As ThreadAbortException
                                                 aborted = True
                                                 Thread.ResetAbort()
                                             End Try
                                         End Sub)
        Dim old As SynchronizationContext = SynchronizationContext.Current
        ' The job is started while the inline context is current, so its completion runs on the
        ' worker thread. The previous context is restored in Finally, so no other code runs under
        ' the inline one.
        SynchronizationContext.SetSynchronizationContext(New InlineContext())
        Try
            job.StartWork()
        Finally
            SynchronizationContext.SetSynchronizationContext(old)
        End Try
        Assert.True(done.Wait(3000))
        Assert.False(aborted)
    End Sub

    <Fact>
    Public Sub StartingTwiceReportingOrCancellingWhenNotAllowedThrow()
        Dim job As New BackgroundJob
        Dim gate As New ManualResetEventSlim()
        ' The work waits on the gate, which keeps the job busy, so a second start is refused.
        job.AddDoWorkHandler(Sub(s, e) gate.Wait(3000))
        job.StartWork()
        Assert.Throws(Of InvalidOperationException)(Sub() job.StartWork())
        ' Releasing the gate lets the first run finish. The remaining checks switch off progress
        ' reports and cancelling, and expect each call to throw.
        gate.Set()
        job.SetCanReportProgress(False)
        Assert.Throws(Of InvalidOperationException)(Sub() job.ReportProgress(1))
        job.SetCanCancel(False)
        Assert.Throws(Of InvalidOperationException)(Sub() job.CancelAsync())
    End Sub

End Class
