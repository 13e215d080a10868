''' <summary>
''' Appends a line tagged with a new GUID, then checks that the last line of today's log file under
''' the common application data path ends with it after two spaces and begins with the short date.
''' </summary>
Public Class LogFileTests

    <Fact>
    Public Sub AppendToLogAddsATimedLineToTheDaysFile()
        Dim line As String = "drop logged " & Guid.NewGuid().ToString()
        LogFile.AppendToLog(line)
        Dim file As String = Application.CommonAppDataPath & "\Logs" & Date.Now.ToString("_dd_MM_yyyy") & ".txt"
        Dim last As String = IO.File.ReadAllLines(file).Last()
        Assert.EndsWith("  " & line, last)
        Assert.StartsWith(Date.Now.ToString("ddd dd MMM"), last)
    End Sub

End Class
