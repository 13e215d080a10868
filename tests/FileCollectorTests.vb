''' <summary>
''' Checks that recursively listing a folder never created under the temp path gives an empty result
''' instead of an exception.
''' </summary>
Public Class FileCollectorTests

    <Fact>
    Public Sub AMissingFolderGivesAnEmptyListInsteadOfAnError()
        Assert.Empty(FileCollector.ListFilesRecursively(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())))
    End Sub

End Class
