' Shared part of the knob stand-ins (AuSharp.Knob and the global VolumeSlider), which no registry here serves:
' a round knob with a value between a minimum and a maximum that the mouse turns (drag up/right or the
' wheel raises it), raising ValueChanged and ValueScroll.
Imports System.ComponentModel

Public MustInherit Class KnobBase
    Inherits Control
    Private _value As Integer
    Private _minimum As Integer
    Private _maximum As Integer = 100
    Private _dragY As Integer
    Private _dragging As Boolean

    Public Event ValueChanged As EventHandler
    Public Event ValueScroll As ScrollEventHandler

    Protected Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Protected Property KnobMinimum As Integer
        Get
            Return _minimum
        End Get
        Set(value As Integer)
            _minimum = value
            SetKnobValue(_value)
        End Set
    End Property

    Protected Property KnobMaximum As Integer
        Get
            Return _maximum
        End Get
        Set(value As Integer)
            _maximum = value
            SetKnobValue(_value)
        End Set
    End Property

    ''' <summary>The step one wheel notch or arrow key moves.</summary>
    Protected Property StepSize As Integer = 1
    Public Property KnobColor As Color = Color.Gray

    ''' <summary>Sets the value, held within the limits; ValueChanged is raised when it changes.</summary>
    Protected Sub SetKnobValue(value As Integer)
        value = Math.Max(_minimum, Math.Min(_maximum, value))
        If value = _value Then Return
        _value = value
        Invalidate()
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Protected ReadOnly Property KnobCurrent As Integer
        Get
            Return _value
        End Get
    End Property

    Private Sub Turn(newValue As Integer, type As ScrollEventType)
        Dim old = _value
        SetKnobValue(newValue)
        RaiseEvent ValueScroll(Me, New ScrollEventArgs(type, old, _value))
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            _dragging = True
            _dragY = e.Y - e.X
            Capture = True
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Not _dragging Then Return
        ' Moving up or right turns the knob up; the whole range spans 200 pixels.
        Dim moved = _dragY - (e.Y - e.X)
        Dim delta = CInt(moved * (_maximum - _minimum) / 200)
        If delta <> 0 Then
            _dragY -= CInt(delta * 200 / Math.Max(1, _maximum - _minimum))
            Turn(_value + delta, ScrollEventType.ThumbTrack)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If _dragging Then
            _dragging = False
            Capture = False
            RaiseEvent ValueScroll(Me, New ScrollEventArgs(ScrollEventType.EndScroll, _value))
        End If
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        Turn(_value + Math.Sign(e.Delta) * StepSize, If(e.Delta > 0, ScrollEventType.SmallIncrement, ScrollEventType.SmallDecrement))
    End Sub

    ''' <summary>Draws the knob in the given circle with a marker at the value's angle (-135° to 135°).</summary>
    Protected Sub DrawKnob(g As Graphics, circle As Rectangle, markerColor As Color, tickColor As Color)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim cx = circle.X + circle.Width / 2.0F, cy = circle.Y + circle.Height / 2.0F, r = circle.Width / 2.0F
        Using tick As New Pen(tickColor)
            For i = 0 To 10
                Dim a = (-225 + 27 * i) * Math.PI / 180
                g.DrawLine(tick, CSng(cx + Math.Cos(a) * (r + 2)), CSng(cy + Math.Sin(a) * (r + 2)), CSng(cx + Math.Cos(a) * (r + 6)), CSng(cy + Math.Sin(a) * (r + 6)))
            Next
        End Using
        Using b As New SolidBrush(KnobColor)
            g.FillEllipse(b, circle)
        End Using
        Dim share = If(_maximum = _minimum, 0, (_value - _minimum) / (_maximum - _minimum))
        Dim angle = (-225 + 270 * share) * Math.PI / 180
        Using p As New Pen(markerColor, 2)
            g.DrawLine(p, cx, cy, CSng(cx + Math.Cos(angle) * r * 0.85), CSng(cy + Math.Sin(angle) * r * 0.85))
        End Using
    End Sub
End Class
