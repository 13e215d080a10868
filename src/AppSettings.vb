''' <summary>
''' The program's settings, which the code reaches under several names. Each hands out My.Settings.
''' </summary>
Public NotInheritable Class AppSettings

    ''' <summary>
    ''' All six accessors here, properties and functions alike, return the same My.Settings object
    ''' and keep no state of their own, so a change made through one is seen through every other.
    ''' </summary>
    Friend Shared ReadOnly Property Instance() As My.MySettings
        Get
            Return My.Settings
        End Get
    End Property

    Friend Shared ReadOnly Property Current() As My.MySettings
        Get
            Return My.Settings
        End Get
    End Property

    Friend Shared ReadOnly Property CurrentEndPoint() As My.MySettings
        Get
            Return My.Settings
        End Get
    End Property

    Friend Shared Function GetInstance() As My.MySettings
        Return My.Settings
    End Function

    Friend Shared Function GetSettings() As My.MySettings
        Return My.Settings
    End Function

    Friend Shared Function wi() As My.MySettings
        Return My.Settings
    End Function

End Class
