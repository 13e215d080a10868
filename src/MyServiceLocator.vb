''' <summary>
''' Hands out the running application object, My.Application.
''' </summary>
Friend Module MyServiceLocator
    Friend Function GetApplication() As My.MyApplication
        Return My.Application
    End Function
End Module
