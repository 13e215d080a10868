''' <summary>
''' The rights of the user who logged in (Login), which the window checks before the guarded jobs
''' when the licence carries the per-user rights feature. They are the seven bits that frmSettings
''' edits for each user; bits 1 to 5 are the ones the window reads. No user (id 0) has no rights.
''' </summary>
Public NotInheritable Class FeatureFlags

    Public Shared _settingsAllowed As Boolean
    Public Shared _openPlaylistFileAllowed As Boolean
    Public Shared _savePlaylistFileAllowed As Boolean
    Public Shared _newPlaylistAllowed As Boolean
    Public Shared _deletePlaylistAllowed As Boolean
    Public Shared _userName As String = String.Empty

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
        _settingsAllowed = r.HasAnyFlag(BitFlags.BitFlag.Bit01)
        _openPlaylistFileAllowed = r.HasAnyFlag(BitFlags.BitFlag.Bit02)
        _savePlaylistFileAllowed = r.HasAnyFlag(BitFlags.BitFlag.Bit03)
        _newPlaylistAllowed = r.HasAnyFlag(BitFlags.BitFlag.Bit04)
        _deletePlaylistAllowed = r.HasAnyFlag(BitFlags.BitFlag.Bit05)
    End Sub

End Class
