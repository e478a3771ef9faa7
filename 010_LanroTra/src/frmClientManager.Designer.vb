<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClientManager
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
        Me.ClientAllocationCtrl1 = New OurForms.ClientAllocationCtrl
        Me.SuspendLayout()
        '
        'ClientAllocationCtrl1
        '
        Me.ClientAllocationCtrl1.AutoSize = True
        Me.ClientAllocationCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientAllocationCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientAllocationCtrl1.Location = New System.Drawing.Point(0, 0)
        Me.ClientAllocationCtrl1.Name = "ClientAllocationCtrl1"
        Me.ClientAllocationCtrl1.Size = New System.Drawing.Size(828, 412)
        Me.ClientAllocationCtrl1.TabIndex = 41
        '
        'frmClientManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(828, 412)
        Me.Controls.Add(Me.ClientAllocationCtrl1)
        Me.Name = "frmClientManager"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Client Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ClientAllocationCtrl1 As OurForms.ClientAllocationCtrl
End Class
