''' <summary>
''' The rights of the user who logged in (Login), which the window checks before the guarded jobs
''' when the licence carries the per-user rights feature. They are the seven bits that frmSettings
''' edits for each user; bits 1 to 5 are the ones the window reads. No user (id 0) has no rights.
''' </summary>
Public NotInheritable Class FeatureFlags

    Public Shared _autoStartEnabled As Boolean
    Public Shared _telemetryEnabled As Boolean
    Public Shared _cacheEnabled As Boolean
    Public Shared _loggingEnabled As Boolean
    Public Shared _notificationsEnabled As Boolean
    Public Shared _storagePath As String = String.Empty

    Public Shared Sub LoadFlags(ByVal userId As Integer)
        Dim rights As Integer = 0
        If userId > 0 Then
            ' The users' list is the one frmSettings shows; the row with this id holds the rights.
            Using da As New SQLite.SQLiteDataAdapter(ResourceStrings.GetString(320265505), DataRoutines.Connection)
                Dim users As New DataTable()
                da.Fill(users)
                For Each r As DataRow In users.Rows
                    If CInt(r(ResourceStrings.GetString(320253028))) = userId Then rights = CInt(r(ResourceStrings.GetString(320253005)))
                Next
            End Using
        End If
        ApplyRights(rights)
    End Sub

    ''' <summary>
    ''' Same bit mapping as frmSettings.UpdateUserRightsBox: a negative value means no rights.
    ''' </summary>
    Friend Shared Sub ApplyRights(ByVal rights As Integer)
        Dim r As BitFlags = New BitFlags(0)
        r.SetBits(CULng(Math.Max(rights, 0)))
        _autoStartEnabled = r.HasAnyFlag(BitFlags.BitFlag.Bit01)
        _telemetryEnabled = r.HasAnyFlag(BitFlags.BitFlag.Bit02)
        _cacheEnabled = r.HasAnyFlag(BitFlags.BitFlag.Bit03)
        _loggingEnabled = r.HasAnyFlag(BitFlags.BitFlag.Bit04)
        _notificationsEnabled = r.HasAnyFlag(BitFlags.BitFlag.Bit05)
    End Sub

End Class
