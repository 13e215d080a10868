' A stand-in for the DevExpress.XtraEditors library, which no registry here serves.
' SpinEdit is a NumericUpDown (Value and Text kept in step), ListBoxControl a ListBox, and
' RangeTrackBarControl a track bar with two thumbs that the mouse drags.
Imports System.ComponentModel

Namespace DevExpress.XtraEditors.Controls
    Public Class EditorButton
    End Class

    Public Class EditorButtonCollection
        Inherits List(Of EditorButton)
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Structure TrackBarRange
        Public Sub New(minimum As Integer, maximum As Integer)
            Me.Minimum = minimum
            Me.Maximum = maximum
        End Sub
        Public Property Minimum As Integer
        Public Property Maximum As Integer
    End Structure

    Public Class MaskProperties
        Public Property EditMask As String
    End Class

    ''' <summary>The settings of a SpinEdit; the limits and step go to its NumericUpDown.</summary>
    Public Class RepositoryItemSpinEdit
        Implements ISupportInitialize
        Private ReadOnly _owner As NumericUpDown
        Private _isFloatValue As Boolean = True
        Friend Sub New(owner As NumericUpDown)
            _owner = owner
        End Sub
        ''' <summary>
        ''' Buttons are only held here; adding to this list shows no button, whereas in DevExpress
        ''' this collection sets the buttons the editor shows.
        ''' </summary>
        Public ReadOnly Property Buttons As New Controls.EditorButtonCollection
        ''' <summary>
        ''' Mask is only held here; the NumericUpDown never reads EditMask, whereas DevExpress
        ''' formats and checks the edited text with it.
        ''' </summary>
        Public ReadOnly Property Mask As New MaskProperties
        Public Property IsFloatValue As Boolean
            Get
                Return _isFloatValue
            End Get
            Set(value As Boolean)
                _isFloatValue = value
                ' Turning this off only sets zero decimal places on the display; the value itself
                ' is not rounded and turning it back on restores no places, whereas DevExpress
                ' then accepts only whole numbers.
                If Not value Then _owner.DecimalPlaces = 0
            End Set
        End Property
        Public Property Increment As Decimal
            Get
                Return _owner.Increment
            End Get
            Set(value As Decimal)
                _owner.Increment = value
                ' A step of 0.1 shows one decimal place.
                _owner.DecimalPlaces = (Decimal.GetBits(value)(3) >> 16) And &HFF
            End Set
        End Property
        Public Property MinValue As Decimal
            Get
                Return _owner.Minimum
            End Get
            Set(value As Decimal)
                _owner.Minimum = value
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The settings of a RangeTrackBarControl.</summary>
    Public Class RepositoryItemTrackBar
        Implements ISupportInitialize
        Private ReadOnly _owner As Control
        Private _maximum As Integer = 10
        Friend Sub New(owner As Control)
            _owner = owner
        End Sub
        Public Property Minimum As Integer
        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(value As Integer)
                _maximum = value
                _owner.Invalidate()
            End Set
        End Property
        Public Property ShowValueToolTip As Boolean
        Public Property TickFrequency As Integer = 1
        Public Property TickStyle As TickStyle = TickStyle.BottomRight
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraEditors

    Public Class SpinEdit
        Inherits NumericUpDown
        Public Sub New()
            ' No limits until the settings give some.
            Minimum = Decimal.MinValue
            Maximum = Decimal.MaxValue
            DecimalPlaces = 2
            Properties = New Repository.RepositoryItemSpinEdit(Me)
        End Sub
        Public ReadOnly Property Properties As Repository.RepositoryItemSpinEdit
    End Class

    Public Class ListBoxControl
        Inherits ListBox
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RangeTrackBarControl
        Inherits Control
        Implements ISupportInitialize
        Private _value As Repository.TrackBarRange
        Private _dragging As Integer = -1
        Private ReadOnly _tip As New ToolTip()
        Public Event EditValueChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Properties = New Repository.RepositoryItemTrackBar(Me)
            Size = New Size(200, 30)
        End Sub

        Public ReadOnly Property Properties As Repository.RepositoryItemTrackBar

        Public Property Value As Repository.TrackBarRange
            Get
                Return _value
            End Get
            Set(value As Repository.TrackBarRange)
                Dim lo = Math.Max(Properties.Minimum, Math.Min(value.Minimum, value.Maximum))
                Dim hi = Math.Min(Properties.Maximum, Math.Max(value.Minimum, value.Maximum))
                _value = New Repository.TrackBarRange(lo, Math.Max(lo, hi))
                Invalidate()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Function XOf(v As Integer) As Integer
            Dim span = Math.Max(1, Properties.Maximum - Properties.Minimum)
            Return 6 + CInt((Width - 12) * (v - Properties.Minimum) / span)
        End Function

        Private Function ValueAt(x As Integer) As Integer
            Dim span = Properties.Maximum - Properties.Minimum
            Return Properties.Minimum + CInt(Math.Round(span * Math.Max(0, Math.Min(Width - 12, x - 6)) / Math.Max(1, Width - 12)))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim mid = Height \ 2
            e.Graphics.FillRectangle(SystemBrushes.ControlDark, 6, mid - 2, Width - 12, 4)
            e.Graphics.FillRectangle(SystemBrushes.Highlight, XOf(_value.Minimum), mid - 2, XOf(_value.Maximum) - XOf(_value.Minimum), 4)
            If Properties.TickStyle <> TickStyle.None AndAlso Properties.TickFrequency > 0 Then
                For v = Properties.Minimum To Properties.Maximum Step Properties.TickFrequency
                    e.Graphics.DrawLine(SystemPens.ControlDark, XOf(v), Height - 4, XOf(v), Height - 1)
                Next
            End If
            For Each v In {_value.Minimum, _value.Maximum}
                e.Graphics.FillRectangle(SystemBrushes.ControlText, XOf(v) - 3, mid - 8, 6, 16)
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' The nearer thumb is dragged.
            _dragging = If(Math.Abs(e.X - XOf(_value.Minimum)) <= Math.Abs(e.X - XOf(_value.Maximum)), 0, 1)
            OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragging < 0 Then Return
            Dim v = ValueAt(e.X)
            If _dragging = 0 Then
                Value = New Repository.TrackBarRange(Math.Min(v, _value.Maximum), _value.Maximum)
            Else
                Value = New Repository.TrackBarRange(_value.Minimum, Math.Max(v, _value.Minimum))
            End If
            If Properties.ShowValueToolTip Then _tip.Show(String.Format("{0} - {1}", _value.Minimum, _value.Maximum), Me, e.X, -20, 1000)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _dragging = -1
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
