<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDefaults
    Inherits Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDefaults))
        Me.btnDefaultAmt1 = New Nevron.UI.WinForm.Controls.NButton
        Me.lblDefaultAmount = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblChangeTo = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnDefaultAmt2 = New Nevron.UI.WinForm.Controls.NButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnDefaultAmt3 = New Nevron.UI.WinForm.Controls.NButton
        Me.btnApplyDefault = New Nevron.UI.WinForm.Controls.NButton
        Me.btnCancelDefault = New Nevron.UI.WinForm.Controls.NButton
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.LotCtrl1 = New OurControls.lotCtrl
        Me.LotCtrl2 = New OurControls.lotCtrl
        Me.LotCtrl3 = New OurControls.lotCtrl
        Me.TableLayoutPanelButtons = New System.Windows.Forms.TableLayoutPanel
        Me.nrtlAmountMinError = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.nrtlAmountMaxError = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanelButtons.SuspendLayout()
        CType(Me.nrtlAmountMinError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nrtlAmountMaxError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDefaultAmt1
        '
        Me.btnDefaultAmt1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnDefaultAmt1.Enabled = False
        Me.btnDefaultAmt1.Location = New System.Drawing.Point(25, 24)
        Me.btnDefaultAmt1.Name = "btnDefaultAmt1"
        Me.btnDefaultAmt1.Size = New System.Drawing.Size(115, 23)
        Me.btnDefaultAmt1.TabIndex = 58
        Me.btnDefaultAmt1.Text = "Default Amount 1"
        Me.btnDefaultAmt1.UseVisualStyleBackColor = False
        '
        'lblDefaultAmount
        '
        Me.lblDefaultAmount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDefaultAmount.AutoSize = True
        Me.lblDefaultAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultAmount.Location = New System.Drawing.Point(146, 3)
        Me.lblDefaultAmount.Margin = New System.Windows.Forms.Padding(3)
        Me.lblDefaultAmount.Name = "lblDefaultAmount"
        Me.lblDefaultAmount.Size = New System.Drawing.Size(105, 15)
        Me.lblDefaultAmount.TabIndex = 60
        Me.lblDefaultAmount.Text = "Default Amount"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 13)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "1."
        '
        'lblChangeTo
        '
        Me.lblChangeTo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblChangeTo.AutoSize = True
        Me.lblChangeTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChangeTo.Location = New System.Drawing.Point(25, 3)
        Me.lblChangeTo.Margin = New System.Windows.Forms.Padding(3)
        Me.lblChangeTo.Name = "lblChangeTo"
        Me.lblChangeTo.Size = New System.Drawing.Size(80, 15)
        Me.lblChangeTo.TabIndex = 62
        Me.lblChangeTo.Text = "Change To:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 13)
        Me.Label4.TabIndex = 61
        Me.Label4.Text = "2."
        '
        'btnDefaultAmt2
        '
        Me.btnDefaultAmt2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnDefaultAmt2.Enabled = False
        Me.btnDefaultAmt2.Location = New System.Drawing.Point(25, 53)
        Me.btnDefaultAmt2.Name = "btnDefaultAmt2"
        Me.btnDefaultAmt2.Size = New System.Drawing.Size(115, 23)
        Me.btnDefaultAmt2.TabIndex = 58
        Me.btnDefaultAmt2.Text = "Default Amount 2"
        Me.btnDefaultAmt2.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 87)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "3."
        '
        'btnDefaultAmt3
        '
        Me.btnDefaultAmt3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnDefaultAmt3.Enabled = False
        Me.btnDefaultAmt3.Location = New System.Drawing.Point(25, 82)
        Me.btnDefaultAmt3.Name = "btnDefaultAmt3"
        Me.btnDefaultAmt3.Size = New System.Drawing.Size(115, 23)
        Me.btnDefaultAmt3.TabIndex = 58
        Me.btnDefaultAmt3.Text = "Default Amount 3"
        Me.btnDefaultAmt3.UseVisualStyleBackColor = False
        '
        'btnApplyDefault
        '
        Me.btnApplyDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApplyDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApplyDefault.Location = New System.Drawing.Point(3, 3)
        Me.btnApplyDefault.Name = "btnApplyDefault"
        Me.btnApplyDefault.Size = New System.Drawing.Size(84, 27)
        Me.btnApplyDefault.TabIndex = 66
        Me.btnApplyDefault.Text = "Apply"
        Me.btnApplyDefault.UseVisualStyleBackColor = False
        '
        'btnCancelDefault
        '
        Me.btnCancelDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelDefault.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelDefault.Location = New System.Drawing.Point(93, 3)
        Me.btnCancelDefault.Name = "btnCancelDefault"
        Me.btnCancelDefault.Size = New System.Drawing.Size(84, 27)
        Me.btnCancelDefault.TabIndex = 67
        Me.btnCancelDefault.Text = "Cancel"
        Me.btnCancelDefault.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDefaultAmount, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDefaultAmt3, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDefaultAmt2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDefaultAmt1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblChangeTo, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LotCtrl1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LotCtrl2, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LotCtrl3, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanelButtons, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.nrtlAmountMinError, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.nrtlAmountMaxError, 0, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(442, 253)
        Me.TableLayoutPanel1.TabIndex = 68
        '
        'LotCtrl1
        '
        Me.LotCtrl1.Amount = CType(0, ULong)
        Me.LotCtrl1.AutoSize = True
        Me.LotCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LotCtrl1.Location = New System.Drawing.Point(143, 21)
        Me.LotCtrl1.Lots = CType(1, ULong)
        Me.LotCtrl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LotCtrl1.Maximum = CType(100, ULong)
        Me.LotCtrl1.MaximumSize = New System.Drawing.Size(0, 29)
        Me.LotCtrl1.MinimumSize = New System.Drawing.Size(0, 29)
        Me.LotCtrl1.Name = "LotCtrl1"
        Me.LotCtrl1.Size = New System.Drawing.Size(297, 29)
        Me.LotCtrl1.TabIndex = 63
        Me.LotCtrl1.ValidateMinimum = True
        '
        'LotCtrl2
        '
        Me.LotCtrl2.Amount = CType(0, ULong)
        Me.LotCtrl2.AutoSize = True
        Me.LotCtrl2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LotCtrl2.Location = New System.Drawing.Point(143, 50)
        Me.LotCtrl2.Lots = CType(1, ULong)
        Me.LotCtrl2.Margin = New System.Windows.Forms.Padding(0)
        Me.LotCtrl2.Maximum = CType(100, ULong)
        Me.LotCtrl2.MaximumSize = New System.Drawing.Size(0, 29)
        Me.LotCtrl2.MinimumSize = New System.Drawing.Size(0, 29)
        Me.LotCtrl2.Name = "LotCtrl2"
        Me.LotCtrl2.Size = New System.Drawing.Size(297, 29)
        Me.LotCtrl2.TabIndex = 70
        Me.LotCtrl2.ValidateMinimum = True
        '
        'LotCtrl3
        '
        Me.LotCtrl3.Amount = CType(0, ULong)
        Me.LotCtrl3.AutoSize = True
        Me.LotCtrl3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LotCtrl3.Location = New System.Drawing.Point(143, 79)
        Me.LotCtrl3.Lots = CType(1, ULong)
        Me.LotCtrl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LotCtrl3.Maximum = CType(100, ULong)
        Me.LotCtrl3.MaximumSize = New System.Drawing.Size(0, 29)
        Me.LotCtrl3.MinimumSize = New System.Drawing.Size(0, 29)
        Me.LotCtrl3.Name = "LotCtrl3"
        Me.LotCtrl3.Size = New System.Drawing.Size(297, 29)
        Me.LotCtrl3.TabIndex = 71
        Me.LotCtrl3.ValidateMinimum = True
        '
        'TableLayoutPanelButtons
        '
        Me.TableLayoutPanelButtons.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.TableLayoutPanelButtons.AutoSize = True
        Me.TableLayoutPanelButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelButtons.ColumnCount = 2
        Me.TableLayoutPanelButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelButtons.Controls.Add(Me.btnApplyDefault, 0, 0)
        Me.TableLayoutPanelButtons.Controls.Add(Me.btnCancelDefault, 1, 0)
        Me.TableLayoutPanelButtons.Location = New System.Drawing.Point(259, 215)
        Me.TableLayoutPanelButtons.Name = "TableLayoutPanelButtons"
        Me.TableLayoutPanelButtons.RowCount = 1
        Me.TableLayoutPanelButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelButtons.Size = New System.Drawing.Size(180, 33)
        Me.TableLayoutPanelButtons.TabIndex = 69
        '
        'nrtlAmountMinError
        '
        Me.nrtlAmountMinError.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.nrtlAmountMinError, 3)
        Me.nrtlAmountMinError.FillInfo.Draw = False
        Me.nrtlAmountMinError.Item.Image = CType(resources.GetObject("nrtlAmountMinError.Item.Image"), System.Drawing.Image)
        Me.nrtlAmountMinError.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.nrtlAmountMinError.Location = New System.Drawing.Point(3, 131)
        Me.nrtlAmountMinError.Name = "nrtlAmountMinError"
        Me.nrtlAmountMinError.ShadowInfo.Draw = False
        Me.nrtlAmountMinError.Size = New System.Drawing.Size(272, 35)
        Me.nrtlAmountMinError.StrokeInfo.Draw = False
        Me.nrtlAmountMinError.TabIndex = 72
        Me.nrtlAmountMinError.Text = "Min Error Text"
        '
        'nrtlAmountMaxError
        '
        Me.nrtlAmountMaxError.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.nrtlAmountMaxError, 3)
        Me.nrtlAmountMaxError.FillInfo.Draw = False
        Me.nrtlAmountMaxError.Item.Image = CType(resources.GetObject("nrtlAmountMaxError.Item.Image"), System.Drawing.Image)
        Me.nrtlAmountMaxError.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.nrtlAmountMaxError.Location = New System.Drawing.Point(3, 172)
        Me.nrtlAmountMaxError.Name = "nrtlAmountMaxError"
        Me.nrtlAmountMaxError.ShadowInfo.Draw = False
        Me.nrtlAmountMaxError.Size = New System.Drawing.Size(272, 35)
        Me.nrtlAmountMaxError.StrokeInfo.Draw = False
        Me.nrtlAmountMaxError.TabIndex = 73
        Me.nrtlAmountMaxError.Text = "Max error text"
        '
        'FrmDefaults
        '
        Me.AcceptButton = Me.btnApplyDefault
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnCancelDefault
        Me.ClientSize = New System.Drawing.Size(442, 253)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.Name = "FrmDefaults"
        Me.Sizable = False
        Me.Text = "Set Default Amounts"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanelButtons.ResumeLayout(False)
        CType(Me.nrtlAmountMinError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nrtlAmountMaxError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnDefaultAmt1 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblDefaultAmount As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblChangeTo As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnDefaultAmt2 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnDefaultAmt3 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnApplyDefault As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnCancelDefault As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LotCtrl1 As OurControls.lotCtrl
    Friend WithEvents LotCtrl2 As OurControls.lotCtrl
    Friend WithEvents LotCtrl3 As OurControls.lotCtrl
    Friend WithEvents nrtlAmountMinError As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents nrtlAmountMaxError As Nevron.UI.WinForm.Controls.NRichTextLabel

End Class
