Imports ComponentFactory.Krypton.Toolkit

Partial Class frmAutoplusDJ
    Inherits System.Windows.Forms.Form

    Friend WithEvents MainSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents MainGrid As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents CellStyleDefault As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents ColumnHeaderStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents AlternateCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents DragTargetGrid As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents SelectedCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents AlternateHeaderStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents FooterCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents SecondarySplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents PadContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ClearPadMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents TrackContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RemoveSelectedMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActionButton As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents SearchTextBox As ComponentFactory.Krypton.Toolkit.KryptonTextBox
    Friend WithEvents HintToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipManager As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Friend WithEvents SelectorComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents PollTimer As System.Windows.Forms.Timer
    Friend WithEvents PrimaryMenuItems As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents SecondaryMenuItems As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents MenuHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents ConfirmDialog As ComponentFactory.Krypton.Toolkit.KryptonTaskDialog
    Friend WithEvents ThemePalette As ComponentFactory.Krypton.Toolkit.KryptonPalette
    Friend WithEvents TopHeader As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents BottomHeader As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents SideHeader As ComponentFactory.Krypton.Toolkit.KryptonHeader
    Friend WithEvents ButtonSpec As ComponentFactory.Krypton.Toolkit.ButtonSpecAny
    Friend WithEvents MainPanel As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents ScanTimer As System.Windows.Forms.Timer
    Friend WithEvents IconList As System.Windows.Forms.ImageList
    Friend WithEvents ExportDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ListContextMenu As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents ListMenuHeading As ComponentFactory.Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents ListMenuItems As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents OpenPlaylistFileMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents SavePlaylistFileMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents LibraryContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditTagsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RescanPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SearchPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SetupPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ShufflePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SetupContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoginMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeletePlaylistPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SavePlaylistNamePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents PlaylistComboBox As ComponentFactory.Krypton.Toolkit.KryptonComboBox
    Friend WithEvents ImportFilesPictureBox As System.Windows.Forms.PictureBox
End Class
