Friend NotInheritable Class TransparentLabel
    Inherits Label

    Public Sub New()

        MyBase.New()

        Me.AutoEllipsis = True
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Centered text is drawn first, and the base Label painting then runs over it.
        TextFitter.DrawCenteredText(Me, e, Me.Text)
        MyBase.OnPaint(e)
    End Sub

End Class
