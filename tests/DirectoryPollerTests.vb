Imports System.Collections.Concurrent

Public Class DirectoryPollerTests

    <Fact>
    Public Sub PollerTellsItsListenersWhenTheFolderGoesAndComesBack()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim states As New BlockingCollection(Of Boolean)
        ' The second argument is the poll interval in milliseconds, kept short so state changes
        ' reach the 3 s waits quickly.
        Using p As New DirectoryPoller(folder, 20)
            p.AddStateListener(Sub(s, e) states.Add(e.GetExists()))
            p.Start()
            ' Starting twice must not start a second loop: two loops would each report the
            ' deletion, and the second False would then fail the True check after the folder is
            ' made again.
            p.Start()
            Directory.Delete(folder)
            Dim exists As Boolean
            ' BlockingCollection keeps the reported states in order, so each TryTake sees the next
            ' change.
            Assert.True(states.TryTake(exists, 3000))
            Assert.False(exists)
            Directory.CreateDirectory(folder)
            Assert.True(states.TryTake(exists, 3000))
            Assert.True(exists)
            p.Stop()
            ' Once the stopped loop has ended, Start polls again.
            Threading.Thread.Sleep(300)
            p.Start()
            Directory.Delete(folder)
            Assert.True(states.TryTake(exists, 3000))
            Assert.False(exists)
            p.Stop()
        End Using
    End Sub

    <Fact>
    Public Sub ARemovedListenerHearsNothing()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim heard As Integer
        ' The delegate is kept in a variable so the very same instance is given to
        ' RemoveStateListener.
        Dim listener As New DirectoryStateEventHandler(Sub(s, e) heard += 1)
        Using p As New DirectoryPoller(folder, 20)
            p.AddStateListener(listener)
            p.RemoveStateListener(listener)
            p.Start()
            Directory.Delete(folder)
            ' 300 ms spans many 20 ms polls, which is long enough for a listener that was still
            ' attached to hear the deletion.
            Threading.Thread.Sleep(300)
            p.Stop()
        End Using
        Assert.Equal(0, heard)
    End Sub

End Class
