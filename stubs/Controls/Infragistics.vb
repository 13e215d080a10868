' A stand-in for the Infragistics.Win.UltraWinToolTip library, which no registry here serves.
' The tool tip manager shows each control's tip (title, text and icon) on hover through a WinForms ToolTip.
Imports System.ComponentModel

Namespace Infragistics.Win
    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum ToolTipImage
        [Default]
        None
        Info
        Warning
        [Error]
    End Enum

    Public Enum ToolTipDisplayStyle
        [Default]
        Standard
        BalloonTip
        WindowsVista
    End Enum
End Namespace

Namespace Infragistics.Win.UltraWinToolTip

    Public Class UltraToolTipInfo
        Public Sub New()
        End Sub
        Public Sub New(toolTipText As String, toolTipImage As ToolTipImage, toolTipTitle As String, enabled As DefaultableBoolean)
            Me.ToolTipText = toolTipText
            Me.ToolTipImage = toolTipImage
            Me.ToolTipTitle = toolTipTitle
            Me.Enabled = enabled
        End Sub
        Public Property ToolTipText As String
        Public Property ToolTipTitle As String
        Public Property ToolTipImage As ToolTipImage
        Public Property Enabled As DefaultableBoolean
    End Class

    Public Class UltraToolTipManager
        Inherits Component
        Private ReadOnly _tip As New ToolTip()
        Private ReadOnly _infos As New Dictionary(Of Control, UltraToolTipInfo)

        Public Sub New()
            AddHandler _tip.Popup, AddressOf OnPopup
        End Sub
        Public Sub New(container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public Property ContainingControl As ContainerControl
        Public Property DisplayStyle As ToolTipDisplayStyle
        Public Property InitialDelay As Integer
            Get
                Return _tip.InitialDelay
            End Get
            Set(value As Integer)
                _tip.InitialDelay = value
            End Set
        End Property

        Public Sub SetUltraToolTip(control As Control, info As UltraToolTipInfo)
            _infos(control) = info
            Dim shown As Boolean = info IsNot Nothing AndAlso info.Enabled <> DefaultableBoolean.False
            _tip.SetToolTip(control, If(shown, info.ToolTipText, Nothing))
        End Sub

        ''' <summary>
        ''' A control never passed to SetUltraToolTip gives Nothing here, whereas Infragistics
        ''' creates an info for it; text later set on a returned info is not shown, since
        ''' SetUltraToolTip copied it.
        ''' </summary>
        Public Function GetUltraToolTip(control As Control) As UltraToolTipInfo
            Dim info As UltraToolTipInfo = Nothing
            _infos.TryGetValue(control, info)
            Return info
        End Function

        Private Sub OnPopup(sender As Object, e As PopupEventArgs)
            Dim info = GetUltraToolTip(e.AssociatedControl)
            If info Is Nothing Then Return
            ' Only BalloonTip alters the look here; the other styles show a plain tip, unlike
            ' Infragistics.
            _tip.IsBalloon = DisplayStyle = ToolTipDisplayStyle.BalloonTip
            _tip.ToolTipTitle = If(info.ToolTipTitle, "")
            Select Case info.ToolTipImage
                Case ToolTipImage.Info : _tip.ToolTipIcon = ToolTipIcon.Info
                Case ToolTipImage.Warning : _tip.ToolTipIcon = ToolTipIcon.Warning
                Case ToolTipImage.Error : _tip.ToolTipIcon = ToolTipIcon.Error
                Case Else : _tip.ToolTipIcon = ToolTipIcon.None
            End Select
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
