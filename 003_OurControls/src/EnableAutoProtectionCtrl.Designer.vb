<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnableAutoProtectionCtrl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.ConfigureButton = New Nevron.UI.WinForm.Controls.NButton
        Me.EnableCheckbox = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ConfigureButton
        '
        Me.ConfigureButton.Location = New System.Drawing.Point(197, 3)
        Me.ConfigureButton.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.ConfigureButton.Name = "ConfigureButton"
        Me.ConfigureButton.Size = New System.Drawing.Size(105, 23)
        Me.ConfigureButton.TabIndex = 1
        Me.ConfigureButton.Text = "Configure ..."
        '
        'EnableCheckbox
        '
        Me.EnableCheckbox.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.EnableCheckbox.AutoSize = True
        Me.EnableCheckbox.ButtonProperties.BorderOffset = 2
        Me.EnableCheckbox.Location = New System.Drawing.Point(3, 6)
        Me.EnableCheckbox.Name = "EnableCheckbox"
        Me.EnableCheckbox.Size = New System.Drawing.Size(181, 17)
        Me.EnableCheckbox.TabIndex = 2
        Me.EnableCheckbox.Text = "Auto Protect Orders"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.Controls.Add(Me.EnableCheckbox)
        Me.FlowLayoutPanel1.Controls.Add(Me.ConfigureButton)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(352, 30)
        Me.FlowLayoutPanel1.TabIndex = 3
        '
        'EnableAutoProtectionCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "EnableAutoProtectionCtrl"
        Me.Size = New System.Drawing.Size(352, 30)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ConfigureButton As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents EnableCheckbox As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel

End Class
