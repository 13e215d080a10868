Imports System.Threading
Imports Quartz
Imports XDMessaging

Public Class ScheduleJobTests

    ''' <summary>The scheduled update job, fired by Quartz, tells the listeners (the main window) that the schedule changed.</summary>
    <Fact>
    Public Sub ScheduledJobBroadcastsScheduleChanged()
        Dim heard As New List(Of String)
        Dim done As New ManualResetEvent(False)
        ' The HighPerformanceUI listener registers both channels before the job is scheduled, so a
        ' message the job sends right after it starts is still heard.
        Dim listener As IXDListener = New XDMessagingClient().Listeners.GetListenerForMode(XDTransportMode.HighPerformanceUI)
        AddHandler listener.MessageReceived, Sub(sender, e)
                                                 heard.Add(e.DataGram.Channel & "=" & e.DataGram.Message)
                                                 ' Only the second channel sets the event, so when
                                                 ' WaitOne returns, the ScheduleXMLChanged message
                                                 ' should already be first in the list, which the
                                                 ' final assertion checks.
                                                 If e.DataGram.Channel = "UpdateNextBroadcastDateTime" Then done.Set()
                                             End Sub
        listener.RegisterChannel("ScheduleXMLChanged")
        listener.RegisterChannel("UpdateNextBroadcastDateTime")

        Dim scheduler As IScheduler = New Quartz.Impl.StdSchedulerFactory().GetScheduler()
        scheduler.Start()
        Try
            scheduler.ScheduleJob(JobBuilder.Create(GetType(PelsaNix.Galmedex.ScheduleJob)).Build(), TriggerBuilder.Create().StartNow().Build())
            ' WaitOne returns False after 20000 ms, which fails the test; Shutdown(True) in
            ' Finally waits for running jobs whatever happens.
            Assert.True(done.WaitOne(20000))
        Finally
            scheduler.Shutdown(True)
        End Try
        Assert.Equal("ScheduleXMLChanged=NOW", heard.First())
    End Sub

End Class
