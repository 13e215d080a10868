<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Login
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Login))
        Me.FirstSlot = New System.Windows.Forms.Label()
        Me.SecondSlot = New System.Windows.Forms.Label()
        Me.UsernameTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.LoginButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'FirstSlot
        '
        Me.FirstSlot.Location = New System.Drawing.Point(12, 19)
        Me.FirstSlot.Name = ResourceStrings.GetString(320252754)
        Me.FirstSlot.Size = New System.Drawing.Size(220, 23)
        Me.FirstSlot.TabIndex = 0
        Me.FirstSlot.Text = ResourceStrings.GetString(320252734)
        Me.FirstSlot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SecondSlot
        '
        Me.SecondSlot.Location = New System.Drawing.Point(12, 76)
        Me.SecondSlot.Name = ResourceStrings.GetString(320252687)
        Me.SecondSlot.Size = New System.Drawing.Size(220, 23)
        Me.SecondSlot.TabIndex = 2
        Me.SecondSlot.Text = ResourceStrings.GetString(320252699)
        Me.SecondSlot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UsernameTextBox
        '
        Me.UsernameTextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.UsernameTextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.UsernameTextBox.Location = New System.Drawing.Point(14, 39)
        Me.UsernameTextBox.Name = ResourceStrings.GetString(320252907)
        Me.UsernameTextBox.Size = New System.Drawing.Size(220, 20)
        Me.UsernameTextBox.TabIndex = 1
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Location = New System.Drawing.Point(14, 96)
        Me.PasswordTextBox.Name = ResourceStrings.GetString(320252917)
        Me.PasswordTextBox.PasswordChar = "*"c
        Me.PasswordTextBox.Size = New System.Drawing.Size(220, 20)
        Me.PasswordTextBox.TabIndex = 3
        '
        'LoginButton
        '
        Me.LoginButton.Location = New System.Drawing.Point(26, 157)
        Me.LoginButton.Name = ResourceStrings.GetString(320258908)
        Me.LoginButton.Size = New System.Drawing.Size(94, 23)
        Me.LoginButton.TabIndex = 4
        Me.LoginButton.Text = ResourceStrings.GetString(320252895)
        '
        'ExitButton
        '
        Me.ExitButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ExitButton.Location = New System.Drawing.Point(129, 157)
        Me.ExitButton.Name = ResourceStrings.GetString(320258692)
        Me.ExitButton.Size = New System.Drawing.Size(94, 23)
        Me.ExitButton.TabIndex = 5
        Me.ExitButton.Text = ResourceStrings.GetString(320252885)
        '
        'Login
        '
        Me.AcceptButton = Me.LoginButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ExitButton
        Me.ClientSize = New System.Drawing.Size(251, 192)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.LoginButton)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.UsernameTextBox)
        Me.Controls.Add(Me.SecondSlot)
        Me.Controls.Add(Me.FirstSlot)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject(ResourceStrings.GetString(320252839)), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = ResourceStrings.GetString(320252852)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ResourceStrings.GetString(320252852)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FirstSlot As System.Windows.Forms.Label
    Friend WithEvents SecondSlot As System.Windows.Forms.Label
    Friend WithEvents UsernameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LoginButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
End Class
