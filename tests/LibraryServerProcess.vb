Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Runs stubs/LibraryServer as its own process on a free port of 127.0.0.1, as a user starts it. A WCF
''' host inside the test process leaves Mono's pooled threads with a finished TransactionScope, which
''' makes later SQLite opens throw.
''' </summary>
Public NotInheritable Class LibraryServerProcess
    Implements IDisposable

    Public ReadOnly Port As Integer = FreePort()
    Private ReadOnly server As Process

    Public Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim free As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return free
    End Function

    Public Sub New(data As String)
        server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LibraryServer.exe") & """ " & Port & " """ & data & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        server.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
    End Sub

End Class
