''' <summary>
''' Shows the deactivation code that CryptoLicense.Deactivate returned, so the user can copy it from
''' the read-only box and pass it on to have the licence freed.
''' </summary>
Public Class DialogDeactivate

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property DeactivationCode() As String
        Get
            Return CodeBox.Text
        End Get
        Set(value As String)
            CodeBox.Text = value
        End Set
    End Property

End Class
