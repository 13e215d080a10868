' A stand-in for the ComponentFactory.Krypton.Toolkit control library, which no registry here serves.
' Each control derives from the nearest WinForms control. What maps onto that control (texts, content
' font and colours, back colours) is applied to it; the other look settings are only held.
Imports System.ComponentModel

Namespace ComponentFactory.Krypton.Toolkit

    Public Enum PaletteMode
        [Global]
        ProfessionalSystem
        ProfessionalOffice2003
        Office2007Blue
        Office2007Silver
        Office2007Black
        Office2010Blue
        Office2010Silver
        Office2010Black
        SparkleBlue
        SparkleOrange
        SparklePurple
        Custom
    End Enum

    <Flags>
    Public Enum PaletteDrawBorders
        None = 0
        Top = 1
        Bottom = 2
        Left = 4
        Right = 8
        Inherit = 16
    End Enum

    Public Enum PaletteImageStyle
        Inherit
        Stretch
        Tile
        TileFlipX
        TileFlipY
        TileFlipXY
    End Enum

    Public Enum PaletteRelativeAlign
        Inherit
        Near
        Center
        Far
    End Enum

    Public Enum ButtonCheckState
        NotCheckButton
        Unchecked
        Checked
    End Enum

    Public Enum PaletteButtonSpecStyle
        Generic
        ArrowLeft
        ArrowRight
        ArrowUp
        ArrowDown
    End Enum

    Public Enum InputControlStyle
        Standalone
        Ribbon
    End Enum

    Public Enum LabelStyle
        NormalControl
        BoldControl
        TitleControl
    End Enum

    ''' <summary>A part of a look; each change tells the owning control to apply its look again.</summary>
    Public MustInherit Class PalettePart
        Friend ReadOnly Changed As Action
        Friend Sub New(changed As Action)
            Me.Changed = changed
        End Sub
        Protected Sub Notify()
            If Changed IsNot Nothing Then Changed()
        End Sub
    End Class

    Public Class PaletteBack
        Inherits PalettePart
        Private _color1 As Color = Color.Empty
        Friend Sub New(changed As Action)
            MyBase.New(changed)
        End Sub
        Public Property Color1 As Color
            Get
                Return _color1
            End Get
            Set(value As Color)
                _color1 = value
                Notify()
            End Set
        End Property
        ''' <summary>
        ''' Color2 and ImageStyle are only held, so no gradient or image style is drawn and only
        ''' Color1 reaches the control, whereas Krypton can draw a gradient between the two colours.
        ''' </summary>
        Public Property Color2 As Color = Color.Empty
        Public Property ImageStyle As PaletteImageStyle
    End Class

    Public Class PaletteBorder
        Inherits PalettePart
        Friend Sub New(changed As Action)
            MyBase.New(changed)
        End Sub
        ''' <summary>
        ''' Border colours, edges, rounding and width are only held; ApplyTo never reads them and
        ''' the WinForms control keeps its own border, whereas Krypton draws the border from them.
        ''' </summary>
        Public Property Color1 As Color = Color.Empty
        Public Property Color2 As Color = Color.Empty
        Public Property DrawBorders As PaletteDrawBorders = PaletteDrawBorders.Inherit
        Public Property Rounding As Integer = -1
        Public Property Width As Integer = -1
    End Class

    Public Class PaletteContentText
        Inherits PalettePart
        Private _color1 As Color = Color.Empty
        Private _font As Font
        Friend Sub New(changed As Action)
            MyBase.New(changed)
        End Sub
        Public Property Color1 As Color
            Get
                Return _color1
            End Get
            Set(value As Color)
                _color1 = value
                Notify()
            End Set
        End Property
        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                Notify()
            End Set
        End Property
        ''' <summary>
        ''' TextH is only held; the text alignment stays the control's own.
        ''' </summary>
        Public Property TextH As PaletteRelativeAlign
    End Class

    ''' <summary>Content colour and font (Color1, Font) plus those of the short text.</summary>
    Public Class PaletteContent
        Inherits PaletteContentText
        Friend Sub New(changed As Action)
            MyBase.New(changed)
            ShortText = New PaletteContentText(changed)
        End Sub
        Public ReadOnly Property ShortText As PaletteContentText
    End Class

    ''' <summary>Back, border and content of one state of a control.</summary>
    Public Class PaletteTriple
        Inherits PalettePart
        Friend Sub New(changed As Action)
            MyBase.New(changed)
            Back = New PaletteBack(changed)
            Border = New PaletteBorder(changed)
            Content = New PaletteContent(changed)
        End Sub
        Public ReadOnly Property Back As PaletteBack
        Public ReadOnly Property Border As PaletteBorder
        Public ReadOnly Property Content As PaletteContent

        ''' <summary>Puts the colours and font that are set onto the control.</summary>
        Friend Sub ApplyTo(c As Control)
            If Not Back.Color1.IsEmpty Then
                Try
                    c.BackColor = Back.Color1
                Catch ex As ArgumentException
                    ' The control takes no transparent back colour; it keeps its own.
                End Try
            End If
            If Not Content.Color1.IsEmpty Then c.ForeColor = Content.Color1
            If Not Content.ShortText.Color1.IsEmpty Then c.ForeColor = Content.ShortText.Color1
            If Content.Font IsNot Nothing Then c.Font = Content.Font
            If Content.ShortText.Font IsNot Nothing Then c.Font = Content.ShortText.Font
        End Sub
    End Class

    ''' <summary>The states of a combo box: the box, its list items and the drop-down back.</summary>
    Public Class PaletteComboStates
        Inherits PalettePart
        Friend Sub New(changed As Action)
            MyBase.New(changed)
            ComboBox = New PaletteTriple(changed)
            Item = New PaletteTriple(changed)
            ' DropBack gets no change callback, and no ApplyLook in this stub reads Item, so
            ' neither the list items nor the drop-down back take their settings, unlike Krypton.
            DropBack = New PaletteBack(Nothing)
        End Sub
        Public ReadOnly Property ComboBox As PaletteTriple
        Public ReadOnly Property Item As PaletteTriple
        Public ReadOnly Property DropBack As PaletteBack
    End Class

    ''' <summary>The texts and image a control shows.</summary>
    Public Class ContentValues
        Inherits PalettePart
        Private _text As String
        Private _heading As String
        Private _description As String
        Private _image As Image
        Friend Sub New(changed As Action)
            MyBase.New(changed)
        End Sub
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                Notify()
            End Set
        End Property
        Public Property Heading As String
            Get
                Return _heading
            End Get
            Set(value As String)
                _heading = value
                Notify()
            End Set
        End Property
        Public Property Description As String
            Get
                Return _description
            End Get
            Set(value As String)
                _description = value
                Notify()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                Notify()
            End Set
        End Property
        ''' <summary>
        ''' ExtraText is only held and shown nowhere, whereas a Krypton label draws it after its
        ''' main text.
        ''' </summary>
        Public Property ExtraText As String
    End Class

    ''' <summary>A custom palette: only its base mode is held.</summary>
    Public Class KryptonPalette
        Inherits Component
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
        Public Property BasePaletteMode As PaletteMode
    End Class

    Public Class KryptonButton
        Inherits Button
        Public Sub New()
            Values = New ContentValues(AddressOf ApplyValues)
            StateCommon = New PaletteTriple(AddressOf ApplyLook)
            StateNormal = New PaletteTriple(AddressOf ApplyLook)
            StateDisabled = New PaletteTriple(AddressOf ApplyLook)
        End Sub
        Public ReadOnly Property Values As ContentValues
        Public ReadOnly Property StateCommon As PaletteTriple
        Public ReadOnly Property StateNormal As PaletteTriple
        Public ReadOnly Property StateDisabled As PaletteTriple
        ''' <summary>
        ''' PaletteMode and Palette are only held and change nothing that is drawn, whereas in
        ''' Krypton they choose the whole look of the control.
        ''' </summary>
        Public Property PaletteMode As PaletteMode
        Public Property Palette As KryptonPalette
        Private Sub ApplyValues()
            Text = Values.Text
            Image = Values.Image
        End Sub
        Private Sub ApplyLook()
            StateCommon.ApplyTo(Me)
            StateNormal.ApplyTo(Me)
        End Sub
        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            ApplyLook()
            If Not Enabled Then StateDisabled.ApplyTo(Me)
        End Sub
    End Class

    ''' <summary>A label that sizes itself to its text.</summary>
    Public Class KryptonLabel
        Inherits Label
        Public Sub New()
            AutoSize = True
            Values = New ContentValues(Sub() Text = Values.Text)
        End Sub
        Public ReadOnly Property Values As ContentValues
        Public Property PaletteMode As PaletteMode
        ''' <summary>
        ''' LabelStyle is only held; the font does not turn bold or larger for BoldControl or
        ''' TitleControl as it does in Krypton.
        ''' </summary>
        Public Property LabelStyle As LabelStyle
    End Class

    Public Class KryptonTextBox
        Inherits TextBox
        Public Sub New()
            StateCommon = New PaletteTriple(AddressOf ApplyLook)
            StateNormal = New PaletteTriple(AddressOf ApplyLook)
            StateActive = New PaletteTriple(AddressOf ApplyLook)
        End Sub
        Public ReadOnly Property StateCommon As PaletteTriple
        Public ReadOnly Property StateNormal As PaletteTriple
        Public ReadOnly Property StateActive As PaletteTriple
        Public Property PaletteMode As PaletteMode
        Public Property Palette As KryptonPalette
        ''' <summary>
        ''' InputControlStyle is only held and does not change the look.
        ''' </summary>
        Public Property InputControlStyle As InputControlStyle
        Private Sub ApplyLook()
            StateCommon.ApplyTo(Me)
            If Focused Then StateActive.ApplyTo(Me) Else StateNormal.ApplyTo(Me)
        End Sub
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            ApplyLook()
        End Sub
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            ApplyLook()
        End Sub
    End Class

    Public Class KryptonComboBox
        Inherits ComboBox
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Sub New()
            StateCommon = New PaletteComboStates(AddressOf ApplyLook)
            StateNormal = New PaletteComboStates(AddressOf ApplyLook)
            StateActive = New PaletteComboStates(AddressOf ApplyLook)
        End Sub
        Public ReadOnly Property StateCommon As PaletteComboStates
        Public ReadOnly Property StateNormal As PaletteComboStates
        Public ReadOnly Property StateActive As PaletteComboStates
        Public Property PaletteMode As PaletteMode
        Public Property Palette As KryptonPalette
        Private Sub ApplyLook()
            StateCommon.ComboBox.ApplyTo(Me)
            If Focused Then StateActive.ComboBox.ApplyTo(Me) Else StateNormal.ComboBox.ApplyTo(Me)
        End Sub
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            ApplyLook()
        End Sub
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            ApplyLook()
        End Sub
    End Class

    Public Class KryptonRichTextBox
        Inherits RichTextBox
    End Class

    Public Class KryptonPanel
        Inherits Panel
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Sub New()
            StateNormal = New PaletteBack(Sub() BackColor = StateNormal.Color1)
        End Sub
        Public ReadOnly Property StateNormal As PaletteBack
    End Class

    ''' <summary>A button shown on a header; raises Click when it is clicked.</summary>
    Public Class ButtonSpecAny
        Inherits Component
        Private _text As String
        Private _image As Image
        Friend Button As Button
        Public Event Click As EventHandler
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                Update()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                Update()
            End Set
        End Property
        Public Property Tag As Object
        Public Property UniqueName As String
        ''' <summary>
        ''' Type is only held: an arrow style draws no arrow, so a spec with neither text nor image
        ''' shows a blank button, unlike Krypton.
        ''' </summary>
        Public Property Type As PaletteButtonSpecStyle
        ''' <summary>NotCheckButton for a plain button; otherwise each click toggles it.</summary>
        Public Property Checked As ButtonCheckState

        Friend Sub Attach(b As Button)
            Button = b
            AddHandler b.Click, Sub(s, e) PerformClick()
            Update()
        End Sub

        Public Sub PerformClick()
            ' Toggling changes only this property; the button does not look pressed when Checked,
            ' unlike Krypton.
            If Checked = ButtonCheckState.Checked Then
                Checked = ButtonCheckState.Unchecked
            ElseIf Checked = ButtonCheckState.Unchecked Then
                Checked = ButtonCheckState.Checked
            End If
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Private Sub Update()
            If Button Is Nothing Then Return
            Button.Text = If(_image Is Nothing, _text, Nothing)
            Button.Image = _image
            Button.Width = If(_image Is Nothing, Math.Max(24, TextRenderer.MeasureText(If(_text, ""), Button.Font).Width + 8), _image.Width + 8)
        End Sub
    End Class

    Public Class ButtonSpecCollection
        Inherits List(Of ButtonSpecAny)
        Private ReadOnly _owner As Control
        Friend Sub New(owner As Control)
            _owner = owner
        End Sub
        ''' <summary>
        ''' Only specs added through this AddRange get a button on the owner; Add, Insert and the
        ''' rest, inherited from List, leave a spec without one, whereas Krypton shows every spec in
        ''' the collection.
        ''' </summary>
        Public Overloads Sub AddRange(specs As ButtonSpecAny())
            For Each spec In specs
                Add(spec)
                Dim b As New Button With {.Dock = DockStyle.Right, .FlatStyle = FlatStyle.Flat, .Width = 24}
                b.FlatAppearance.BorderSize = 0
                _owner.Controls.Add(b)
                spec.Attach(b)
            Next
        End Sub
    End Class

    ''' <summary>A header strip: image, heading and description, with its buttons on the right.</summary>
    Public Class KryptonHeader
        Inherits Panel
        Public Sub New()
            Values = New ContentValues(Sub() Invalidate())
            ButtonSpecs = New ButtonSpecCollection(Me)
            Height = 30
        End Sub
        Public ReadOnly Property Values As ContentValues
        Public ReadOnly Property ButtonSpecs As ButtonSpecCollection
        Public Property PaletteMode As PaletteMode
        Public Property Palette As KryptonPalette
        ''' <summary>Shown at the mouse on a right-click.</summary>
        Public Property KryptonContextMenu As KryptonContextMenu
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Right AndAlso KryptonContextMenu IsNot Nothing Then KryptonContextMenu.Show(Me, PointToScreen(e.Location))
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim x As Integer = 4
            If Values.Image IsNot Nothing Then
                e.Graphics.DrawImage(Values.Image, x, (Height - Values.Image.Height) \ 2)
                x += Values.Image.Width + 4
            End If
            Dim area As New Rectangle(x, 0, Math.Max(0, DisplayRectangle.Width - x), Height)
            TextRenderer.DrawText(e.Graphics, Values.Heading, Font, area, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            TextRenderer.DrawText(e.Graphics, Values.Description, Font, area, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Right)
        End Sub
    End Class

    Public MustInherit Class KryptonContextMenuItemBase
        Inherits Component
        ''' <summary>Adds this entry's menu items to a shown menu.</summary>
        Friend MustOverride Sub AddTo(items As ToolStripItemCollection)
    End Class

    Public Class KryptonContextMenuItem
        Inherits KryptonContextMenuItemBase
        Public Event Click As EventHandler
        Public Property Text As String
        Public Property Image As Image
        Public Property Tag As Object
        Friend Overrides Sub AddTo(items As ToolStripItemCollection)
            items.Add(New ToolStripMenuItem(Text, Image, Sub(s, e) RaiseEvent Click(Me, e)))
        End Sub
    End Class

    Public Class KryptonContextMenuHeading
        Inherits KryptonContextMenuItemBase
        Public Property Text As String
        Friend Overrides Sub AddTo(items As ToolStripItemCollection)
            Dim heading As New ToolStripLabel(Text)
            heading.Font = New Font(heading.Font, FontStyle.Bold)
            items.Add(heading)
        End Sub
    End Class

    Public Class KryptonContextMenuItems
        Inherits KryptonContextMenuItemBase
        Public ReadOnly Property Items As New List(Of KryptonContextMenuItemBase)
        Friend Overrides Sub AddTo(items As ToolStripItemCollection)
            For Each item In Me.Items
                item.AddTo(items)
            Next
        End Sub
    End Class

    ''' <summary>A context menu built from its items each time it is shown.</summary>
    Public Class KryptonContextMenu
        Inherits Component
        Private _strip As ContextMenuStrip
        Public ReadOnly Property Items As New List(Of KryptonContextMenuItemBase)
        Public Sub Show(control As Control)
            Show(control, control.PointToScreen(New Point(0, control.Height)))
        End Sub
        Public Sub Show(control As Control, screenLocation As Point)
            If _strip IsNot Nothing Then _strip.Dispose()
            _strip = New ContextMenuStrip()
            For Each item In Items
                item.AddTo(_strip.Items)
            Next
            _strip.Show(screenLocation)
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _strip IsNot Nothing Then _strip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A task dialog; what is set on it is held.</summary>
    Public Class KryptonTaskDialog
        Inherits Component
        ''' <summary>
        ''' Only these settings are held; nothing here shows the dialog, whereas Krypton's task
        ''' dialog has a ShowDialog method.
        ''' </summary>
        Public Property DefaultRadioButton As Object
        Public Property Tag As Object
    End Class

End Namespace
