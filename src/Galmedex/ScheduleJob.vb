' A Quartz job that, each time it fires, broadcasts on two XDMessaging channels in Compatibility
' mode: first a fixed schedule-changed signal, then the trigger's next fire time as text.
Imports System.Web
Imports Quartz
Imports XDMessaging
Namespace Galmedex
Public Class ScheduleJob
    Implements IJob

#Region "Variables"

#End Region

#Region "Subroutines and Functions"
    Public Sub New()
    End Sub
    Public Sub Execute(context As IJobExecutionContext) Implements IJob.Execute
        Dim messagingClient As XDMessaging.XDMessagingClient = New XDMessagingClient()

        Dim messageBroadcaster As IXDBroadcaster = messagingClient.Broadcasters.GetBroadcasterForMode(XDTransportMode.Compatibility)

        messageBroadcaster.SendToChannel("ScheduleXMLChanged", "NOW")
        ' The next fire time is converted with current culture settings, so listeners must parse
        ' it the same way.
        messageBroadcaster.SendToChannel("UpdateNextBroadcastDateTime", context.NextFireTimeUtc.ToString())


    End Sub

#End Region

End Class
End Namespace
