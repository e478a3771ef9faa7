<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlaceOrderCtrl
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
        Me.TableLayoutPanelButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPlaceOrder = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnCancelOrder = New Nevron.UI.WinForm.Controls.NButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblWarning3 = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblWarning2 = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblError = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.tblAllocationGroups = New System.Windows.Forms.TableLayoutPanel()
        Me.nrtlAllocationGroup = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.ncmbAllocationGroup = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NPopup1 = New Nevron.UI.WinForm.Controls.NPopup()
        Me.TableLayoutPanelButtons.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.lblWarning3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWarning2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblAllocationGroups.SuspendLayout()
        CType(Me.nrtlAllocationGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanelButtons
        '
        Me.TableLayoutPanelButtons.AutoSize = True
        Me.TableLayoutPanelButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelButtons.ColumnCount = 2
        Me.TableLayoutPanelButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelButtons.Controls.Add(Me.btnPlaceOrder, 0, 0)
        Me.TableLayoutPanelButtons.Controls.Add(Me.btnCancelOrder, 1, 0)
        Me.TableLayoutPanelButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.TableLayoutPanelButtons.Location = New System.Drawing.Point(141, 62)
        Me.TableLayoutPanelButtons.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TableLayoutPanelButtons.MinimumSize = New System.Drawing.Size(130, 0)
        Me.TableLayoutPanelButtons.Name = "TableLayoutPanelButtons"
        Me.TableLayoutPanelButtons.RowCount = 1
        Me.TableLayoutPanelButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelButtons.Size = New System.Drawing.Size(141, 30)
        Me.TableLayoutPanelButtons.TabIndex = 302
        '
        'btnPlaceOrder
        '
        Me.btnPlaceOrder.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnPlaceOrder.AutoSize = True
        Me.btnPlaceOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnPlaceOrder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPlaceOrder.Location = New System.Drawing.Point(3, 3)
        Me.btnPlaceOrder.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnPlaceOrder.Name = "btnPlaceOrder"
        Me.btnPlaceOrder.Size = New System.Drawing.Size(79, 23)
        Me.btnPlaceOrder.TabIndex = 41
        Me.btnPlaceOrder.Text = "Place Order  "
        Me.btnPlaceOrder.UseVisualStyleBackColor = False
        '
        'btnCancelOrder
        '
        Me.btnCancelOrder.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCancelOrder.AutoSize = True
        Me.btnCancelOrder.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCancelOrder.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnCancelOrder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancelOrder.Location = New System.Drawing.Point(88, 3)
        Me.btnCancelOrder.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCancelOrder.Name = "btnCancelOrder"
        Me.btnCancelOrder.Size = New System.Drawing.Size(50, 23)
        Me.btnCancelOrder.TabIndex = 42
        Me.btnCancelOrder.Text = "Cancel"
        Me.btnCancelOrder.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.lblWarning3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanelButtons, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWarning2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblError, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tblAllocationGroups, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(130, 90)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(285, 94)
        Me.TableLayoutPanel1.TabIndex = 303
        '
        'lblWarning3
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblWarning3, 2)
        Me.lblWarning3.FillInfo.Draw = False
        Me.lblWarning3.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.ClearType
        Me.lblWarning3.Location = New System.Drawing.Point(0, 40)
        Me.lblWarning3.Margin = New System.Windows.Forms.Padding(0)
        Me.lblWarning3.MinimumSize = New System.Drawing.Size(0, 20)
        Me.lblWarning3.Name = "lblWarning3"
        Me.lblWarning3.ShadowInfo.Draw = False
        Me.lblWarning3.Size = New System.Drawing.Size(170, 20)
        Me.lblWarning3.StrokeInfo.Draw = False
        Me.lblWarning3.TabIndex = 307
        Me.lblWarning3.Text = "ouch"
        '
        'lblWarning2
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblWarning2, 2)
        Me.lblWarning2.FillInfo.Draw = False
        Me.lblWarning2.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.ClearType
        Me.lblWarning2.Location = New System.Drawing.Point(0, 20)
        Me.lblWarning2.Margin = New System.Windows.Forms.Padding(0)
        Me.lblWarning2.MinimumSize = New System.Drawing.Size(0, 20)
        Me.lblWarning2.Name = "lblWarning2"
        Me.lblWarning2.ShadowInfo.Draw = False
        Me.lblWarning2.Size = New System.Drawing.Size(164, 20)
        Me.lblWarning2.StrokeInfo.Draw = False
        Me.lblWarning2.TabIndex = 305
        Me.lblWarning2.Text = "you messed up big time"
        '
        'lblError
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblError, 2)
        Me.lblError.FillInfo.Draw = False
        Me.lblError.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.ClearType
        Me.lblError.Location = New System.Drawing.Point(0, 0)
        Me.lblError.Margin = New System.Windows.Forms.Padding(0)
        Me.lblError.MinimumSize = New System.Drawing.Size(0, 20)
        Me.lblError.Name = "lblError"
        Me.lblError.ShadowInfo.Draw = False
        Me.lblError.Size = New System.Drawing.Size(164, 20)
        Me.lblError.StrokeInfo.Draw = False
        Me.lblError.TabIndex = 306
        Me.lblError.Text = "you messed up"
        '
        'tblAllocationGroups
        '
        Me.tblAllocationGroups.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tblAllocationGroups.AutoSize = True
        Me.tblAllocationGroups.ColumnCount = 3
        Me.tblAllocationGroups.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblAllocationGroups.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblAllocationGroups.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tblAllocationGroups.Controls.Add(Me.nrtlAllocationGroup, 0, 0)
        Me.tblAllocationGroups.Controls.Add(Me.ncmbAllocationGroup, 1, 0)
        Me.tblAllocationGroups.Controls.Add(Me.Label1, 2, 0)
        Me.tblAllocationGroups.Location = New System.Drawing.Point(0, 63)
        Me.tblAllocationGroups.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.tblAllocationGroups.Name = "tblAllocationGroups"
        Me.tblAllocationGroups.RowCount = 1
        Me.tblAllocationGroups.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblAllocationGroups.Size = New System.Drawing.Size(135, 28)
        Me.tblAllocationGroups.TabIndex = 308
        Me.tblAllocationGroups.Visible = False
        '
        'nrtlAllocationGroup
        '
        Me.nrtlAllocationGroup.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nrtlAllocationGroup.FillInfo.Draw = False
        Me.nrtlAllocationGroup.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.ClearType
        Me.nrtlAllocationGroup.Location = New System.Drawing.Point(0, 12)
        Me.nrtlAllocationGroup.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.nrtlAllocationGroup.Name = "nrtlAllocationGroup"
        Me.nrtlAllocationGroup.ShadowInfo.Draw = False
        Me.nrtlAllocationGroup.Size = New System.Drawing.Size(90, 15)
        Me.nrtlAllocationGroup.SizeToContent = True
        Me.nrtlAllocationGroup.StrokeInfo.Draw = False
        Me.nrtlAllocationGroup.TabIndex = 0
        Me.nrtlAllocationGroup.Text = "Allocation Group:"
        '
        'ncmbAllocationGroup
        '
        Me.ncmbAllocationGroup.Location = New System.Drawing.Point(10, 3)
        Me.ncmbAllocationGroup.Name = "ncmbAllocationGroup"
        Me.ncmbAllocationGroup.Size = New System.Drawing.Size(100, 22)
        Me.ncmbAllocationGroup.TabIndex = 1
        Me.ncmbAllocationGroup.Text = "NComboBox1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Image = My.Resources.Resources.information1
        Me.Label1.Location = New System.Drawing.Point(116, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 28)
        Me.Label1.TabIndex = 2
        '
        'NPopup1
        '
        Me.NPopup1.Location = New System.Drawing.Point(0, 0)
        Me.NPopup1.PlacementTarget = Me.Label1
        Me.NPopup1.TopMost = False
        '
        'PlaceOrderCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(170, 0)
        Me.Name = "PlaceOrderCtrl"
        Me.Size = New System.Drawing.Size(285, 94)
        Me.TableLayoutPanelButtons.ResumeLayout(False)
        Me.TableLayoutPanelButtons.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.lblWarning3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWarning2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblAllocationGroups.ResumeLayout(False)
        Me.tblAllocationGroups.PerformLayout()
        CType(Me.nrtlAllocationGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanelButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCancelOrder As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnPlaceOrder As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblWarning2 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblError As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblWarning3 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents tblAllocationGroups As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nrtlAllocationGroup As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents ncmbAllocationGroup As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents NPopup1 As Nevron.UI.WinForm.Controls.NPopup
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
