<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogOpen_DB_Playlist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogOpen_DB_Playlist))
        Me.ButtonLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelDialogButton = New System.Windows.Forms.Button()
        Me.PlaylistGrid = New TenTec.Windows.iGridLib.iGrid()
        Me.CellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.ColumnHeaderStyle = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
        Me.RowCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.ButtonLayout.SuspendLayout()
        CType(Me.PlaylistGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonLayout
        '
        resources.ApplyResources(Me.ButtonLayout, "TableLayoutPanel1")
        Me.ButtonLayout.Controls.Add(Me.OkButton, 0, 0)
        Me.ButtonLayout.Controls.Add(Me.CancelDialogButton, 1, 0)
        Me.ButtonLayout.Name = "TableLayoutPanel1"
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "Button1")
        Me.OkButton.Name = "Button1"
        '
        'CancelDialogButton
        '
        resources.ApplyResources(Me.CancelDialogButton, "Button2")
        Me.CancelDialogButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelDialogButton.Name = "Button2"
        '
        'PlaylistGrid
        '
        resources.ApplyResources(Me.PlaylistGrid, "iGrid1")
        '
        'PlaylistGrid.DefaultCol
        '
        Me.PlaylistGrid.DefaultCol.CellStyle = Me.CellStyle
        Me.PlaylistGrid.DefaultCol.ColHdrStyle = Me.ColumnHeaderStyle
        Me.PlaylistGrid.Name = "iGrid1"
        '
        'DialogOpen_DB_Playlist
        '
        Me.AcceptButton = Me.OkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelDialogButton
        Me.Controls.Add(Me.PlaylistGrid)
        Me.Controls.Add(Me.ButtonLayout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogOpen_DB_Playlist"
        Me.ShowInTaskbar = False
        Me.ButtonLayout.ResumeLayout(False)
        CType(Me.PlaylistGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelDialogButton As System.Windows.Forms.Button
    Friend WithEvents PlaylistGrid As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents CellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents ColumnHeaderStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents RowCellStyle As TenTec.Windows.iGridLib.iGCellStyle
End Class
