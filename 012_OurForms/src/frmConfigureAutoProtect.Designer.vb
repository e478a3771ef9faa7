<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigureAutoProtect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigureAutoProtect))
        Me.TakeProfitStopLossLabel = New System.Windows.Forms.Label()
        Me.EnableTakeProfitCheckBox = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.EnableStopLossCheckBox = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.AutoProtectConfigTable1 = New OurControls.AutoProtectConfigTable()
        Me.SelectInstrumentsButton = New Nevron.UI.WinForm.Controls.NButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CancelButton = New Nevron.UI.WinForm.Controls.NButton()
        Me.OkButton = New Nevron.UI.WinForm.Controls.NButton()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TakeProfitStopLossLabel
        '
        Me.TakeProfitStopLossLabel.AutoSize = True
        Me.TakeProfitStopLossLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TakeProfitStopLossLabel.Location = New System.Drawing.Point(3, 0)
        Me.TakeProfitStopLossLabel.Name = "TakeProfitStopLossLabel"
        Me.TakeProfitStopLossLabel.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.TakeProfitStopLossLabel.Size = New System.Drawing.Size(209, 23)
        Me.TakeProfitStopLossLabel.TabIndex = 0
        Me.TakeProfitStopLossLabel.Text = "When Protecting Orders"
        '
        'EnableTakeProfitCheckBox
        '
        Me.EnableTakeProfitCheckBox.AutoSize = True
        Me.EnableTakeProfitCheckBox.ButtonProperties.BorderOffset = 2
        Me.EnableTakeProfitCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.EnableTakeProfitCheckBox.Name = "EnableTakeProfitCheckBox"
        Me.EnableTakeProfitCheckBox.Size = New System.Drawing.Size(78, 17)
        Me.EnableTakeProfitCheckBox.TabIndex = 1
        Me.EnableTakeProfitCheckBox.Text = "Take Profit"
        '
        'EnableStopLossCheckBox
        '
        Me.EnableStopLossCheckBox.AutoSize = True
        Me.EnableStopLossCheckBox.ButtonProperties.BorderOffset = 2
        Me.EnableStopLossCheckBox.Location = New System.Drawing.Point(87, 3)
        Me.EnableStopLossCheckBox.Name = "EnableStopLossCheckBox"
        Me.EnableStopLossCheckBox.Size = New System.Drawing.Size(73, 17)
        Me.EnableStopLossCheckBox.TabIndex = 2
        Me.EnableStopLossCheckBox.Text = "Stop Loss"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel1, 2)
        Me.FlowLayoutPanel1.Controls.Add(Me.EnableTakeProfitCheckBox)
        Me.FlowLayoutPanel1.Controls.Add(Me.EnableStopLossCheckBox)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 26)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 20)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(425, 43)
        Me.FlowLayoutPanel1.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Controls.Add(Me.AutoProtectConfigTable1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 75)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(425, 236)
        Me.Panel1.TabIndex = 4
        '
        'AutoProtectConfigTable1
        '
        Me.AutoProtectConfigTable1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AutoProtectConfigTable1.Location = New System.Drawing.Point(0, 0)
        Me.AutoProtectConfigTable1.Name = "AutoProtectConfigTable1"
        Me.AutoProtectConfigTable1.Size = New System.Drawing.Size(425, 236)
        Me.AutoProtectConfigTable1.TabIndex = 0
        '
        'SelectInstrumentsButton
        '
        Me.SelectInstrumentsButton.AutoSize = True
        Me.SelectInstrumentsButton.Location = New System.Drawing.Point(306, 3)
        Me.SelectInstrumentsButton.Name = "SelectInstrumentsButton"
        Me.SelectInstrumentsButton.Size = New System.Drawing.Size(116, 23)
        Me.SelectInstrumentsButton.TabIndex = 5
        Me.SelectInstrumentsButton.Text = "Select Instruments ..."
        Me.SelectInstrumentsButton.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CancelButton, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.OkButton, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TakeProfitStopLossLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel3, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(431, 405)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Location = New System.Drawing.Point(218, 372)
        Me.CancelButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 1
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(137, 372)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 0
        Me.OkButton.Text = "Ok"
        Me.OkButton.UseVisualStyleBackColor = False
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel3, 2)
        Me.FlowLayoutPanel3.Controls.Add(Me.SelectInstrumentsButton)
        Me.FlowLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel3.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(3, 317)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Padding = New System.Windows.Forms.Padding(0, 0, 0, 20)
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(425, 49)
        Me.FlowLayoutPanel3.TabIndex = 8
        '
        'frmConfigureAutoProtect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 405)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "frmConfigureAutoProtect"
        Me.Text = "Configure Auto Protection"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TakeProfitStopLossLabel As System.Windows.Forms.Label
    Friend WithEvents EnableTakeProfitCheckBox As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents EnableStopLossCheckBox As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CancelButton As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents OkButton As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SelectInstrumentsButton As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents AutoProtectConfigTable1 As OurControls.AutoProtectConfigTable
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
End Class
