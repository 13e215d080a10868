''' <summary>
''' Stand-in for the program's hidden texts. The texts themselves are not part of this source: each
''' id answers an opaque text made of its own digits, the same for the same id.
''' </summary>
Public NotInheritable Class ResourceStrings

    Public Shared Function GetString(ByVal id As Integer) As String
        Return id.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
