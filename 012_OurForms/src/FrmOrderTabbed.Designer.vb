<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOrderTabbed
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOrderTabbed))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TabPageOCO = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.TableLayoutPanelOCO = New System.Windows.Forms.TableLayoutPanel()
        Me.groupTakeProfitOCO = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.PriceControlOCO = New OurControls.PriceControl()
        Me.lblTakeProfitOCO = New System.Windows.Forms.Label()
        Me.GroupStopLossOCO = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTakeLossOCO = New System.Windows.Forms.Label()
        Me.StopLossOCOCtrl = New OurControls.StopLossCtrl()
        Me.lblPriceOCO1 = New System.Windows.Forms.Label()
        Me.lblIfOrderExecutes = New System.Windows.Forms.Label()
        Me.TabPageMarket = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.MarketOrderDetailsPanel1 = New OurControls.MarketOrderDetailsPanel()
        Me.lblExpiresGTC = New System.Windows.Forms.Label()
        Me.TabControlAdv1 = New Nevron.UI.WinForm.Controls.NTabControl()
        Me.TabPageLimit = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.LimitOrderDetailsPanel1 = New OurControls.LimitOrderDetailsPanel()
        Me.tabPageStop = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.tableLayoutStop = New System.Windows.Forms.TableLayoutPanel()
        Me.StopLossCtrlStop1 = New OurControls.StopLossCtrl()
        Me.ProtectionControlStop = New OurControls.ProtectionControl()
        Me.TabPageTrailingStop = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.TableLayoutTrailingStop = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.StopLossCtrlTrailingStop = New OurControls.StopLossCtrl()
        Me.TableLayoutPanelAdv = New System.Windows.Forms.TableLayoutPanel()
        Me.LotCtrlAmount = New OurControls.lotCtrl()
        Me.ExpirationCtrl1 = New OurControls.ExpirationCtrl()
        Me.headerCtrl = New OurForms.FrmHeaderControl()
        Me.NCommandBarsManager1 = New Nevron.UI.WinForm.Controls.NCommandBarsManager(Me.components)
        Me.NMenuBar1 = New Nevron.UI.WinForm.Controls.NMenuBar()
        Me.NCommand1 = New Nevron.UI.WinForm.Controls.NCommand()
        Me.LblRateImmediateExecution = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.FrmHeaderControl1 = New OurForms.FrmHeaderControl()
        Me.PlaceOrderCtrl1 = New OurControls.PlaceOrderCtrl()
        Me.TabPageOCO.SuspendLayout()
        Me.TableLayoutPanelOCO.SuspendLayout()
        Me.groupTakeProfitOCO.SuspendLayout()
        Me.GroupStopLossOCO.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TabPageMarket.SuspendLayout()
        Me.TabControlAdv1.SuspendLayout()
        Me.TabPageLimit.SuspendLayout()
        Me.tabPageStop.SuspendLayout()
        Me.tableLayoutStop.SuspendLayout()
        Me.TabPageTrailingStop.SuspendLayout()
        Me.TableLayoutTrailingStop.SuspendLayout()
        Me.TableLayoutPanelAdv.SuspendLayout()
        CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LblRateImmediateExecution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'TabPageOCO
        '
        Me.TabPageOCO.Controls.Add(Me.TableLayoutPanelOCO)
        Me.TabPageOCO.Location = New System.Drawing.Point(4, 29)
        Me.TabPageOCO.Name = "TabPageOCO"
        Me.TabPageOCO.Size = New System.Drawing.Size(442, 277)
        Me.TabPageOCO.TabIndex = 5
        Me.TabPageOCO.Text = "OCO"
        '
        'TableLayoutPanelOCO
        '
        Me.TableLayoutPanelOCO.AutoSize = True
        Me.TableLayoutPanelOCO.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelOCO.ColumnCount = 1
        Me.TableLayoutPanelOCO.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelOCO.Controls.Add(Me.groupTakeProfitOCO, 0, 1)
        Me.TableLayoutPanelOCO.Controls.Add(Me.GroupStopLossOCO, 0, 3)
        Me.TableLayoutPanelOCO.Controls.Add(Me.lblIfOrderExecutes, 0, 2)
        Me.TableLayoutPanelOCO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelOCO.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelOCO.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.TableLayoutPanelOCO.Name = "TableLayoutPanelOCO"
        Me.TableLayoutPanelOCO.RowCount = 4
        Me.TableLayoutPanelOCO.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelOCO.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelOCO.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelOCO.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelOCO.Size = New System.Drawing.Size(442, 277)
        Me.TableLayoutPanelOCO.TabIndex = 307
        '
        'groupTakeProfitOCO
        '
        Me.groupTakeProfitOCO.AutoSize = True
        Me.groupTakeProfitOCO.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.groupTakeProfitOCO.Controls.Add(Me.PriceControlOCO)
        Me.groupTakeProfitOCO.Controls.Add(Me.lblTakeProfitOCO)
        Me.groupTakeProfitOCO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupTakeProfitOCO.Location = New System.Drawing.Point(3, 0)
        Me.groupTakeProfitOCO.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.groupTakeProfitOCO.Name = "groupTakeProfitOCO"
        Me.groupTakeProfitOCO.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.groupTakeProfitOCO.Size = New System.Drawing.Size(436, 81)
        Me.groupTakeProfitOCO.TabIndex = 34
        Me.groupTakeProfitOCO.TabStop = False
        Me.groupTakeProfitOCO.Text = "Order #1"
        '
        'PriceControlOCO
        '
        Me.PriceControlOCO.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PriceControlOCO.DecimalPlaces = 0
        Me.PriceControlOCO.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PriceControlOCO.IsEnabled = True
        Me.PriceControlOCO.IsLabelReSizeable = False
        Me.PriceControlOCO.Location = New System.Drawing.Point(3, 41)
        Me.PriceControlOCO.Name = "PriceControlOCO"
        Me.PriceControlOCO.Size = New System.Drawing.Size(93, 24)
        Me.PriceControlOCO.TabIndex = 2
        Me.PriceControlOCO.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblTakeProfitOCO
        '
        Me.lblTakeProfitOCO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTakeProfitOCO.Location = New System.Drawing.Point(3, 16)
        Me.lblTakeProfitOCO.Name = "lblTakeProfitOCO"
        Me.lblTakeProfitOCO.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.lblTakeProfitOCO.Size = New System.Drawing.Size(371, 20)
        Me.lblTakeProfitOCO.TabIndex = 31
        Me.lblTakeProfitOCO.Text = "nice description #1"
        Me.lblTakeProfitOCO.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'GroupStopLossOCO
        '
        Me.GroupStopLossOCO.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupStopLossOCO.Controls.Add(Me.lblPriceOCO1)
        Me.GroupStopLossOCO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupStopLossOCO.Location = New System.Drawing.Point(3, 122)
        Me.GroupStopLossOCO.Margin = New System.Windows.Forms.Padding(3, 9, 3, 3)
        Me.GroupStopLossOCO.Name = "GroupStopLossOCO"
        Me.GroupStopLossOCO.Padding = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.GroupStopLossOCO.Size = New System.Drawing.Size(436, 202)
        Me.GroupStopLossOCO.TabIndex = 35
        Me.GroupStopLossOCO.TabStop = False
        Me.GroupStopLossOCO.Text = "Order #2"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.lblTakeLossOCO, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.StopLossOCOCtrl, 0, 1)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 18)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(379, 123)
        Me.TableLayoutPanel3.TabIndex = 305
        '
        'lblTakeLossOCO
        '
        Me.lblTakeLossOCO.AutoSize = True
        Me.lblTakeLossOCO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTakeLossOCO.Location = New System.Drawing.Point(3, 0)
        Me.lblTakeLossOCO.Name = "lblTakeLossOCO"
        Me.lblTakeLossOCO.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.lblTakeLossOCO.Size = New System.Drawing.Size(97, 19)
        Me.lblTakeLossOCO.TabIndex = 32
        Me.lblTakeLossOCO.Text = "nice description #2"
        Me.lblTakeLossOCO.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'StopLossOCOCtrl
        '
        Me.StopLossOCOCtrl.AllowedOrders = Utilities.stopT.LimitOrder
        Me.StopLossOCOCtrl.AutoSize = True
        Me.StopLossOCOCtrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.StopLossOCOCtrl.EffectiveStopRate = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.StopLossOCOCtrl.EffectiveStopRateEnabled = False
        Me.StopLossOCOCtrl.EffectiveStopRateVisibility = False
        Me.StopLossOCOCtrl.Enabled = False
        Me.StopLossOCOCtrl.Location = New System.Drawing.Point(0, 19)
        Me.StopLossOCOCtrl.Margin = New System.Windows.Forms.Padding(0)
        Me.StopLossOCOCtrl.MinimumSize = New System.Drawing.Size(350, 50)
        Me.StopLossOCOCtrl.Name = "StopLossOCOCtrl"
        Me.StopLossOCOCtrl.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.StopLossOCOCtrl.Size = New System.Drawing.Size(350, 57)
        Me.StopLossOCOCtrl.Slippage = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.StopLossOCOCtrl.StopLossSupported = False
        Me.StopLossOCOCtrl.StopType = Utilities.stopT.GetOrder
        Me.StopLossOCOCtrl.TabIndex = 3
        Me.StopLossOCOCtrl.TriggerOn = Utilities.QuickFixEngineConstants.ExecutionSide.Bid
        Me.StopLossOCOCtrl.TriggerOnVisible = False
        Me.StopLossOCOCtrl.TriggerRate = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblPriceOCO1
        '
        Me.lblPriceOCO1.AutoSize = True
        Me.lblPriceOCO1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPriceOCO1.Location = New System.Drawing.Point(93, 229)
        Me.lblPriceOCO1.Name = "lblPriceOCO1"
        Me.lblPriceOCO1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.lblPriceOCO1.Size = New System.Drawing.Size(58, 18)
        Me.lblPriceOCO1.TabIndex = 18
        Me.lblPriceOCO1.Text = "Limit Price:"
        '
        'lblIfOrderExecutes
        '
        Me.lblIfOrderExecutes.AllowDrop = True
        Me.lblIfOrderExecutes.AutoSize = True
        Me.lblIfOrderExecutes.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblIfOrderExecutes.Location = New System.Drawing.Point(3, 81)
        Me.lblIfOrderExecutes.Name = "lblIfOrderExecutes"
        Me.lblIfOrderExecutes.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.lblIfOrderExecutes.Size = New System.Drawing.Size(243, 32)
        Me.lblIfOrderExecutes.TabIndex = 32
        Me.lblIfOrderExecutes.Text = "If order #1 above executes, then cancel order #2." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If order #2 below executes, then cancel o" & _
            "rder #1."
        '
        'TabPageMarket
        '
        Me.TabPageMarket.Controls.Add(Me.MarketOrderDetailsPanel1)
        Me.TabPageMarket.Location = New System.Drawing.Point(4, 29)
        Me.TabPageMarket.Name = "TabPageMarket"
        Me.TabPageMarket.Size = New System.Drawing.Size(442, 286)
        Me.TabPageMarket.TabIndex = 1
        Me.TabPageMarket.Text = "Market"
        '
        'MarketOrderDetailsPanel1
        '
        Me.MarketOrderDetailsPanel1.AutoSize = True
        Me.MarketOrderDetailsPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MarketOrderDetailsPanel1.Location = New System.Drawing.Point(0, 0)
        Me.MarketOrderDetailsPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.MarketOrderDetailsPanel1.Name = "MarketOrderDetailsPanel1"
        Me.MarketOrderDetailsPanel1.Size = New System.Drawing.Size(456, 281)
        Me.MarketOrderDetailsPanel1.Slippage = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.MarketOrderDetailsPanel1.SlippageSelected = False
        Me.MarketOrderDetailsPanel1.TabIndex = 0
        '
        'lblExpiresGTC
        '
        Me.lblExpiresGTC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblExpiresGTC.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpiresGTC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblExpiresGTC.Location = New System.Drawing.Point(3, 462)
        Me.lblExpiresGTC.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblExpiresGTC.Name = "lblExpiresGTC"
        Me.lblExpiresGTC.Size = New System.Drawing.Size(450, 12)
        Me.lblExpiresGTC.TabIndex = 306
        Me.lblExpiresGTC.Text = "Note:  Then Orders expire GTC"
        '
        'TabControlAdv1
        '
        Me.TabControlAdv1.AutoSize = True
        Me.TabControlAdv1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabControlAdv1.Controls.Add(Me.TabPageMarket)
        Me.TabControlAdv1.Controls.Add(Me.TabPageLimit)
        Me.TabControlAdv1.Controls.Add(Me.tabPageStop)
        Me.TabControlAdv1.Controls.Add(Me.TabPageTrailingStop)
        Me.TabControlAdv1.Controls.Add(Me.TabPageOCO)
        Me.TabControlAdv1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlAdv1.Location = New System.Drawing.Point(3, 140)
        Me.TabControlAdv1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TabControlAdv1.MaximumSize = New System.Drawing.Size(0, 400)
        Me.TabControlAdv1.MinimumSize = New System.Drawing.Size(0, 310)
        Me.TabControlAdv1.Name = "TabControlAdv1"
        Me.TabControlAdv1.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.TabControlAdv1.Selectable = True
        Me.TabControlAdv1.SelectedIndex = 0
        Me.TabControlAdv1.ShowFocusRect = False
        Me.TabControlAdv1.Size = New System.Drawing.Size(450, 319)
        Me.TabControlAdv1.TabIndex = 302
        '
        'TabPageLimit
        '
        Me.TabPageLimit.Controls.Add(Me.LimitOrderDetailsPanel1)
        Me.TabPageLimit.Location = New System.Drawing.Point(4, 29)
        Me.TabPageLimit.Name = "TabPageLimit"
        Me.TabPageLimit.Size = New System.Drawing.Size(442, 286)
        Me.TabPageLimit.TabIndex = 2
        Me.TabPageLimit.Text = "Limit"
        '
        'LimitOrderDetailsPanel1
        '
        Me.LimitOrderDetailsPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LimitOrderDetailsPanel1.Discretion = New Decimal(New Integer() {0, 0, 0, 0})
        Me.LimitOrderDetailsPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LimitOrderDetailsPanel1.IsDiscretionSelected = False
        Me.LimitOrderDetailsPanel1.Location = New System.Drawing.Point(0, 0)
        Me.LimitOrderDetailsPanel1.Name = "LimitOrderDetailsPanel1"
        Me.LimitOrderDetailsPanel1.Rate = New Decimal(New Integer() {0, 0, 0, 0})
        Me.LimitOrderDetailsPanel1.Size = New System.Drawing.Size(442, 286)
        Me.LimitOrderDetailsPanel1.TabIndex = 0
        '
        'tabPageStop
        '
        Me.tabPageStop.Controls.Add(Me.tableLayoutStop)
        Me.tabPageStop.Location = New System.Drawing.Point(4, 29)
        Me.tabPageStop.Name = "tabPageStop"
        Me.tabPageStop.Size = New System.Drawing.Size(442, 277)
        Me.tabPageStop.TabIndex = 3
        Me.tabPageStop.Text = "Stop"
        '
        'tableLayoutStop
        '
        Me.tableLayoutStop.AutoSize = True
        Me.tableLayoutStop.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tableLayoutStop.ColumnCount = 1
        Me.tableLayoutStop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tableLayoutStop.Controls.Add(Me.StopLossCtrlStop1, 0, 0)
        Me.tableLayoutStop.Controls.Add(Me.ProtectionControlStop, 0, 1)
        Me.tableLayoutStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableLayoutStop.Location = New System.Drawing.Point(0, 0)
        Me.tableLayoutStop.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.tableLayoutStop.Name = "tableLayoutStop"
        Me.tableLayoutStop.RowCount = 2
        Me.tableLayoutStop.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableLayoutStop.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tableLayoutStop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableLayoutStop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableLayoutStop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tableLayoutStop.Size = New System.Drawing.Size(442, 277)
        Me.tableLayoutStop.TabIndex = 35
        '
        'StopLossCtrlStop1
        '
        Me.StopLossCtrlStop1.AllowedOrders = Utilities.stopT.StopLimit
        Me.StopLossCtrlStop1.AutoSize = True
        Me.StopLossCtrlStop1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.StopLossCtrlStop1.EffectiveStopRate = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.StopLossCtrlStop1.EffectiveStopRateEnabled = False
        Me.StopLossCtrlStop1.EffectiveStopRateVisibility = False
        Me.StopLossCtrlStop1.Enabled = False
        Me.StopLossCtrlStop1.Location = New System.Drawing.Point(3, 0)
        Me.StopLossCtrlStop1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.StopLossCtrlStop1.MinimumSize = New System.Drawing.Size(350, 50)
        Me.StopLossCtrlStop1.Name = "StopLossCtrlStop1"
        Me.StopLossCtrlStop1.Size = New System.Drawing.Size(350, 54)
        Me.StopLossCtrlStop1.Slippage = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.StopLossCtrlStop1.StopLossSupported = False
        Me.StopLossCtrlStop1.StopType = Utilities.stopT.GetOrder
        Me.StopLossCtrlStop1.TabIndex = 2
        Me.StopLossCtrlStop1.TriggerOn = Utilities.QuickFixEngineConstants.ExecutionSide.Bid
        Me.StopLossCtrlStop1.TriggerOnVisible = False
        Me.StopLossCtrlStop1.TriggerRate = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'ProtectionControlStop
        '
        Me.ProtectionControlStop.AutoProtectionEnabled = False
        Me.ProtectionControlStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProtectionControlStop.IsStopLossSelected = False
        Me.ProtectionControlStop.IsTakeProfitSelected = False
        Me.ProtectionControlStop.Location = New System.Drawing.Point(3, 60)
        Me.ProtectionControlStop.Name = "ProtectionControlStop"
        Me.ProtectionControlStop.Size = New System.Drawing.Size(436, 214)
        Me.ProtectionControlStop.TabIndex = 33
        Me.ProtectionControlStop.TakeProfitTriggerRate = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'TabPageTrailingStop
        '
        Me.TabPageTrailingStop.Controls.Add(Me.TableLayoutTrailingStop)
        Me.TabPageTrailingStop.Location = New System.Drawing.Point(4, 29)
        Me.TabPageTrailingStop.Name = "TabPageTrailingStop"
        Me.TabPageTrailingStop.Size = New System.Drawing.Size(442, 277)
        Me.TabPageTrailingStop.TabIndex = 4
        Me.TabPageTrailingStop.Text = "Trailing Stop"
        '
        'TableLayoutTrailingStop
        '
        Me.TableLayoutTrailingStop.AutoSize = True
        Me.TableLayoutTrailingStop.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutTrailingStop.ColumnCount = 1
        Me.TableLayoutTrailingStop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutTrailingStop.Controls.Add(Me.TableLayoutPanel7, 0, 0)
        Me.TableLayoutTrailingStop.Controls.Add(Me.StopLossCtrlTrailingStop, 0, 1)
        Me.TableLayoutTrailingStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutTrailingStop.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutTrailingStop.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.TableLayoutTrailingStop.Name = "TableLayoutTrailingStop"
        Me.TableLayoutTrailingStop.RowCount = 2
        Me.TableLayoutTrailingStop.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutTrailingStop.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutTrailingStop.Size = New System.Drawing.Size(442, 277)
        Me.TableLayoutTrailingStop.TabIndex = 35
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.AutoSize = True
        Me.TableLayoutPanel7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel7.TabIndex = 304
        '
        'StopLossCtrlTrailingStop
        '
        Me.StopLossCtrlTrailingStop.AllowedOrders = Utilities.stopT.TrailingStop
        Me.StopLossCtrlTrailingStop.AutoSize = True
        Me.StopLossCtrlTrailingStop.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.StopLossCtrlTrailingStop.EffectiveStopRate = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.StopLossCtrlTrailingStop.EffectiveStopRateEnabled = False
        Me.StopLossCtrlTrailingStop.EffectiveStopRateVisibility = False
        Me.StopLossCtrlTrailingStop.Enabled = False
        Me.StopLossCtrlTrailingStop.Location = New System.Drawing.Point(0, 6)
        Me.StopLossCtrlTrailingStop.Margin = New System.Windows.Forms.Padding(0)
        Me.StopLossCtrlTrailingStop.MinimumSize = New System.Drawing.Size(350, 50)
        Me.StopLossCtrlTrailingStop.Name = "StopLossCtrlTrailingStop"
        Me.StopLossCtrlTrailingStop.Padding = New System.Windows.Forms.Padding(0, 9, 0, 0)
        Me.StopLossCtrlTrailingStop.Size = New System.Drawing.Size(350, 63)
        Me.StopLossCtrlTrailingStop.Slippage = New Decimal(New Integer() {0, 0, 0, 0})
        Me.StopLossCtrlTrailingStop.StopLossSupported = False
        Me.StopLossCtrlTrailingStop.StopType = Utilities.stopT.TrailingStop
        Me.StopLossCtrlTrailingStop.TabIndex = 5
        Me.StopLossCtrlTrailingStop.TriggerOn = Utilities.QuickFixEngineConstants.ExecutionSide.Bid
        Me.StopLossCtrlTrailingStop.TriggerOnVisible = False
        Me.StopLossCtrlTrailingStop.TriggerRate = New Decimal(New Integer() {0, 0, 0, 262144})
        '
        'TableLayoutPanelAdv
        '
        Me.TableLayoutPanelAdv.AutoSize = True
        Me.TableLayoutPanelAdv.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelAdv.ColumnCount = 1
        Me.TableLayoutPanelAdv.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelAdv.Controls.Add(Me.lblExpiresGTC, 0, 5)
        Me.TableLayoutPanelAdv.Controls.Add(Me.LotCtrlAmount, 0, 3)
        Me.TableLayoutPanelAdv.Controls.Add(Me.TabControlAdv1, 0, 4)
        Me.TableLayoutPanelAdv.Controls.Add(Me.ExpirationCtrl1, 0, 2)
        Me.TableLayoutPanelAdv.Controls.Add(Me.headerCtrl, 0, 0)
        Me.TableLayoutPanelAdv.Controls.Add(Me.PlaceOrderCtrl1, 0, 6)
        Me.TableLayoutPanelAdv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelAdv.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelAdv.Name = "TableLayoutPanelAdv"
        Me.TableLayoutPanelAdv.RowCount = 7
        Me.TableLayoutPanelAdv.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAdv.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanelAdv.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAdv.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanelAdv.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelAdv.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAdv.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAdv.Size = New System.Drawing.Size(456, 570)
        Me.TableLayoutPanelAdv.TabIndex = 303
        '
        'LotCtrlAmount
        '
        Me.LotCtrlAmount.Amount = CType(0UL, ULong)
        Me.LotCtrlAmount.AutoSize = True
        Me.LotCtrlAmount.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LotCtrlAmount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LotCtrlAmount.EnforceMinimum = False
        Me.LotCtrlAmount.Initialized = False
        Me.LotCtrlAmount.Location = New System.Drawing.Point(0, 110)
        Me.LotCtrlAmount.Lots = CType(1UL, ULong)
        Me.LotCtrlAmount.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.LotCtrlAmount.Maximum = CType(100UL, ULong)
        Me.LotCtrlAmount.MaximumSize = New System.Drawing.Size(0, 24)
        Me.LotCtrlAmount.Minimum = CType(0UL, ULong)
        Me.LotCtrlAmount.MinimumAmount = CType(0UL, ULong)
        Me.LotCtrlAmount.MinimumLots = CType(0UL, ULong)
        Me.LotCtrlAmount.MinimumSize = New System.Drawing.Size(0, 24)
        Me.LotCtrlAmount.Name = "LotCtrlAmount"
        Me.LotCtrlAmount.ShowLots = Utilities.LotMode.Amount
        Me.LotCtrlAmount.Size = New System.Drawing.Size(456, 24)
        Me.LotCtrlAmount.TabIndex = 1
        Me.LotCtrlAmount.ValidateMinimum = True
        Me.LotCtrlAmount.Value = CType(0UL, ULong)
        '
        'ExpirationCtrl1
        '
        Me.ExpirationCtrl1.AllowPartialFills = True
        Me.ExpirationCtrl1.AutoSize = True
        Me.ExpirationCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ExpirationCtrl1.Currency = Nothing
        Me.ExpirationCtrl1.DateModifyable = True
        Me.ExpirationCtrl1.ExpirationDate = New Date(2011, 3, 1, 12, 6, 47, 445)
        Me.ExpirationCtrl1.ExpirationSeconds = CType(0UI, UInteger)
        Me.ExpirationCtrl1.ExpirationType = Utilities.ExpiryType.DayOrder
        Me.ExpirationCtrl1.GTDViewVisible = False
        Me.ExpirationCtrl1.Location = New System.Drawing.Point(0, 65)
        Me.ExpirationCtrl1.Margin = New System.Windows.Forms.Padding(0)
        Me.ExpirationCtrl1.Mode = Utilities.ModeType.None
        Me.ExpirationCtrl1.Name = "ExpirationCtrl1"
        Me.ExpirationCtrl1.Size = New System.Drawing.Size(351, 42)
        Me.ExpirationCtrl1.TabIndex = 307
        Me.ExpirationCtrl1.UserValidatedExpDate = True
        '
        'headerCtrl
        '
        Me.headerCtrl.AutoSize = True
        Me.headerCtrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.headerCtrl.Bid = 0R
        Me.headerCtrl.BidSize = Nothing
        Me.headerCtrl.CurrencyPair = Nothing
        Me.headerCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.headerCtrl.Enabled = False
        Me.headerCtrl.High = Nothing
        Me.headerCtrl.Loc = New System.Drawing.Point(0, 0)
        Me.headerCtrl.Location = New System.Drawing.Point(3, 0)
        Me.headerCtrl.Low = Nothing
        Me.headerCtrl.Margin = New System.Windows.Forms.Padding(3, 0, 3, 5)
        Me.headerCtrl.MarginIndicator = Nothing
        Me.headerCtrl.MarginStatusVisible = True
        Me.headerCtrl.Mode = OurForms.FrmHeaderControl.HeaderModeType.FormHeader
        Me.headerCtrl.Name = "headerCtrl"
        Me.headerCtrl.NumberOfPip = 0
        Me.headerCtrl.Offer = 0R
        Me.headerCtrl.OfferSize = Nothing
        Me.headerCtrl.Price = 0R
        Me.headerCtrl.Side = Utilities.QuickFixEngineConstants.SideType.Unused
        Me.headerCtrl.Size = New System.Drawing.Size(450, 50)
        Me.headerCtrl.Spread = 0R
        Me.headerCtrl.TabIndex = 304
        Me.headerCtrl.TabStop = False
        Me.headerCtrl.Visible = False
        '
        'NCommandBarsManager1
        '
        Me.NCommandBarsManager1.ParentControl = Me
        Me.NCommandBarsManager1.Toolbars.Add(Me.NMenuBar1)
        '
        'NMenuBar1
        '
        Me.NMenuBar1.AutoDropDownDelay = False
        Me.NMenuBar1.BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.Gradient
        Me.NMenuBar1.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.NCommand1})
        Me.NMenuBar1.DefaultCommandStyle = Nevron.UI.WinForm.Controls.CommandStyle.ImageBeforeText
        Me.NMenuBar1.DefaultLocation = New System.Drawing.Point(0, 0)
        Me.NMenuBar1.HasPendantCommand = False
        Me.NMenuBar1.Name = "NMenuBar1"
        Me.NMenuBar1.PrefferedRowIndex = 0
        Me.NMenuBar1.RowIndex = 0
        Me.NMenuBar1.ShowTooltips = False
        Me.NMenuBar1.Text = "Menu Bar"
        '
        'NCommand1
        '
        Me.NCommand1.Properties.ShowArrowStyle = Nevron.UI.WinForm.Controls.ShowArrowStyle.Automatic
        '
        'LblRateImmediateExecution
        '
        Me.LblRateImmediateExecution.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LblRateImmediateExecution.FillInfo.Draw = False
        Me.LblRateImmediateExecution.Item.Image = CType(resources.GetObject("LblRateImmediateExecution.Item.Image"), System.Drawing.Image)
        Me.LblRateImmediateExecution.Item.ItemStyle = Nevron.UI.ItemStyle.Text
        Me.LblRateImmediateExecution.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LblRateImmediateExecution.Location = New System.Drawing.Point(138, 2)
        Me.LblRateImmediateExecution.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LblRateImmediateExecution.Name = "LblRateImmediateExecution"
        Me.LblRateImmediateExecution.ShadowInfo.Draw = False
        Me.LblRateImmediateExecution.Size = New System.Drawing.Size(25, 25)
        Me.LblRateImmediateExecution.StrokeInfo.Draw = False
        Me.LblRateImmediateExecution.TabIndex = 307
        Me.LblRateImmediateExecution.Text = "NRichTextLabel1"
        '
        'FrmHeaderControl1
        '
        Me.FrmHeaderControl1.AutoSize = True
        Me.FrmHeaderControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FrmHeaderControl1.Bid = 0R
        Me.FrmHeaderControl1.BidSize = Nothing
        Me.FrmHeaderControl1.CurrencyPair = Nothing
        Me.FrmHeaderControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FrmHeaderControl1.Enabled = False
        Me.FrmHeaderControl1.High = Nothing
        Me.FrmHeaderControl1.Loc = New System.Drawing.Point(0, 0)
        Me.FrmHeaderControl1.Location = New System.Drawing.Point(3, 0)
        Me.FrmHeaderControl1.Low = Nothing
        Me.FrmHeaderControl1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.FrmHeaderControl1.MarginIndicator = Nothing
        Me.FrmHeaderControl1.MarginStatusVisible = True
        Me.FrmHeaderControl1.MinimumSize = New System.Drawing.Size(450, 0)
        Me.FrmHeaderControl1.Mode = OurForms.FrmHeaderControl.HeaderModeType.FormHeader
        Me.FrmHeaderControl1.Name = "FrmHeaderControl1"
        Me.FrmHeaderControl1.NumberOfPip = 0
        Me.FrmHeaderControl1.Offer = 0R
        Me.FrmHeaderControl1.OfferSize = Nothing
        Me.FrmHeaderControl1.Price = 0R
        Me.FrmHeaderControl1.Side = Utilities.QuickFixEngineConstants.SideType.Unused
        Me.FrmHeaderControl1.Size = New System.Drawing.Size(488, 50)
        Me.FrmHeaderControl1.Spread = 0R
        Me.FrmHeaderControl1.TabIndex = 304
        Me.FrmHeaderControl1.Visible = False
        '
        'PlaceOrderCtrl1
        '
        Me.PlaceOrderCtrl1.AllocationGroup = "NComboBox1"
        Me.PlaceOrderCtrl1.AllocationGroupsVisible = False
        Me.PlaceOrderCtrl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlaceOrderCtrl1.AutoSize = True
        Me.PlaceOrderCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PlaceOrderCtrl1.BackColor = System.Drawing.Color.Transparent
        Me.PlaceOrderCtrl1.ForceDisable = False
        Me.PlaceOrderCtrl1.Location = New System.Drawing.Point(306, 477)
        Me.PlaceOrderCtrl1.MaximumSize = New System.Drawing.Size(488, 0)
        Me.PlaceOrderCtrl1.MinimumSize = New System.Drawing.Size(0, 90)
        Me.PlaceOrderCtrl1.Name = "PlaceOrderCtrl1"
        Me.PlaceOrderCtrl1.PopupHostedControl = Nothing
        Me.PlaceOrderCtrl1.PopupHostedControl1 = Nothing
        Me.PlaceOrderCtrl1.Size = New System.Drawing.Size(147, 90)
        Me.PlaceOrderCtrl1.TabIndex = 305
        '
        'FrmOrderTabbed
        '
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(456, 570)
        Me.Controls.Add(Me.TableLayoutPanelAdv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmOrderTabbed"
        Me.Text = "Place Order"
        Me.TabPageOCO.ResumeLayout(False)
        Me.TabPageOCO.PerformLayout()
        Me.TableLayoutPanelOCO.ResumeLayout(False)
        Me.TableLayoutPanelOCO.PerformLayout()
        Me.groupTakeProfitOCO.ResumeLayout(False)
        Me.GroupStopLossOCO.ResumeLayout(False)
        Me.GroupStopLossOCO.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TabPageMarket.ResumeLayout(False)
        Me.TabPageMarket.PerformLayout()
        Me.TabControlAdv1.ResumeLayout(False)
        Me.TabPageLimit.ResumeLayout(False)
        Me.tabPageStop.ResumeLayout(False)
        Me.tabPageStop.PerformLayout()
        Me.tableLayoutStop.ResumeLayout(False)
        Me.tableLayoutStop.PerformLayout()
        Me.TabPageTrailingStop.ResumeLayout(False)
        Me.TabPageTrailingStop.PerformLayout()
        Me.TableLayoutTrailingStop.ResumeLayout(False)
        Me.TableLayoutTrailingStop.PerformLayout()
        Me.TableLayoutPanelAdv.ResumeLayout(False)
        Me.TableLayoutPanelAdv.PerformLayout()
        CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LblRateImmediateExecution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabPageMarket As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents TabPageLimit As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents StopLossCtrlStop1 As OurControls.StopLossCtrl
    Friend WithEvents tableLayoutStop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tabPageStop As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents StopLossCtrlTrailingStop As OurControls.StopLossCtrl
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabPageTrailingStop As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents lblIfOrderExecutes As System.Windows.Forms.Label
    Friend WithEvents groupTakeProfitOCO As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents lblTakeProfitOCO As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanelOCO As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupStopLossOCO As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents StopLossOCOCtrl As OurControls.StopLossCtrl
    Friend WithEvents lblTakeLossOCO As System.Windows.Forms.Label
    Friend WithEvents TabPageOCO As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents lblPriceOCO1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PriceControlOCO As OurControls.PriceControl
    Friend WithEvents NMenuBar1 As Nevron.UI.WinForm.Controls.NMenuBar
    Friend WithEvents LotCtrlAmount As OurControls.lotCtrl
    Friend WithEvents ExpirationCtrl1 As OurControls.ExpirationCtrl
    Friend WithEvents headerCtrl As OurForms.FrmHeaderControl
    Friend WithEvents NCommandBarsManager1 As Nevron.UI.WinForm.Controls.NCommandBarsManager
    Friend WithEvents lblExpiresGTC As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TabControlAdv1 As Nevron.UI.WinForm.Controls.NTabControl
    Friend WithEvents TableLayoutPanelAdv As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutTrailingStop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FrmHeaderControl1 As OurForms.FrmHeaderControl
    Friend WithEvents NCommand1 As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents LimitOrderDetailsPanel1 As OurControls.LimitOrderDetailsPanel
    Friend WithEvents LblRateImmediateExecution As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents ProtectionControlStop As OurControls.ProtectionControl
    Friend WithEvents MarketOrderDetailsPanel1 As OurControls.MarketOrderDetailsPanel
    Friend WithEvents PlaceOrderCtrl1 As OurControls.PlaceOrderCtrl
End Class
