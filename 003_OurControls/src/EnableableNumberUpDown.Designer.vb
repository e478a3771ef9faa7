<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnableableNumberUpDown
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EnableableNumberUpDown))
        Me.lblDescription = New System.Windows.Forms.Label
        Me.nudValue = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.chkEnabled = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.lblWarning = New Nevron.UI.WinForm.Controls.NRichTextLabel
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(21, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(39, 13)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "Label1"
        '
        'nudValue
        '
        Me.nudValue.DecimalPlaces = 4
        Me.nudValue.Location = New System.Drawing.Point(24, 16)
        Me.nudValue.Name = "nudValue"
        Me.nudValue.Size = New System.Drawing.Size(105, 20)
        Me.nudValue.TabIndex = 3
        '
        'chkEnabled
        '
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.ButtonProperties.BorderOffset = 2
        Me.chkEnabled.Location = New System.Drawing.Point(3, 16)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(15, 14)
        Me.chkEnabled.TabIndex = 4
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblWarning.FillInfo.Draw = False
        Me.lblWarning.Item.Image = CType(resources.GetObject("lblWarning.Item.Image"), System.Drawing.Image)
        Me.lblWarning.Location = New System.Drawing.Point(135, 20)
        Me.lblWarning.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.ShadowInfo.Draw = False
        Me.lblWarning.Size = New System.Drawing.Size(16, 16)
        Me.lblWarning.SizeToContent = True
        Me.lblWarning.StrokeInfo.Draw = False
        Me.lblWarning.TabIndex = 5
        Me.lblWarning.TabStop = False
        Me.lblWarning.Visible = False
        '
        'EnableableNumberUpDown
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.nudValue)
        Me.Controls.Add(Me.lblDescription)
        Me.Name = "EnableableNumberUpDown"
        Me.Size = New System.Drawing.Size(159, 43)
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents nudValue As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents chkEnabled As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents lblWarning As Nevron.UI.WinForm.Controls.NRichTextLabel

End Class
