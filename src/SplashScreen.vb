Imports System.Runtime.InteropServices

Public NotInheritable Class SplashScreen

    <DllImport("User32.dll", EntryPoint:="AnimateWindow", CharSet:=CharSet.Auto)>
    Private Shared Function AnimateWindow(ByVal hwnd As IntPtr, ByVal time As Integer, ByVal flags As Integer) As Integer
    End Function

    Public WriteOnly Property UpdateStatus As String
        Set(ByVal value As String)
            Me.VersionLabel.Text = String.Format("v{0}.{1:00}.{2:00}.{3} -- {4}", MyServiceLocator.GetApplication().Info.Version.Major, MyServiceLocator.GetApplication().Info.Version.Minor, MyServiceLocator.GetApplication().Info.Version.Build, MyServiceLocator.GetApplication().Info.Version.Revision, value)
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Load handlers run inside MyBase.OnLoad, so the label text set below replaces anything
        ' they set.
        MyBase.OnLoad(e)
        ' Uses the same format as UpdateStatus, so a later status replaces only the suffix.
        Me.VersionLabel.Text = String.Format("v{0}.{1:00}.{2:00}.{3} -- {4}", MyServiceLocator.GetApplication().Info.Version.Major, MyServiceLocator.GetApplication().Info.Version.Minor, MyServiceLocator.GetApplication().Info.Version.Build, MyServiceLocator.GetApplication().Info.Version.Revision, "[UPDATE]")
        Me.lblCopyright.Text = MyServiceLocator.GetApplication().Info.Copyright
    End Sub

End Class
