''' <summary>
''' The product's title and version as the window caption shows them, read from the assembly.
''' </summary>
Public Class TitleInfo

    Public ReadOnly Property ProductTitle As String
    Public ReadOnly Property VersionText As String

    Public Sub New()
        Dim info As ApplicationServices.AssemblyInfo = New ApplicationServices.AssemblyInfo(GetType(TitleInfo).Assembly)
        ProductTitle = If(info.Title <> String.Empty, info.Title, info.AssemblyName)
        VersionText = String.Format("v{0}.{1:00}.{2:00}.{3}", info.Version.Major, info.Version.Minor, info.Version.Build, info.Version.Revision)
    End Sub

End Class
