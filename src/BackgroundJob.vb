Imports System.Threading
Imports System.ComponentModel

''' <summary>
''' Runs DoWork handlers on a thread-pool thread and sends progress and completion back through an
''' AsyncOperation to the context that was current when the job was started.
''' </summary>
Public NotInheritable Class BackgroundJob
    Inherits Component

    Public Sub New()
        MyBase.New()
        Me.startDelegate = New WorkerDelegate(AddressOf Me.WorkerThreadStartMethod)
        Me.operationCompleted = New SendOrPostCallback(AddressOf Me.AsyncOperationCompletedHandler)
        Me.progressReporter = New SendOrPostCallback(AddressOf Me.ProgressReporterHandler)
    End Sub

    Public Sub AddDoWorkHandler(ByVal handler As DoWorkEventHandler)
        Events.AddHandler(doWorkKey, handler)
    End Sub

    Public Sub RemoveDoWorkHandler(ByVal handler As DoWorkEventHandler)
        Events.RemoveHandler(doWorkKey, handler)
    End Sub

    Private Sub RaiseDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
    End Sub

    Public Sub AddProgressChangedHandler(ByVal handler As ProgressChangedEventHandler)
        Events.AddHandler(progressChangedKey, handler)
    End Sub

    Public Sub RemoveProgressChangedHandler(ByVal handler As ProgressChangedEventHandler)
        Events.RemoveHandler(progressChangedKey, handler)
    End Sub

    Private Sub RaiseProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
    End Sub

    Public Sub AddRunWorkerCompletedHandler(ByVal handler As RunWorkerCompletedEventHandler)
        Events.AddHandler(runWorkerCompletedKey, handler)
    End Sub

    Public Sub RemoveRunWorkerCompletedHandler(ByVal handler As RunWorkerCompletedEventHandler)
        Events.RemoveHandler(runWorkerCompletedKey, handler)
    End Sub

    Private Sub RaiseRunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
    End Sub

    Public Function GetProgressDelay() As Integer
        Return Me.progressDelay
    End Function

    Public Sub SetProgressDelay(ByVal value As Integer)
        Me.progressDelay = value
    End Sub

    Public Sub StopAsync()
        If Not Me.IsBusy() Or workerThread Is Nothing Then
            Return
        End If
        workerThread.Abort()
    End Sub

    Private Sub AsyncOperationCompletedHandler(ByVal state As Object)
        ' This runs on the captured context, and the flags are cleared before the completed
        ' handlers run so that a handler can start a new run.
        isRunning = False
        cancellationPending = False
        Me.OnRunWorkerCompleted(DirectCast(state, RunWorkerCompletedEventArgs))
    End Sub

    Public Sub CancelAsync()
        If Not Me.CanCancel() Then
            Throw New InvalidOperationException(ResourceStrings.GetString(320273952))
        End If
        ' This only sets a flag; the DoWork handler has to poll IsCancellationPending and set
        ' e.Cancel itself.
        cancellationPending = True
    End Sub

    Protected Sub OnDoWork(ByVal e As DoWorkEventArgs)
        Dim workHandler As DoWorkEventHandler = DirectCast(Events(doWorkKey), DoWorkEventHandler)
        If workHandler IsNot Nothing Then
            ' Recorded so that StopAsync can abort this thread, and cleared once the handler is done,
            ' whether it returns, is stopped or fails, so that no stop reaches the pool thread after
            ' this run has left it.
            workerThread = Thread.CurrentThread
            Try
                workHandler.Invoke(Me, e)
            Catch ex As ThreadAbortException
                ' ResetAbort cancels the abort that StopAsync requested, so this pool thread goes
                ' on to post the completion: cancelled, with no result and no error.
                Thread.ResetAbort()
                e.Cancel = True
            Finally
                workerThread = Nothing
            End Try
        End If
    End Sub

    Protected Sub OnProgressChanged(ByVal e As ProgressChangedEventArgs)
        Dim progressChangedHandler As ProgressChangedEventHandler = DirectCast(Events(progressChangedKey), ProgressChangedEventHandler)
        If progressChangedHandler IsNot Nothing Then
            progressChangedHandler.Invoke(Me, e)
        End If
    End Sub

    Protected Sub OnRunWorkerCompleted(ByVal e As RunWorkerCompletedEventArgs)
        Dim runWorkerCompletedHandler As RunWorkerCompletedEventHandler = DirectCast(Events(runWorkerCompletedKey), RunWorkerCompletedEventHandler)
        If runWorkerCompletedHandler IsNot Nothing Then
            runWorkerCompletedHandler.Invoke(Me, e)
        End If
    End Sub

    Private Sub ProgressReporterHandler(ByVal state As Object)
        Me.OnProgressChanged(DirectCast(state, ProgressChangedEventArgs))
    End Sub

    Public Sub ReportProgress(ByVal percentProgress As Integer)
        ReportProgressWithState(percentProgress, Nothing)
    End Sub

    Public Sub ReportProgressWithState(ByVal percentProgress As Integer, ByVal userState As Object)
        If Not Me.CanReportProgress() Then
            Throw New InvalidOperationException(ResourceStrings.GetString(320274155))
        End If
        Dim args As ProgressChangedEventArgs = New ProgressChangedEventArgs(percentProgress, userState)
        If currentOperation IsNot Nothing Then
            currentOperation.Post(Me.progressReporter, args)
        Else
            Me.progressReporter.Invoke(args)
        End If
        ' This sleeps the reporting thread after every report to throttle updates, 10 ms by
        ' default.
        Thread.Sleep(Me.progressDelay)
    End Sub

    Public Sub StartWork()
        StartWorkWithArgument(Nothing)
    End Sub

    Public Sub StartWorkWithArgument(ByVal argument As Object)
        If isRunning Then
            Throw New InvalidOperationException(ResourceStrings.GetString(320274137))
        End If
        ' Set before the worker starts so a second start throws; it is cleared only after
        ' completion has been posted back, not when DoWork returns.
        isRunning = True
        cancellationPending = False
        ' CreateOperation captures the current SynchronizationContext, so start the job from the
        ' UI thread if progress and completion handlers must run there.
        currentOperation = AsyncOperationManager.CreateOperation(Nothing)
        Me.startDelegate.BeginInvoke(argument, Nothing, Nothing)
    End Sub

    Private Sub WorkerThreadStartMethod(ByVal argument As Object)
        Dim cancelled As Boolean
        Dim workerError As Exception
        Dim result As Object = Nothing
        workerError = Nothing
        cancelled = False
        Try
            Dim e As DoWorkEventArgs = New DoWorkEventArgs(argument)
            Me.OnDoWork(e)
            ' A Cancel set by the DoWork handler wins, and e.Result is then dropped.
            If e.Cancel Then
                cancelled = True
            Else
                result = e.Result
            End If
        Catch ex As Exception
            workerError = ex
        End Try

        Try
            If currentOperation IsNot Nothing Then
                Dim args As RunWorkerCompletedEventArgs = New RunWorkerCompletedEventArgs(result, workerError, cancelled)
                currentOperation.PostOperationCompleted(Me.operationCompleted, args)
            End If
        Catch ex As Exception
            workerError = ex
        End Try
    End Sub

    Public Function IsCancellationPending() As Boolean
        Return Me.cancellationPending
    End Function

    Public Function IsBusy() As Boolean
        Return Me.isRunning
    End Function

    Public Function CanReportProgress() As Boolean
        Return Me.reportsProgress
    End Function

    Public Sub SetCanReportProgress(ByVal value As Boolean)
        Me.reportsProgress = value
    End Sub

    Public Function CanCancel() As Boolean
        Return Me.supportsCancellation
    End Function

    Public Sub SetCanCancel(ByVal value As Boolean)
        Me.supportsCancellation = value
    End Sub

    Private Delegate Sub WorkerDelegate(ByVal state As Object)

    Private currentOperation As AsyncOperation
    Private supportsCancellation As Boolean = True
    Private cancellationPending As Boolean
    ''' <summary>
    ''' Each shared key selects one event's handler list in Component.Events.
    ''' </summary>
    Private Shared ReadOnly doWorkKey As Object = New Object()
    Private isRunning As Boolean
    Private ReadOnly operationCompleted As SendOrPostCallback
    Private Shared ReadOnly progressChangedKey As Object = New Object()
    Private ReadOnly progressReporter As SendOrPostCallback
    Private Shared ReadOnly runWorkerCompletedKey As Object = New Object()
    Private ReadOnly startDelegate As WorkerDelegate
    Private reportsProgress As Boolean = True
    Private workerThread As Thread
    Private progressDelay As Integer = 10
End Class
