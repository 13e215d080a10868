Partial Class PeakMeter
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        labelFormat.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.valueToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'valueToolTip
        '
        Me.valueToolTip.Active = False
        Me.valueToolTip.AutomaticDelay = 100
        Me.valueToolTip.UseFading = False
        '
        'PeakMeter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(5.0!, 9.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Font = New System.Drawing.Font(ResourceStrings.GetString(320241511), 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.Name = ResourceStrings.GetString(320240951)
        Me.Size = New System.Drawing.Size(16, 200)
        Me.ResumeLayout(False)
    End Sub

    Private valueToolTip As System.Windows.Forms.ToolTip

End Class
