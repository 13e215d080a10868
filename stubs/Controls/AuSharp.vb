' A stand-in for the AuSharp knob control library, which no registry here serves.
' Knob: a round knob (see KnobBase) with its text above or below it.
Namespace AuSharp
    Public Enum KnobStyle
        Flat
        FilledShaded
    End Enum

    Public Enum TextKnobRelation
        AboveKnob
        BelowKnob
    End Enum

    Public Class Knob
        Inherits KnobBase
        Private _radius As Integer = 20

        Public Property Value As Integer
            Get
                Return KnobCurrent
            End Get
            Set(value As Integer)
                SetKnobValue(value)
            End Set
        End Property
        Public Property Minimum As Integer
            Get
                Return KnobMinimum
            End Get
            Set(value As Integer)
                KnobMinimum = value
            End Set
        End Property
        Public Property Maximum As Integer
            Get
                Return KnobMaximum
            End Get
            Set(value As Integer)
                KnobMaximum = value
            End Set
        End Property
        Public Property KnobRadius As Integer
            Get
                Return _radius
            End Get
            Set(value As Integer)
                _radius = value
                Invalidate()
            End Set
        End Property
        Public Property KnobBorderStyle As KnobStyle
        Public Property MarkerColor As Color = Color.Black
        Public Property TickColor As Color = Color.Black
        Public Property TextKnobRelation As TextKnobRelation

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim textHeight = Font.Height + 4
            Dim top = If(TextKnobRelation = TextKnobRelation.AboveKnob, textHeight, 0)
            Dim knobArea As New Rectangle(0, top, Width, Height - textHeight)
            Dim circle As New Rectangle(knobArea.X + knobArea.Width \ 2 - _radius, knobArea.Y + knobArea.Height \ 2 - _radius, 2 * _radius, 2 * _radius)
            DrawKnob(e.Graphics, circle, MarkerColor, TickColor)
            Dim textArea As New Rectangle(0, If(top = 0, Height - textHeight, 0), Width, textHeight)
            TextRenderer.DrawText(e.Graphics, Text, Font, textArea, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class
End Namespace
