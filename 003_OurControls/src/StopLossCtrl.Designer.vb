<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StopLossCtrl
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


    Friend WithEvents nudMaxSlippage As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents nudTrigger As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents lblRate As System.Windows.Forms.Label
    Friend WithEvents comboTriggerOnBidOffer As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents lblOn As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSlippage As System.Windows.Forms.Label
    Friend WithEvents ckbxMaxSlippage As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents ckbxEffectiveStopRate As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents lblEffectiveStopRate As System.Windows.Forms.Label
    Friend WithEvents nudEffectiveStopRate As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents lblWarning As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StopLossCtrl))
        Me.nudMaxSlippage = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.nudTrigger = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.lblRate = New System.Windows.Forms.Label
        Me.comboTriggerOnBidOffer = New Nevron.UI.WinForm.Controls.NComboBox
        Me.lblOn = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lblSlippage = New System.Windows.Forms.Label
        Me.lblError = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.ckbxMaxSlippage = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.lblEffectiveStopRate = New System.Windows.Forms.Label
        Me.PanelEffectiveStopRate = New System.Windows.Forms.Panel
        Me.ckbxEffectiveStopRate = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.nudEffectiveStopRate = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.lblWarning = New System.Windows.Forms.Label
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        CType(Me.nudMaxSlippage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTrigger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.lblError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEffectiveStopRate.SuspendLayout()
        CType(Me.nudEffectiveStopRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'nudMaxSlippage
        '
        Me.nudMaxSlippage.AutoSize = True
        Me.nudMaxSlippage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudMaxSlippage.Location = New System.Drawing.Point(254, 17)
        Me.nudMaxSlippage.Margin = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.nudMaxSlippage.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudMaxSlippage.Name = "nudMaxSlippage"
        Me.nudMaxSlippage.Size = New System.Drawing.Size(100, 20)
        Me.nudMaxSlippage.TabIndex = 57
        '
        'nudTrigger
        '
        Me.nudTrigger.AutoSize = True
        Me.nudTrigger.DecimalPlaces = 4
        Me.nudTrigger.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudTrigger.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.nudTrigger.Location = New System.Drawing.Point(2, 17)
        Me.nudTrigger.Margin = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.nudTrigger.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudTrigger.Name = "nudTrigger"
        Me.nudTrigger.Size = New System.Drawing.Size(102, 20)
        Me.nudTrigger.TabIndex = 54
        '
        'lblRate
        '
        Me.lblRate.AutoSize = True
        Me.lblRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.75!)
        Me.lblRate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRate.Location = New System.Drawing.Point(0, 0)
        Me.lblRate.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Padding = New System.Windows.Forms.Padding(2, 2, 8, 2)
        Me.lblRate.Size = New System.Drawing.Size(106, 17)
        Me.lblRate.TabIndex = 58
        Me.lblRate.Text = "Trigger rate: (pips)"
        Me.lblRate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'comboTriggerOnBidOffer
        '
        Me.comboTriggerOnBidOffer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.comboTriggerOnBidOffer.DropDownItems = 2
        Me.comboTriggerOnBidOffer.Location = New System.Drawing.Point(108, 17)
        Me.comboTriggerOnBidOffer.Margin = New System.Windows.Forms.Padding(2, 0, 2, 2)
        Me.comboTriggerOnBidOffer.Name = "comboTriggerOnBidOffer"
        Me.comboTriggerOnBidOffer.Size = New System.Drawing.Size(121, 20)
        Me.comboTriggerOnBidOffer.TabIndex = 59
        Me.comboTriggerOnBidOffer.Text = "Offer"
        '
        'lblOn
        '
        Me.lblOn.AutoSize = True
        Me.lblOn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.75!)
        Me.lblOn.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOn.Location = New System.Drawing.Point(106, 0)
        Me.lblOn.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOn.Name = "lblOn"
        Me.lblOn.Padding = New System.Windows.Forms.Padding(2)
        Me.lblOn.Size = New System.Drawing.Size(125, 17)
        Me.lblOn.TabIndex = 60
        Me.lblOn.Text = "Trigger on:"
        Me.lblOn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblRate, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblOn, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSlippage, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.nudTrigger, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.comboTriggerOnBidOffer, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.nudMaxSlippage, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblError, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ckbxMaxSlippage, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEffectiveStopRate, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.PanelEffectiveStopRate, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 17.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(381, 79)
        Me.TableLayoutPanel1.TabIndex = 61
        '
        'lblSlippage
        '
        Me.lblSlippage.AutoSize = True
        Me.lblSlippage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSlippage.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.75!)
        Me.lblSlippage.Location = New System.Drawing.Point(252, 0)
        Me.lblSlippage.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSlippage.Name = "lblSlippage"
        Me.lblSlippage.Padding = New System.Windows.Forms.Padding(2)
        Me.lblSlippage.Size = New System.Drawing.Size(104, 17)
        Me.lblSlippage.TabIndex = 61
        Me.lblSlippage.Text = "Max Slippage (Pips)"
        Me.lblSlippage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblError
        '
        Me.lblError.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblError.FillInfo.Draw = False
        Me.lblError.Item.Image = CType(resources.GetObject("lblError.Item.Image"), System.Drawing.Image)
        Me.lblError.Item.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblError.Item.ItemStyle = Nevron.UI.ItemStyle.Image
        Me.lblError.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.Default
        Me.lblError.Location = New System.Drawing.Point(359, 17)
        Me.lblError.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.lblError.MinimumSize = New System.Drawing.Size(0, 20)
        Me.lblError.Name = "lblError"
        Me.lblError.ShadowInfo.Draw = False
        Me.lblError.Size = New System.Drawing.Size(19, 22)
        Me.lblError.StrokeInfo.Draw = False
        Me.lblError.TabIndex = 68
        Me.lblError.Visible = False
        '
        'ckbxMaxSlippage
        '
        Me.ckbxMaxSlippage.AutoSize = True
        Me.ckbxMaxSlippage.ButtonProperties.BorderOffset = 1
        Me.ckbxMaxSlippage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ckbxMaxSlippage.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ckbxMaxSlippage.Location = New System.Drawing.Point(234, 20)
        Me.ckbxMaxSlippage.Name = "ckbxMaxSlippage"
        Me.ckbxMaxSlippage.Size = New System.Drawing.Size(15, 16)
        Me.ckbxMaxSlippage.TabIndex = 62
        Me.ckbxMaxSlippage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblEffectiveStopRate
        '
        Me.lblEffectiveStopRate.AutoSize = True
        Me.lblEffectiveStopRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.75!)
        Me.lblEffectiveStopRate.Location = New System.Drawing.Point(3, 40)
        Me.lblEffectiveStopRate.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.lblEffectiveStopRate.Name = "lblEffectiveStopRate"
        Me.lblEffectiveStopRate.Size = New System.Drawing.Size(100, 13)
        Me.lblEffectiveStopRate.TabIndex = 1
        Me.lblEffectiveStopRate.Text = "Effective Stop Rate"
        '
        'PanelEffectiveStopRate
        '
        Me.PanelEffectiveStopRate.AutoSize = True
        Me.PanelEffectiveStopRate.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.SetColumnSpan(Me.PanelEffectiveStopRate, 5)
        Me.PanelEffectiveStopRate.Controls.Add(Me.ckbxEffectiveStopRate)
        Me.PanelEffectiveStopRate.Controls.Add(Me.nudEffectiveStopRate)
        Me.PanelEffectiveStopRate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEffectiveStopRate.Location = New System.Drawing.Point(0, 53)
        Me.PanelEffectiveStopRate.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelEffectiveStopRate.Name = "PanelEffectiveStopRate"
        Me.PanelEffectiveStopRate.Size = New System.Drawing.Size(381, 26)
        Me.PanelEffectiveStopRate.TabIndex = 69
        '
        'ckbxEffectiveStopRate
        '
        Me.ckbxEffectiveStopRate.AutoSize = True
        Me.ckbxEffectiveStopRate.ButtonProperties.BorderOffset = 2
        Me.ckbxEffectiveStopRate.Location = New System.Drawing.Point(3, 6)
        Me.ckbxEffectiveStopRate.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.ckbxEffectiveStopRate.Name = "ckbxEffectiveStopRate"
        Me.ckbxEffectiveStopRate.Size = New System.Drawing.Size(15, 14)
        Me.ckbxEffectiveStopRate.TabIndex = 0
        '
        'nudEffectiveStopRate
        '
        Me.nudEffectiveStopRate.Location = New System.Drawing.Point(21, 3)
        Me.nudEffectiveStopRate.Margin = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.nudEffectiveStopRate.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudEffectiveStopRate.Name = "nudEffectiveStopRate"
        Me.nudEffectiveStopRate.Size = New System.Drawing.Size(121, 20)
        Me.nudEffectiveStopRate.TabIndex = 2
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblWarning.AutoSize = True
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.Location = New System.Drawing.Point(3, 80)
        Me.lblWarning.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(234, 13)
        Me.lblWarning.TabIndex = 63
        Me.lblWarning.Text = "Warning: Stop orders are subject to extreme fills. "
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblWarning, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(381, 94)
        Me.TableLayoutPanel2.TabIndex = 64
        '
        'StopLossCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(350, 50)
        Me.Name = "StopLossCtrl"
        Me.Size = New System.Drawing.Size(381, 94)
        CType(Me.nudMaxSlippage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTrigger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.lblError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEffectiveStopRate.ResumeLayout(False)
        Me.PanelEffectiveStopRate.PerformLayout()
        CType(Me.nudEffectiveStopRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblError As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelEffectiveStopRate As System.Windows.Forms.Panel

End Class
