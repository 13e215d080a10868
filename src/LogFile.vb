Imports System.IO

Friend Module LogFile
	Public Sub AppendToLog(ByVal line As String)
		' Creates the Logs folder under the shared application data path when it does not exist
		' yet.
		If Directory.Exists(Application.CommonAppDataPath & "\Logs") = False Then Directory.CreateDirectory(Application.CommonAppDataPath & "\Logs")

		Dim filename As String = DestFileName()

		' AppendText creates the file if it is absent, and each call reopens and closes it.
		Dim writer As StreamWriter = File.AppendText(filename)
		' Each entry starts with weekday, day, month and a 24-hour time without a leading zero on
		' the hour, then two spaces.
		writer.WriteLine(Date.Now.ToString("ddd dd MMM H:mm:ss") & "  " & line)
		writer.Close()
	End Sub

	''' <summary>
	''' The name is recomputed on every call, so entries go to a new file once the date changes.
	''' </summary>
	Private Function DestFileName() As String

		' A new file is used each day, named Logs_dd_MM_yyyy.txt in CommonAppDataPath.
		Return Application.CommonAppDataPath & "\Logs" & Format(Date.Now, "_dd_MM_yyyy") & ".txt"

	End Function

End Module
