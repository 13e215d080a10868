' Holds the state of an auto-playing DJ form: the active deck and side, playlist position and
' loading flags, drag and context-menu tracking, and a song updater whose events the rest of the
' partial class can handle. It also declares native hotkey functions and constants. The
' constructor builds the designer controls.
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

    Private _activeSide As DeckSide
    ''' <summary>
    ''' WithEvents lets Handles clauses in this partial class receive the updater's events; the
    ''' field initializer runs before InitializeComponent in New.
    ''' </summary>
    Private WithEvents controller As SongUpdater = New SongUpdater()

    ''' <summary>The library sync's settings are kept through the controller.</summary>
    Private ReadOnly Property SyncClient As SongUpdater
        Get
            Return controller
        End Get
    End Property
    Private _messagingClient As XDMessagingClient
    Private _logger As Logger = LogManager.GetLogger(ResourceStrings.GetString(320258450))

    ''' <summary>
    ''' MOD_ALT is the Alt flag for RegisterHotKey's fsModifiers; WM_HOTKEY is the message Windows
    ''' sends when a registered hotkey is pressed.
    ''' </summary>
    Public Const MOD_ALT As Integer = &H1
    Public Const WM_HOTKEY As Integer = &H312

    Private _isAutoPlaying As Boolean
    Private _currentIndex As Integer
    Private _currentPlaylistId As Integer
    Private _playlistNumbers As Hashtable = New Hashtable()
    Private _isLoading As Boolean = False
    Private _volumeLevel As Integer
    Private _contextSongId As Integer = 0
    Private _dragStartX As Integer
    Private _dragStartY As Integer
    Private _isDragging As Boolean
    Private _contextTarget As WaveformPlayerControl
    Private _activeDeck As Integer = 0

    ''' <summary>
    ''' Returns nonzero on success; each id registered for this window handle is released by
    ''' UnregisterHotKey with the same id.
    ''' </summary>
    <DllImport("User32.dll")>
    Public Shared Function RegisterHotKey(hwnd As IntPtr, id As Integer, fsModifiers As Integer, vk As Integer) As Integer
    End Function

    <DllImport("User32.dll")>
    Public Shared Function UnregisterHotKey(hwnd As IntPtr, id As Integer) As Integer
    End Function

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The Finally block runs base disposal even if disposing a component throws.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
