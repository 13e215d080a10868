Friend NotInheritable Class TransparentLabel
    Inherits Label

    Public Sub New()

        MyBase.New()

        Me.AutoEllipsis = True
        Me.ForeColor = Color.Transparent
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Centered text is drawn first, and the base Label painting then runs over it; its own
        ' text is drawn in the transparent fore colour, so the text shows once.
        TextFitter.DrawCenteredText(Me, e, Me.Text)
        MyBase.OnPaint(e)
    End Sub

End Class
