<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.FontDialog = New System.Windows.Forms.FontDialog()
        Me.CellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.HeaderStyle = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
        Me.AlternateCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.TabPageLicense = New System.Windows.Forms.TabPage()
        Me.DeactivateButton = New System.Windows.Forms.Button()
        Me.LicenseInfoBox = New ComponentFactory.Krypton.Toolkit.KryptonRichTextBox()
        Me.TabPageDevices = New System.Windows.Forms.TabPage()
        Me.CronDescriptionLabel = New System.Windows.Forms.Label()
        Me.CronLabel = New System.Windows.Forms.Label()
        Me.CronExpressionBox = New System.Windows.Forms.TextBox()
        Me.BaseDirectoryBox = New System.Windows.Forms.TextBox()
        Me.EndPointCodeBox = New System.Windows.Forms.TextBox()
        Me.ApplyEndPointButton = New System.Windows.Forms.Button()
        Me.EndPointLabel = New System.Windows.Forms.Label()
        Me.BrowseBaseDirectoryButton = New System.Windows.Forms.Button()
        Me.BaseDirectoryLabel = New System.Windows.Forms.Label()
        Me.TabPageSync = New System.Windows.Forms.TabPage()
        Me.SaveRightsButton = New System.Windows.Forms.Button()
        Me.UserButton = New System.Windows.Forms.Button()
        Me.AddUserButton = New System.Windows.Forms.Button()
        Me.UserNameLabel = New System.Windows.Forms.Label()
        Me.UserNameBox = New System.Windows.Forms.TextBox()
        Me.UsersGrid = New TenTec.Windows.iGridLib.iGrid()
        Me.RightsList = New System.Windows.Forms.CheckedListBox()
        Me.TabPageRights = New System.Windows.Forms.TabPage()
        Me.RightsHintLabel = New System.Windows.Forms.Label()
        Me.RightsLabel = New System.Windows.Forms.Label()
        Me.RippingBitrateBox = New System.Windows.Forms.ComboBox()
        Me.RippingFormatBox = New System.Windows.Forms.ComboBox()
        Me.ImportCdsCheck = New System.Windows.Forms.CheckBox()
        Me.ImportRemovableCheck = New System.Windows.Forms.CheckBox()
        Me.TabPageRipping = New System.Windows.Forms.TabPage()
        Me.DeviceGroup = New System.Windows.Forms.GroupBox()
        Me.FadingLabel = New System.Windows.Forms.Label()
        Me.RedTurnLabel = New System.Windows.Forms.Label()
        Me.AlertRedLabel = New System.Windows.Forms.Label()
        Me.AlertAmberLabel = New System.Windows.Forms.Label()
        Me.AlertAmberSpin = New DevExpress.XtraEditors.SpinEdit()
        Me.AlertRedSpin = New DevExpress.XtraEditors.SpinEdit()
        Me.FadingTimeSpin = New DevExpress.XtraEditors.SpinEdit()
        Me.RedTurnSpin = New DevExpress.XtraEditors.SpinEdit()
        Me.Player1Label = New System.Windows.Forms.Label()
        Me.Player2Label = New System.Windows.Forms.Label()
        Me.QuickButtonLabel = New System.Windows.Forms.Label()
        Me.PreviewLabel = New System.Windows.Forms.Label()
        Me.FlashFinalCheck = New System.Windows.Forms.CheckBox()
        Me.OnEjectLabel = New System.Windows.Forms.Label()
        Me.OnEjectBox = New System.Windows.Forms.ComboBox()
        Me.MarkerGroup = New System.Windows.Forms.GroupBox()
        Me.MixMarkerSpin = New DevExpress.XtraEditors.SpinEdit()
        Me.StartMarkerSpin = New DevExpress.XtraEditors.SpinEdit()
        Me.RangeLabel = New System.Windows.Forms.Label()
        Me.BpmRangeTrack = New DevExpress.XtraEditors.RangeTrackBarControl()
        Me.BpmMinLabel = New System.Windows.Forms.Label()
        Me.BpmMaxLabel = New System.Windows.Forms.Label()
        Me.BpmUnitLabel = New System.Windows.Forms.Label()
        Me.BpmHintLabel = New System.Windows.Forms.Label()
        Me.TabPageQuickButtons = New System.Windows.Forms.TabPage()
        Me.WaveformCheck = New System.Windows.Forms.CheckBox()
        Me.QuickShowTimeCheck = New System.Windows.Forms.CheckBox()
        Me.QuickButtonColorGroup = New System.Windows.Forms.GroupBox()
        Me.PlayerFontButton = New System.Windows.Forms.Button()
        Me.GridFontButton = New System.Windows.Forms.Button()
        Me.QuickFontButton = New System.Windows.Forms.Button()
        Me.PlayerColorGroup = New System.Windows.Forms.GroupBox()
        Me.WaveformColorButton = New System.Windows.Forms.Button()
        Me.QuickTimeBackButton = New System.Windows.Forms.Button()
        Me.QuickProgressButton = New System.Windows.Forms.Button()
        Me.QuickTimeForeButton = New System.Windows.Forms.Button()
        Me.QuickPlayingButton = New System.Windows.Forms.Button()
        Me.QuickColorButton = New System.Windows.Forms.Button()
        Me.TabPagePalette = New System.Windows.Forms.TabPage()
        Me.PaletteHintLabel = New System.Windows.Forms.Label()
        Me.OutputTypeBox = New System.Windows.Forms.ComboBox()
        Me.PreviewFlagsBox = New System.Windows.Forms.ComboBox()
        Me.PaletteFlagsBox = New System.Windows.Forms.ComboBox()
        Me.Player2FlagsBox = New System.Windows.Forms.ComboBox()
        Me.Player1FlagsBox = New System.Windows.Forms.ComboBox()
        Me.Palette1Label = New System.Windows.Forms.Label()
        Me.QuickButtonDeviceBox = New System.Windows.Forms.ComboBox()
        Me.Palette2Label = New System.Windows.Forms.Label()
        Me.Palette3Label = New System.Windows.Forms.Label()
        Me.PreviewDeviceLabel = New System.Windows.Forms.Label()
        Me.PreviewDeviceBox = New System.Windows.Forms.ComboBox()
        Me.Player2DeviceBox = New System.Windows.Forms.ComboBox()
        Me.Player1DeviceBox = New System.Windows.Forms.ComboBox()
        Me.TabPageTools = New System.Windows.Forms.TabPage()
        Me.RemoveFolderButton = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.AddFolderButton = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.SyncFolderList = New DevExpress.XtraEditors.ListBoxControl()
        Me.SyncFolderLabel = New System.Windows.Forms.Label()
        Me.MainTabs = New System.Windows.Forms.TabControl()
        Me.CloseButton = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.TabPageLicense.SuspendLayout()
        Me.TabPageDevices.SuspendLayout()
        Me.TabPageSync.SuspendLayout()
        CType(Me.UsersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageRights.SuspendLayout()
        Me.TabPageRipping.SuspendLayout()
        Me.DeviceGroup.SuspendLayout()
        CType(Me.AlertAmberSpin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AlertRedSpin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FadingTimeSpin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedTurnSpin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MarkerGroup.SuspendLayout()
        CType(Me.MixMarkerSpin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartMarkerSpin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BpmRangeTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BpmRangeTrack.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageQuickButtons.SuspendLayout()
        Me.QuickButtonColorGroup.SuspendLayout()
        Me.PlayerColorGroup.SuspendLayout()
        Me.TabPagePalette.SuspendLayout()
        Me.TabPageTools.SuspendLayout()
        CType(Me.SyncFolderList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPageLicense
        '
        Me.TabPageLicense.BackgroundImage = ImageResources.Background
        Me.TabPageLicense.Controls.Add(Me.DeactivateButton)
        Me.TabPageLicense.Controls.Add(Me.LicenseInfoBox)
        resources.ApplyResources(Me.TabPageLicense, "TabPage8")
        Me.TabPageLicense.Name = "TabPage8"
        Me.TabPageLicense.UseVisualStyleBackColor = True
        '
        'DeactivateButton
        '
        resources.ApplyResources(Me.DeactivateButton, "Button5")
        Me.DeactivateButton.Name = "Button5"
        Me.DeactivateButton.UseVisualStyleBackColor = True
        '
        'LicenseInfoBox
        '
        resources.ApplyResources(Me.LicenseInfoBox, "KryptonRichTextBox3")
        Me.LicenseInfoBox.Name = "KryptonRichTextBox3"
        Me.LicenseInfoBox.ReadOnly = True
        '
        'TabPageDevices
        '
        Me.TabPageDevices.BackgroundImage = ImageResources.Background
        Me.TabPageDevices.Controls.Add(Me.CronDescriptionLabel)
        Me.TabPageDevices.Controls.Add(Me.CronLabel)
        Me.TabPageDevices.Controls.Add(Me.CronExpressionBox)
        Me.TabPageDevices.Controls.Add(Me.BaseDirectoryBox)
        Me.TabPageDevices.Controls.Add(Me.EndPointCodeBox)
        Me.TabPageDevices.Controls.Add(Me.ApplyEndPointButton)
        Me.TabPageDevices.Controls.Add(Me.EndPointLabel)
        Me.TabPageDevices.Controls.Add(Me.BrowseBaseDirectoryButton)
        Me.TabPageDevices.Controls.Add(Me.BaseDirectoryLabel)
        resources.ApplyResources(Me.TabPageDevices, "TabPage9")
        Me.TabPageDevices.Name = "TabPage9"
        Me.TabPageDevices.UseVisualStyleBackColor = True
        '
        'CronDescriptionLabel
        '
        resources.ApplyResources(Me.CronDescriptionLabel, "Label2")
        Me.CronDescriptionLabel.Name = "Label2"
        '
        'CronLabel
        '
        resources.ApplyResources(Me.CronLabel, "Label1")
        Me.CronLabel.Name = "Label1"
        '
        'CronExpressionBox
        '
        resources.ApplyResources(Me.CronExpressionBox, "txtPeriodicSyncSchedule")
        Me.CronExpressionBox.Name = "txtPeriodicSyncSchedule"
        '
        'BaseDirectoryBox
        '
        resources.ApplyResources(Me.BaseDirectoryBox, "txtUpdateBaseURL")
        Me.BaseDirectoryBox.Name = "txtUpdateBaseURL"
        '
        'EndPointCodeBox
        '
        resources.ApplyResources(Me.EndPointCodeBox, "txtEndpointCode")
        Me.EndPointCodeBox.Name = "txtEndpointCode"
        '
        'ApplyEndPointButton
        '
        resources.ApplyResources(Me.ApplyEndPointButton, "btnReset")
        Me.ApplyEndPointButton.Name = "btnReset"
        Me.ApplyEndPointButton.UseVisualStyleBackColor = True
        '
        'EndPointLabel
        '
        resources.ApplyResources(Me.EndPointLabel, "Label6")
        Me.EndPointLabel.Name = "Label6"
        '
        'BrowseBaseDirectoryButton
        '
        resources.ApplyResources(Me.BrowseBaseDirectoryButton, "Button4")
        Me.BrowseBaseDirectoryButton.Name = "Button4"
        Me.BrowseBaseDirectoryButton.UseVisualStyleBackColor = True
        '
        'BaseDirectoryLabel
        '
        resources.ApplyResources(Me.BaseDirectoryLabel, "Label5")
        Me.BaseDirectoryLabel.Name = "Label5"
        '
        'TabPageSync
        '
        Me.TabPageSync.BackgroundImage = ImageResources.Background
        Me.TabPageSync.Controls.Add(Me.SaveRightsButton)
        Me.TabPageSync.Controls.Add(Me.UserButton)
        Me.TabPageSync.Controls.Add(Me.AddUserButton)
        Me.TabPageSync.Controls.Add(Me.UserNameLabel)
        Me.TabPageSync.Controls.Add(Me.UserNameBox)
        Me.TabPageSync.Controls.Add(Me.UsersGrid)
        Me.TabPageSync.Controls.Add(Me.RightsList)
        resources.ApplyResources(Me.TabPageSync, "TabPage10")
        Me.TabPageSync.Name = "TabPage10"
        Me.TabPageSync.UseVisualStyleBackColor = True
        '
        'SaveRightsButton
        '
        resources.ApplyResources(Me.SaveRightsButton, "Button10")
        Me.SaveRightsButton.Name = "Button10"
        Me.SaveRightsButton.UseVisualStyleBackColor = True
        '
        'UserButton
        '
        resources.ApplyResources(Me.UserButton, "Button8")
        Me.UserButton.Name = "Button8"
        Me.UserButton.UseVisualStyleBackColor = True
        '
        'AddUserButton
        '
        resources.ApplyResources(Me.AddUserButton, "Button7")
        Me.AddUserButton.Name = "Button7"
        Me.AddUserButton.UseVisualStyleBackColor = True
        '
        'UserNameLabel
        '
        resources.ApplyResources(Me.UserNameLabel, "Label3")
        Me.UserNameLabel.Name = "Label3"
        '
        'UserNameBox
        '
        resources.ApplyResources(Me.UserNameBox, "TextBox3")
        Me.UserNameBox.Name = "TextBox3"
        '
        'UsersGrid
        '
        '
        '
        '
        Me.UsersGrid.Header.Height = CType(resources.GetObject("grpSyncFolders.Header.Height"), Integer)
        resources.ApplyResources(Me.UsersGrid, "grpSyncFolders")
        Me.UsersGrid.Name = "grpSyncFolders"
        '
        'RightsList
        '
        Me.RightsList.FormattingEnabled = True
        Me.RightsList.Items.AddRange(New Object() {resources.GetString("UserRightsList.Items"), resources.GetString("UserRightsList.Items1"), resources.GetString("UserRightsList.Items2"), resources.GetString("UserRightsList.Items3"), resources.GetString("UserRightsList.Items4"), resources.GetString("UserRightsList.Items5"), resources.GetString("UserRightsList.Items6")})
        resources.ApplyResources(Me.RightsList, "UserRightsList")
        Me.RightsList.Name = "UserRightsList"
        '
        'TabPageRights
        '
        Me.TabPageRights.BackgroundImage = ImageResources.Background
        Me.TabPageRights.Controls.Add(Me.RightsHintLabel)
        Me.TabPageRights.Controls.Add(Me.RightsLabel)
        Me.TabPageRights.Controls.Add(Me.RippingBitrateBox)
        Me.TabPageRights.Controls.Add(Me.RippingFormatBox)
        Me.TabPageRights.Controls.Add(Me.ImportCdsCheck)
        Me.TabPageRights.Controls.Add(Me.ImportRemovableCheck)
        resources.ApplyResources(Me.TabPageRights, "TabPage11")
        Me.TabPageRights.Name = "TabPage11"
        Me.TabPageRights.UseVisualStyleBackColor = True
        '
        'RightsHintLabel
        '
        resources.ApplyResources(Me.RightsHintLabel, "Label4")
        Me.RightsHintLabel.Name = "Label4"
        '
        'RightsLabel
        '
        resources.ApplyResources(Me.RightsLabel, "Label20")
        Me.RightsLabel.Name = "Label20"
        '
        'RippingBitrateBox
        '
        Me.RippingBitrateBox.FormattingEnabled = True
        resources.ApplyResources(Me.RippingBitrateBox, "cboRippingBitRate")
        Me.RippingBitrateBox.Name = "cboRippingBitRate"
        '
        'RippingFormatBox
        '
        Me.RippingFormatBox.FormattingEnabled = True
        resources.ApplyResources(Me.RippingFormatBox, "cboRippingFormat")
        Me.RippingFormatBox.Name = "cboRippingFormat"
        '
        'ImportCdsCheck
        '
        resources.ApplyResources(Me.ImportCdsCheck, "chkImportCDs")
        Me.ImportCdsCheck.Checked = True
        Me.ImportCdsCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ImportCdsCheck.Name = "chkImportCDs"
        Me.ImportCdsCheck.UseVisualStyleBackColor = True
        '
        'ImportRemovableCheck
        '
        resources.ApplyResources(Me.ImportRemovableCheck, "chkImportRemoveableMedia")
        Me.ImportRemovableCheck.Checked = True
        Me.ImportRemovableCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ImportRemovableCheck.Name = "chkImportRemoveableMedia"
        Me.ImportRemovableCheck.UseVisualStyleBackColor = True
        '
        'TabPageRipping
        '
        Me.TabPageRipping.BackgroundImage = ImageResources.Background
        Me.TabPageRipping.Controls.Add(Me.DeviceGroup)
        Me.TabPageRipping.Controls.Add(Me.MarkerGroup)
        resources.ApplyResources(Me.TabPageRipping, "TabPage4")
        Me.TabPageRipping.Name = "TabPage4"
        Me.TabPageRipping.UseVisualStyleBackColor = True
        '
        'DeviceGroup
        '
        Me.DeviceGroup.Controls.Add(Me.FadingLabel)
        Me.DeviceGroup.Controls.Add(Me.RedTurnLabel)
        Me.DeviceGroup.Controls.Add(Me.AlertRedLabel)
        Me.DeviceGroup.Controls.Add(Me.AlertAmberLabel)
        Me.DeviceGroup.Controls.Add(Me.AlertAmberSpin)
        Me.DeviceGroup.Controls.Add(Me.AlertRedSpin)
        Me.DeviceGroup.Controls.Add(Me.FadingTimeSpin)
        Me.DeviceGroup.Controls.Add(Me.RedTurnSpin)
        Me.DeviceGroup.Controls.Add(Me.Player1Label)
        Me.DeviceGroup.Controls.Add(Me.Player2Label)
        Me.DeviceGroup.Controls.Add(Me.QuickButtonLabel)
        Me.DeviceGroup.Controls.Add(Me.PreviewLabel)
        Me.DeviceGroup.Controls.Add(Me.FlashFinalCheck)
        Me.DeviceGroup.Controls.Add(Me.OnEjectLabel)
        Me.DeviceGroup.Controls.Add(Me.OnEjectBox)
        resources.ApplyResources(Me.DeviceGroup, "grpAutoMix")
        Me.DeviceGroup.Name = "grpAutoMix"
        Me.DeviceGroup.TabStop = False
        '
        'FadingLabel
        '
        resources.ApplyResources(Me.FadingLabel, "Label7")
        Me.FadingLabel.Name = "Label7"
        '
        'RedTurnLabel
        '
        resources.ApplyResources(Me.RedTurnLabel, "Label11")
        Me.RedTurnLabel.Name = "Label11"
        '
        'AlertRedLabel
        '
        resources.ApplyResources(Me.AlertRedLabel, "Label8")
        Me.AlertRedLabel.Name = "Label8"
        '
        'AlertAmberLabel
        '
        resources.ApplyResources(Me.AlertAmberLabel, "Label72")
        Me.AlertAmberLabel.Name = "Label72"
        '
        'AlertAmberSpin
        '
        resources.ApplyResources(Me.AlertAmberSpin, "txtAlarmAmber")
        Me.AlertAmberSpin.Name = "txtAlarmAmber"
        Me.AlertAmberSpin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.AlertAmberSpin.Properties.IsFloatValue = False
        Me.AlertAmberSpin.Properties.Mask.EditMask = resources.GetString("txtAlarmAmber.Properties.Mask.EditMask")
        '
        'AlertRedSpin
        '
        resources.ApplyResources(Me.AlertRedSpin, "txtAlarmSeconds")
        Me.AlertRedSpin.Name = "txtAlarmSeconds"
        Me.AlertRedSpin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.AlertRedSpin.Properties.IsFloatValue = False
        Me.AlertRedSpin.Properties.Mask.EditMask = resources.GetString("txtAlarmSeconds.Properties.Mask.EditMask")
        '
        'FadingTimeSpin
        '
        resources.ApplyResources(Me.FadingTimeSpin, "txtSecondsToFade")
        Me.FadingTimeSpin.Name = "txtSecondsToFade"
        Me.FadingTimeSpin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.FadingTimeSpin.Properties.IsFloatValue = False
        Me.FadingTimeSpin.Properties.Mask.EditMask = resources.GetString("txtSecondsToFade.Properties.Mask.EditMask")
        '
        'RedTurnSpin
        '
        resources.ApplyResources(Me.RedTurnSpin, "txtAlarmSecondsMixPoint")
        Me.RedTurnSpin.Name = "txtAlarmSecondsMixPoint"
        Me.RedTurnSpin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RedTurnSpin.Properties.IsFloatValue = False
        Me.RedTurnSpin.Properties.Mask.EditMask = resources.GetString("txtAlarmSecondsMixPoint.Properties.Mask.EditMask")
        '
        'Player1Label
        '
        resources.ApplyResources(Me.Player1Label, ResourceStrings.GetString(320250472))
        Me.Player1Label.Name = ResourceStrings.GetString(320250472)
        '
        'Player2Label
        '
        resources.ApplyResources(Me.Player2Label, ResourceStrings.GetString(320250490))
        Me.Player2Label.Name = ResourceStrings.GetString(320250490)
        '
        'QuickButtonLabel
        '
        resources.ApplyResources(Me.QuickButtonLabel, ResourceStrings.GetString(320250444))
        Me.QuickButtonLabel.Name = ResourceStrings.GetString(320250444)
        '
        'PreviewLabel
        '
        resources.ApplyResources(Me.PreviewLabel, ResourceStrings.GetString(320250455))
        Me.PreviewLabel.Name = ResourceStrings.GetString(320250455)
        '
        'FlashFinalCheck
        '
        resources.ApplyResources(Me.FlashFinalCheck, "chkPrelistenClick")
        Me.FlashFinalCheck.Name = "chkPrelistenClick"
        Me.FlashFinalCheck.UseVisualStyleBackColor = True
        '
        'OnEjectLabel
        '
        resources.ApplyResources(Me.OnEjectLabel, "Label120")
        Me.OnEjectLabel.Name = "Label120"
        '
        'OnEjectBox
        '
        Me.OnEjectBox.FormattingEnabled = True
        resources.ApplyResources(Me.OnEjectBox, "cboPleaseTurntoTop")
        Me.OnEjectBox.Name = "cboPleaseTurntoTop"
        '
        'MarkerGroup
        '
        Me.MarkerGroup.Controls.Add(Me.MixMarkerSpin)
        Me.MarkerGroup.Controls.Add(Me.StartMarkerSpin)
        Me.MarkerGroup.Controls.Add(Me.RangeLabel)
        Me.MarkerGroup.Controls.Add(Me.BpmRangeTrack)
        Me.MarkerGroup.Controls.Add(Me.BpmMinLabel)
        Me.MarkerGroup.Controls.Add(Me.BpmMaxLabel)
        Me.MarkerGroup.Controls.Add(Me.BpmUnitLabel)
        Me.MarkerGroup.Controls.Add(Me.BpmHintLabel)
        resources.ApplyResources(Me.MarkerGroup, ResourceStrings.GetString(320250605))
        Me.MarkerGroup.Name = ResourceStrings.GetString(320250605)
        Me.MarkerGroup.TabStop = False
        '
        'MixMarkerSpin
        '
        resources.ApplyResources(Me.MixMarkerSpin, ResourceStrings.GetString(320250621))
        Me.MixMarkerSpin.Name = ResourceStrings.GetString(320250621)
        Me.MixMarkerSpin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.MixMarkerSpin.Properties.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.MixMarkerSpin.Properties.Mask.EditMask = resources.GetString(ResourceStrings.GetString(320250567))
        Me.MixMarkerSpin.Properties.MinValue = New Decimal(New Integer() {60, 0, 0, -2147483648})
        '
        'StartMarkerSpin
        '
        resources.ApplyResources(Me.StartMarkerSpin, ResourceStrings.GetString(320250550))
        Me.StartMarkerSpin.Name = ResourceStrings.GetString(320250550)
        Me.StartMarkerSpin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.StartMarkerSpin.Properties.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.StartMarkerSpin.Properties.Mask.EditMask = resources.GetString(ResourceStrings.GetString(320250526))
        Me.StartMarkerSpin.Properties.MinValue = New Decimal(New Integer() {60, 0, 0, -2147483648})
        '
        'RangeLabel
        '
        resources.ApplyResources(Me.RangeLabel, "lblSecondstofade")
        Me.RangeLabel.Name = "lblSecondstofade"
        '
        'BpmRangeTrack
        '
        resources.ApplyResources(Me.BpmRangeTrack, "rbBPM")
        Me.BpmRangeTrack.Name = "rbBPM"
        Me.BpmRangeTrack.Properties.Maximum = 250
        Me.BpmRangeTrack.Properties.ShowValueToolTip = True
        Me.BpmRangeTrack.Properties.TickFrequency = 10
        Me.BpmRangeTrack.Properties.TickStyle = System.Windows.Forms.TickStyle.None
        Me.BpmRangeTrack.Value = New DevExpress.XtraEditors.Repository.TrackBarRange(50, 180)
        '
        'BpmMinLabel
        '
        resources.ApplyResources(Me.BpmMinLabel, "Label24")
        Me.BpmMinLabel.Name = "Label24"
        '
        'BpmMaxLabel
        '
        resources.ApplyResources(Me.BpmMaxLabel, "Label25")
        Me.BpmMaxLabel.Name = "Label25"
        '
        'BpmUnitLabel
        '
        resources.ApplyResources(Me.BpmUnitLabel, "Label26")
        Me.BpmUnitLabel.Name = "Label26"
        '
        'BpmHintLabel
        '
        resources.ApplyResources(Me.BpmHintLabel, "Label27")
        Me.BpmHintLabel.Name = "Label27"
        '
        'TabPageQuickButtons
        '
        Me.TabPageQuickButtons.BackgroundImage = ImageResources.Background
        Me.TabPageQuickButtons.Controls.Add(Me.WaveformCheck)
        Me.TabPageQuickButtons.Controls.Add(Me.QuickShowTimeCheck)
        Me.TabPageQuickButtons.Controls.Add(Me.QuickButtonColorGroup)
        Me.TabPageQuickButtons.Controls.Add(Me.PlayerColorGroup)
        resources.ApplyResources(Me.TabPageQuickButtons, "TabPage5")
        Me.TabPageQuickButtons.Name = "TabPage5"
        Me.TabPageQuickButtons.UseVisualStyleBackColor = True
        '
        'WaveformCheck
        '
        resources.ApplyResources(Me.WaveformCheck, ResourceStrings.GetString(320250861))
        Me.WaveformCheck.Name = ResourceStrings.GetString(320250861)
        Me.WaveformCheck.UseVisualStyleBackColor = True
        '
        'QuickShowTimeCheck
        '
        resources.ApplyResources(Me.QuickShowTimeCheck, ResourceStrings.GetString(320250866))
        Me.QuickShowTimeCheck.Name = ResourceStrings.GetString(320250866)
        Me.QuickShowTimeCheck.UseVisualStyleBackColor = True
        '
        'QuickButtonColorGroup
        '
        Me.QuickButtonColorGroup.Controls.Add(Me.PlayerFontButton)
        Me.QuickButtonColorGroup.Controls.Add(Me.GridFontButton)
        Me.QuickButtonColorGroup.Controls.Add(Me.QuickFontButton)
        resources.ApplyResources(Me.QuickButtonColorGroup, "GroupBox3")
        Me.QuickButtonColorGroup.Name = "GroupBox3"
        Me.QuickButtonColorGroup.TabStop = False
        '
        'PlayerFontButton
        '
        resources.ApplyResources(Me.PlayerFontButton, "Button20")
        Me.PlayerFontButton.Name = "Button20"
        Me.PlayerFontButton.UseVisualStyleBackColor = True
        '
        'GridFontButton
        '
        resources.ApplyResources(Me.GridFontButton, "Button19")
        Me.GridFontButton.Name = "Button19"
        Me.GridFontButton.UseVisualStyleBackColor = True
        '
        'QuickFontButton
        '
        resources.ApplyResources(Me.QuickFontButton, "Button18")
        Me.QuickFontButton.Name = "Button18"
        Me.QuickFontButton.UseVisualStyleBackColor = True
        '
        'PlayerColorGroup
        '
        Me.PlayerColorGroup.Controls.Add(Me.WaveformColorButton)
        Me.PlayerColorGroup.Controls.Add(Me.QuickTimeBackButton)
        Me.PlayerColorGroup.Controls.Add(Me.QuickProgressButton)
        Me.PlayerColorGroup.Controls.Add(Me.QuickTimeForeButton)
        Me.PlayerColorGroup.Controls.Add(Me.QuickPlayingButton)
        Me.PlayerColorGroup.Controls.Add(Me.QuickColorButton)
        resources.ApplyResources(Me.PlayerColorGroup, "GroupBox2")
        Me.PlayerColorGroup.Name = "GroupBox2"
        Me.PlayerColorGroup.TabStop = False
        '
        'WaveformColorButton
        '
        resources.ApplyResources(Me.WaveformColorButton, "Button1")
        Me.WaveformColorButton.Name = "Button1"
        Me.WaveformColorButton.UseVisualStyleBackColor = True
        '
        'QuickTimeBackButton
        '
        resources.ApplyResources(Me.QuickTimeBackButton, "btnSetQuickButtonTimerBackgroundColour")
        Me.QuickTimeBackButton.Name = "btnSetQuickButtonTimerBackgroundColour"
        Me.QuickTimeBackButton.UseVisualStyleBackColor = True
        '
        'QuickProgressButton
        '
        resources.ApplyResources(Me.QuickProgressButton, "btnFrontCol")
        Me.QuickProgressButton.Name = "btnFrontCol"
        Me.QuickProgressButton.UseVisualStyleBackColor = True
        '
        'QuickTimeForeButton
        '
        resources.ApplyResources(Me.QuickTimeForeButton, "btnSetQuickButtonTimerForegroundColor")
        Me.QuickTimeForeButton.Name = "btnSetQuickButtonTimerForegroundColor"
        Me.QuickTimeForeButton.UseVisualStyleBackColor = True
        '
        'QuickPlayingButton
        '
        resources.ApplyResources(Me.QuickPlayingButton, "btnBackCol")
        Me.QuickPlayingButton.Name = "btnBackCol"
        Me.QuickPlayingButton.UseVisualStyleBackColor = True
        '
        'QuickColorButton
        '
        resources.ApplyResources(Me.QuickColorButton, "btnQuickButtonC1")
        Me.QuickColorButton.Name = "btnQuickButtonC1"
        Me.QuickColorButton.UseVisualStyleBackColor = True
        '
        'TabPagePalette
        '
        Me.TabPagePalette.BackgroundImage = ImageResources.Background
        Me.TabPagePalette.Controls.Add(Me.PaletteHintLabel)
        Me.TabPagePalette.Controls.Add(Me.OutputTypeBox)
        Me.TabPagePalette.Controls.Add(Me.PreviewFlagsBox)
        Me.TabPagePalette.Controls.Add(Me.PaletteFlagsBox)
        Me.TabPagePalette.Controls.Add(Me.Player2FlagsBox)
        Me.TabPagePalette.Controls.Add(Me.Player1FlagsBox)
        Me.TabPagePalette.Controls.Add(Me.Palette1Label)
        Me.TabPagePalette.Controls.Add(Me.QuickButtonDeviceBox)
        Me.TabPagePalette.Controls.Add(Me.Palette2Label)
        Me.TabPagePalette.Controls.Add(Me.Palette3Label)
        Me.TabPagePalette.Controls.Add(Me.PreviewDeviceLabel)
        Me.TabPagePalette.Controls.Add(Me.PreviewDeviceBox)
        Me.TabPagePalette.Controls.Add(Me.Player2DeviceBox)
        Me.TabPagePalette.Controls.Add(Me.Player1DeviceBox)
        resources.ApplyResources(Me.TabPagePalette, "TabPage7")
        Me.TabPagePalette.Name = "TabPage7"
        Me.TabPagePalette.UseVisualStyleBackColor = True
        '
        'PaletteHintLabel
        '
        resources.ApplyResources(Me.PaletteHintLabel, "Label10")
        Me.PaletteHintLabel.Name = "Label10"
        '
        'OutputTypeBox
        '
        Me.OutputTypeBox.FormattingEnabled = True
        resources.ApplyResources(Me.OutputTypeBox, "cbOutputType")
        Me.OutputTypeBox.Name = "cbOutputType"
        '
        'PreviewFlagsBox
        '
        Me.PreviewFlagsBox.FormattingEnabled = True
        resources.ApplyResources(Me.PreviewFlagsBox, "cbPrelistenChannels")
        Me.PreviewFlagsBox.Name = "cbPrelistenChannels"
        '
        'PaletteFlagsBox
        '
        Me.PaletteFlagsBox.FormattingEnabled = True
        resources.ApplyResources(Me.PaletteFlagsBox, "cbPaletteChannels")
        Me.PaletteFlagsBox.Name = "cbPaletteChannels"
        '
        'Player2FlagsBox
        '
        Me.Player2FlagsBox.FormattingEnabled = True
        resources.ApplyResources(Me.Player2FlagsBox, "cbPlayer2Channels")
        Me.Player2FlagsBox.Name = "cbPlayer2Channels"
        '
        'Player1FlagsBox
        '
        Me.Player1FlagsBox.FormattingEnabled = True
        resources.ApplyResources(Me.Player1FlagsBox, "cbPlayer1Channels")
        Me.Player1FlagsBox.Name = "cbPlayer1Channels"
        '
        'Palette1Label
        '
        resources.ApplyResources(Me.Palette1Label, "Label17")
        Me.Palette1Label.BackColor = System.Drawing.Color.Transparent
        Me.Palette1Label.Name = "Label17"
        '
        'QuickButtonDeviceBox
        '
        Me.QuickButtonDeviceBox.FormattingEnabled = True
        resources.ApplyResources(Me.QuickButtonDeviceBox, "cbQuickButtonDevice")
        Me.QuickButtonDeviceBox.Name = "cbQuickButtonDevice"
        '
        'Palette2Label
        '
        resources.ApplyResources(Me.Palette2Label, ResourceStrings.GetString(320250175))
        Me.Palette2Label.BackColor = System.Drawing.Color.Transparent
        Me.Palette2Label.Name = ResourceStrings.GetString(320250175)
        '
        'Palette3Label
        '
        resources.ApplyResources(Me.Palette3Label, ResourceStrings.GetString(320250124))
        Me.Palette3Label.BackColor = System.Drawing.Color.Transparent
        Me.Palette3Label.Name = ResourceStrings.GetString(320250124)
        '
        'PreviewDeviceLabel
        '
        resources.ApplyResources(Me.PreviewDeviceLabel, "KryptonLabel2")
        Me.PreviewDeviceLabel.BackColor = System.Drawing.Color.Transparent
        Me.PreviewDeviceLabel.Name = "KryptonLabel2"
        '
        'PreviewDeviceBox
        '
        Me.PreviewDeviceBox.FormattingEnabled = True
        resources.ApplyResources(Me.PreviewDeviceBox, "cbPreviewDevice")
        Me.PreviewDeviceBox.Name = "cbPreviewDevice"
        '
        'Player2DeviceBox
        '
        Me.Player2DeviceBox.FormattingEnabled = True
        resources.ApplyResources(Me.Player2DeviceBox, "cbPlayer2Device")
        Me.Player2DeviceBox.Name = "cbPlayer2Device"
        '
        'Player1DeviceBox
        '
        Me.Player1DeviceBox.FormattingEnabled = True
        resources.ApplyResources(Me.Player1DeviceBox, "cbPlayer1Device")
        Me.Player1DeviceBox.Name = "cbPlayer1Device"
        '
        'TabPageTools
        '
        Me.TabPageTools.BackgroundImage = ImageResources.Background
        Me.TabPageTools.Controls.Add(Me.RemoveFolderButton)
        Me.TabPageTools.Controls.Add(Me.AddFolderButton)
        Me.TabPageTools.Controls.Add(Me.SyncFolderList)
        Me.TabPageTools.Controls.Add(Me.SyncFolderLabel)
        resources.ApplyResources(Me.TabPageTools, "TabPage3")
        Me.TabPageTools.Name = "TabPage3"
        Me.TabPageTools.UseVisualStyleBackColor = True
        '
        'RemoveFolderButton
        '
        resources.ApplyResources(Me.RemoveFolderButton, ResourceStrings.GetString(320250329))
        Me.RemoveFolderButton.Name = ResourceStrings.GetString(320250329)
        Me.RemoveFolderButton.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Black
        Me.RemoveFolderButton.Values.Text = resources.GetString(ResourceStrings.GetString(320250302))
        '
        'AddFolderButton
        '
        resources.ApplyResources(Me.AddFolderButton, ResourceStrings.GetString(320250271))
        Me.AddFolderButton.Name = ResourceStrings.GetString(320250271)
        Me.AddFolderButton.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Black
        Me.AddFolderButton.Values.Text = resources.GetString(ResourceStrings.GetString(320253545))
        '
        'SyncFolderList
        '
        resources.ApplyResources(Me.SyncFolderList, "ListBoxControl1")
        Me.SyncFolderList.Name = "ListBoxControl1"
        '
        'SyncFolderLabel
        '
        resources.ApplyResources(Me.SyncFolderLabel, "Label9")
        Me.SyncFolderLabel.Name = "Label9"
        '
        'MainTabs
        '
        resources.ApplyResources(Me.MainTabs, "TabControl1")
        Me.MainTabs.Controls.Add(Me.TabPageTools)
        Me.MainTabs.Controls.Add(Me.TabPagePalette)
        Me.MainTabs.Controls.Add(Me.TabPageQuickButtons)
        Me.MainTabs.Controls.Add(Me.TabPageRipping)
        Me.MainTabs.Controls.Add(Me.TabPageRights)
        Me.MainTabs.Controls.Add(Me.TabPageSync)
        Me.MainTabs.Controls.Add(Me.TabPageDevices)
        Me.MainTabs.Controls.Add(Me.TabPageLicense)
        Me.MainTabs.Multiline = True
        Me.MainTabs.Name = "TabControl1"
        Me.MainTabs.SelectedIndex = 0
        '
        'CloseButton
        '
        resources.ApplyResources(Me.CloseButton, "KryptonButton1")
        Me.CloseButton.Name = "KryptonButton1"
        Me.CloseButton.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Black
        Me.CloseButton.Values.Text = resources.GetString(ResourceStrings.GetString(320253441))
        '
        'frmSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = ImageResources.Background
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.MainTabs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmSettings"
        Me.TabPageLicense.ResumeLayout(False)
        Me.TabPageDevices.ResumeLayout(False)
        Me.TabPageDevices.PerformLayout()
        Me.TabPageSync.ResumeLayout(False)
        Me.TabPageSync.PerformLayout()
        CType(Me.UsersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageRights.ResumeLayout(False)
        Me.TabPageRights.PerformLayout()
        Me.TabPageRipping.ResumeLayout(False)
        Me.DeviceGroup.ResumeLayout(False)
        Me.DeviceGroup.PerformLayout()
        CType(Me.AlertAmberSpin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AlertRedSpin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FadingTimeSpin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedTurnSpin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MarkerGroup.ResumeLayout(False)
        Me.MarkerGroup.PerformLayout()
        CType(Me.MixMarkerSpin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartMarkerSpin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BpmRangeTrack.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BpmRangeTrack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageQuickButtons.ResumeLayout(False)
        Me.TabPageQuickButtons.PerformLayout()
        Me.QuickButtonColorGroup.ResumeLayout(False)
        Me.PlayerColorGroup.ResumeLayout(False)
        Me.TabPagePalette.ResumeLayout(False)
        Me.TabPagePalette.PerformLayout()
        Me.TabPageTools.ResumeLayout(False)
        Me.TabPageTools.PerformLayout()
        CType(Me.SyncFolderList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainTabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents FontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents CellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents HeaderStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents AlternateCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents TabPageLicense As System.Windows.Forms.TabPage
    Friend WithEvents DeactivateButton As System.Windows.Forms.Button
    Friend WithEvents LicenseInfoBox As ComponentFactory.Krypton.Toolkit.KryptonRichTextBox
    Friend WithEvents TabPageDevices As System.Windows.Forms.TabPage
    Friend WithEvents CronDescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents CronLabel As System.Windows.Forms.Label
    Friend WithEvents CronExpressionBox As System.Windows.Forms.TextBox
    Friend WithEvents BaseDirectoryBox As System.Windows.Forms.TextBox
    Friend WithEvents EndPointCodeBox As System.Windows.Forms.TextBox
    Friend WithEvents ApplyEndPointButton As System.Windows.Forms.Button
    Friend WithEvents EndPointLabel As System.Windows.Forms.Label
    Friend WithEvents BrowseBaseDirectoryButton As System.Windows.Forms.Button
    Friend WithEvents BaseDirectoryLabel As System.Windows.Forms.Label
    Friend WithEvents TabPageSync As System.Windows.Forms.TabPage
    Friend WithEvents SaveRightsButton As System.Windows.Forms.Button
    Friend WithEvents UserButton As System.Windows.Forms.Button
    Friend WithEvents AddUserButton As System.Windows.Forms.Button
    Friend WithEvents UserNameLabel As System.Windows.Forms.Label
    Friend WithEvents UserNameBox As System.Windows.Forms.TextBox
    Friend WithEvents UsersGrid As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents RightsList As System.Windows.Forms.CheckedListBox
    Friend WithEvents TabPageRights As System.Windows.Forms.TabPage
    Friend WithEvents RightsHintLabel As System.Windows.Forms.Label
    Friend WithEvents RightsLabel As System.Windows.Forms.Label
    Friend WithEvents RippingBitrateBox As System.Windows.Forms.ComboBox
    Friend WithEvents RippingFormatBox As System.Windows.Forms.ComboBox
    Friend WithEvents ImportCdsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ImportRemovableCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageRipping As System.Windows.Forms.TabPage
    Friend WithEvents DeviceGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Player1Label As System.Windows.Forms.Label
    Friend WithEvents Player2Label As System.Windows.Forms.Label
    Friend WithEvents QuickButtonLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewLabel As System.Windows.Forms.Label
    Friend WithEvents FlashFinalCheck As System.Windows.Forms.CheckBox
    Friend WithEvents OnEjectLabel As System.Windows.Forms.Label
    Friend WithEvents OnEjectBox As System.Windows.Forms.ComboBox
    Friend WithEvents MarkerGroup As System.Windows.Forms.GroupBox
    Friend WithEvents MixMarkerSpin As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents StartMarkerSpin As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents RangeLabel As System.Windows.Forms.Label
    Friend WithEvents BpmRangeTrack As DevExpress.XtraEditors.RangeTrackBarControl
    Friend WithEvents BpmMinLabel As System.Windows.Forms.Label
    Friend WithEvents BpmMaxLabel As System.Windows.Forms.Label
    Friend WithEvents BpmUnitLabel As System.Windows.Forms.Label
    Friend WithEvents BpmHintLabel As System.Windows.Forms.Label
    Friend WithEvents TabPageQuickButtons As System.Windows.Forms.TabPage
    Friend WithEvents QuickButtonColorGroup As System.Windows.Forms.GroupBox
    Friend WithEvents PlayerColorGroup As System.Windows.Forms.GroupBox
    Friend WithEvents WaveformColorButton As System.Windows.Forms.Button
    Friend WithEvents QuickTimeBackButton As System.Windows.Forms.Button
    Friend WithEvents QuickProgressButton As System.Windows.Forms.Button
    Friend WithEvents QuickTimeForeButton As System.Windows.Forms.Button
    Friend WithEvents QuickPlayingButton As System.Windows.Forms.Button
    Friend WithEvents QuickColorButton As System.Windows.Forms.Button
    Friend WithEvents QuickFontButton As System.Windows.Forms.Button
    Friend WithEvents GridFontButton As System.Windows.Forms.Button
    Friend WithEvents PlayerFontButton As System.Windows.Forms.Button
    Friend WithEvents TabPagePalette As System.Windows.Forms.TabPage
    Friend WithEvents Palette1Label As System.Windows.Forms.Label
    Friend WithEvents QuickButtonDeviceBox As System.Windows.Forms.ComboBox
    Friend WithEvents Palette2Label As System.Windows.Forms.Label
    Friend WithEvents Palette3Label As System.Windows.Forms.Label
    Friend WithEvents PreviewDeviceLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewDeviceBox As System.Windows.Forms.ComboBox
    Friend WithEvents Player2DeviceBox As System.Windows.Forms.ComboBox
    Friend WithEvents Player1DeviceBox As System.Windows.Forms.ComboBox
    Friend WithEvents TabPageTools As System.Windows.Forms.TabPage
    Friend WithEvents SyncFolderList As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents SyncFolderLabel As System.Windows.Forms.Label
    Friend WithEvents MainTabs As System.Windows.Forms.TabControl
    Friend WithEvents WaveformCheck As System.Windows.Forms.CheckBox
    Friend WithEvents QuickShowTimeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FadingTimeSpin As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents RedTurnSpin As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents FadingLabel As System.Windows.Forms.Label
    Friend WithEvents RedTurnLabel As System.Windows.Forms.Label
    Friend WithEvents AlertRedLabel As System.Windows.Forms.Label
    Friend WithEvents AlertAmberLabel As System.Windows.Forms.Label
    Friend WithEvents AlertAmberSpin As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents AlertRedSpin As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents OutputTypeBox As System.Windows.Forms.ComboBox
    Friend WithEvents PreviewFlagsBox As System.Windows.Forms.ComboBox
    Friend WithEvents PaletteFlagsBox As System.Windows.Forms.ComboBox
    Friend WithEvents Player2FlagsBox As System.Windows.Forms.ComboBox
    Friend WithEvents Player1FlagsBox As System.Windows.Forms.ComboBox
    Friend WithEvents PaletteHintLabel As System.Windows.Forms.Label
    Friend WithEvents CloseButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents RemoveFolderButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents AddFolderButton As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
