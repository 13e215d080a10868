<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogLicenseInfo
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogLicenseInfo))
        Me.HeaderLabel = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.InfoToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ActivityBar = New System.Windows.Forms.ProgressBar()
        Me.LicenseWorker = New System.ComponentModel.BackgroundWorker()
        Me.CodeContextMenu = New ComponentFactory.Krypton.Toolkit.KryptonContextMenu()
        Me.RootMenuItems = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.PasteMenuItem = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem()
        Me.SubMenuItems = New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems()
        Me.LogoBox = New System.Windows.Forms.PictureBox()
        Me.LicenseCodeBox = New System.Windows.Forms.RichTextBox()
        Me.ActivateButton = New System.Windows.Forms.Button()
        Me.TrialButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.ButtonLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.MainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.MachineCodeBox = New System.Windows.Forms.TextBox()
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ButtonLayout.SuspendLayout()
        Me.MainLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeaderLabel
        '
        resources.ApplyResources(Me.HeaderLabel, ResourceStrings.GetString(320264848))
        Me.HeaderLabel.Name = ResourceStrings.GetString(320264848)
        Me.HeaderLabel.Values.Text = resources.GetString(ResourceStrings.GetString(320265078))
        '
        'ActivityBar
        '
        resources.ApplyResources(Me.ActivityBar, ResourceStrings.GetString(320265040))
        Me.ActivityBar.Name = ResourceStrings.GetString(320265040)
        Me.ActivityBar.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'LicenseWorker
        '
        Me.LicenseWorker.WorkerReportsProgress = True
        Me.LicenseWorker.WorkerSupportsCancellation = True
        '
        'CodeContextMenu
        '
        Me.CodeContextMenu.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.RootMenuItems})
        '
        'RootMenuItems
        '
        Me.RootMenuItems.Items.AddRange(New ComponentFactory.Krypton.Toolkit.KryptonContextMenuItemBase() {Me.PasteMenuItem})
        '
        'PasteMenuItem
        '
        resources.ApplyResources(Me.PasteMenuItem, ResourceStrings.GetString(320265019))
        '
        'LogoBox
        '
        resources.ApplyResources(Me.LogoBox, ResourceStrings.GetString(320264989))
        Me.LogoBox.Image = ImageResources.LogoImage()
        Me.LogoBox.Name = ResourceStrings.GetString(320264989)
        Me.LogoBox.TabStop = False
        '
        'LicenseCodeBox
        '
        Me.LicenseCodeBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LicenseCodeBox, ResourceStrings.GetString(320265195))
        Me.LicenseCodeBox.Name = ResourceStrings.GetString(320265195)
        '
        'ActivateButton
        '
        resources.ApplyResources(Me.ActivateButton, ResourceStrings.GetString(320265203))
        Me.ActivateButton.Name = ResourceStrings.GetString(320265203)
        Me.ActivateButton.UseVisualStyleBackColor = True
        '
        'TrialButton
        '
        resources.ApplyResources(Me.TrialButton, ResourceStrings.GetString(320265181))
        Me.TrialButton.Name = ResourceStrings.GetString(320265181)
        Me.TrialButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        resources.ApplyResources(Me.ExitButton, ResourceStrings.GetString(320265131))
        Me.ExitButton.Name = ResourceStrings.GetString(320265131)
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'ButtonLayout
        '
        resources.ApplyResources(Me.ButtonLayout, ResourceStrings.GetString(320264711))
        Me.ButtonLayout.Controls.Add(Me.ActivateButton, 0, 0)
        Me.ButtonLayout.Controls.Add(Me.ExitButton, 2, 0)
        Me.ButtonLayout.Controls.Add(Me.TrialButton, 1, 0)
        Me.ButtonLayout.Name = ResourceStrings.GetString(320264711)
        '
        'MainLayout
        '
        resources.ApplyResources(Me.MainLayout, ResourceStrings.GetString(320265149))
        Me.MainLayout.Controls.Add(Me.LogoBox, 0, 0)
        Me.MainLayout.Controls.Add(Me.ActivityBar, 0, 2)
        Me.MainLayout.Controls.Add(Me.ButtonLayout, 0, 5)
        Me.MainLayout.Controls.Add(Me.LicenseCodeBox, 0, 4)
        Me.MainLayout.Controls.Add(Me.StatusLabel, 0, 3)
        Me.MainLayout.Controls.Add(Me.MachineCodeBox, 0, 1)
        Me.MainLayout.Name = ResourceStrings.GetString(320265149)
        '
        'StatusLabel
        '
        resources.ApplyResources(Me.StatusLabel, ResourceStrings.GetString(320265093))
        Me.StatusLabel.Name = ResourceStrings.GetString(320265093)
        '
        'MachineCodeBox
        '
        resources.ApplyResources(Me.MachineCodeBox, ResourceStrings.GetString(320265110))
        Me.MachineCodeBox.Name = ResourceStrings.GetString(320265110)
        '
        'DialogLicenseInfo
        '
        resources.ApplyResources(Me, ResourceStrings.GetString(320273758))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.MainLayout)
        Me.Controls.Add(Me.HeaderLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ResourceStrings.GetString(320264293)
        Me.ShowInTaskbar = False
        Me.TopMost = True
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ButtonLayout.ResumeLayout(False)
        Me.MainLayout.ResumeLayout(False)
        Me.MainLayout.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HeaderLabel As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents InfoToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ActivityBar As System.Windows.Forms.ProgressBar
    Friend WithEvents LicenseWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents CodeContextMenu As ComponentFactory.Krypton.Toolkit.KryptonContextMenu
    Friend WithEvents RootMenuItems As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents PasteMenuItem As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents SubMenuItems As ComponentFactory.Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents LogoBox As System.Windows.Forms.PictureBox
    Friend WithEvents LicenseCodeBox As System.Windows.Forms.RichTextBox
    Friend WithEvents ActivateButton As System.Windows.Forms.Button
    Friend WithEvents TrialButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents ButtonLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents MachineCodeBox As System.Windows.Forms.TextBox
End Class
