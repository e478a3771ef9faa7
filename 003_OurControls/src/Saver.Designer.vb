<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Saver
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
        Me.ComboBoxItems = New System.Windows.Forms.ComboBox
        Me.lblTemplate = New System.Windows.Forms.Label
        Me.NButtonSave = New Nevron.UI.WinForm.Controls.NButton
        Me.NButtonCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.SuspendLayout()
        '
        'ComboBoxItems
        '
        Me.ComboBoxItems.FormattingEnabled = True
        Me.ComboBoxItems.Location = New System.Drawing.Point(68, 4)
        Me.ComboBoxItems.Name = "ComboBoxItems"
        Me.ComboBoxItems.Size = New System.Drawing.Size(177, 21)
        Me.ComboBoxItems.TabIndex = 0
        '
        'lblTemplate
        '
        Me.lblTemplate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Location = New System.Drawing.Point(8, 8)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(54, 13)
        Me.lblTemplate.TabIndex = 13
        Me.lblTemplate.Text = "Template:"
        Me.lblTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NButtonSave
        '
        Me.NButtonSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.NButtonSave.Location = New System.Drawing.Point(80, 32)
        Me.NButtonSave.Name = "NButtonSave"
        Me.NButtonSave.Size = New System.Drawing.Size(81, 23)
        Me.NButtonSave.TabIndex = 14
        Me.NButtonSave.Text = "Save"
        '
        'NButtonCancel
        '
        Me.NButtonCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.NButtonCancel.Location = New System.Drawing.Point(164, 32)
        Me.NButtonCancel.Name = "NButtonCancel"
        Me.NButtonCancel.Size = New System.Drawing.Size(81, 23)
        Me.NButtonCancel.TabIndex = 15
        Me.NButtonCancel.Text = "Cancel"
        '
        'Saver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NButtonCancel)
        Me.Controls.Add(Me.NButtonSave)
        Me.Controls.Add(Me.lblTemplate)
        Me.Controls.Add(Me.ComboBoxItems)
        Me.Name = "Saver"
        Me.Size = New System.Drawing.Size(254, 62)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxItems As System.Windows.Forms.ComboBox
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents NButtonSave As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents NButtonCancel As Nevron.UI.WinForm.Controls.NButton

End Class
