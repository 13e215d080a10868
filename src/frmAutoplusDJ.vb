Imports System.Runtime.InteropServices
Imports ComponentFactory.Krypton.Toolkit
Imports Infragistics.Win.UltraWinToolTip
Imports NLog
Imports TenTec.Windows.iGridLib
Imports XDMessaging

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmAutoplusDJ
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents _mainSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents _playlistGrid As iGrid
    Friend WithEvents _playlistCellStyle As iGCellStyle
    Friend WithEvents _playlistHeaderStyle As iGColHdrStyle
    Friend WithEvents _playlistAlternateCellStyle As iGCellStyle
    Friend WithEvents _libraryGrid As iGrid
    Friend WithEvents _libraryCellStyle As iGCellStyle
    Friend WithEvents _libraryHeaderStyle As iGColHdrStyle
    Friend WithEvents _libraryAlternateCellStyle As iGCellStyle
    Friend WithEvents _lowerSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents _playlistContextMenu As ContextMenuStrip
    Friend WithEvents _playlistMenuItem As ToolStripMenuItem
    Friend WithEvents _refreshTimer As Timer
    Friend WithEvents _libraryContextMenu As ContextMenuStrip
    Friend WithEvents _libraryMenuItem As ToolStripMenuItem
    Friend WithEvents _playButton As KryptonButton
    Friend WithEvents _searchTextBox As KryptonTextBox
    Friend WithEvents _toolTip As ToolTip
    Friend WithEvents _toolTipManager As UltraToolTipManager
    Friend WithEvents _modeComboBox As KryptonComboBox
    Friend WithEvents _pollTimer As Timer
    Friend WithEvents _primaryMenuItems As KryptonContextMenuItems
    Friend WithEvents _secondaryMenuItems As KryptonContextMenuItems
    Friend WithEvents _primaryMenuHeading As KryptonContextMenuHeading
    Friend WithEvents _taskDialog As KryptonTaskDialog
    Friend WithEvents _palette As KryptonPalette
    Friend WithEvents _topHeader As KryptonHeader
    Friend WithEvents _playlistHeader As KryptonHeader
    Friend WithEvents _libraryHeader As KryptonHeader
    Friend WithEvents _buttonSpec As ButtonSpecAny
    Friend WithEvents _mainPanel As KryptonPanel
    Friend WithEvents _scanTimer As Timer
    Friend WithEvents _imageList As ImageList
    Friend WithEvents _saveFileDialog As SaveFileDialog
    Friend WithEvents _kryptonContextMenu As KryptonContextMenu
    Friend WithEvents _menuHeading As KryptonContextMenuHeading
    Friend WithEvents _menuItems As KryptonContextMenuItems
    Friend WithEvents _firstMenuItem As KryptonContextMenuItem
    Friend WithEvents _secondMenuItem As KryptonContextMenuItem
    Friend WithEvents _trayContextMenu As ContextMenuStrip
    Friend WithEvents _trayMenuItem As ToolStripMenuItem
    Friend WithEvents _pictureBoxPlay As PictureBox
    Friend WithEvents _pictureBoxPause As PictureBox
    Friend WithEvents _pictureBoxStop As PictureBox
    Friend WithEvents _pictureBoxNext As PictureBox
    Friend WithEvents _deckContextMenu As ContextMenuStrip
    Friend WithEvents _deckMenuItemOne As ToolStripMenuItem
    Friend WithEvents _deckMenuItemTwo As ToolStripMenuItem
    Friend WithEvents _pictureBoxCue As PictureBox
    Friend WithEvents _pictureBoxSync As PictureBox
    Friend WithEvents _deckComboBox As KryptonComboBox
    Friend WithEvents _pictureBoxLoop As PictureBox
    Friend WithEvents _pictureBoxShuffle As PictureBox
    Friend WithEvents _pictureBoxVolume As PictureBox
    Friend WithEvents _pictureBoxMute As PictureBox
    Friend WithEvents _layoutTop As TableLayoutPanel
    Friend WithEvents _bottomTableLayout As TableLayoutPanel
    Friend WithEvents _exportMenuItem As ToolStripMenuItem
    Friend WithEvents _firstSeparator As ToolStripSeparator
    Friend WithEvents _secondSeparator As ToolStripSeparator
    Friend WithEvents _importMenuItem As ToolStripMenuItem
    Friend WithEvents _separatorThree As ToolStripSeparator
    Friend WithEvents _menuRip As ToolStripMenuItem
    Friend WithEvents _exitMenuItem As ToolStripMenuItem
    Friend WithEvents _refreshButton As ButtonSpecAny
    Friend WithEvents _fourthSeparator As ToolStripSeparator
    Friend WithEvents _aboutMenuItem As ToolStripMenuItem

    Private _activeSide As DeckSide
    ''' <summary>
    ''' Field initializers run before the body of New, so the controller already exists when
    ''' InitializeComponent runs.
    ''' </summary>
    Private WithEvents _controller As DjController = New DjController()
    Private _messagingClient As XDMessagingClient
    Private _logger As Logger = LogManager.GetLogger(ResourceStrings.GetString(320258450))

    ''' <summary>
    ''' MOD_ALT is a modifier flag for RegisterHotKey and may be combined with other flags by Or.
    ''' WM_HOTKEY is the message number Windows sends for a registered hotkey.
    ''' </summary>
    Public Const MOD_ALT As Integer = &H1
    Public Const WM_HOTKEY As Integer = &H312

    Private _isAutoPlaying As Boolean
    Private _currentIndex As Integer
    Private _currentPlaylistId As Integer
    Private _hotKeyMap As Hashtable = New Hashtable()
    Private _isLoading As Boolean = False
    Private _volumeLevel As Integer
    Private _contextSongId As Integer = 0
    Private _dragStartX As Integer
    Private _dragStartY As Integer
    Private _isDragging As Boolean
    Private _contextTarget As PlaybackState
    Private _activeDeck As Integer = 0

    ''' <summary>
    ''' Windows posts WM_HOTKEY to hwnd when the key combination is pressed, passing id so the
    ''' handler can tell hotkeys apart. A zero return means registration failed, for example when
    ''' another window already owns the combination.
    ''' </summary>
    <DllImport("User32.dll")>
    Public Shared Function RegisterHotKey(hwnd As IntPtr, id As Integer, fsModifiers As Integer, vk As Integer) As Integer
    End Function

    ''' <summary>
    ''' Must be called with the same hwnd and id that were registered. A zero return means nothing
    ''' was released.
    ''' </summary>
    <DllImport("User32.dll")>
    Public Shared Function UnregisterHotKey(hwnd As IntPtr, id As Integer) As Integer
    End Function

    ''' <summary>
    ''' The WithEvents control fields stay Nothing until InitializeComponent assigns them, which
    ''' also attaches their Handles clauses.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the component container
        ' throws.
        Try
            ' _components stays Nothing when the designer created no components. Managed
            ' components are only released when disposing is True, not on the finalizer path.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
