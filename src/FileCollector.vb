Imports System.IO

Public NotInheritable Class FileCollector

    ''' <summary>
    ''' An explicit stack replaces recursion, so a deep tree cannot overflow the call stack. The
    ''' order is depth-first and unsorted.
    ''' </summary>
    Public Shared Function ListFilesRecursively(ByVal path As String) As List(Of String)

        Dim files As New List(Of String)
        Dim temp As String
        ' Create a stack list of the directory
        Dim value As New Stack(Of String)
        value.Push(path)
        While value.Count > 0
            temp = value.Pop()

            ' A folder that cannot be read, or a null path, is skipped along with its subfolders.
            ' Files already added from that folder stay in the list.
            Try
                files.AddRange(Directory.GetFiles(temp, ResourceStrings.GetString(320258115)))
                files.AddRange(Directory.GetFiles(temp, ResourceStrings.GetString(320258135)))
                files.AddRange(Directory.GetFiles(temp, ResourceStrings.GetString(320258091)))
                files.AddRange(Directory.GetFiles(temp, ResourceStrings.GetString(320258111)))
                files.AddRange(Directory.GetFiles(temp, ResourceStrings.GetString(320258099)))

                For Each subDirectory As String In Directory.GetDirectories(temp)
                    value.Push(subDirectory)
                Next
            Catch
            End Try
        End While
        Return files
    End Function
End Class
