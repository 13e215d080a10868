<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MetaEditor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MetaEditor))
        Me.SaveButton = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.LayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.BpmLabel = New System.Windows.Forms.Label()
        Me.CommentTextBox = New System.Windows.Forms.TextBox()
        Me.IndustryNumberTextBox = New System.Windows.Forms.TextBox()
        Me.LabelCodeTextBox = New System.Windows.Forms.TextBox()
        Me.AlbumTextBox = New System.Windows.Forms.TextBox()
        Me.YearTextBox = New System.Windows.Forms.TextBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.YearLabel = New System.Windows.Forms.Label()
        Me.ArtistLabel = New System.Windows.Forms.Label()
        Me.AlbumLabel = New System.Windows.Forms.Label()
        Me.LabelCodeLabel = New System.Windows.Forms.Label()
        Me.IndustryNumberLabel = New System.Windows.Forms.Label()
        Me.CommentLabel = New System.Windows.Forms.Label()
        Me.TitleTextBox = New System.Windows.Forms.TextBox()
        Me.ArtistTextBox = New System.Windows.Forms.TextBox()
        Me.BpmTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.CoverPictureBox = New System.Windows.Forms.PictureBox()
        Me.WaveformPictureBox = New System.Windows.Forms.PictureBox()
        Me.StartMarkerTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.StartLabel = New System.Windows.Forms.Label()
        Me.Cue1Label = New System.Windows.Forms.Label()
        Me.Cue1MarkerTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.Cue2Label = New System.Windows.Forms.Label()
        Me.Cue2MarkerTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.Cue3Label = New System.Windows.Forms.Label()
        Me.Cue3MarkerTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.MixLabel = New System.Windows.Forms.Label()
        Me.MixMarkerTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.SetStartButton = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SetCue1Button = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SetCue2Button = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SetCue3Button = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SetMixButton = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.Cue1NameTextBox = New System.Windows.Forms.TextBox()
        Me.Cue2NameTextBox = New System.Windows.Forms.TextBox()
        Me.Cue3NameTextBox = New System.Windows.Forms.TextBox()
        Me.PlayPictureBox = New System.Windows.Forms.PictureBox()
        Me.PausePictureBox = New System.Windows.Forms.PictureBox()
        Me.PlaybackTimer = New System.Windows.Forms.Timer(Me.components)
        Me.NormalizeButton = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.GainKnob = New AuSharp.Knob()
        Me.LayoutPanel.SuspendLayout()
        CType(Me.CoverPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WaveformPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PlayPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PausePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(431, 461)
        Me.SaveButton.Name = ResourceStrings.GetString(320251918)
        Me.SaveButton.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Silver
        Me.SaveButton.Size = New System.Drawing.Size(64, 25)
        Me.SaveButton.TabIndex = 4
        Me.SaveButton.Values.Text = ResourceStrings.GetString(320251935)
        '
        'LayoutPanel
        '
        Me.LayoutPanel.BackgroundImage = ImageResources.cross_stitch
        Me.LayoutPanel.ColumnCount = 2
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.17032!))
        Me.LayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 69.82968!))
        Me.LayoutPanel.Controls.Add(Me.BpmLabel, 0, 7)
        Me.LayoutPanel.Controls.Add(Me.CommentTextBox, 1, 6)
        Me.LayoutPanel.Controls.Add(Me.IndustryNumberTextBox, 1, 5)
        Me.LayoutPanel.Controls.Add(Me.LabelCodeTextBox, 1, 4)
        Me.LayoutPanel.Controls.Add(Me.AlbumTextBox, 1, 3)
        Me.LayoutPanel.Controls.Add(Me.YearTextBox, 1, 2)
        Me.LayoutPanel.Controls.Add(Me.TitleLabel, 0, 0)
        Me.LayoutPanel.Controls.Add(Me.YearLabel, 0, 2)
        Me.LayoutPanel.Controls.Add(Me.ArtistLabel, 0, 1)
        Me.LayoutPanel.Controls.Add(Me.AlbumLabel, 0, 3)
        Me.LayoutPanel.Controls.Add(Me.LabelCodeLabel, 0, 4)
        Me.LayoutPanel.Controls.Add(Me.IndustryNumberLabel, 0, 5)
        Me.LayoutPanel.Controls.Add(Me.CommentLabel, 0, 6)
        Me.LayoutPanel.Controls.Add(Me.TitleTextBox, 1, 0)
        Me.LayoutPanel.Controls.Add(Me.ArtistTextBox, 1, 1)
        Me.LayoutPanel.Controls.Add(Me.BpmTextBox, 1, 7)
        Me.LayoutPanel.Location = New System.Drawing.Point(12, 12)
        Me.LayoutPanel.Name = ResourceStrings.GetString(320265149)
        Me.LayoutPanel.RowCount = 8
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.LayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.LayoutPanel.Size = New System.Drawing.Size(352, 233)
        Me.LayoutPanel.TabIndex = 14
        '
        'BpmLabel
        '
        Me.BpmLabel.AutoSize = True
        Me.BpmLabel.BackColor = System.Drawing.Color.Transparent
        Me.BpmLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BpmLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BpmLabel.Location = New System.Drawing.Point(3, 203)
        Me.BpmLabel.Name = ResourceStrings.GetString(320250633)
        Me.BpmLabel.Size = New System.Drawing.Size(100, 30)
        Me.BpmLabel.TabIndex = 9
        Me.BpmLabel.Text = ResourceStrings.GetString(320257146)
        Me.BpmLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CommentTextBox
        '
        Me.CommentTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CommentTextBox.Location = New System.Drawing.Point(109, 177)
        Me.CommentTextBox.Name = ResourceStrings.GetString(320251922)
        Me.CommentTextBox.Size = New System.Drawing.Size(240, 20)
        Me.CommentTextBox.TabIndex = 7
        '
        'IndustryNumberTextBox
        '
        Me.IndustryNumberTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndustryNumberTextBox.Location = New System.Drawing.Point(109, 148)
        Me.IndustryNumberTextBox.Name = ResourceStrings.GetString(320252128)
        Me.IndustryNumberTextBox.Size = New System.Drawing.Size(240, 20)
        Me.IndustryNumberTextBox.TabIndex = 6
        '
        'LabelCodeTextBox
        '
        Me.LabelCodeTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCodeTextBox.Location = New System.Drawing.Point(109, 119)
        Me.LabelCodeTextBox.Name = ResourceStrings.GetString(320252110)
        Me.LabelCodeTextBox.Size = New System.Drawing.Size(240, 20)
        Me.LabelCodeTextBox.TabIndex = 5
        '
        'AlbumTextBox
        '
        Me.AlbumTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlbumTextBox.Location = New System.Drawing.Point(109, 90)
        Me.AlbumTextBox.Name = ResourceStrings.GetString(320252097)
        Me.AlbumTextBox.Size = New System.Drawing.Size(240, 20)
        Me.AlbumTextBox.TabIndex = 4
        '
        'YearTextBox
        '
        Me.YearTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.YearTextBox.Location = New System.Drawing.Point(109, 61)
        Me.YearTextBox.Name = ResourceStrings.GetString(320252112)
        Me.YearTextBox.Size = New System.Drawing.Size(240, 20)
        Me.YearTextBox.TabIndex = 3
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.BackColor = System.Drawing.Color.Transparent
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TitleLabel.Location = New System.Drawing.Point(3, 0)
        Me.TitleLabel.Name = ResourceStrings.GetString(320265093)
        Me.TitleLabel.Size = New System.Drawing.Size(100, 29)
        Me.TitleLabel.TabIndex = 1
        Me.TitleLabel.Text = ResourceStrings.GetString(320257577)
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'YearLabel
        '
        Me.YearLabel.AutoSize = True
        Me.YearLabel.BackColor = System.Drawing.Color.Transparent
        Me.YearLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.YearLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.YearLabel.Location = New System.Drawing.Point(3, 58)
        Me.YearLabel.Name = ResourceStrings.GetString(320250177)
        Me.YearLabel.Size = New System.Drawing.Size(100, 29)
        Me.YearLabel.TabIndex = 4
        Me.YearLabel.Text = ResourceStrings.GetString(320257537)
        Me.YearLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ArtistLabel
        '
        Me.ArtistLabel.AutoSize = True
        Me.ArtistLabel.BackColor = System.Drawing.Color.Transparent
        Me.ArtistLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ArtistLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ArtistLabel.Location = New System.Drawing.Point(3, 29)
        Me.ArtistLabel.Name = ResourceStrings.GetString(320250124)
        Me.ArtistLabel.Size = New System.Drawing.Size(100, 29)
        Me.ArtistLabel.TabIndex = 2
        Me.ArtistLabel.Text = ResourceStrings.GetString(320257597)
        Me.ArtistLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AlbumLabel
        '
        Me.AlbumLabel.AutoSize = True
        Me.AlbumLabel.BackColor = System.Drawing.Color.Transparent
        Me.AlbumLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlbumLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AlbumLabel.Location = New System.Drawing.Point(3, 87)
        Me.AlbumLabel.Name = ResourceStrings.GetString(320256466)
        Me.AlbumLabel.Size = New System.Drawing.Size(100, 29)
        Me.AlbumLabel.TabIndex = 5
        Me.AlbumLabel.Text = ResourceStrings.GetString(320257108)
        Me.AlbumLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCodeLabel
        '
        Me.LabelCodeLabel.AutoSize = True
        Me.LabelCodeLabel.BackColor = System.Drawing.Color.Transparent
        Me.LabelCodeLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCodeLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCodeLabel.Location = New System.Drawing.Point(3, 116)
        Me.LabelCodeLabel.Name = ResourceStrings.GetString(320250382)
        Me.LabelCodeLabel.Size = New System.Drawing.Size(100, 29)
        Me.LabelCodeLabel.TabIndex = 6
        Me.LabelCodeLabel.Text = ResourceStrings.GetString(320257064)
        Me.LabelCodeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IndustryNumberLabel
        '
        Me.IndustryNumberLabel.AutoSize = True
        Me.IndustryNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.IndustryNumberLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IndustryNumberLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.IndustryNumberLabel.Location = New System.Drawing.Point(3, 145)
        Me.IndustryNumberLabel.Name = ResourceStrings.GetString(320250054)
        Me.IndustryNumberLabel.Size = New System.Drawing.Size(100, 29)
        Me.IndustryNumberLabel.TabIndex = 7
        Me.IndustryNumberLabel.Text = ResourceStrings.GetString(320257081)
        Me.IndustryNumberLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CommentLabel
        '
        Me.CommentLabel.AutoSize = True
        Me.CommentLabel.BackColor = System.Drawing.Color.Transparent
        Me.CommentLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CommentLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CommentLabel.Location = New System.Drawing.Point(3, 174)
        Me.CommentLabel.Name = ResourceStrings.GetString(320252066)
        Me.CommentLabel.Size = New System.Drawing.Size(100, 29)
        Me.CommentLabel.TabIndex = 8
        Me.CommentLabel.Text = ResourceStrings.GetString(320252087)
        Me.CommentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TitleTextBox
        '
        Me.TitleTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleTextBox.Location = New System.Drawing.Point(109, 3)
        Me.TitleTextBox.Name = ResourceStrings.GetString(320252038)
        Me.TitleTextBox.Size = New System.Drawing.Size(240, 20)
        Me.TitleTextBox.TabIndex = 0
        '
        'ArtistTextBox
        '
        Me.ArtistTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ArtistTextBox.Location = New System.Drawing.Point(109, 32)
        Me.ArtistTextBox.Name = ResourceStrings.GetString(320252057)
        Me.ArtistTextBox.Size = New System.Drawing.Size(240, 20)
        Me.ArtistTextBox.TabIndex = 1
        '
        'BpmTextBox
        '
        Me.BpmTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BpmTextBox.Location = New System.Drawing.Point(109, 206)
        Me.BpmTextBox.Name = ResourceStrings.GetString(320252265)
        Me.BpmTextBox.Size = New System.Drawing.Size(240, 20)
        Me.BpmTextBox.TabIndex = 10
        '
        'InfoLabel
        '
        Me.InfoLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoLabel.BackColor = System.Drawing.Color.Transparent
        Me.InfoLabel.Location = New System.Drawing.Point(370, 107)
        Me.InfoLabel.Name = ResourceStrings.GetString(320252282)
        Me.InfoLabel.Size = New System.Drawing.Size(88, 138)
        Me.InfoLabel.TabIndex = 15
        Me.InfoLabel.Text = ResourceStrings.GetString(320252231)
        '
        'CoverPictureBox
        '
        Me.CoverPictureBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CoverPictureBox.Location = New System.Drawing.Point(371, 13)
        Me.CoverPictureBox.Name = ResourceStrings.GetString(320252247)
        Me.CoverPictureBox.Size = New System.Drawing.Size(87, 87)
        Me.CoverPictureBox.TabIndex = 16
        Me.CoverPictureBox.TabStop = False
        '
        'WaveformPictureBox
        '
        Me.WaveformPictureBox.BackColor = System.Drawing.Color.Black
        Me.WaveformPictureBox.Location = New System.Drawing.Point(12, 253)
        Me.WaveformPictureBox.Name = ResourceStrings.GetString(320252196)
        Me.WaveformPictureBox.Size = New System.Drawing.Size(483, 85)
        Me.WaveformPictureBox.TabIndex = 17
        Me.WaveformPictureBox.TabStop = False
        '
        'StartMarkerTextBox
        '
        Me.StartMarkerTextBox.BackColor = System.Drawing.Color.Yellow
        Me.StartMarkerTextBox.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartMarkerTextBox.Location = New System.Drawing.Point(12, 361)
        Me.StartMarkerTextBox.Mask = ResourceStrings.GetString(320274408)
        Me.StartMarkerTextBox.Name = ResourceStrings.GetString(320252215)
        Me.StartMarkerTextBox.Size = New System.Drawing.Size(69, 22)
        Me.StartMarkerTextBox.TabIndex = 18
        Me.StartMarkerTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StartLabel
        '
        Me.StartLabel.AutoSize = True
        Me.StartLabel.BackColor = System.Drawing.Color.Transparent
        Me.StartLabel.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartLabel.Location = New System.Drawing.Point(13, 345)
        Me.StartLabel.Name = ResourceStrings.GetString(320250676)
        Me.StartLabel.Size = New System.Drawing.Size(31, 13)
        Me.StartLabel.TabIndex = 20
        Me.StartLabel.Text = ResourceStrings.GetString(320257186)
        '
        'Cue1Label
        '
        Me.Cue1Label.AutoSize = True
        Me.Cue1Label.BackColor = System.Drawing.Color.Transparent
        Me.Cue1Label.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cue1Label.Location = New System.Drawing.Point(88, 345)
        Me.Cue1Label.Name = ResourceStrings.GetString(320250658)
        Me.Cue1Label.Size = New System.Drawing.Size(44, 13)
        Me.Cue1Label.TabIndex = 22
        Me.Cue1Label.Text = ResourceStrings.GetString(320252166)
        '
        'Cue1MarkerTextBox
        '
        Me.Cue1MarkerTextBox.BackColor = System.Drawing.Color.Fuchsia
        Me.Cue1MarkerTextBox.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cue1MarkerTextBox.Location = New System.Drawing.Point(87, 361)
        Me.Cue1MarkerTextBox.Mask = ResourceStrings.GetString(320274408)
        Me.Cue1MarkerTextBox.Name = ResourceStrings.GetString(320252187)
        Me.Cue1MarkerTextBox.Size = New System.Drawing.Size(69, 22)
        Me.Cue1MarkerTextBox.TabIndex = 21
        Me.Cue1MarkerTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Cue2Label
        '
        Me.Cue2Label.AutoSize = True
        Me.Cue2Label.BackColor = System.Drawing.Color.Transparent
        Me.Cue2Label.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cue2Label.Location = New System.Drawing.Point(163, 345)
        Me.Cue2Label.Name = ResourceStrings.GetString(320250704)
        Me.Cue2Label.Size = New System.Drawing.Size(44, 13)
        Me.Cue2Label.TabIndex = 24
        Me.Cue2Label.Text = ResourceStrings.GetString(320252394)
        '
        'Cue2MarkerTextBox
        '
        Me.Cue2MarkerTextBox.BackColor = System.Drawing.Color.Aquamarine
        Me.Cue2MarkerTextBox.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cue2MarkerTextBox.Location = New System.Drawing.Point(162, 361)
        Me.Cue2MarkerTextBox.Mask = ResourceStrings.GetString(320274408)
        Me.Cue2MarkerTextBox.Name = ResourceStrings.GetString(320252415)
        Me.Cue2MarkerTextBox.Size = New System.Drawing.Size(69, 22)
        Me.Cue2MarkerTextBox.TabIndex = 23
        Me.Cue2MarkerTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Cue3Label
        '
        Me.Cue3Label.AutoSize = True
        Me.Cue3Label.BackColor = System.Drawing.Color.Transparent
        Me.Cue3Label.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cue3Label.Location = New System.Drawing.Point(238, 345)
        Me.Cue3Label.Name = ResourceStrings.GetString(320250490)
        Me.Cue3Label.Size = New System.Drawing.Size(44, 13)
        Me.Cue3Label.TabIndex = 26
        Me.Cue3Label.Text = ResourceStrings.GetString(320252366)
        '
        'Cue3MarkerTextBox
        '
        Me.Cue3MarkerTextBox.BackColor = System.Drawing.Color.GreenYellow
        Me.Cue3MarkerTextBox.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cue3MarkerTextBox.Location = New System.Drawing.Point(237, 361)
        Me.Cue3MarkerTextBox.Mask = ResourceStrings.GetString(320274408)
        Me.Cue3MarkerTextBox.Name = ResourceStrings.GetString(320252355)
        Me.Cue3MarkerTextBox.Size = New System.Drawing.Size(69, 22)
        Me.Cue3MarkerTextBox.TabIndex = 25
        Me.Cue3MarkerTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MixLabel
        '
        Me.MixLabel.AutoSize = True
        Me.MixLabel.BackColor = System.Drawing.Color.Transparent
        Me.MixLabel.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MixLabel.Location = New System.Drawing.Point(313, 345)
        Me.MixLabel.Name = ResourceStrings.GetString(320250472)
        Me.MixLabel.Size = New System.Drawing.Size(25, 13)
        Me.MixLabel.TabIndex = 28
        Me.MixLabel.Text = ResourceStrings.GetString(320252370)
        '
        'MixMarkerTextBox
        '
        Me.MixMarkerTextBox.BackColor = System.Drawing.Color.Red
        Me.MixMarkerTextBox.Font = New System.Drawing.Font(ResourceStrings.GetString(320273194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MixMarkerTextBox.Location = New System.Drawing.Point(312, 361)
        Me.MixMarkerTextBox.Mask = ResourceStrings.GetString(320274408)
        Me.MixMarkerTextBox.Name = ResourceStrings.GetString(320252328)
        Me.MixMarkerTextBox.Size = New System.Drawing.Size(69, 22)
        Me.MixMarkerTextBox.TabIndex = 27
        Me.MixMarkerTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SetStartButton
        '
        Me.SetStartButton.Location = New System.Drawing.Point(12, 415)
        Me.SetStartButton.Name = ResourceStrings.GetString(320252349)
        Me.SetStartButton.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Silver
        Me.SetStartButton.Size = New System.Drawing.Size(69, 24)
        Me.SetStartButton.TabIndex = 29
        Me.SetStartButton.Values.Text = ResourceStrings.GetString(320252299)
        '
        'SetCue1Button
        '
        Me.SetCue1Button.Location = New System.Drawing.Point(87, 415)
        Me.SetCue1Button.Name = ResourceStrings.GetString(320252289)
        Me.SetCue1Button.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Silver
        Me.SetCue1Button.Size = New System.Drawing.Size(69, 24)
        Me.SetCue1Button.TabIndex = 30
        Me.SetCue1Button.Values.Text = ResourceStrings.GetString(320252299)
        '
        'SetCue2Button
        '
        Me.SetCue2Button.Location = New System.Drawing.Point(162, 415)
        Me.SetCue2Button.Name = ResourceStrings.GetString(320247405)
        Me.SetCue2Button.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Silver
        Me.SetCue2Button.Size = New System.Drawing.Size(69, 24)
        Me.SetCue2Button.TabIndex = 31
        Me.SetCue2Button.Values.Text = ResourceStrings.GetString(320252299)
        '
        'SetCue3Button
        '
        Me.SetCue3Button.Location = New System.Drawing.Point(237, 415)
        Me.SetCue3Button.Name = ResourceStrings.GetString(320247419)
        Me.SetCue3Button.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Silver
        Me.SetCue3Button.Size = New System.Drawing.Size(69, 24)
        Me.SetCue3Button.TabIndex = 32
        Me.SetCue3Button.Values.Text = ResourceStrings.GetString(320252299)
        '
        'SetMixButton
        '
        Me.SetMixButton.Location = New System.Drawing.Point(312, 415)
        Me.SetMixButton.Name = ResourceStrings.GetString(320247369)
        Me.SetMixButton.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Silver
        Me.SetMixButton.Size = New System.Drawing.Size(69, 24)
        Me.SetMixButton.TabIndex = 33
        Me.SetMixButton.Values.Text = ResourceStrings.GetString(320252299)
        '
        'Cue1NameTextBox
        '
        Me.Cue1NameTextBox.Location = New System.Drawing.Point(87, 389)
        Me.Cue1NameTextBox.Name = ResourceStrings.GetString(320247385)
        Me.Cue1NameTextBox.Size = New System.Drawing.Size(69, 20)
        Me.Cue1NameTextBox.TabIndex = 34
        '
        'Cue2NameTextBox
        '
        Me.Cue2NameTextBox.Location = New System.Drawing.Point(162, 389)
        Me.Cue2NameTextBox.Name = ResourceStrings.GetString(320247332)
        Me.Cue2NameTextBox.Size = New System.Drawing.Size(69, 20)
        Me.Cue2NameTextBox.TabIndex = 35
        '
        'Cue3NameTextBox
        '
        Me.Cue3NameTextBox.Location = New System.Drawing.Point(237, 389)
        Me.Cue3NameTextBox.Name = ResourceStrings.GetString(320247347)
        Me.Cue3NameTextBox.Size = New System.Drawing.Size(69, 20)
        Me.Cue3NameTextBox.TabIndex = 36
        '
        'PlayPictureBox
        '
        Me.PlayPictureBox.Image = ImageResources.Ring1
        Me.PlayPictureBox.Location = New System.Drawing.Point(397, 339)
        Me.PlayPictureBox.Name = ResourceStrings.GetString(320247326)
        Me.PlayPictureBox.Size = New System.Drawing.Size(48, 48)
        Me.PlayPictureBox.TabIndex = 37
        Me.PlayPictureBox.TabStop = False
        '
        'PausePictureBox
        '
        Me.PausePictureBox.Image = ImageResources.Ring2
        Me.PausePictureBox.Location = New System.Drawing.Point(447, 339)
        Me.PausePictureBox.Name = ResourceStrings.GetString(320247312)
        Me.PausePictureBox.Size = New System.Drawing.Size(48, 48)
        Me.PausePictureBox.TabIndex = 38
        Me.PausePictureBox.TabStop = False
        '
        'PlaybackTimer
        '
        Me.PlaybackTimer.Interval = 40
        '
        'NormalizeButton
        '
        Me.NormalizeButton.Location = New System.Drawing.Point(399, 415)
        Me.NormalizeButton.Name = ResourceStrings.GetString(320247522)
        Me.NormalizeButton.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Silver
        Me.NormalizeButton.Size = New System.Drawing.Size(96, 24)
        Me.NormalizeButton.TabIndex = 39
        Me.NormalizeButton.Values.Text = ResourceStrings.GetString(320247502)
        '
        'GainKnob
        '
        Me.GainKnob.BackColor = System.Drawing.Color.Silver
        Me.GainKnob.BackgroundImage = ImageResources.cross_stitch
        Me.GainKnob.KnobBorderStyle = AuSharp.KnobStyle.FilledShaded
        Me.GainKnob.KnobColor = System.Drawing.Color.Black
        Me.GainKnob.KnobRadius = 20
        Me.GainKnob.Location = New System.Drawing.Point(371, 106)
        Me.GainKnob.MarkerColor = System.Drawing.Color.Black
        Me.GainKnob.Maximum = 1000
        Me.GainKnob.Name = ResourceStrings.GetString(320247516)
        Me.GainKnob.Size = New System.Drawing.Size(124, 139)
        Me.GainKnob.TabIndex = 40
        Me.GainKnob.Text = ResourceStrings.GetString(320247471)
        Me.GainKnob.TextKnobRelation = AuSharp.TextKnobRelation.AboveKnob
        Me.GainKnob.TickColor = System.Drawing.Color.Black
        Me.GainKnob.Value = 100
        '
        'MetaEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = ImageResources.cross_stitch
        Me.ClientSize = New System.Drawing.Size(507, 493)
        Me.Controls.Add(Me.GainKnob)
        Me.Controls.Add(Me.NormalizeButton)
        Me.Controls.Add(Me.PausePictureBox)
        Me.Controls.Add(Me.PlayPictureBox)
        Me.Controls.Add(Me.Cue3NameTextBox)
        Me.Controls.Add(Me.Cue2NameTextBox)
        Me.Controls.Add(Me.Cue1NameTextBox)
        Me.Controls.Add(Me.SetMixButton)
        Me.Controls.Add(Me.SetCue3Button)
        Me.Controls.Add(Me.SetCue2Button)
        Me.Controls.Add(Me.SetCue1Button)
        Me.Controls.Add(Me.SetStartButton)
        Me.Controls.Add(Me.MixLabel)
        Me.Controls.Add(Me.MixMarkerTextBox)
        Me.Controls.Add(Me.Cue3Label)
        Me.Controls.Add(Me.Cue3MarkerTextBox)
        Me.Controls.Add(Me.Cue2Label)
        Me.Controls.Add(Me.Cue2MarkerTextBox)
        Me.Controls.Add(Me.Cue1Label)
        Me.Controls.Add(Me.Cue1MarkerTextBox)
        Me.Controls.Add(Me.StartLabel)
        Me.Controls.Add(Me.StartMarkerTextBox)
        Me.Controls.Add(Me.WaveformPictureBox)
        Me.Controls.Add(Me.CoverPictureBox)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.LayoutPanel)
        Me.Controls.Add(Me.SaveButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject(ResourceStrings.GetString(320252839)), System.Drawing.Icon)
        Me.Name = ResourceStrings.GetString(320247483)
        Me.Text = ResourceStrings.GetString(320247432)
        Me.LayoutPanel.ResumeLayout(False)
        Me.LayoutPanel.PerformLayout()
        CType(Me.CoverPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WaveformPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PlayPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PausePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents LayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CommentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IndustryNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LabelCodeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AlbumTextBox As System.Windows.Forms.TextBox
    Friend WithEvents YearTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents YearLabel As System.Windows.Forms.Label
    Friend WithEvents ArtistLabel As System.Windows.Forms.Label
    Friend WithEvents AlbumLabel As System.Windows.Forms.Label
    Friend WithEvents LabelCodeLabel As System.Windows.Forms.Label
    Friend WithEvents IndustryNumberLabel As System.Windows.Forms.Label
    Friend WithEvents CommentLabel As System.Windows.Forms.Label
    Friend WithEvents TitleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ArtistTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents BpmLabel As System.Windows.Forms.Label
    Friend WithEvents BpmTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents CoverPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents WaveformPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents StartMarkerTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents StartLabel As System.Windows.Forms.Label
    Friend WithEvents Cue1Label As System.Windows.Forms.Label
    Friend WithEvents Cue1MarkerTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Cue2Label As System.Windows.Forms.Label
    Friend WithEvents Cue2MarkerTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Cue3Label As System.Windows.Forms.Label
    Friend WithEvents Cue3MarkerTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents MixLabel As System.Windows.Forms.Label
    Friend WithEvents MixMarkerTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents SetStartButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents SetCue1Button As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents SetCue2Button As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents SetCue3Button As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents SetMixButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents Cue1NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Cue2NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Cue3NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PlayPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents PausePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents PlaybackTimer As System.Windows.Forms.Timer
    Friend WithEvents NormalizeButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents GainKnob As AuSharp.Knob
End Class
