<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlayerPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PlayerPanel))
        Me.PlayPauseButton = New System.Windows.Forms.Button()
        Me.Cue3Button = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.Cue2Button = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.Cue1Button = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.ToolTipManager = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.WaveformBox = New System.Windows.Forms.PictureBox()
        Me.StopButton = New System.Windows.Forms.Button()
        Me.EjectButton = New System.Windows.Forms.Button()
        Me.ControlPanel = New System.Windows.Forms.Panel()
        Me.ViewToggleButton = New System.Windows.Forms.Button()
        Me.RightChannelMeter = New PeakMeter()
        Me.LeftChannelMeter = New PeakMeter()
        Me.TempoKnob = New Global.VolumeSlider()
        Me.GainMeterA = New PeakMeter()
        Me.GainMeterB = New PeakMeter()
        Me.GainMeterC = New PeakMeter()
        Me.GainMeterD = New PeakMeter()
        CType(Me.WaveformBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ControlPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'PlayPauseButton
        '
        resources.ApplyResources(Me.PlayPauseButton, "btnPlay")
        Me.PlayPauseButton.BackColor = System.Drawing.Color.Black
        Me.PlayPauseButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.PlayPauseButton.Image = ImageResources.btn_play_black
        Me.PlayPauseButton.Name = "btnPlay"
        Me.PlayPauseButton.UseVisualStyleBackColor = False
        '
        'Cue3Button
        '
        resources.ApplyResources(Me.Cue3Button, "btnStop")
        Me.Cue3Button.Name = "btnStop"
        Me.Cue3Button.PaletteMode = CType(11, ComponentFactory.Krypton.Toolkit.PaletteMode)
        Me.Cue3Button.StateCommon.Back.Color1 = System.Drawing.Color.GreenYellow
        Me.Cue3Button.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Cue3Button.StateDisabled.Back.Color2 = System.Drawing.Color.Silver
        Me.Cue3Button.Values.Text = resources.GetString("btnStop.Values.Text")
        '
        'Cue2Button
        '
        resources.ApplyResources(Me.Cue2Button, "btnPause")
        Me.Cue2Button.Name = "btnPause"
        Me.Cue2Button.PaletteMode = CType(11, ComponentFactory.Krypton.Toolkit.PaletteMode)
        Me.Cue2Button.StateCommon.Back.Color1 = System.Drawing.Color.Aquamarine
        Me.Cue2Button.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Cue2Button.StateDisabled.Back.Color2 = System.Drawing.Color.Silver
        Me.Cue2Button.Values.Text = resources.GetString("btnPause.Values.Text")
        '
        'Cue1Button
        '
        resources.ApplyResources(Me.Cue1Button, "btnCue1")
        Me.Cue1Button.Name = "btnCue1"
        Me.Cue1Button.PaletteMode = CType(11, ComponentFactory.Krypton.Toolkit.PaletteMode)
        Me.Cue1Button.StateCommon.Back.Color1 = System.Drawing.Color.Fuchsia
        Me.Cue1Button.StateDisabled.Back.Color1 = System.Drawing.Color.Silver
        Me.Cue1Button.StateDisabled.Back.Color2 = System.Drawing.Color.Silver
        Me.Cue1Button.Values.Text = resources.GetString("btnCue1.Values.Text")
        '
        'ToolTipManager
        '
        Me.ToolTipManager.ContainingControl = Me
        '
        'WaveformBox
        '
        resources.ApplyResources(Me.WaveformBox, "btnSwitch")
        Me.WaveformBox.BackColor = System.Drawing.Color.Black
        Me.WaveformBox.Name = "btnSwitch"
        Me.WaveformBox.TabStop = False
        '
        'StopButton
        '
        resources.ApplyResources(Me.StopButton, "btnEject")
        Me.StopButton.BackColor = System.Drawing.Color.Black
        Me.StopButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.StopButton.Image = ImageResources.btn_eject_black
        Me.StopButton.Name = "btnEject"
        Me.StopButton.UseVisualStyleBackColor = False
        '
        'EjectButton
        '
        resources.ApplyResources(Me.EjectButton, "btnSync")
        Me.EjectButton.BackColor = System.Drawing.Color.Black
        Me.EjectButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.EjectButton.Image = ImageResources.btn_sync_black
        Me.EjectButton.Name = "btnSync"
        Me.EjectButton.UseVisualStyleBackColor = False
        '
        'ControlPanel
        '
        Me.ControlPanel.BackColor = System.Drawing.Color.Black
        Me.ControlPanel.Controls.Add(Me.TempoKnob)
        resources.ApplyResources(Me.ControlPanel, "PictureBox2")
        Me.ControlPanel.Name = "PictureBox2"
        '
        'ViewToggleButton
        '
        resources.ApplyResources(Me.ViewToggleButton, "btnFullScreen")
        Me.ViewToggleButton.BackColor = System.Drawing.Color.Black
        Me.ViewToggleButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ViewToggleButton.Image = ImageResources.btn_full_screen_black
        Me.ViewToggleButton.Name = "btnFullScreen"
        Me.ViewToggleButton.UseVisualStyleBackColor = False
        '
        'RightChannelMeter
        '
        resources.ApplyResources(Me.RightChannelMeter, "Igrid_Level1")
        Me.RightChannelMeter.Name = "Igrid_Level1"
        Me.RightChannelMeter.Orientation = PeakMeter.OrientationKind.Horizontal
        Me.RightChannelMeter.Preset = PeakMeter.PresetKind.Standard
        Me.RightChannelMeter.ValueDecibels = -999.0R
        Me.RightChannelMeter.Fraction = 0.0!
        '
        'LeftChannelMeter
        '
        resources.ApplyResources(Me.LeftChannelMeter, "Igrid_Level2")
        Me.LeftChannelMeter.Name = "Igrid_Level2"
        Me.LeftChannelMeter.Orientation = PeakMeter.OrientationKind.Horizontal
        Me.LeftChannelMeter.Preset = PeakMeter.PresetKind.Standard
        Me.LeftChannelMeter.ValueDecibels = -999.0R
        Me.LeftChannelMeter.Fraction = 0.0!
        '
        'TempoKnob
        '
        Me.TempoKnob.BackColor = System.Drawing.Color.Transparent
        Me.TempoKnob.ColorB = System.Drawing.Color.Black
        Me.TempoKnob.ColorT = System.Drawing.Color.Gray
        Me.TempoKnob.ControlSize = New System.Drawing.Size(8, 8)
        Me.TempoKnob.CausesValidation = False
        resources.ApplyResources(Me.TempoKnob, "Vol")
        Me.TempoKnob.DrawGlare = False
        Me.TempoKnob.GlareColor = System.Drawing.Color.Black
        Me.TempoKnob.KnobColor = System.Drawing.Color.Gray
        Me.TempoKnob.KnobStep = 5UI
        Me.TempoKnob.MaximumValue = 40
        Me.TempoKnob.MinimumValue = -40
        Me.TempoKnob.ScaleRange = 80
        Me.TempoKnob.Name = "Vol"
        Me.TempoKnob.NotchesInside = System.Windows.Forms.Orientation.Vertical
        Me.TempoKnob.NotchesThickness = 1UI
        Me.TempoKnob.NotchesToolTip = Nothing
        Me.TempoKnob.NotchesVisibility = New System.Drawing.Size(8, 8)
        Me.TempoKnob.KnobValue = 0
        '
        'GainMeterA
        '
        resources.ApplyResources(Me.GainMeterA, "Igrid_Volume")
        Me.GainMeterA.Name = "Igrid_Volume"
        Me.GainMeterA.Preset = PeakMeter.PresetKind.Standard
        Me.GainMeterA.ValueDecibels = -999.0R
        Me.GainMeterA.Fraction = 0.0!
        '
        'GainMeterB
        '
        resources.ApplyResources(Me.GainMeterB, "Igrid_TrackNum")
        Me.GainMeterB.Name = "Igrid_TrackNum"
        Me.GainMeterB.Preset = PeakMeter.PresetKind.Standard
        Me.GainMeterB.ValueDecibels = -999.0R
        Me.GainMeterB.Fraction = 0.0!
        '
        'GainMeterC
        '
        resources.ApplyResources(Me.GainMeterC, "Igrid_BPM")
        Me.GainMeterC.Name = "Igrid_BPM"
        Me.GainMeterC.Preset = PeakMeter.PresetKind.Standard
        Me.GainMeterC.ValueDecibels = -999.0R
        Me.GainMeterC.Fraction = 0.0!
        '
        'GainMeterD
        '
        resources.ApplyResources(Me.GainMeterD, "Igrid_Time")
        Me.GainMeterD.Name = "Igrid_Time"
        Me.GainMeterD.Preset = PeakMeter.PresetKind.Standard
        Me.GainMeterD.ValueDecibels = -999.0R
        Me.GainMeterD.Fraction = 0.0!
        '
        'PlayerPanel
        '
        Me.AllowDrop = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.RightChannelMeter)
        Me.Controls.Add(Me.ViewToggleButton)
        Me.Controls.Add(Me.LeftChannelMeter)
        Me.Controls.Add(Me.ControlPanel)
        Me.Controls.Add(Me.EjectButton)
        Me.Controls.Add(Me.StopButton)
        Me.Controls.Add(Me.Cue3Button)
        Me.Controls.Add(Me.Cue2Button)
        Me.Controls.Add(Me.PlayPauseButton)
        Me.Controls.Add(Me.Cue1Button)
        Me.Controls.Add(Me.WaveformBox)
        Me.Name = "PlayerPanel"
        CType(Me.WaveformBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ControlPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTipManager As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Friend WithEvents WaveformBox As System.Windows.Forms.PictureBox
    Friend WithEvents Cue3Button As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents Cue2Button As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents Cue1Button As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents PlayPauseButton As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents EjectButton As System.Windows.Forms.Button
    Friend WithEvents TempoKnob As Global.VolumeSlider
    Friend WithEvents ControlPanel As System.Windows.Forms.Panel
    Friend WithEvents ViewToggleButton As System.Windows.Forms.Button
    Friend WithEvents GainMeterA As PeakMeter
    Friend WithEvents GainMeterB As PeakMeter
    Friend WithEvents GainMeterC As PeakMeter
    Friend WithEvents GainMeterD As PeakMeter
    Friend WithEvents RightChannelMeter As PeakMeter
    Friend WithEvents LeftChannelMeter As PeakMeter
End Class
