Namespace My

    Partial Class MyApplication
        ''' <summary>
        ''' Set when the licence dialog's trial button closes it; the main window reads it.
        ''' </summary>
        Public Property IsActivated As Boolean
    End Class

End Namespace
