''' <summary>
''' Holds one integer and one string behind plain get and set methods with no checks; a new instance
''' starts with zero and Nothing.
''' </summary>
Public NotInheritable Class Descriptor

    Private number As Integer
    Private text As String

    Public Sub New()
    End Sub

    Public Function GetNumber() As Integer
        Return number
    End Function

    Public Sub SetNumber(ByVal value As Integer)
        number = value
    End Sub

    Public Function GetText() As String
        Return text
    End Function

    Public Sub SetText(ByVal value As String)
        text = value
    End Sub

End Class
