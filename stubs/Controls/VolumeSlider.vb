' A stand-in for the VolumeSlider control (a knob in the global namespace), which no registry here serves.
' A round knob (see KnobBase) turned by the mouse between MinimumValue and MaximumValue; KnobStep is the
' step of one wheel notch. The scale and glare settings are held.
Public Class VolumeSlider
    Inherits KnobBase

    Public Property KnobValue As Integer
        Get
            Return KnobCurrent
        End Get
        Set(value As Integer)
            SetKnobValue(value)
        End Set
    End Property
    Public Property MinimumValue As Integer
        Get
            Return KnobMinimum
        End Get
        Set(value As Integer)
            KnobMinimum = value
        End Set
    End Property
    Public Property MaximumValue As Integer
        Get
            Return KnobMaximum
        End Get
        Set(value As Integer)
            KnobMaximum = value
        End Set
    End Property
    Public Property KnobStep As UInteger
        Get
            Return CUInt(StepSize)
        End Get
        Set(value As UInteger)
            StepSize = CInt(value)
        End Set
    End Property
    Public Property ColorT As Color = Color.Gray
    Public Property ColorB As Color = Color.Black
    Public Property ControlSize As Size
    Public Property DrawGlare As Boolean
    Public Property GlareColor As Color
    Public Property ScaleRange As Integer
    Public Property NotchesInside As Orientation
    Public Property NotchesThickness As UInteger
    Public Property NotchesToolTip As String
    Public Property NotchesVisibility As Size

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim d = Math.Max(4, Math.Min(Width, Height) - 16)
        DrawKnob(e.Graphics, New Rectangle((Width - d) \ 2, (Height - d) \ 2, d, d), ColorB, ColorT)
    End Sub
End Class
