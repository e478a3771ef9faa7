<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMMDialog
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
        Me.nbtnOk = New Nevron.UI.WinForm.Controls.NButton
        Me.nbtnCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.nudAllocate = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.lblAllocation = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        CType(Me.nudAllocate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAllocation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'nbtnOk
        '
        Me.nbtnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.nbtnOk.Location = New System.Drawing.Point(64, 60)
        Me.nbtnOk.Name = "nbtnOk"
        Me.nbtnOk.Size = New System.Drawing.Size(55, 23)
        Me.nbtnOk.TabIndex = 0
        Me.nbtnOk.Text = "Ok"
        '
        'nbtnCancel
        '
        Me.nbtnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.nbtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.nbtnCancel.Location = New System.Drawing.Point(125, 60)
        Me.nbtnCancel.Name = "nbtnCancel"
        Me.nbtnCancel.Size = New System.Drawing.Size(55, 23)
        Me.nbtnCancel.TabIndex = 1
        Me.nbtnCancel.Text = "Cancel"
        '
        'nudAllocate
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.nudAllocate, 2)
        Me.nudAllocate.Location = New System.Drawing.Point(6, 19)
        Me.nudAllocate.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.nudAllocate.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.nudAllocate.Name = "nudAllocate"
        Me.nudAllocate.Size = New System.Drawing.Size(101, 20)
        Me.nudAllocate.TabIndex = 2
        '
        'lblAllocation
        '
        Me.lblAllocation.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblAllocation, 2)
        Me.lblAllocation.FillInfo.Draw = False
        Me.lblAllocation.Location = New System.Drawing.Point(3, 3)
        Me.lblAllocation.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblAllocation.Name = "lblAllocation"
        Me.lblAllocation.ShadowInfo.Draw = False
        Me.lblAllocation.Size = New System.Drawing.Size(53, 13)
        Me.lblAllocation.SizeToContent = True
        Me.lblAllocation.StrokeInfo.Draw = False
        Me.lblAllocation.TabIndex = 4
        Me.lblAllocation.Text = "Allocation"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblAllocation, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.nbtnCancel, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.nudAllocate, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.nbtnOk, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(246, 86)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'frmMMDialog
        '
        Me.AcceptButton = Me.nbtnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.nbtnCancel
        Me.ClientSize = New System.Drawing.Size(246, 86)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMMDialog"
        Me.ShowIcon = False
        Me.Text = "Form1"
        CType(Me.nudAllocate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAllocation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nbtnOk As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents nbtnCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents nudAllocate As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents lblAllocation As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
