Imports System.IO

Public NotInheritable Class FileCollector

    ''' <summary>
    ''' An explicit stack replaces recursion, so a deep tree cannot overflow the call stack. The
    ''' order is depth-first and unsorted.
    ''' </summary>
    Public Shared Function ListFilesRecursively(ByVal path As String) As List(Of String)

        Dim files As New List(Of String)
        Dim folder As String
        ' Create a stack list of the directory
        Dim pending As New Stack(Of String)
        pending.Push(path)
        While pending.Count > 0
            folder = pending.Pop()

            ' A folder that cannot be read, or a null path, is skipped along with its subfolders.
            ' Files already added from that folder stay in the list.
            Try
                files.AddRange(Directory.GetFiles(folder, ResourceStrings.GetString(320258115)))
                files.AddRange(Directory.GetFiles(folder, ResourceStrings.GetString(320258135)))
                files.AddRange(Directory.GetFiles(folder, ResourceStrings.GetString(320258091)))
                files.AddRange(Directory.GetFiles(folder, ResourceStrings.GetString(320258111)))
                files.AddRange(Directory.GetFiles(folder, ResourceStrings.GetString(320258099)))

                For Each subDirectory As String In Directory.GetDirectories(folder)
                    pending.Push(subDirectory)
                Next
            Catch
            End Try
        End While
        Return files
    End Function
End Class
