<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProtectPosition
    Inherits Utilities.BaseForm

    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents GroupBoxTakeProfit As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents GroupBoxStopLoss As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents lblPurchasePrice As System.Windows.Forms.Label
    Friend WithEvents lblRate As System.Windows.Forms.Label
    Friend WithEvents lblWarningLoss As System.Windows.Forms.Label
    Friend WithEvents StopLossCtrlTL As OurControls.StopLossCtrl
    Friend WithEvents TableLayoutVWAP As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutProtect As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents checkBoxTakeProfit As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents checkBoxStopLoss As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents lblOrderExists As System.Windows.Forms.Label
    Friend WithEvents LotCtrl1 As OurControls.lotCtrl
    Friend WithEvents rdbTrailingStop As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents StopLossCtrlTrailng As OurControls.StopLossCtrl
    Friend WithEvents rdbLimit As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents TableLayoutPanelProfit As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents headerCtrl As OurForms.FrmHeaderControl
    Friend WithEvents PriceControl1 As OurControls.PriceControl
    Friend WithEvents NGroupBox1 As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents PlaceOrderCtrl1 As OurControls.PlaceOrderCtrl
    Friend WithEvents lblAllowPartialFills As System.Windows.Forms.Label
    Friend WithEvents AlertLableCtrl1 As OurControls.AlertLableCtrl

    Private Sub InitializeComponent()
        Me.GroupBoxStopLoss = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.StopLossCtrlTL = New OurControls.StopLossCtrl
        Me.checkBoxStopLoss = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.GroupBoxTakeProfit = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.TableLayoutPanelProfit = New System.Windows.Forms.TableLayoutPanel
        Me.rdbLimit = New Nevron.UI.WinForm.Controls.NRadioButton
        Me.StopLossCtrlTrailng = New OurControls.StopLossCtrl
        Me.rdbTrailingStop = New Nevron.UI.WinForm.Controls.NRadioButton
        Me.PriceControl1 = New OurControls.PriceControl
        Me.lblWarningLoss = New System.Windows.Forms.Label
        Me.checkBoxTakeProfit = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.lblAmount = New System.Windows.Forms.Label
        Me.lblPurchasePrice = New System.Windows.Forms.Label
        Me.lblRate = New System.Windows.Forms.Label
        Me.TableLayoutVWAP = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutProtect = New System.Windows.Forms.TableLayoutPanel
        Me.lblOrderExists = New System.Windows.Forms.Label
        Me.LotCtrl1 = New OurControls.lotCtrl
        Me.headerCtrl = New OurForms.FrmHeaderControl
        Me.NGroupBox1 = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.PlaceOrderCtrl1 = New OurControls.PlaceOrderCtrl
        Me.lblAllowPartialFills = New System.Windows.Forms.Label
        Me.AlertLableCtrl1 = New OurControls.AlertLableCtrl
        Me.GroupBoxStopLoss.SuspendLayout()
        Me.GroupBoxTakeProfit.SuspendLayout()
        Me.TableLayoutPanelProfit.SuspendLayout()
        Me.TableLayoutVWAP.SuspendLayout()
        Me.TableLayoutProtect.SuspendLayout()
        Me.NGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxStopLoss
        '
        Me.GroupBoxStopLoss.AutoSize = True
        Me.GroupBoxStopLoss.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBoxStopLoss.Controls.Add(Me.StopLossCtrlTL)
        Me.GroupBoxStopLoss.Controls.Add(Me.checkBoxStopLoss)
        Me.GroupBoxStopLoss.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxStopLoss.Location = New System.Drawing.Point(0, 312)
        Me.GroupBoxStopLoss.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBoxStopLoss.MaximumSize = New System.Drawing.Size(0, 90)
        Me.GroupBoxStopLoss.Name = "GroupBoxStopLoss"
        Me.GroupBoxStopLoss.Size = New System.Drawing.Size(489, 90)
        Me.GroupBoxStopLoss.TabIndex = 34
        Me.GroupBoxStopLoss.TabStop = False
        '
        'StopLossCtrlTL
        '
        Me.StopLossCtrlTL.AllowedOrders = Utilities.stopT.OTPB
        Me.StopLossCtrlTL.AutoSize = True
        Me.StopLossCtrlTL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.StopLossCtrlTL.EffectiveStopRate = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.StopLossCtrlTL.EffectiveStopRateEnabled = False
        Me.StopLossCtrlTL.EffectiveStopRateVisibility = True
        Me.StopLossCtrlTL.Enabled = False
        Me.StopLossCtrlTL.Location = New System.Drawing.Point(17, 24)
        Me.StopLossCtrlTL.Margin = New System.Windows.Forms.Padding(0)
        Me.StopLossCtrlTL.MinimumSize = New System.Drawing.Size(370, 50)
        Me.StopLossCtrlTL.ModifyMode = False
        Me.StopLossCtrlTL.Name = "StopLossCtrlTL"
        Me.StopLossCtrlTL.Size = New System.Drawing.Size(381, 94)
        Me.StopLossCtrlTL.Slippage = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.StopLossCtrlTL.StopLossSupported = False
        Me.StopLossCtrlTL.StopType = Utilities.stopT.MKT
        Me.StopLossCtrlTL.TabIndex = 0
        Me.StopLossCtrlTL.TriggerOn = Utilities.QuickFixEngineConstants.ExecutionSide.Bid
        Me.StopLossCtrlTL.TriggerOnVisible = True
        Me.StopLossCtrlTL.TriggerRate = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'checkBoxStopLoss
        '
        Me.checkBoxStopLoss.AutoSize = True
        Me.checkBoxStopLoss.ButtonProperties.BorderOffset = 2
        Me.checkBoxStopLoss.Checked = True
        Me.checkBoxStopLoss.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBoxStopLoss.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.checkBoxStopLoss.Location = New System.Drawing.Point(7, 3)
        Me.checkBoxStopLoss.Name = "checkBoxStopLoss"
        Me.checkBoxStopLoss.Size = New System.Drawing.Size(134, 17)
        Me.checkBoxStopLoss.TabIndex = 309
        Me.checkBoxStopLoss.Text = "Place 'Stop Loss' order"
        Me.checkBoxStopLoss.UseVisualStyleBackColor = True
        '
        'GroupBoxTakeProfit
        '
        Me.GroupBoxTakeProfit.AutoSize = True
        Me.GroupBoxTakeProfit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBoxTakeProfit.Controls.Add(Me.TableLayoutPanelProfit)
        Me.GroupBoxTakeProfit.Controls.Add(Me.lblWarningLoss)
        Me.GroupBoxTakeProfit.Controls.Add(Me.checkBoxTakeProfit)
        Me.GroupBoxTakeProfit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxTakeProfit.Location = New System.Drawing.Point(3, 127)
        Me.GroupBoxTakeProfit.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.GroupBoxTakeProfit.Name = "GroupBoxTakeProfit"
        Me.GroupBoxTakeProfit.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.GroupBoxTakeProfit.Size = New System.Drawing.Size(483, 185)
        Me.GroupBoxTakeProfit.TabIndex = 33
        Me.GroupBoxTakeProfit.TabStop = False
        '
        'TableLayoutPanelProfit
        '
        Me.TableLayoutPanelProfit.AutoSize = True
        Me.TableLayoutPanelProfit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelProfit.ColumnCount = 1
        Me.TableLayoutPanelProfit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanelProfit.Controls.Add(Me.rdbLimit, 0, 0)
        Me.TableLayoutPanelProfit.Controls.Add(Me.StopLossCtrlTrailng, 0, 4)
        Me.TableLayoutPanelProfit.Controls.Add(Me.rdbTrailingStop, 0, 3)
        Me.TableLayoutPanelProfit.Controls.Add(Me.PriceControl1, 0, 1)
        Me.TableLayoutPanelProfit.Location = New System.Drawing.Point(13, 25)
        Me.TableLayoutPanelProfit.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanelProfit.Name = "TableLayoutPanelProfit"
        Me.TableLayoutPanelProfit.Padding = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TableLayoutPanelProfit.RowCount = 5
        Me.TableLayoutPanelProfit.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelProfit.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelProfit.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelProfit.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelProfit.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanelProfit.Size = New System.Drawing.Size(387, 147)
        Me.TableLayoutPanelProfit.TabIndex = 50
        '
        'rdbLimit
        '
        Me.rdbLimit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdbLimit.AutoSize = True
        Me.rdbLimit.ButtonProperties.BorderOffset = 2
        Me.rdbLimit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdbLimit.Location = New System.Drawing.Point(4, 3)
        Me.rdbLimit.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.rdbLimit.Name = "rdbLimit"
        Me.rdbLimit.Size = New System.Drawing.Size(46, 17)
        Me.rdbLimit.TabIndex = 311
        Me.rdbLimit.Text = "Limit"
        Me.rdbLimit.UseVisualStyleBackColor = True
        '
        'StopLossCtrlTrailng
        '
        Me.StopLossCtrlTrailng.AllowedOrders = Utilities.stopT.Trail
        Me.StopLossCtrlTrailng.AutoSize = True
        Me.StopLossCtrlTrailng.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.StopLossCtrlTrailng.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StopLossCtrlTrailng.EffectiveStopRate = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.StopLossCtrlTrailng.EffectiveStopRateEnabled = False
        Me.StopLossCtrlTrailng.EffectiveStopRateVisibility = True
        Me.StopLossCtrlTrailng.Enabled = False
        Me.StopLossCtrlTrailng.Location = New System.Drawing.Point(3, 67)
        Me.StopLossCtrlTrailng.Margin = New System.Windows.Forms.Padding(0)
        Me.StopLossCtrlTrailng.MaximumSize = New System.Drawing.Size(0, 80)
        Me.StopLossCtrlTrailng.MinimumSize = New System.Drawing.Size(350, 50)
        Me.StopLossCtrlTrailng.ModifyMode = False
        Me.StopLossCtrlTrailng.Name = "StopLossCtrlTrailng"
        Me.StopLossCtrlTrailng.Size = New System.Drawing.Size(381, 80)
        Me.StopLossCtrlTrailng.Slippage = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.StopLossCtrlTrailng.StopLossSupported = False
        Me.StopLossCtrlTrailng.StopType = Utilities.stopT.Trail
        Me.StopLossCtrlTrailng.TabIndex = 310
        Me.StopLossCtrlTrailng.TriggerOn = Utilities.QuickFixEngineConstants.ExecutionSide.Bid
        Me.StopLossCtrlTrailng.TriggerOnVisible = True
        Me.StopLossCtrlTrailng.TriggerRate = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'rdbTrailingStop
        '
        Me.rdbTrailingStop.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rdbTrailingStop.AutoSize = True
        Me.rdbTrailingStop.ButtonProperties.BorderOffset = 2
        Me.rdbTrailingStop.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdbTrailingStop.Location = New System.Drawing.Point(4, 50)
        Me.rdbTrailingStop.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.rdbTrailingStop.Name = "rdbTrailingStop"
        Me.rdbTrailingStop.Size = New System.Drawing.Size(84, 17)
        Me.rdbTrailingStop.TabIndex = 309
        Me.rdbTrailingStop.Text = "Trailing Stop"
        Me.rdbTrailingStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdbTrailingStop.UseVisualStyleBackColor = True
        '
        'PriceControl1
        '
        Me.PriceControl1.AutoSize = True
        Me.PriceControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PriceControl1.DecimalPlaces = 0
        Me.PriceControl1.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PriceControl1.IsEnabled = True
        Me.PriceControl1.Location = New System.Drawing.Point(6, 23)
        Me.PriceControl1.Name = "PriceControl1"
        Me.PriceControl1.Size = New System.Drawing.Size(186, 24)
        Me.PriceControl1.TabIndex = 312
        Me.PriceControl1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblWarningLoss
        '
        Me.lblWarningLoss.AutoSize = True
        Me.lblWarningLoss.ForeColor = System.Drawing.Color.Red
        Me.lblWarningLoss.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblWarningLoss.Location = New System.Drawing.Point(171, 7)
        Me.lblWarningLoss.Name = "lblWarningLoss"
        Me.lblWarningLoss.Size = New System.Drawing.Size(129, 13)
        Me.lblWarningLoss.TabIndex = 49
        Me.lblWarningLoss.Text = "* Will result in a profit loss "
        Me.lblWarningLoss.Visible = False
        '
        'checkBoxTakeProfit
        '
        Me.checkBoxTakeProfit.AutoSize = True
        Me.checkBoxTakeProfit.ButtonProperties.BorderOffset = 2
        Me.checkBoxTakeProfit.Checked = True
        Me.checkBoxTakeProfit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkBoxTakeProfit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.checkBoxTakeProfit.Location = New System.Drawing.Point(7, 5)
        Me.checkBoxTakeProfit.Name = "checkBoxTakeProfit"
        Me.checkBoxTakeProfit.Size = New System.Drawing.Size(139, 17)
        Me.checkBoxTakeProfit.TabIndex = 308
        Me.checkBoxTakeProfit.Text = "Place 'Take Profit' order"
        Me.checkBoxTakeProfit.UseVisualStyleBackColor = True
        '
        'lblAmount
        '
        Me.lblAmount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAmount.AutoSize = True
        Me.lblAmount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAmount.Location = New System.Drawing.Point(3, 87)
        Me.lblAmount.Margin = New System.Windows.Forms.Padding(3)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(247, 13)
        Me.lblAmount.TabIndex = 18
        Me.lblAmount.Text = "Please enter an amount up to your current position."
        '
        'lblPurchasePrice
        '
        Me.lblPurchasePrice.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblPurchasePrice.AutoSize = True
        Me.lblPurchasePrice.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPurchasePrice.Location = New System.Drawing.Point(3, 3)
        Me.lblPurchasePrice.Margin = New System.Windows.Forms.Padding(3)
        Me.lblPurchasePrice.Name = "lblPurchasePrice"
        Me.lblPurchasePrice.Size = New System.Drawing.Size(76, 13)
        Me.lblPurchasePrice.TabIndex = 48
        Me.lblPurchasePrice.Text = "Average Rate "
        '
        'lblRate
        '
        Me.lblRate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblRate.AutoSize = True
        Me.lblRate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRate.Location = New System.Drawing.Point(85, 3)
        Me.lblRate.Margin = New System.Windows.Forms.Padding(3)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Size = New System.Drawing.Size(22, 13)
        Me.lblRate.TabIndex = 49
        Me.lblRate.Text = "0.0"
        '
        'TableLayoutVWAP
        '
        Me.TableLayoutVWAP.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TableLayoutVWAP.AutoSize = True
        Me.TableLayoutVWAP.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutVWAP.ColumnCount = 2
        Me.TableLayoutVWAP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutVWAP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutVWAP.Controls.Add(Me.lblPurchasePrice, 0, 0)
        Me.TableLayoutVWAP.Controls.Add(Me.lblRate, 1, 0)
        Me.TableLayoutVWAP.Location = New System.Drawing.Point(0, 62)
        Me.TableLayoutVWAP.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.TableLayoutVWAP.Name = "TableLayoutVWAP"
        Me.TableLayoutVWAP.RowCount = 1
        Me.TableLayoutVWAP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutVWAP.Size = New System.Drawing.Size(110, 19)
        Me.TableLayoutVWAP.TabIndex = 308
        '
        'TableLayoutProtect
        '
        Me.TableLayoutProtect.AutoSize = True
        Me.TableLayoutProtect.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutProtect.ColumnCount = 1
        Me.TableLayoutProtect.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutProtect.Controls.Add(Me.lblOrderExists, 0, 9)
        Me.TableLayoutProtect.Controls.Add(Me.lblAmount, 0, 3)
        Me.TableLayoutProtect.Controls.Add(Me.GroupBoxStopLoss, 0, 6)
        Me.TableLayoutProtect.Controls.Add(Me.GroupBoxTakeProfit, 0, 5)
        Me.TableLayoutProtect.Controls.Add(Me.LotCtrl1, 0, 4)
        Me.TableLayoutProtect.Controls.Add(Me.TableLayoutVWAP, 0, 2)
        Me.TableLayoutProtect.Controls.Add(Me.headerCtrl, 0, 0)
        Me.TableLayoutProtect.Controls.Add(Me.NGroupBox1, 0, 11)
        Me.TableLayoutProtect.Controls.Add(Me.lblAllowPartialFills, 0, 8)
        Me.TableLayoutProtect.Controls.Add(Me.AlertLableCtrl1, 0, 7)
        Me.TableLayoutProtect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutProtect.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutProtect.Margin = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.TableLayoutProtect.Name = "TableLayoutProtect"
        Me.TableLayoutProtect.RowCount = 12
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TableLayoutProtect.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutProtect.Size = New System.Drawing.Size(489, 586)
        Me.TableLayoutProtect.TabIndex = 309
        '
        'lblOrderExists
        '
        Me.lblOrderExists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOrderExists.ForeColor = System.Drawing.Color.Red
        Me.lblOrderExists.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOrderExists.Location = New System.Drawing.Point(3, 447)
        Me.lblOrderExists.Margin = New System.Windows.Forms.Padding(3)
        Me.lblOrderExists.Name = "lblOrderExists"
        Me.lblOrderExists.Size = New System.Drawing.Size(483, 20)
        Me.lblOrderExists.TabIndex = 310
        Me.lblOrderExists.Text = "Note:  You have an open order for this currency pair"
        Me.lblOrderExists.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOrderExists.Visible = False
        '
        'LotCtrl1
        '
        Me.LotCtrl1.Amount = CType(100, ULong)
        Me.LotCtrl1.AutoSize = True
        Me.LotCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LotCtrl1.EnforceMinimum = False
        Me.LotCtrl1.Initialized = False
        Me.LotCtrl1.Location = New System.Drawing.Point(0, 103)
        Me.LotCtrl1.Lots = CType(1, ULong)
        Me.LotCtrl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LotCtrl1.Maximum = CType(100, ULong)
        Me.LotCtrl1.MaximumSize = New System.Drawing.Size(0, 24)
        Me.LotCtrl1.Minimum = CType(0, ULong)
        Me.LotCtrl1.MinimumAmount = CType(0, ULong)
        Me.LotCtrl1.MinimumLots = CType(1, ULong)
        Me.LotCtrl1.MinimumSize = New System.Drawing.Size(100, 24)
        Me.LotCtrl1.Name = "LotCtrl1"
        Me.LotCtrl1.ShowLots = Utilities.LotMode.Normal
        Me.LotCtrl1.Size = New System.Drawing.Size(297, 24)
        Me.LotCtrl1.TabIndex = 311
        Me.LotCtrl1.ValidateMinimum = True
        Me.LotCtrl1.Value = CType(0, ULong)
        '
        'headerCtrl
        '
        Me.headerCtrl.AutoSize = True
        Me.headerCtrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.headerCtrl.Bid = 0.0R
        Me.headerCtrl.CurrencyPair = Nothing
        Me.headerCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerCtrl.Loc = New System.Drawing.Point(0, 0)
        Me.headerCtrl.Location = New System.Drawing.Point(3, 0)
        Me.headerCtrl.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.headerCtrl.MarginIndicator = Nothing
        Me.headerCtrl.MarginStatusVisible = True
        Me.headerCtrl.MinimumSize = New System.Drawing.Size(450, 0)
        Me.headerCtrl.Mode = 0
        Me.headerCtrl.Name = "headerCtrl"
        Me.headerCtrl.NumberOfPip = 0
        Me.headerCtrl.Offer = 0.0R
        Me.headerCtrl.Price = 0.0R
        Me.headerCtrl.Side = Utilities.QuickFixEngineConstants.SideType.Buy
        Me.headerCtrl.Size = New System.Drawing.Size(483, 49)
        Me.headerCtrl.TabIndex = 312
        '
        'NGroupBox1
        '
        Me.NGroupBox1.Controls.Add(Me.PlaceOrderCtrl1)
        Me.NGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NGroupBox1.Location = New System.Drawing.Point(3, 480)
        Me.NGroupBox1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.NGroupBox1.Name = "NGroupBox1"
        Me.NGroupBox1.Size = New System.Drawing.Size(483, 111)
        Me.NGroupBox1.TabIndex = 313
        Me.NGroupBox1.TabStop = False
        '
        'PlaceOrderCtrl1
        '
        Me.PlaceOrderCtrl1.AllocationGroup = "NComboBox1"
        Me.PlaceOrderCtrl1.AutoSize = True
        Me.PlaceOrderCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PlaceOrderCtrl1.BackColor = System.Drawing.Color.Transparent
        Me.PlaceOrderCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PlaceOrderCtrl1.ForceDisable = False
        Me.PlaceOrderCtrl1.Location = New System.Drawing.Point(3, 16)
        Me.PlaceOrderCtrl1.Margin = New System.Windows.Forms.Padding(0)
        Me.PlaceOrderCtrl1.MaximumSize = New System.Drawing.Size(483, 0)
        Me.PlaceOrderCtrl1.MinimumSize = New System.Drawing.Size(0, 90)
        Me.PlaceOrderCtrl1.Name = "PlaceOrderCtrl1"
        Me.PlaceOrderCtrl1.Size = New System.Drawing.Size(477, 92)
        Me.PlaceOrderCtrl1.TabIndex = 0
        '
        'lblAllowPartialFills
        '
        Me.lblAllowPartialFills.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAllowPartialFills.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAllowPartialFills.Location = New System.Drawing.Point(4, 428)
        Me.lblAllowPartialFills.Margin = New System.Windows.Forms.Padding(4, 3, 3, 3)
        Me.lblAllowPartialFills.Name = "lblAllowPartialFills"
        Me.lblAllowPartialFills.Size = New System.Drawing.Size(482, 13)
        Me.lblAllowPartialFills.TabIndex = 302
        Me.lblAllowPartialFills.Text = "Allow Partial Fills"
        '
        'AlertLableCtrl1
        '
        Me.AlertLableCtrl1.AutoSize = True
        Me.AlertLableCtrl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlertLableCtrl1.Location = New System.Drawing.Point(1, 402)
        Me.AlertLableCtrl1.Margin = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.AlertLableCtrl1.Name = "AlertLableCtrl1"
        Me.AlertLableCtrl1.Size = New System.Drawing.Size(487, 22)
        Me.AlertLableCtrl1.TabIndex = 314
        Me.AlertLableCtrl1.Warning = "A conditional (OCO) order will be sent to protect position"
        '
        'FrmProtectPosition
        '
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(489, 586)
        Me.Controls.Add(Me.TableLayoutProtect)
        Me.MaximizeBox = False
        Me.Name = "FrmProtectPosition"
        Me.Text = "Protect Position..."
        Me.GroupBoxStopLoss.ResumeLayout(False)
        Me.GroupBoxStopLoss.PerformLayout()
        Me.GroupBoxTakeProfit.ResumeLayout(False)
        Me.GroupBoxTakeProfit.PerformLayout()
        Me.TableLayoutPanelProfit.ResumeLayout(False)
        Me.TableLayoutPanelProfit.PerformLayout()
        Me.TableLayoutVWAP.ResumeLayout(False)
        Me.TableLayoutVWAP.PerformLayout()
        Me.TableLayoutProtect.ResumeLayout(False)
        Me.TableLayoutProtect.PerformLayout()
        Me.NGroupBox1.ResumeLayout(False)
        Me.NGroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
