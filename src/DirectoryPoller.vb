' Extends FileSystemWatcher with a background thread that polls whether the watched Path exists
' and tells registered listeners each time that changes. Every constructor stores the interval and
' thread name, then builds the thread. Start launches the thread and Stop lets its loop end. The
' loop keeps the last known state in _Exists and, on each change, passes a DirectoryStateEventArgs
' with the new state to the combined listener delegate.
Imports System.Threading
Imports System.IO
Imports System.Runtime.CompilerServices

Public NotInheritable Class DirectoryPoller
    Inherits FileSystemWatcher

    Public ReadOnly MaxInterval As Integer = 60000
    Private stateListeners As DirectoryStateEventHandler
    ''' <summary>
    ''' Starts True, so if Path is missing when polling begins, the first pass reports a change to
    ''' False; if Path is present, nothing is reported.
    ''' </summary>
    Private _Exists As Boolean = True
    Private pollInterval As Integer = 100
    Private thExistsChecker As Thread = Nothing
    Public ThreadName As String = ResourceStrings.GetString(320258052)
    Private proceed As Boolean = False

    Public Sub New()
        MyBase.New()

        CreatePollingThread()
    End Sub

    Public Sub New(ByVal path As String)
        MyBase.New(path)

        CreatePollingThread()
    End Sub

    ''' <summary>
    ''' The interval is in milliseconds, as Thread.Sleep takes it, and CreatePollingThread clamps
    ''' it.
    ''' </summary>
    Public Sub New(ByVal pollInterval As Integer)
        MyBase.New()

        Me.pollInterval = pollInterval

        CreatePollingThread()
    End Sub

    Public Sub New(ByVal path As String, ByVal pollInterval As Integer)
        MyBase.New(path)

        Me.pollInterval = pollInterval

        CreatePollingThread()
    End Sub

    Public Sub New(ByVal pollInterval As Integer, ByVal ThreadName As String)
        MyBase.New()

        Me.pollInterval = pollInterval
        Me.ThreadName = ThreadName

        CreatePollingThread()
    End Sub

    Public Sub New(ByVal path As String, ByVal pollInterval As Integer, ByVal ThreadName As String)
        MyBase.New(path)

        Me.pollInterval = pollInterval
        Me.ThreadName = ThreadName

        CreatePollingThread()
    End Sub

    ''' <summary>
    ''' Synchronized locks on the instance, so concurrent adds and removes cannot lose each other's
    ''' delegate while the combined list is rebuilt.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub AddStateListener(ByVal listener As DirectoryStateEventHandler)
        stateListeners = CType([Delegate].Combine(stateListeners, listener), DirectoryStateEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.Synchronized)>
    Public Sub RemoveStateListener(ByVal listener As DirectoryStateEventHandler)
        stateListeners = CType([Delegate].Remove(stateListeners, listener), DirectoryStateEventHandler)
    End Sub

    Private Sub CreatePollingThread()
        ' Clamps pollInterval to 0..MaxInterval, e.g. 90000 becomes 60000 and -5 becomes 0.
        If Me.pollInterval > Me.MaxInterval Then Me.pollInterval = Me.MaxInterval
        If Me.pollInterval < 0 Then Me.pollInterval = 0

        ' With pollInterval 0 no thread is made, so Start only sets the flag and nothing is polled.
        If Me.pollInterval > 0 Then
            thExistsChecker = New Thread(AddressOf PollDirectory)
            thExistsChecker.Name = ThreadName
            thExistsChecker.IsBackground = True
        End If
    End Sub

    Public Sub Start()
        proceed = True
        ' A thread starts only once: a running one goes on polling, and one whose loop ended after
        ' Stop is replaced by a new one.
        If thExistsChecker IsNot Nothing AndAlso thExistsChecker.ThreadState.HasFlag(Threading.ThreadState.Stopped) Then CreatePollingThread()
        If thExistsChecker IsNot Nothing AndAlso thExistsChecker.ThreadState.HasFlag(Threading.ThreadState.Unstarted) Then thExistsChecker.Start()
    End Sub

    Public Sub [Stop]()
        ' Does not wait for the thread: the loop sees the cleared flag only after its current
        ' check and sleep, up to pollInterval milliseconds later.
        proceed = False
    End Sub

    ''' <summary>
    ''' Returns at once unless Start has set proceed; a direct call runs the loop on the caller's
    ''' thread.
    ''' </summary>
    Public Sub PollDirectory()

        While proceed
            If _Exists Then
                If Directory.Exists(Me.Path) = False Then
                    _Exists = False
                    OnExistsChanged()
                End If
            Else
                If Directory.Exists(Me.Path) Then
                    _Exists = True
                    OnExistsChanged()
                End If
            End If

            ' A change is noticed up to pollInterval milliseconds late.
            Thread.Sleep(pollInterval)
        End While
    End Sub

    Private Sub OnExistsChanged()
        ' Copies the delegate first, so a concurrent RemoveStateListener cannot make it Nothing
        ' between the check and the call; listeners run on the polling thread.
        Dim handler As DirectoryStateEventHandler = stateListeners
        If handler IsNot Nothing Then
            handler.Invoke(Me, New DirectoryStateEventArgs(_Exists))
        End If
    End Sub
End Class

Public NotInheritable Class DirectoryStateEventArgs
    Inherits EventArgs

    Private _Exists As Boolean

    Public Sub New(ByVal Exists As Boolean)
        SetExists(Exists)
    End Sub

    Public Function GetExists() As Boolean
        Return _Exists
    End Function

    Public Sub SetExists(ByVal value As Boolean)
        _Exists = value
    End Sub

End Class
