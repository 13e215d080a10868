<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ripper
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
        Me.TrackGrid = New TenTec.Windows.iGridLib.iGrid()
        Me.DefaultCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.HeaderStyle = New TenTec.Windows.iGridLib.iGColHdrStyle(True)
        Me.ReadOnlyCellStyle = New TenTec.Windows.iGridLib.iGCellStyle(True)
        Me.SelectAllCheckBox = New System.Windows.Forms.CheckBox()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        CType(Me.TrackGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrackGrid
        '
        Me.TrackGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackGrid.BackColor = System.Drawing.Color.Black
        Me.TrackGrid.ForeColor = System.Drawing.Color.White
        Me.TrackGrid.Header.Appearance = CType(1, TenTec.Windows.iGridLib.iGControlPaintAppearance)
        Me.TrackGrid.Header.BackColor = System.Drawing.Color.Black
        Me.TrackGrid.Header.DrawSystem = False
        Me.TrackGrid.Header.ForeColor = System.Drawing.Color.White
        Me.TrackGrid.Header.Height = 15
        Me.TrackGrid.Location = New System.Drawing.Point(12, 37)
        Me.TrackGrid.Name = "Grid1"
        Me.TrackGrid.Size = New System.Drawing.Size(590, 286)
        Me.TrackGrid.TabIndex = 0
        '
        'SelectAllCheckBox
        '
        Me.SelectAllCheckBox.AutoSize = True
        Me.SelectAllCheckBox.ForeColor = System.Drawing.Color.White
        Me.SelectAllCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.SelectAllCheckBox.Name = "CheckBox1"
        Me.SelectAllCheckBox.Size = New System.Drawing.Size(69, 17)
        Me.SelectAllCheckBox.TabIndex = 1
        Me.SelectAllCheckBox.Text = "Check all"
        Me.SelectAllCheckBox.UseVisualStyleBackColor = True
        '
        'StartButton
        '
        Me.StartButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StartButton.Location = New System.Drawing.Point(12, 329)
        Me.StartButton.Name = "BtnStartRipping"
        Me.StartButton.Size = New System.Drawing.Size(109, 36)
        Me.StartButton.TabIndex = 2
        Me.StartButton.Text = "Start Ripping"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(493, 329)
        Me.CloseButton.Name = "BtnExit"
        Me.CloseButton.Size = New System.Drawing.Size(109, 36)
        Me.CloseButton.TabIndex = 3
        Me.CloseButton.Text = "Exit"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'Ripper
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(614, 377)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.StartButton)
        Me.Controls.Add(Me.SelectAllCheckBox)
        Me.Controls.Add(Me.TrackGrid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Ripper"
        Me.Text = "Ripper"
        CType(Me.TrackGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RowCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents ColumnHeaderStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents TrackCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents TrackGrid As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents DefaultCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents HeaderStyle As TenTec.Windows.iGridLib.iGColHdrStyle
    Friend WithEvents ReadOnlyCellStyle As TenTec.Windows.iGridLib.iGCellStyle
    Friend WithEvents SelectAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button

End Class
