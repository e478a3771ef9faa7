<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaveTemplate
    Inherits Utilities.BaseForm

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
        Me.Saver1 = New OurControls.Saver()
        Me.btnClose = New Nevron.UI.WinForm.Controls.NButton()
        Me.SuspendLayout()
        '
        'Saver1
        '
        Me.Saver1.Location = New System.Drawing.Point(8, 4)
        Me.Saver1.Name = "Saver1"
        Me.Saver1.Size = New System.Drawing.Size(249, 62)
        Me.Saver1.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(177, 42)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(10, 10)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'frmSaveTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(269, 69)
        Me.Controls.Add(Me.Saver1)
        Me.Controls.Add(Me.btnClose)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(296, 117)
        Me.MinimumSize = New System.Drawing.Size(296, 117)
        Me.Name = "frmSaveTemplate"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Saver1 As OurControls.Saver
    Friend WithEvents btnClose As Nevron.UI.WinForm.Controls.NButton
End Class
