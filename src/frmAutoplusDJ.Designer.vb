Partial Class frmAutoplusDJ
  Inherits System.Windows.Forms.Form

  <DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me._components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoplusDJ))
    Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320261739), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320261709), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo3 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(String.Empty, Infragistics.Win.ToolTipImage.[Default], ResourceStrings.GetString(320261674), Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo4 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320261693), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo5 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320261636), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo6 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320261868), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo7 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320261857), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo8 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320261796), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo9 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320261767), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo10 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320262012), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Dim UltraToolTipInfo11 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(ResourceStrings.GetString(320261983), Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default])
    Me.MainSplitContainer = New System.Windows.Forms.SplitContainer()
    Me.ShufflePictureBox = New System.Windows.Forms.PictureBox()
    Me.SetupPictureBox = New System.Windows.Forms.PictureBox()
    Me.TopHeader = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
    Me.ButtonSpec = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
    Me.ThemePalette = New ComponentFactory.Krypton.Toolkit.KryptonPalette(Me._components)
    Me.DragTargetGrid = New TenTec.Windows.iGridLib.iGrid()
    Me.SecondarySplitContainer = New System.Windows.Forms.SplitContainer()
    Me.ImportFolderPictureBox = New System.Windows.Forms.PictureBox()
    Me.OpenPlaylistPictureBox = New System.Windows.Forms.PictureBox()
    Me.ImportFilesPictureBox = New System.Windows.Forms.PictureBox()
    Me.SearchPictureBox = New System.Windows.Forms.PictureBox()
    Me.RescanPictureBox = New System.Windows.Forms.PictureBox()
    Me.BottomHeader = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
    Me.SelectorComboBox = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
    Me.SearchTextBox = New ComponentFactory.Krypton.Toolkit.KryptonTextBox()
    Me.MainGrid = New TenTec.Windows.iGridLib.iGrid()
    Me.IconList = New System.Windows.Forms.ImageList(Me._components)
    Me.NewPlaylistPictureBox = New System.Windows.Forms.PictureBox()
    Me.PlaylistComboBox = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
    Me.SavePlaylistNamePictureBox = New System.Windows.Forms.PictureBox()
    Me.DeletePlaylistPictureBox = New System.Windows.Forms.PictureBox()
    Me.MainPanel = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
    Me.SideHeader = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
    Me.CollapsePadsButton = New ComponentFactory.Krypton.Toolkit.ButtonSpecAny()
    Me.SelectedCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
    Me.AlternateHeaderStyle = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
    Me.FooterCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
    Me.CellStyleDefault = New TenTec.Windows.iGridLib.iGCellStyle(True)
    Me.ColumnHeaderStyle = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
    Me.AlternateCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
    Me.PadContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
    Me.ClearPadMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.RefreshTimer = New System.Windows.Forms.Timer(Me._components)
    Me.TrackContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
    Me.AddFilesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.GetSeparatorTwo = New System.Windows.Forms.ToolStripSeparator()
    Me.RemoveSelectedMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.GetSeparatorFour = New System.Windows.Forms.ToolStripSeparator()
    Me.ClearQueueMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ActionButton = New ComponentFactory.Krypton.Toolkit.KryptonButton()
    Me.HintToolTip = New System.Windows.Forms.ToolTip(Me._components)
    Me.LibraryContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
    Me.EditTagsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.GetSeparatorThree = New System.Windows.Forms.ToolStripSeparator()
    Me.RipCdMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ScanDeviceMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.SetupContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
    Me.LoginMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.SettingsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.GetSeparatorOne = New System.Windows.Forms.ToolStripSeparator()
    Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.GetLayoutTop = New System.Windows.Forms.TableLayoutPanel()
    Me.GetLayoutBottom = New System.Windows.Forms.TableLayoutPanel()
    Me.ToolTipManager = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me._components)
    Me.PollTimer = New System.Windows.Forms.Timer(Me._components)
    Me.PrimaryMenuItems = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
    Me.SecondaryMenuItems = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
    Me.MenuHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
    Me.ConfirmDialog = New ComponentFactory.Krypton.Toolkit.KryptonTaskDialog()
    Me.ScanTimer = New System.Windows.Forms.Timer(Me._components)
    Me.ExportDialog = New System.Windows.Forms.SaveFileDialog()
    Me.ListContextMenu = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu()
    Me.ListMenuHeading = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading()
    Me.ListMenuItems = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
    Me.OpenPlaylistFileMenuItem = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
    Me.SavePlaylistFileMenuItem = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
    CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.MainSplitContainer.Panel1.SuspendLayout()
    Me.MainSplitContainer.Panel2.SuspendLayout()
    Me.MainSplitContainer.SuspendLayout()
    CType(Me.ShufflePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SetupPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DragTargetGrid, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SecondarySplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SecondarySplitContainer.Panel1.SuspendLayout()
    Me.SecondarySplitContainer.Panel2.SuspendLayout()
    Me.SecondarySplitContainer.SuspendLayout()
    CType(Me.ImportFolderPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.OpenPlaylistPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ImportFilesPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SearchPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RescanPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SelectorComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.MainGrid, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.NewPlaylistPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PlaylistComboBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SavePlaylistNamePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DeletePlaylistPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.MainPanel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PadContextMenu.SuspendLayout()
    Me.TrackContextMenu.SuspendLayout()
    Me.LibraryContextMenu.SuspendLayout()
    Me.SetupContextMenu.SuspendLayout()
    Me.GetLayoutBottom.SuspendLayout()
    Me.SuspendLayout()
    '
    'MainSplitContainer
    '
    resources.ApplyResources(Me.MainSplitContainer, "SplitContainer1")
    Me.MainSplitContainer.Name = "SplitContainer1"
    '
    'MainSplitContainer.Panel1
    '
    Me.MainSplitContainer.Panel1.BackColor = System.Drawing.Color.Black
    Me.MainSplitContainer.Panel1.Controls.Add(Me.ShufflePictureBox)
    Me.MainSplitContainer.Panel1.Controls.Add(Me.SetupPictureBox)
    Me.MainSplitContainer.Panel1.Controls.Add(Me.TopHeader)
    Me.MainSplitContainer.Panel1.Controls.Add(Me.DragTargetGrid)
    '
    'MainSplitContainer.Panel2
    '
    Me.MainSplitContainer.Panel2.BackColor = System.Drawing.Color.Orange
    Me.MainSplitContainer.Panel2.Controls.Add(Me.SecondarySplitContainer)
    '
    'ShufflePictureBox
    '
    resources.ApplyResources(Me.ShufflePictureBox, "pbx383_Logo")
    Me.ShufflePictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.ShufflePictureBox.Image = CType(ImageResources.ArtImage(), System.Drawing.Image)
    Me.ShufflePictureBox.Name = "pbx383_Logo"
    Me.ShufflePictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo1, ResourceStrings.GetString(320261915))
    Me.ToolTipManager.SetUltraToolTip(Me.ShufflePictureBox, UltraToolTipInfo1)
    '
    'SetupPictureBox
    '
    resources.ApplyResources(Me.SetupPictureBox, "pbx383_DJSETUP")
    Me.SetupPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.SetupPictureBox.Image = CType(ImageResources.WaveImage(), System.Drawing.Image)
    Me.SetupPictureBox.Name = "pbx383_DJSETUP"
    Me.SetupPictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo2, ResourceStrings.GetString(320262131))
    Me.ToolTipManager.SetUltraToolTip(Me.SetupPictureBox, UltraToolTipInfo2)
    '
    'TopHeader
    '
    resources.ApplyResources(Me.TopHeader, "pnlPlayerHeader")
    Me.TopHeader.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.ButtonSpec})
    Me.TopHeader.Name = "pnlPlayerHeader"
    Me.TopHeader.KryptonContextMenu = Me.ListContextMenu
    Me.TopHeader.Palette = Me.ThemePalette
    Me.TopHeader.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Custom
    Me.TopHeader.Values.Description = resources.GetString("pnlPlayerHeader.Values.Description")
    Me.TopHeader.Values.Heading = resources.GetString("pnlPlayerHeader.Values.Heading")
    Me.TopHeader.Values.Image = CType(resources.GetObject("pnlPlayerHeader.Values.Image"), System.Drawing.Image)
    '
    'ButtonSpec
    '
    resources.ApplyResources(Me.ButtonSpec, "ButtonSpecAny11")
    Me.ButtonSpec.Image = CType(ImageResources.BrowserButtonImage(), System.Drawing.Image)
    Me.ButtonSpec.UniqueName = "BrowserFilesystem"
    '
    'ThemePalette
    '
    Me.ThemePalette.BasePaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.SparkleBlue
    '
    'DragTargetGrid
    '
    Me.DragTargetGrid.AllowDrop = True
    resources.ApplyResources(Me.DragTargetGrid, "vDJ_Suchergebnis")
    Me.DragTargetGrid.BackColor = System.Drawing.Color.Black
    Me.DragTargetGrid.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.None
    Me.DragTargetGrid.DefaultAutoGroupRow.Height = 27
    Me.DragTargetGrid.DefaultRow.Height = CType(resources.GetObject("vDJ_Suchergebnis.DefaultRow.Height"), Integer)
    Me.DragTargetGrid.DefaultRow.NormalCellHeight = CType(resources.GetObject("vDJ_Suchergebnis.DefaultRow.NormalCellHeight"), Integer)
    Me.DragTargetGrid.ForeColor = System.Drawing.Color.White
    Me.DragTargetGrid.Header.Appearance = TenTec.Windows.iGridLib.iGControlPaintAppearance.[Default]
    Me.DragTargetGrid.Header.BackColor = System.Drawing.Color.Black
    Me.DragTargetGrid.Header.DrawSystem = False
    Me.DragTargetGrid.Header.ForeColor = System.Drawing.Color.White
    Me.DragTargetGrid.Header.Height = CType(resources.GetObject("vDJ_Suchergebnis.Header.Height"), Integer)
    Me.DragTargetGrid.Name = "vDJ_Suchergebnis"
    Me.DragTargetGrid.ScrollBarSettings.BackColor = System.Drawing.Color.Black
    Me.DragTargetGrid.ScrollBarSettings.ForeColor = System.Drawing.Color.Gray
    Me.DragTargetGrid.ScrollBarSettings.Opacity = 0.5R
    Me.DragTargetGrid.ScrollBarSettings.UseXPStyles = False
    resources.ApplyResources(UltraToolTipInfo3, ResourceStrings.GetString(320261291))
    Me.ToolTipManager.SetUltraToolTip(Me.DragTargetGrid, UltraToolTipInfo3)
    '
    'SecondarySplitContainer
    '
    Me.SecondarySplitContainer.BackColor = System.Drawing.Color.Black
    resources.ApplyResources(Me.SecondarySplitContainer, "SplitContainer2")
    Me.SecondarySplitContainer.Name = "SplitContainer2"
    '
    'SecondarySplitContainer.Panel1
    '
    Me.SecondarySplitContainer.Panel1.BackColor = System.Drawing.Color.Black
    Me.SecondarySplitContainer.Panel1.Controls.Add(Me.ImportFolderPictureBox)
    Me.SecondarySplitContainer.Panel1.Controls.Add(Me.OpenPlaylistPictureBox)
    Me.SecondarySplitContainer.Panel1.Controls.Add(Me.ImportFilesPictureBox)
    Me.SecondarySplitContainer.Panel1.Controls.Add(Me.SearchPictureBox)
    Me.SecondarySplitContainer.Panel1.Controls.Add(Me.RescanPictureBox)
    Me.SecondarySplitContainer.Panel1.Controls.Add(Me.BottomHeader)
    Me.SecondarySplitContainer.Panel1.Controls.Add(Me.SelectorComboBox)
    Me.SecondarySplitContainer.Panel1.Controls.Add(Me.SearchTextBox)
    Me.SecondarySplitContainer.Panel1.Controls.Add(Me.MainGrid)
    '
    'SecondarySplitContainer.Panel2
    '
    Me.SecondarySplitContainer.Panel2.BackColor = System.Drawing.Color.Black
    Me.SecondarySplitContainer.Panel2.Controls.Add(Me.NewPlaylistPictureBox)
    Me.SecondarySplitContainer.Panel2.Controls.Add(Me.PlaylistComboBox)
    Me.SecondarySplitContainer.Panel2.Controls.Add(Me.SavePlaylistNamePictureBox)
    Me.SecondarySplitContainer.Panel2.Controls.Add(Me.DeletePlaylistPictureBox)
    Me.SecondarySplitContainer.Panel2.Controls.Add(Me.MainPanel)
    Me.SecondarySplitContainer.Panel2.Controls.Add(Me.SideHeader)
    '
    'ImportFolderPictureBox
    '
    resources.ApplyResources(Me.ImportFolderPictureBox, "pbx383_AddAsFolder")
    Me.ImportFolderPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.ImportFolderPictureBox.Image = CType(ImageResources.FolderImage(), System.Drawing.Image)
    Me.ImportFolderPictureBox.Name = "pbx383_AddAsFolder"
    Me.ImportFolderPictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo4, ResourceStrings.GetString(320261483))
    Me.ToolTipManager.SetUltraToolTip(Me.ImportFolderPictureBox, UltraToolTipInfo4)
    '
    'OpenPlaylistPictureBox
    '
    resources.ApplyResources(Me.OpenPlaylistPictureBox, "pbx383_Playlists")
    Me.OpenPlaylistPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.OpenPlaylistPictureBox.Image = CType(ImageResources.PlaylistsImage(), System.Drawing.Image)
    Me.OpenPlaylistPictureBox.Name = "pbx383_Playlists"
    Me.OpenPlaylistPictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo5, ResourceStrings.GetString(320261442))
    Me.ToolTipManager.SetUltraToolTip(Me.OpenPlaylistPictureBox, UltraToolTipInfo5)
    '
    'ImportFilesPictureBox
    '
    resources.ApplyResources(Me.ImportFilesPictureBox, "pbx383_History")
    Me.ImportFilesPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.ImportFilesPictureBox.Image = CType(ImageResources.HistoryImage(), System.Drawing.Image)
    Me.ImportFilesPictureBox.Name = "pbx383_History"
    Me.ImportFilesPictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo6, ResourceStrings.GetString(320261426))
    Me.ToolTipManager.SetUltraToolTip(Me.ImportFilesPictureBox, UltraToolTipInfo6)
    '
    'SearchPictureBox
    '
    resources.ApplyResources(Me.SearchPictureBox, "pbx383_Suche")
    Me.SearchPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.SearchPictureBox.Image = CType(ImageResources.SearchImage(), System.Drawing.Image)
    Me.SearchPictureBox.Name = "pbx383_Suche"
    Me.SearchPictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo7, ResourceStrings.GetString(320261628))
    Me.ToolTipManager.SetUltraToolTip(Me.SearchPictureBox, UltraToolTipInfo7)
    '
    'RescanPictureBox
    '
    resources.ApplyResources(Me.RescanPictureBox, "krypton_BrowserHeader")
    Me.RescanPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.RescanPictureBox.Image = CType(ImageResources.ReloadImage(), System.Drawing.Image)
    Me.RescanPictureBox.Name = "krypton_BrowserHeader"
    Me.RescanPictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo8, ResourceStrings.GetString(320261588))
    Me.ToolTipManager.SetUltraToolTip(Me.RescanPictureBox, UltraToolTipInfo8)
    '
    'BottomHeader
    '
    resources.ApplyResources(Me.BottomHeader, "pnlSearchHeader")
    Me.BottomHeader.Name = "pnlSearchHeader"
    Me.BottomHeader.Palette = Me.ThemePalette
    Me.BottomHeader.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Custom
    Me.BottomHeader.Values.Description = resources.GetString("pnlSearchHeader.Values.Description")
    Me.BottomHeader.Values.Heading = resources.GetString("pnlSearchHeader.Values.Heading")
    Me.BottomHeader.Values.Image = CType(resources.GetObject("pnlSearchHeader.Values.Image"), System.Drawing.Image)
    '
    'SelectorComboBox
    '
    resources.ApplyResources(Me.SelectorComboBox, "kdm383_Searchbox")
    Me.SelectorComboBox.DropDownWidth = 156
    Me.SelectorComboBox.Name = "kdm383_Searchbox"
    Me.SelectorComboBox.Palette = Me.ThemePalette
    Me.SelectorComboBox.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Custom
    Me.SelectorComboBox.StateActive.ComboBox.Content.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SelectorComboBox.StateCommon.ComboBox.Back.Color1 = System.Drawing.Color.Black
    Me.SelectorComboBox.StateCommon.ComboBox.Border.Color1 = System.Drawing.Color.Gray
    Me.SelectorComboBox.StateCommon.ComboBox.Border.Color2 = System.Drawing.Color.Gray
    Me.SelectorComboBox.StateCommon.ComboBox.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
    Me.SelectorComboBox.StateCommon.ComboBox.Border.Rounding = 2
    Me.SelectorComboBox.StateCommon.ComboBox.Border.Width = 1
    Me.SelectorComboBox.StateCommon.ComboBox.Content.Color1 = System.Drawing.Color.White
    Me.SelectorComboBox.StateCommon.ComboBox.Content.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SelectorComboBox.StateCommon.DropBack.Color1 = System.Drawing.Color.Black
    Me.SelectorComboBox.StateCommon.DropBack.Color2 = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.SelectorComboBox.StateCommon.Item.Back.Color1 = System.Drawing.Color.Black
    Me.SelectorComboBox.StateCommon.Item.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.SelectorComboBox.StateCommon.Item.Border.Color1 = System.Drawing.Color.Gray
    Me.SelectorComboBox.StateCommon.Item.Border.Color2 = System.Drawing.Color.Gray
    Me.SelectorComboBox.StateCommon.Item.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
    Me.SelectorComboBox.StateCommon.Item.Border.Rounding = 1
    Me.SelectorComboBox.StateCommon.Item.Border.Width = 1
    Me.SelectorComboBox.StateCommon.Item.Content.ShortText.Color1 = System.Drawing.Color.White
    Me.SelectorComboBox.StateCommon.Item.Content.ShortText.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SelectorComboBox.StateNormal.ComboBox.Content.Color1 = System.Drawing.Color.Black
    Me.SelectorComboBox.StateNormal.ComboBox.Content.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SelectorComboBox.StateNormal.Item.Content.ShortText.Color1 = System.Drawing.Color.White
    Me.SelectorComboBox.StateNormal.Item.Content.ShortText.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    '
    'SearchTextBox
    '
    resources.ApplyResources(Me.SearchTextBox, "Krypton_SearchInput")
    Me.SearchTextBox.Name = "Krypton_SearchInput"
    Me.SearchTextBox.Palette = Me.ThemePalette
    Me.SearchTextBox.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Custom
    Me.SearchTextBox.StateActive.Back.Color1 = System.Drawing.Color.Black
    Me.SearchTextBox.StateActive.Border.Color1 = System.Drawing.Color.Gray
    Me.SearchTextBox.StateActive.Border.Color2 = System.Drawing.Color.Gray
    Me.SearchTextBox.StateActive.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
    Me.SearchTextBox.StateActive.Border.Rounding = 2
    Me.SearchTextBox.StateActive.Border.Width = 1
    Me.SearchTextBox.StateActive.Content.Color1 = System.Drawing.Color.White
    Me.SearchTextBox.StateActive.Content.Font = New System.Drawing.Font("Arial Rounded MT Bold", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SearchTextBox.StateNormal.Back.Color1 = System.Drawing.Color.Black
    Me.SearchTextBox.StateNormal.Border.Color1 = System.Drawing.Color.Gray
    Me.SearchTextBox.StateNormal.Border.Color2 = System.Drawing.Color.Silver
    Me.SearchTextBox.StateNormal.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
    Me.SearchTextBox.StateNormal.Border.Rounding = 2
    Me.SearchTextBox.StateNormal.Border.Width = 1
    Me.HintToolTip.SetToolTip(Me.SearchTextBox, resources.GetString(ResourceStrings.GetString(320260860)))
    '
    'MainGrid
    '
    resources.ApplyResources(Me.MainGrid, "vDJ_PlaylistSongs")
    Me.MainGrid.BackColor = System.Drawing.Color.Black
    Me.MainGrid.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.None
    Me.MainGrid.DefaultAutoGroupRow.Height = 27
    Me.MainGrid.DefaultRow.Height = CType(resources.GetObject("vDJ_PlaylistSongs.DefaultRow.Height"), Integer)
    Me.MainGrid.DefaultRow.NormalCellHeight = CType(resources.GetObject("vDJ_PlaylistSongs.DefaultRow.NormalCellHeight"), Integer)
    Me.MainGrid.ForeColor = System.Drawing.Color.White
    Me.MainGrid.ForeColorDisabled = System.Drawing.Color.Silver
    Me.MainGrid.Header.Appearance = TenTec.Windows.iGridLib.iGControlPaintAppearance.[Default]
    Me.MainGrid.Header.BackColor = System.Drawing.Color.Black
    Me.MainGrid.Header.DrawSystem = False
    Me.MainGrid.Header.ForeColor = System.Drawing.Color.White
    Me.MainGrid.Header.Height = CType(resources.GetObject("vDJ_PlaylistSongs.Header.Height"), Integer)
    Me.MainGrid.ImageList = Me.IconList
    Me.MainGrid.Name = "vDJ_PlaylistSongs"
    Me.MainGrid.ScrollBarSettings.BackColor = System.Drawing.Color.Black
    Me.MainGrid.ScrollBarSettings.ForeColor = System.Drawing.Color.Silver
    Me.MainGrid.ScrollBarSettings.Opacity = 0.5R
    Me.MainGrid.ScrollBarSettings.UseXPStyles = False
    '
    'IconList
    '
    Me.IconList.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.IconList.TransparentColor = System.Drawing.Color.White
    Me.IconList.Images.SetKeyName(0, "Info-Icon-filled.jpg")
    Me.IconList.Images.SetKeyName(1, "Info-Icon-filled.png")
    '
    'NewPlaylistPictureBox
    '
    resources.ApplyResources(Me.NewPlaylistPictureBox, "pbx383_Previous")
    Me.NewPlaylistPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.NewPlaylistPictureBox.Image = CType(ImageResources.PreviousImage(), System.Drawing.Image)
    Me.NewPlaylistPictureBox.Name = "pbx383_Previous"
    Me.NewPlaylistPictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo9, ResourceStrings.GetString(320260864))
    Me.ToolTipManager.SetUltraToolTip(Me.NewPlaylistPictureBox, UltraToolTipInfo9)
    '
    'PlaylistComboBox
    '
    resources.ApplyResources(Me.PlaylistComboBox, "kryp_PlayMode")
    Me.PlaylistComboBox.DropDownWidth = 156
    Me.PlaylistComboBox.Name = "kryp_PlayMode"
    Me.PlaylistComboBox.Palette = Me.ThemePalette
    Me.PlaylistComboBox.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Custom
    Me.PlaylistComboBox.StateActive.ComboBox.Content.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PlaylistComboBox.StateCommon.ComboBox.Back.Color1 = System.Drawing.Color.Black
    Me.PlaylistComboBox.StateCommon.ComboBox.Border.Color1 = System.Drawing.Color.Gray
    Me.PlaylistComboBox.StateCommon.ComboBox.Border.Color2 = System.Drawing.Color.Gray
    Me.PlaylistComboBox.StateCommon.ComboBox.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
    Me.PlaylistComboBox.StateCommon.ComboBox.Border.Rounding = 2
    Me.PlaylistComboBox.StateCommon.ComboBox.Border.Width = 1
    Me.PlaylistComboBox.StateCommon.ComboBox.Content.Color1 = System.Drawing.Color.White
    Me.PlaylistComboBox.StateCommon.ComboBox.Content.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PlaylistComboBox.StateCommon.DropBack.Color1 = System.Drawing.Color.Black
    Me.PlaylistComboBox.StateCommon.DropBack.Color2 = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.PlaylistComboBox.StateCommon.Item.Back.Color1 = System.Drawing.Color.Black
    Me.PlaylistComboBox.StateCommon.Item.Back.Color2 = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.PlaylistComboBox.StateCommon.Item.Border.Color1 = System.Drawing.Color.Gray
    Me.PlaylistComboBox.StateCommon.Item.Border.Color2 = System.Drawing.Color.Gray
    Me.PlaylistComboBox.StateCommon.Item.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
    Me.PlaylistComboBox.StateCommon.Item.Border.Rounding = 1
    Me.PlaylistComboBox.StateCommon.Item.Border.Width = 1
    Me.PlaylistComboBox.StateCommon.Item.Content.ShortText.Color1 = System.Drawing.Color.White
    Me.PlaylistComboBox.StateCommon.Item.Content.ShortText.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PlaylistComboBox.StateNormal.ComboBox.Content.Color1 = System.Drawing.Color.Black
    Me.PlaylistComboBox.StateNormal.ComboBox.Content.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PlaylistComboBox.StateNormal.Item.Content.ShortText.Color1 = System.Drawing.Color.White
    Me.PlaylistComboBox.StateNormal.Item.Content.ShortText.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    '
    'SavePlaylistNamePictureBox
    '
    resources.ApplyResources(Me.SavePlaylistNamePictureBox, "pbx383_Repeat")
    Me.SavePlaylistNamePictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.SavePlaylistNamePictureBox.Image = CType(ImageResources.RepeatImage(), System.Drawing.Image)
    Me.SavePlaylistNamePictureBox.Name = "pbx383_Repeat"
    Me.SavePlaylistNamePictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo10, ResourceStrings.GetString(320261085))
    Me.ToolTipManager.SetUltraToolTip(Me.SavePlaylistNamePictureBox, UltraToolTipInfo10)
    '
    'DeletePlaylistPictureBox
    '
    resources.ApplyResources(Me.DeletePlaylistPictureBox, "pbx383_Shuffle")
    Me.DeletePlaylistPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.DeletePlaylistPictureBox.Image = CType(ImageResources.ShuffleImage(), System.Drawing.Image)
    Me.DeletePlaylistPictureBox.Name = "pbx383_Shuffle"
    Me.DeletePlaylistPictureBox.TabStop = False
    resources.ApplyResources(UltraToolTipInfo11, ResourceStrings.GetString(320261041))
    Me.ToolTipManager.SetUltraToolTip(Me.DeletePlaylistPictureBox, UltraToolTipInfo11)
    '
    'MainPanel
    '
    resources.ApplyResources(Me.MainPanel, "TopBarPanel")
    Me.MainPanel.Name = "TopBarPanel"
    Me.MainPanel.StateNormal.Color1 = System.Drawing.Color.Transparent
    '
    'SideHeader
    '
    resources.ApplyResources(Me.SideHeader, "pnlPlaylistHeader")
    Me.SideHeader.ButtonSpecs.AddRange(New ComponentFactory.Krypton.Toolkit.ButtonSpecAny() {Me.CollapsePadsButton})
    Me.SideHeader.Name = "pnlPlaylistHeader"
    Me.SideHeader.Palette = Me.ThemePalette
    Me.SideHeader.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Custom
    Me.SideHeader.Values.Description = resources.GetString("pnlPlaylistHeader.Values.Description")
    Me.SideHeader.Values.Heading = resources.GetString("pnlPlaylistHeader.Values.Heading")
    Me.SideHeader.Values.Image = CType(resources.GetObject("pnlPlaylistHeader.Values.Image"), System.Drawing.Image)
    '
    'CollapsePadsButton
    '
    resources.ApplyResources(Me.CollapsePadsButton, "ButtonSpecAnyPlus")
    Me.CollapsePadsButton.Tag = ResourceStrings.GetString(320260345)
    Me.CollapsePadsButton.UniqueName = "NewFolder"
    '
    'PadContextMenu
    '
    resources.ApplyResources(Me.PadContextMenu, "cxm_Key")
    Me.PadContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearPadMenuItem})
    Me.PadContextMenu.Name = "cxm_Key"
    '
    'ClearPadMenuItem
    '
    Me.ClearPadMenuItem.Name = "cxmi383_Key1"
    resources.ApplyResources(Me.ClearPadMenuItem, "cxmi383_Key1")
    '
    'RefreshTimer
    '
    Me.RefreshTimer.Interval = 2000
    '
    'TrackContextMenu
    '
    resources.ApplyResources(Me.TrackContextMenu, "cxm_Source")
    Me.TrackContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddFilesMenuItem, Me.GetSeparatorTwo, Me.RemoveSelectedMenuItem, Me.GetSeparatorFour, Me.ClearQueueMenuItem})
    Me.TrackContextMenu.Name = "cxm_Source"
    '
    'AddFilesMenuItem
    '
    Me.AddFilesMenuItem.Image = CType(ImageResources.ImportImage(), System.Drawing.Image)
    Me.AddFilesMenuItem.Name = "cxmi_BPM"
    resources.ApplyResources(Me.AddFilesMenuItem, "cxmi_BPM")
    '
    'GetSeparatorTwo
    '
    Me.GetSeparatorTwo.Name = "ToolStripSeparator6"
    resources.ApplyResources(Me.GetSeparatorTwo, "ToolStripSeparator6")
    '
    'RemoveSelectedMenuItem
    '
    Me.RemoveSelectedMenuItem.Image = CType(ImageResources.TrackImage(), System.Drawing.Image)
    Me.RemoveSelectedMenuItem.Name = "cxmiSearchSource3"
    resources.ApplyResources(Me.RemoveSelectedMenuItem, "cxmiSearchSource3")
    '
    'GetSeparatorFour
    '
    Me.GetSeparatorFour.Name = "ToolStripSeparator1"
    resources.ApplyResources(Me.GetSeparatorFour, "ToolStripSeparator1")
    '
    'ClearQueueMenuItem
    '
    Me.ClearQueueMenuItem.Name = "cxmi383_Filesystem"
    resources.ApplyResources(Me.ClearQueueMenuItem, "cxmi383_Filesystem")
    '
    'ActionButton
    '
    resources.ApplyResources(Me.ActionButton, "Krypton_FlickPlaylists")
    Me.ActionButton.Name = "Krypton_FlickPlaylists"
    Me.ActionButton.Palette = Me.ThemePalette
    Me.ActionButton.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Custom
    Me.ActionButton.StateCommon.Back.ImageStyle = ComponentFactory.Krypton.Toolkit.PaletteImageStyle.TileFlipY
    Me.ActionButton.StateCommon.Border.Color1 = System.Drawing.Color.Lime
    Me.ActionButton.StateCommon.Border.Color2 = System.Drawing.Color.Lime
    Me.ActionButton.StateCommon.Border.DrawBorders = CType((((ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right), ComponentFactory.Krypton.Toolkit.PaletteDrawBorders)
    Me.ActionButton.StateCommon.Border.Rounding = 6
    Me.ActionButton.StateCommon.Border.Width = 1
    Me.ActionButton.StateCommon.Content.ShortText.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ActionButton.StateCommon.Content.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
    Me.ActionButton.Values.Text = resources.GetString(ResourceStrings.GetString(320260547))
    '
    'HintToolTip
    '
    Me.HintToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
    Me.HintToolTip.ToolTipTitle = ResourceStrings.GetString(320260542)
    '
    'LibraryContextMenu
    '
    resources.ApplyResources(Me.LibraryContextMenu, "cxm_Previous")
    Me.LibraryContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditTagsMenuItem, Me.GetSeparatorThree, Me.RipCdMenuItem, Me.ScanDeviceMenuItem})
    Me.LibraryContextMenu.Name = "cxm_Previous"
    '
    'EditTagsMenuItem
    '
    Me.EditTagsMenuItem.Image = CType(ImageResources.TabImage(), System.Drawing.Image)
    Me.EditTagsMenuItem.Name = "cxmiPrevious1"
    resources.ApplyResources(Me.EditTagsMenuItem, "cxmiPrevious1")
    '
    'GetSeparatorThree
    '
    Me.GetSeparatorThree.Name = "ToolStripSeparator9"
    resources.ApplyResources(Me.GetSeparatorThree, "ToolStripSeparator9")
    '
    'RipCdMenuItem
    '
    Me.RipCdMenuItem.Image = CType(ImageResources.RipImage(), System.Drawing.Image)
    Me.RipCdMenuItem.Name = "cxmiPrevious3"
    resources.ApplyResources(Me.RipCdMenuItem, "cxmiPrevious3")
    '
    'ScanDeviceMenuItem
    '
    Me.ScanDeviceMenuItem.Image = CType(ImageResources.ScanImage(), System.Drawing.Image)
    Me.ScanDeviceMenuItem.Name = "cxmiPrevious2"
    resources.ApplyResources(Me.ScanDeviceMenuItem, "cxmiPrevious2")
    '
    'SetupContextMenu
    '
    resources.ApplyResources(Me.SetupContextMenu, "cxm_PlayMode")
    Me.SetupContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoginMenuItem, Me.SettingsMenuItem, Me.GetSeparatorOne, Me.ExitMenuItem})
    Me.SetupContextMenu.Name = "cxm_PlayMode"
    '
    'LoginMenuItem
    '
    Me.LoginMenuItem.Image = CType(ImageResources.WaveMenuImage(), System.Drawing.Image)
    Me.LoginMenuItem.Name = "cxmiPlayMode3"
    resources.ApplyResources(Me.LoginMenuItem, "cxmiPlayMode3")
    '
    'SettingsMenuItem
    '
    Me.SettingsMenuItem.Name = "cxmiPlayMode4"
    resources.ApplyResources(Me.SettingsMenuItem, "cxmiPlayMode4")
    '
    'GetSeparatorOne
    '
    Me.GetSeparatorOne.Name = "ToolStripSeparator10"
    resources.ApplyResources(Me.GetSeparatorOne, "ToolStripSeparator10")
    '
    'ExitMenuItem
    '
    Me.ExitMenuItem.Image = CType(ImageResources.PreviousImage(), System.Drawing.Image)
    Me.ExitMenuItem.Name = "ToolStripMenuItem3"
    resources.ApplyResources(Me.ExitMenuItem, "ToolStripMenuItem3")
    '
    'GetLayoutTop
    '
    resources.ApplyResources(Me.GetLayoutTop, "TableLayoutPanel3")
    Me.GetLayoutTop.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
    Me.GetLayoutTop.Name = "TableLayoutPanel3"
    '
    'GetLayoutBottom
    '
    resources.ApplyResources(Me.GetLayoutBottom, "TableLayoutPanel2")
    Me.GetLayoutBottom.Controls.Add(Me.GetLayoutTop, 0, 0)
    Me.GetLayoutBottom.Controls.Add(Me.MainSplitContainer, 0, 2)
    Me.GetLayoutBottom.Controls.Add(Me.ActionButton, 0, 1)
    Me.GetLayoutBottom.Name = "TableLayoutPanel2"
    '
    'ToolTipManager
    '
    Me.ToolTipManager.ContainingControl = Me
    Me.ToolTipManager.DisplayStyle = Infragistics.Win.ToolTipDisplayStyle.WindowsVista
    Me.ToolTipManager.InitialDelay = 1500
    '
    'PollTimer
    '
    Me.PollTimer.Enabled = True
    Me.PollTimer.Interval = 10000
    '
    'MenuHeading
    '
    resources.ApplyResources(Me.MenuHeading, "hkp_VDJ_PlayPause")
    '
    'ConfirmDialog
    '
    resources.ApplyResources(Me.ConfirmDialog, "UHK1")
    Me.ConfirmDialog.DefaultRadioButton = Nothing
    Me.ConfirmDialog.Tag = Nothing
    '
    'ScanTimer
    '
    Me.ScanTimer.Enabled = True
    Me.ScanTimer.Interval = 1000
    '
    'ListContextMenu
    '
    Me.ListContextMenu.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.ListMenuHeading, Me.ListMenuItems})
    '
    'ListMenuHeading
    '
    resources.ApplyResources(Me.ListMenuHeading, "kcmi_LoadPlaylists")
    '
    'ListMenuItems
    '
    Me.ListMenuItems.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.OpenPlaylistFileMenuItem, Me.SavePlaylistFileMenuItem})
    '
    'OpenPlaylistFileMenuItem
    '
    resources.ApplyResources(Me.OpenPlaylistFileMenuItem, "kryptonContextMenuItem1")
    Me.OpenPlaylistFileMenuItem.Tag = "LoadBEList"
    '
    'SavePlaylistFileMenuItem
    '
    Me.SavePlaylistFileMenuItem.Tag = ResourceStrings.GetString(320255972)
    resources.ApplyResources(Me.SavePlaylistFileMenuItem, "kcmi_HookSave")
    '
    'frmAutoplusDJ
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Black
    Me.Controls.Add(Me.GetLayoutBottom)
    Me.Name = "frmAutoplusDJ"
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.MainSplitContainer.Panel1.ResumeLayout(False)
    Me.MainSplitContainer.Panel2.ResumeLayout(False)
    CType(Me.MainSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
    Me.MainSplitContainer.ResumeLayout(False)
    CType(Me.ShufflePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SetupPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DragTargetGrid, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SecondarySplitContainer.Panel1.ResumeLayout(False)
    Me.SecondarySplitContainer.Panel1.PerformLayout()
    Me.SecondarySplitContainer.Panel2.ResumeLayout(False)
    CType(Me.SecondarySplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SecondarySplitContainer.ResumeLayout(False)
    CType(Me.ImportFolderPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.OpenPlaylistPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ImportFilesPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SearchPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RescanPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SelectorComboBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.MainGrid, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.NewPlaylistPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PlaylistComboBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SavePlaylistNamePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DeletePlaylistPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.MainPanel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PadContextMenu.ResumeLayout(False)
    Me.TrackContextMenu.ResumeLayout(False)
    Me.LibraryContextMenu.ResumeLayout(False)
    Me.SetupContextMenu.ResumeLayout(False)
    Me.GetLayoutBottom.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
End Class
