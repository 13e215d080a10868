' A stand-in for the XDMessaging library (inter-process messages), which no registry here serves.
' Every transport mode goes over one drop folder in the temp directory: a broadcaster writes one
' file per message, and every listener on this machine reads the files that arrive after it was
' made, for the channels it registered.
Imports System.Collections.Generic
Imports System.IO
Imports System.Threading

Namespace XDMessaging

    Public Enum XDTransportMode
        HighPerformanceUI
        Compatibility
        RemoteNetwork
    End Enum

    Public Class DataGram
        Public Property Channel As String
        Public Property Message As String
    End Class

    Public Class XDMessageEventArgs
        Inherits EventArgs
        Public Sub New(dataGram As DataGram)
            Me.DataGram = dataGram
        End Sub
        Public ReadOnly Property DataGram As DataGram
    End Class

    Public Delegate Sub XDMessageHandler(sender As Object, e As XDMessageEventArgs)

    Public Interface IXDBroadcaster
        Sub SendToChannel(channel As String, message As String)
        ReadOnly Property IsAlive As Boolean
    End Interface

    Public Interface IXDListener
        Sub RegisterChannel(channel As String)
        Event MessageReceived As XDMessageHandler
    End Interface

    Public Class XDMessagingClient
        Public ReadOnly Property Broadcasters As New BroadcasterFactory
        Public ReadOnly Property Listeners As New ListenerFactory

        ''' <summary>The drop folder shared by all processes of this user on this machine.</summary>
        Friend Shared ReadOnly Property DropFolder As String
            Get
                Dim folder As String = Path.Combine(Path.GetTempPath(), "XDMessaging")
                Directory.CreateDirectory(folder)
                Return folder
            End Get
        End Property
    End Class

    Public Class BroadcasterFactory
        ''' <summary>
        ''' The mode is ignored in this stub and each mode gets the same drop-folder broadcaster,
        ''' unlike XDMessaging, which picks a different transport for each mode.
        ''' </summary>
        Public Function GetBroadcasterForMode(mode As XDTransportMode) As IXDBroadcaster
            Return New DropFolderBroadcaster()
        End Function
    End Class

    Public Class ListenerFactory
        ''' <summary>
        ''' The mode is ignored here too, so any listener reads the same drop folder that every
        ''' broadcaster writes, whatever mode either side was asked for.
        ''' </summary>
        Public Function GetListenerForMode(mode As XDTransportMode) As IXDListener
            Return New DropFolderListener()
        End Function
    End Class

    Friend Class DropFolderBroadcaster
        Implements IXDBroadcaster

        Public ReadOnly Property IsAlive As Boolean Implements IXDBroadcaster.IsAlive
            Get
                Return Directory.Exists(XDMessagingClient.DropFolder)
            End Get
        End Property

        ''' <summary>Writes the message under a temporary name and renames it, so no listener reads
        ''' half a file; messages older than a minute are cleared.</summary>
        Public Sub SendToChannel(channel As String, message As String) Implements IXDBroadcaster.SendToChannel
            Dim folder As String = XDMessagingClient.DropFolder
            Dim name As String = DateTime.UtcNow.Ticks.ToString("D19") & "_" & Guid.NewGuid().ToString("N")
            Dim temp As String = Path.Combine(folder, name & ".tmp")
            File.WriteAllText(temp, channel & vbLf & message)
            File.Move(temp, Path.Combine(folder, name & ".msg"))
            For Each old As String In Directory.GetFiles(folder, "*.msg")
                If File.GetLastWriteTimeUtc(old) < DateTime.UtcNow.AddMinutes(-1) Then
                    Try
                        File.Delete(old)
                    Catch ex As IOException
                    End Try
                End If
            Next
        End Sub
    End Class

    Friend Class DropFolderListener
        Implements IXDListener

        Private ReadOnly channels As New HashSet(Of String)
        Private ReadOnly seen As New HashSet(Of String)
        Private ReadOnly since As String = DateTime.UtcNow.Ticks.ToString("D19")
        Private ReadOnly poller As Timer

        Public Event MessageReceived As XDMessageHandler Implements IXDListener.MessageReceived

        Public Sub New()
            poller = New Timer(AddressOf Poll, Nothing, 50, Timeout.Infinite)
        End Sub

        Public Sub RegisterChannel(channel As String) Implements IXDListener.RegisterChannel
            SyncLock channels
                channels.Add(channel)
            End SyncLock
        End Sub

        Private Sub Poll(state As Object)
            Try
                Dim files As String() = Directory.GetFiles(XDMessagingClient.DropFolder, "*.msg")
                Array.Sort(files, StringComparer.Ordinal)
                For Each file As String In files
                    Dim name As String = Path.GetFileName(file)
                    If String.CompareOrdinal(name, since) < 0 OrElse Not seen.Add(name) Then Continue For
                    Dim text As String
                    Try
                        text = IO.File.ReadAllText(file)
                    Catch ex As IOException
                        Continue For
                    End Try
                    Dim cut As Integer = text.IndexOf(vbLf)
                    Dim gram As New DataGram With {.Channel = text.Substring(0, cut), .Message = text.Substring(cut + 1)}
                    Dim wanted As Boolean
                    SyncLock channels
                        wanted = channels.Contains(gram.Channel)
                    End SyncLock
                    If wanted Then RaiseEvent MessageReceived(Me, New XDMessageEventArgs(gram))
                Next
            Finally
                poller.Change(50, Timeout.Infinite)
            End Try
        End Sub
    End Class

End Namespace
