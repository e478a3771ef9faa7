' Builds the main window in code: commands are grouped into the menu bar and toolbars, grids get
' their columns through shared helpers, and docking panels are placed into zones of dmgMain before
' the status bar and logo are added. The helpers keep no state. NewColumn binds each column to a
' table column of the same name, SetUpGrid gives every grid one read-only setup, NewPanel wraps
' controls in a keyed docking panel, and NewLabelTable lays out caption and value labels. The
' English captions here are defaults that InitializeStaticData replaces.
Imports System.Windows.Forms
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking

Partial Class FrmMain
    Inherits Utilities.BaseForm

    ''' <summary>
    ''' Builds the main window: the menu bar and toolbars of NCommandBarsManager1, the docking panels
    ''' of dmgMain with their grids and controls, and the status bar. Captions are set in
    ''' InitializeStaticData. Grid columns are named, and bound, by prefix and grid name as
    ''' ClsDisplayGridManager looks them up; the news columns keep the names InitializeStaticData
    ''' reads.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.SuspendLayout()

        ' Menu bar: File, Edit, View, Layout, Tools, Reports and Help.
        Me.FileToolStripMenuItem = New NCommand
        Me.ChangePasswordToolStripMenuItem = New NCommand
        Me.ExitToolStripMenuItem = New NCommand
        Me.FileToolStripMenuItem.Commands.AddRange(New NCommand() {Me.ChangePasswordToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.EditToolStripMenuItem = New NCommand
        Me.PrefrencesToolStripMenuItem = New NCommand
        Me.AppearanceToolStripMenuItem = New NCommand
        Me.EditToolStripMenuItem.Commands.AddRange(New NCommand() {Me.PrefrencesToolStripMenuItem, Me.AppearanceToolStripMenuItem})
        Me.ViewToolStripMenuItem = New NCommand
        Me.ThemesMenuItem = New NCommand
        Me.NewsHeadlinesMenuItem = New NCommand
        Me.newsStoryMenuItem = New NCommand
        Me.ChartToolStripMenuItem = New NCommand
        Me.positionsMenuItem = New NCommand
        Me.ordersMenuItem = New NCommand
        Me.doneOrdersMenuItem = New NCommand
        Me.LeverageMenuItem = New NCommand
        Me.AccountMenuItem = New NCommand
        Me.AlertsMenuItem = New NCommand
        Me.ClosedPositionsMenuItem = New NCommand
        Me.SummaryMenuItem = New NCommand
        Me.ViewToolStripMenuItem.Commands.AddRange(New NCommand() {Me.ThemesMenuItem, Me.NewsHeadlinesMenuItem, Me.newsStoryMenuItem,
            Me.ChartToolStripMenuItem, Me.positionsMenuItem, Me.ordersMenuItem, Me.doneOrdersMenuItem, Me.LeverageMenuItem,
            Me.AccountMenuItem, Me.AlertsMenuItem, Me.ClosedPositionsMenuItem, Me.SummaryMenuItem})
        Me.LayoutToolStripMenuItem = New NCommand
        Me.MyLayoutsToolStripMenuItem = New NCommand
        Me.LockLayoutToolStripMenuItem = New NCommand
        Me.SaveToolStripMenuItem = New NCommand
        Me.SaveAsToolStripMenuItem = New NCommand
        Me.DeleteToolStripMenuItem = New NCommand
        Me.LayoutToolStripMenuItem.Commands.AddRange(New NCommand() {Me.MyLayoutsToolStripMenuItem, Me.LockLayoutToolStripMenuItem,
            Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.ToolsToolStripMenuItem = New NCommand
        Me.LogViewerToolStripMenuItem = New NCommand
        Me.EnableOneClickToolStripMenuItem = New NCommand
        Me.CreateAlertToolStripMenuItem = New NCommand
        Me.EconomicCalendarMenuItem = New NCommand
        Me.InstrumentBrowserMenuItem = New NCommand
        Me.NCommand1 = New NCommand
        Me.WhiteLabelGeneratorItem = New NCommand
        Me.WhiteLabelGeneratorItem.Properties.Text = "White Label Generator"
        Me.ServerInfoMenuItem = New NCommand
        Me.ServerInfoMenuItem.Properties.Text = "Server Info"
        Me.ToolsToolStripMenuItem.Commands.AddRange(New NCommand() {Me.LogViewerToolStripMenuItem, Me.EnableOneClickToolStripMenuItem,
            Me.CreateAlertToolStripMenuItem, Me.EconomicCalendarMenuItem, Me.InstrumentBrowserMenuItem, Me.NCommand1,
            Me.WhiteLabelGeneratorItem, Me.ServerInfoMenuItem})
        Me.ReportsToolStripMenuItem = New NCommand
        Me.DownloadTradesToolStripMenuItem1 = New NCommand
        Me.AccountInformationToolStripMenuItem2 = New NCommand
        Me.CustomerStatementToolStripMenuItem3 = New NCommand
        Me.OrdersHistoryReportToolStripMenuItem4 = New NCommand
        Me.MMClientPositionReportToolStripMenuItem5 = New NCommand
        Me.MMTradeDetailReportToolStripMenuItem6 = New NCommand
        Me.MMCommissionReportToolStripMenuItem7 = New NCommand
        Me.ReportsToolStripMenuItem.Commands.AddRange(New NCommand() {Me.DownloadTradesToolStripMenuItem1, Me.AccountInformationToolStripMenuItem2,
            Me.CustomerStatementToolStripMenuItem3, Me.OrdersHistoryReportToolStripMenuItem4, Me.MMClientPositionReportToolStripMenuItem5,
            Me.MMTradeDetailReportToolStripMenuItem6, Me.MMCommissionReportToolStripMenuItem7})
        Me.HelpToolStripMenuItem = New NCommand
        Me.VikingHelpFileToolStripMenuItem = New NCommand
        Me.DownloadHelpFileToolStripMenuItem = New NCommand
        Me.AboutToolStripMenuItem = New NCommand
        Me.HelpToolStripMenuItem.Commands.AddRange(New NCommand() {Me.VikingHelpFileToolStripMenuItem, Me.DownloadHelpFileToolStripMenuItem,
            Me.AboutToolStripMenuItem})
        Me.MenuStrip1 = New NMenuBar
        Me.MenuStrip1.Commands.AddRange(New NCommand() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ViewToolStripMenuItem,
            Me.LayoutToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.HelpToolStripMenuItem})

        ' Main toolbar; the one-click command drops down the allocation groups.
        Me.NCmdInstrumentBrowser = New NCommand
        Me.NCmdEconomicCalendar = New NCommand
        Me.NCmdPreferences = New NCommand
        Me.NCmdOneClick = New NCommand
        Me.NCmdOneClickDefault = New NCommand
        Me.NCmdOneClickGroup1 = New NCommand
        Me.NCmdOneClickGroup2 = New NCommand
        Me.NCmdOneClickGroup3 = New NCommand
        Me.NCmdOneClick.Commands.AddRange(New NCommand() {Me.NCmdOneClickDefault, Me.NCmdOneClickGroup1, Me.NCmdOneClickGroup2, Me.NCmdOneClickGroup3})
        Me.NCommandKeyboardTrading = New NCommand
        Me.NCommandKeyBoard = New NCommand
        Me.NDockingToolbar1 = New NDockingToolbar
        Me.NDockingToolbar1.Commands.AddRange(New NCommand() {Me.NCmdInstrumentBrowser, Me.NCmdEconomicCalendar, Me.NCmdPreferences,
            Me.NCmdOneClick, Me.NCommandKeyboardTrading, Me.NCommandKeyBoard})

        ' Reports toolbar, the toolbar twins of the Reports menu.
        Me.NCommandDownloadTrades = New NCommand
        Me.NCommand2 = New NCommand
        Me.NCommandCustomerStatement = New NCommand
        Me.NCommandOrdersHistory = New NCommand
        Me.NDockingToolbarReports = New NDockingToolbar
        Me.NDockingToolbarReports.Commands.AddRange(New NCommand() {Me.NCommandDownloadTrades, Me.NCommand2, Me.NCommandCustomerStatement, Me.NCommandOrdersHistory})

        ' Chart toolbar; ChartHolder fills the drop-downs and wires the commands.
        Me.tsbPriceStyle = New NCommand
        Me.tlsTimeIncrement = New NCommand
        Me.tsbSetChartDate = New NCommand
        Me.sddIndicators = New NCommand
        Me.tsddLineSeries = New NCommand
        Me.cmdPointer = New NCommand
        Me.tsbZoomIn1 = New NCommand
        Me.tsbZoomOut1 = New NCommand
        Me.btnSaveTemplate1 = New NCommand
        Me.btnLoadTemplate1 = New NCommand
        Me.btnCancelTemplate = New NCommand
        Me.cmdPrint = New NCommand
        Me.ChartToolbar = New NDockingToolbar
        Me.ChartToolbar.Commands.AddRange(New NCommand() {Me.tsbPriceStyle, Me.tlsTimeIncrement, Me.tsbSetChartDate, Me.sddIndicators,
            Me.tsddLineSeries, Me.cmdPointer, Me.tsbZoomIn1, Me.tsbZoomOut1, Me.btnSaveTemplate1, Me.btnLoadTemplate1, Me.btnCancelTemplate, Me.cmdPrint})

        ' Extra items toolbar; the link button shows once the applicationLinks setting gives it an image.
        Me.cmdLinkMyWebsite = New NCommand
        Me.cmdLinkMyWebsite.Properties.Visible = False
        Me.NDockingToolbarExtraItems = New NDockingToolbar
        Me.NDockingToolbarExtraItems.Commands.Add(Me.cmdLinkMyWebsite)

        ' Grids.
        Me.instrumentgrid = New NDataGridView
        Me.currencyinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("currencyinstrumentgrid", "Instrument")
        Me.lowinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("lowinstrumentgrid", "Low")
        Me.bidinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("bidinstrumentgrid", "Bid")
        Me.spreadinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("spreadinstrumentgrid", "Spread")
        Me.offerinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("offerinstrumentgrid", "Offer")
        Me.highinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("highinstrumentgrid", "High")
        Me.positioninfoinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("positioninfoinstrumentgrid", "Position")
        Me.updownbidinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("updownbidinstrumentgrid", "", False)
        Me.updownofferinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("updownofferinstrumentgrid", "", False)
        Me.untranslatedcurrencyinstrumentgrid = NewColumn(Of DataGridViewTextBoxColumn)("untranslatedcurrencyinstrumentgrid", "", False)
        SetUpGrid(Me.instrumentgrid, "instrumentgrid", Me.currencyinstrumentgrid, Me.lowinstrumentgrid, Me.bidinstrumentgrid,
            Me.spreadinstrumentgrid, Me.offerinstrumentgrid, Me.highinstrumentgrid, Me.positioninfoinstrumentgrid,
            Me.updownbidinstrumentgrid, Me.updownofferinstrumentgrid, Me.untranslatedcurrencyinstrumentgrid)

        ' Headlines are added as rows of id, time, image, title and story.
        Me.dgvHeadlines = New NDataGridView
        Me.DataGridViewTextBoxColumn5 = NewColumn(Of DataGridViewTextBoxColumn)("DataGridViewTextBoxColumn5", "", False)
        Me.DataGridViewTextBoxColumn4 = NewColumn(Of DataGridViewTextBoxColumn)("DataGridViewTextBoxColumn4", "Date")
        Me.TypeCol = NewColumn(Of DataGridViewImageColumn)("TypeCol", "")
        Me.DataGridViewTextBoxColumn6 = NewColumn(Of DataGridViewTextBoxColumn)("DataGridViewTextBoxColumn6", "Subject")
        Me.DataGridViewTextBoxColumn7 = NewColumn(Of DataGridViewTextBoxColumn)("DataGridViewTextBoxColumn7", "", False)
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        SetUpGrid(Me.dgvHeadlines, "dgvHeadlines", Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn4, Me.TypeCol,
            Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7)

        Me.PositionGrid = New HierarchicalGrid.HierarchicalGridView
        Me.idPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("idPositionGrid", "Position ID")
        Me.currencyPositionGrid = NewColumn(Of HierarchicalGrid.HierarchicalGridImageColumn)("currencyPositionGrid", "Currency Pair")
        Me.amountPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("amountPositionGrid", "Amount")
        Me.vwapPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("vwapPositionGrid", "Average Rate")
        Me.takeProfitRatePositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("takeprofitratePositionGrid", "Take Profit Rate")
        Me.stopLossRatePositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("stoplossratePositionGrid", "Stop Loss Rate")
        Me.profitlossPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("profitlossPositionGrid", "Realized")
        Me.profitlosshomePositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("profitlosshomePositionGrid", "Realized (Home)")
        Me.unrealizedPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("unrealizedPositionGrid", "Unrealized")
        Me.unrealizedhomePositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("unrealizedhomePositionGrid", "Unrealized (Home)")
        Me.unrealizedhomepipPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("unrealizedhomepipPositionGrid", "Unrealized (Pips)")
        Me.marginreqPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("marginreqPositionGrid", "Margin Requirement")
        Me.accountPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("accountPositionGrid", "Account")
        Me.closepositionPositionGrid = NewColumn(Of Utilities.DataGridViewDisableButtonColumn)("closepositionPositionGrid", "Close Position")
        Me.protectionPositionGrid = NewColumn(Of Utilities.DataGridViewDisableButtonColumn)("protectionPositionGrid", "Protection")
        SetUpGrid(Me.PositionGrid, "PositionGrid", Me.idPositionGrid, Me.currencyPositionGrid, Me.amountPositionGrid, Me.vwapPositionGrid,
            Me.takeProfitRatePositionGrid, Me.stopLossRatePositionGrid, Me.profitlossPositionGrid, Me.profitlosshomePositionGrid,
            Me.unrealizedPositionGrid, Me.unrealizedhomePositionGrid, Me.unrealizedhomepipPositionGrid, Me.marginreqPositionGrid,
            Me.accountPositionGrid, Me.closepositionPositionGrid, Me.protectionPositionGrid)

        ' The orders columns keep the fixed suffix "Orders" that the grid manager and KeyboardTrade use.
        Me.OrdersGrid = New NDataGridView
        Me.idOrders = NewColumn(Of DataGridViewTextBoxColumn)("idOrders", "Order ID")
        Me.currencyOrders = NewColumn(Of DataGridViewTextBoxColumn)("currencyOrders", "Currency Pair")
        Me.vsOrders = NewColumn(Of DataGridViewTextBoxColumn)("vsOrders", "Vs")
        Me.ordertypeOrders = NewColumn(Of DataGridViewTextBoxColumn)("ordertypeOrders", "Order Type")
        Me.buysellOrders = NewColumn(Of DataGridViewTextBoxColumn)("buysellOrders", "Buy/Sell")
        Me.limitrateOrders = NewColumn(Of DataGridViewTextBoxColumn)("limitrateOrders", "Limit Rate")
        Me.stoprateOrders = NewColumn(Of DataGridViewTextBoxColumn)("stoprateOrders", "Stop Rate")
        Me.amountOrders = NewColumn(Of DataGridViewTextBoxColumn)("amountOrders", "Amount")
        Me.vwapOrders = NewColumn(Of DataGridViewTextBoxColumn)("vwapOrders", "Average Rate")
        Me.amountfilledOrders = NewColumn(Of DataGridViewTextBoxColumn)("amountfilledOrders", "Amount Filled")
        Me.statusOrders = NewColumn(Of DataGridViewTextBoxColumn)("statusOrders", "Status")
        Me.submittedtimeOrders = NewColumn(Of DataGridViewTextBoxColumn)("submittedtimeOrders", "Submitted Time")
        Me.updatedtimeOrders = NewColumn(Of DataGridViewTextBoxColumn)("updatedtimeOrders", "Updated Time")
        Me.tenorOrders = NewColumn(Of DataGridViewTextBoxColumn)("tenorOrders", "Tenor")
        Me.expirationOrders = NewColumn(Of DataGridViewTextBoxColumn)("expirationOrders", "Expiration")
        Me.discretionOrders = NewColumn(Of DataGridViewTextBoxColumn)("discretionOrders", "Discretionary Pips")
        Me.userIdOrders = NewColumn(Of DataGridViewTextBoxColumn)("userIdOrders", "User ID")
        Me.cancelOrders = NewColumn(Of Utilities.DataGridViewDisableButtonColumn)("cancelOrders", "Cancel")
        Me.orderidOrders = NewColumn(Of DataGridViewTextBoxColumn)("orderidOrders", "")
        SetUpGrid(Me.OrdersGrid, "Orders", Me.idOrders, Me.currencyOrders, Me.vsOrders, Me.ordertypeOrders, Me.buysellOrders,
            Me.limitrateOrders, Me.stoprateOrders, Me.amountOrders, Me.vwapOrders, Me.amountfilledOrders, Me.statusOrders,
            Me.submittedtimeOrders, Me.updatedtimeOrders, Me.tenorOrders, Me.expirationOrders, Me.discretionOrders, Me.userIdOrders,
            Me.cancelOrders, Me.orderidOrders)

        ' The done grid's nodes carry their values in this column order.
        Me.DoneGrid = New HierarchicalGrid.HierarchicalGridView
        Me.idDoneGrid = NewColumn(Of HierarchicalGrid.HierarchicalGridColumn)("idDoneGrid", "Execution ID")
        Me.buysellDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("buysellDoneGrid", "Buy/Sell")
        Me.currencyDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("currencyDoneGrid", "Currency Pair")
        Me.vsDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("vsDoneGrid", "Vs")
        Me.amountDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("amountDoneGrid", "Amount")
        Me.rateDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("rateDoneGrid", "Rate")
        Me.tenorDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("tenorDoneGrid", "Tenor")
        Me.valuedateDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("valuedateDoneGrid", "Value Date")
        Me.tradetimeDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("tradetimeDoneGrid", "Trade Time")
        Me.accountDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("accountDoneGrid", "Client")
        Me.commissionDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("commissionDoneGrid", "House Commission")
        Me.commissionMMDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("commissionMMDoneGrid", "Commission")
        Me.useridDoneGrid = NewColumn(Of DataGridViewTextBoxColumn)("userIdDoneGrid", "User ID")
        SetUpGrid(Me.DoneGrid, "DoneGrid", Me.idDoneGrid, Me.buysellDoneGrid, Me.currencyDoneGrid, Me.vsDoneGrid, Me.amountDoneGrid,
            Me.rateDoneGrid, Me.tenorDoneGrid, Me.valuedateDoneGrid, Me.tradetimeDoneGrid, Me.accountDoneGrid, Me.commissionDoneGrid,
            Me.commissionMMDoneGrid, Me.useridDoneGrid)

        Me.LeverageGrid = New NDataGridView
        Me.ccy = NewColumn(Of DataGridViewTextBoxColumn)("ccy", "Currency Pair")
        Me.marginratio = NewColumn(Of DataGridViewTextBoxColumn)("marginRatio", "Margin Ratio")
        Me.marginratio.DataPropertyName = "marginratio"
        Me.buyingpowerhome = NewColumn(Of DataGridViewTextBoxColumn)("buyingpowerhome", "Available For Trading")
        Me.buyingpowerhome.DataPropertyName = "aft"
        Me.buyingpower = NewColumn(Of DataGridViewTextBoxColumn)("buyingpower", "Buying Power")
        SetUpGrid(Me.LeverageGrid, "LeverageGrid", Me.ccy, Me.marginratio, Me.buyingpowerhome, Me.buyingpower)

        ' The account grid uses the fixed suffix "MMA".
        Me.accountgrid = New NDataGridView
        Me.accountMMA = NewColumn(Of DataGridViewTextBoxColumn)("accountMMA", "Account")
        Me.currencyMMA = NewColumn(Of DataGridViewTextBoxColumn)("currencyMMA", "Base Currency")
        Me.cashMMA = NewColumn(Of DataGridViewTextBoxColumn)("cashMMA", "Balance")
        Me.equityMMA = NewColumn(Of DataGridViewTextBoxColumn)("equityMMA", "Account Value")
        Me.unrealizedhomeMMA = NewColumn(Of DataGridViewTextBoxColumn)("unrealizedhomeMMA", "Unrealized (Home)")
        Me.profitlosshomeMMA = NewColumn(Of DataGridViewTextBoxColumn)("profitlosshomeMMA", "Realized (Home)")
        Me.usedMarginMMA = NewColumn(Of DataGridViewTextBoxColumn)("usedmarginMMA", "Margin Requirement")
        Me.availabletotradeMMA = NewColumn(Of DataGridViewTextBoxColumn)("availabletotradeMMA", "Available For Trading")
        Me.marginMMA = NewColumn(Of DataGridViewTextBoxColumn)("marginMMA", "Margin %")
        SetUpGrid(Me.accountgrid, "accountgrid", Me.accountMMA, Me.currencyMMA, Me.cashMMA, Me.equityMMA, Me.unrealizedhomeMMA,
            Me.profitlosshomeMMA, Me.usedMarginMMA, Me.availabletotradeMMA, Me.marginMMA)

        ' Alert rows: name (hidden), currency, condition, enabled check box, and the Alert itself (hidden).
        Me.alertGrid = New NDataGridView
        Me.nameAlert = NewColumn(Of DataGridViewTextBoxColumn)("nameAlert", "", False)
        Me.columnAlertType = NewColumn(Of DataGridViewTextBoxColumn)("columnAlertType", "Currency Pair")
        Me.columnAlertType.DataPropertyName = "currencyAlert"
        Me.GridBoundColumn3 = NewColumn(Of DataGridViewTextBoxColumn)("GridBoundColumn3", "Condition")
        Me.GridBoundColumn3.DataPropertyName = "conditionvalueAlert"
        Me.Column2 = NewColumn(Of DataGridViewCheckBoxColumn)("Column2", "Enable/Disable")
        Me.Column2.DataPropertyName = "enabledAlert"
        Me.Column2.CellTemplate = New EnabledAlertCell
        Me.Column2.TrueValue = "True"
        Me.Column2.FalseValue = "False"
        Me.Column3 = NewColumn(Of DataGridViewTextBoxColumn)("Column3", "", False)
        Me.Column3.DataPropertyName = "alertAlert"
        SetUpGrid(Me.alertGrid, "alertGrid", Me.nameAlert, Me.columnAlertType, Me.GridBoundColumn3, Me.Column2, Me.Column3)

        Me.ClosedPositionGrid = New NDataGridView
        Me.idClosedPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("idClosedPositionGrid", "Position ID")
        Me.currencyClosedPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("currencyClosedPositionGrid", "Currency Pair")
        Me.profitlossClosedPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("profitlossClosedPositionGrid", "Realized")
        Me.profitlossDataClosedPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("profitlossDataClosedPositionGrid", "", False)
        Me.profitlossHomeClosedPositionGrid = NewColumn(Of DataGridViewTextBoxColumn)("profitlosshomeClosedPositionGrid", "Realized (Home)")
        SetUpGrid(Me.ClosedPositionGrid, "ClosedPositionGrid", Me.idClosedPositionGrid, Me.currencyClosedPositionGrid,
            Me.profitlossClosedPositionGrid, Me.profitlossDataClosedPositionGrid, Me.profitlossHomeClosedPositionGrid)

        Me.summaryGrid = New NDataGridView
        Me.currencySummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("currencySummaryGrid", "Currency Pair")
        Me.buyamountSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("buyamountSummaryGrid", "Buy Amount")
        Me.buyvwapSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("buyvwapSummaryGrid", "Buy Average Rate")
        Me.buyunrealizedSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("buyunrealizedSummaryGrid", "Buy Unrealized")
        Me.closeBuySummaryGrid = NewColumn(Of Utilities.DataGridViewDisableButtonColumn)("closeBuySummaryGrid", "Close Buy")
        Me.closeSellSummaryGrid = NewColumn(Of Utilities.DataGridViewDisableButtonColumn)("closeSellSummaryGrid", "Close Sell")
        Me.sellunrealizedSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("sellunrealizedSummaryGrid", "Sell Unrealized")
        Me.sellvwapSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("sellvwapSummaryGrid", "Sell Average Rate")
        Me.sellamountSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("sellamountSummaryGrid", "Sell Amount")
        Me.buyprofitlosshomeSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("buyprofitlosshomeSummaryGrid", "Realized Buy (Home)")
        Me.sellprofitlosshomeSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("sellprofitlosshomeSummaryGrid", "Realized Sell (Home)")
        Me.buyunrealizedhomeSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("buyunrealizedhomeSummaryGrid", "Buy Unrealized (Home)")
        Me.sellunrealizedhomeSummaryGrid = NewColumn(Of DataGridViewTextBoxColumn)("sellunrealizedhomeSummaryGrid", "Sell Unrealized (Home)")
        SetUpGrid(Me.summaryGrid, "SummaryGrid", Me.currencySummaryGrid, Me.buyamountSummaryGrid, Me.buyvwapSummaryGrid,
            Me.buyunrealizedSummaryGrid, Me.closeBuySummaryGrid, Me.closeSellSummaryGrid, Me.sellunrealizedSummaryGrid,
            Me.sellvwapSummaryGrid, Me.sellamountSummaryGrid, Me.buyprofitlosshomeSummaryGrid, Me.sellprofitlosshomeSummaryGrid,
            Me.buyunrealizedhomeSummaryGrid, Me.sellunrealizedhomeSummaryGrid)

        Me.usergrid = New NDataGridView
        Me.accountusergrid = NewColumn(Of DataGridViewTextBoxColumn)("accountusergrid", "Account")
        Me.logonusergrid = NewColumn(Of DataGridViewButtonColumn)("logonusergrid", "")
        SetUpGrid(Me.usergrid, "usergrid", Me.accountusergrid, Me.logonusergrid)

        ' Instrument panel: the tiles' panel; the instrument grid is a tab beside it.
        Me.pnlCurrencies = New NUIPanel
        Me.pnlCurrencies.Dock = DockStyle.Fill
        Me.pnlCurrencies.AutoScroll = True
        Me.PanelInstrumentPanel = NewPanel("IP", "Instruments", Me.pnlCurrencies)
        Me.PanelInstrumentGrid = NewPanel("IG", "Instrument Grid", Me.instrumentgrid)
        Me.PanelCharts = NewPanel("CH", "Charts")
        Me.PanelNewsHeadlines = NewPanel("NH", "News Headlines", Me.dgvHeadlines)

        ' News story: the browser moves inside wbrPanel1 as the two scroll bars move.
        Me.wbrNewsSummary = New WebBrowser
        Me.wbrNewsSummary.Location = New Point(0, 0)
        Me.wbrPanel1 = New Panel
        Me.wbrPanel1.Dock = DockStyle.Top
        Me.wbrPanel1.Controls.Add(Me.wbrNewsSummary)
        Me.wbrNhScrollBar1 = New NHScrollBar
        Me.wbrNhScrollBar1.Dock = DockStyle.Bottom
        Me.wbrNvScrollBar1 = New NVScrollBar
        Me.wbrNvScrollBar1.Dock = DockStyle.Right
        Me.wbrPanel2 = New Panel
        Me.wbrPanel2.Dock = DockStyle.Fill
        Me.wbrPanel2.Controls.AddRange(New Control() {Me.wbrPanel1, Me.wbrNhScrollBar1, Me.wbrNvScrollBar1})
        Me.PanelNewsStory = NewPanel("NS", "News Story", Me.wbrPanel2)

        Me.TableLayoutPanel3 = New TableLayoutPanel
        Me.TableLayoutPanel3.Dock = DockStyle.Fill
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.AutoScroll = True
        Me.pnlStockQuotes = New NUIPanel
        Me.pnlStockQuotes.Dock = DockStyle.Fill
        Me.pnlStockQuotes.Controls.Add(Me.TableLayoutPanel3)
        Me.PanelStockQuotePanel = NewPanel("SQ", "Stock Quotes", Me.pnlStockQuotes)

        ' Positions: the group-by choice and the close-all button above the grid.
        Me.NRichTextLabelGroupBy = New NRichTextLabel
        Me.NRichTextLabelGroupBy.Text = "Group by:"
        Me.NRichTextLabelGroupBy.Location = New Point(3, 6)
        Me.NRichTextLabelGroupBy.Size = New Size(60, 18)
        Me.ComboPositions = New NComboBox
        Me.ComboPositions.Location = New Point(66, 3)
        Me.ComboPositions.Size = New Size(120, 21)
        Me.ButtonCloseAll = New NButton
        Me.ButtonCloseAll.AutoSize = True
        Me.TableLayoutPanelMM = New TableLayoutPanel
        Me.TableLayoutPanelMM.AutoSize = True
        Me.TableLayoutPanelMM.Location = New Point(192, 0)
        Me.TableLayoutPanelMM.Controls.Add(Me.ButtonCloseAll)
        Me.UIPanelMMPostions = New NUIPanel
        Me.UIPanelMMPostions.Dock = DockStyle.Top
        Me.UIPanelMMPostions.Height = 30
        Me.UIPanelMMPostions.Controls.AddRange(New Control() {Me.NRichTextLabelGroupBy, Me.ComboPositions, Me.TableLayoutPanelMM})
        Me.NDockingPanelPosition = NewPanel("PP", "Positions", Me.PositionGrid, Me.UIPanelMMPostions)
        Me.NDockingPanelOrders = NewPanel("PO", "Orders", Me.OrdersGrid)
        Me.NDockingPanelDone = NewPanel("PD", "Done", Me.DoneGrid)
        Me.NDockingPaneLeverage = NewPanel("PL", "Leverage", Me.LeverageGrid)

        ' Account: the account value and the available funds boxes, or the account grid instead.
        Me.lblAccountBalance = NewLabel()
        Me.lblMarginAccountBalance = NewLabel()
        Me.lblUnrealizedPL = NewLabel()
        Me.lblMarginUnrealizedPL = NewLabel()
        Me.LabelDividor = NewLabel()
        Me.lblAccountValue1 = NewLabel()
        Me.lblMarginAccountValue = NewLabel()
        Me.TableLayoutPanel1 = NewLabelTable(Me.lblAccountBalance, Me.lblMarginAccountBalance, Me.lblUnrealizedPL, Me.lblMarginUnrealizedPL,
            Me.LabelDividor, Me.lblAccountValue1, Me.lblMarginAccountValue)
        Me.gbxAccountvalue = New NGroupBox
        Me.gbxAccountvalue.Dock = DockStyle.Left
        Me.gbxAccountvalue.Width = 250
        Me.gbxAccountvalue.Controls.Add(Me.TableLayoutPanel1)
        Me.lblAccountValue2 = NewLabel()
        Me.lblMarginAccountValue2 = NewLabel()
        Me.lblUsedForMargin = NewLabel()
        Me.lblUsedForMarginVal = NewLabel()
        Me.LabelDividorAFT = NewLabel()
        Me.lblAvailableToTrade = NewLabel()
        Me.lblMarginAvailableToTrade = NewLabel()
        Me.TableLayoutPanel2 = NewLabelTable(Me.lblAccountValue2, Me.lblMarginAccountValue2, Me.lblUsedForMargin, Me.lblUsedForMarginVal,
            Me.LabelDividorAFT, Me.lblAvailableToTrade, Me.lblMarginAvailableToTrade)
        Me.gbxAvailableToTrade = New NGroupBox
        Me.gbxAvailableToTrade.Dock = DockStyle.Left
        Me.gbxAvailableToTrade.Width = 250
        Me.gbxAvailableToTrade.Controls.Add(Me.TableLayoutPanel2)
        Me.lblInfoInUSD = NewLabel()
        Me.lblInfoInUSD.Dock = DockStyle.Bottom
        Me.NuiPanelAccount = New NUIPanel
        Me.NuiPanelAccount.Dock = DockStyle.Fill
        Me.NuiPanelAccount.Controls.AddRange(New Control() {Me.accountgrid, Me.lblInfoInUSD, Me.gbxAvailableToTrade, Me.gbxAccountvalue})
        Me.NDockingPanelAccount = NewPanel("AI", "Account", Me.NuiPanelAccount)
        Me.NDockingPanelAlerts = NewPanel("PA", "Alerts", Me.alertGrid)
        Me.NDockingPanelClosedPosition = NewPanel("CP", "Closed Positions", Me.ClosedPositionGrid)
        Me.NDockingPanelSummary = NewPanel("PS", "Summary", Me.summaryGrid)

        ' Client selector: the user logged on behalf of, the search box and the users grid.
        Me.lblLoggedOnUser = NewLabel()
        Me.btnLogClientSelectorOnOff = New NButton
        Me.btnLogClientSelectorOnOff.Text = "Log Off"
        Me.TableLayoutPanelClientSelector = New TableLayoutPanel
        Me.TableLayoutPanelClientSelector.Dock = DockStyle.Top
        Me.TableLayoutPanelClientSelector.AutoSize = True
        Me.TableLayoutPanelClientSelector.ColumnCount = 2
        Me.TableLayoutPanelClientSelector.Controls.Add(Me.lblLoggedOnUser, 0, 0)
        Me.TableLayoutPanelClientSelector.Controls.Add(Me.btnLogClientSelectorOnOff, 1, 0)
        Me.txtboxSearch = New NRichTextBox
        Me.txtboxSearch.Dock = DockStyle.Top
        Me.txtboxSearch.Multiline = False
        Me.txtboxSearch.Height = 21
        Me.NDockingPanelClientSelector = NewPanel("CS", "Client Selector", Me.usergrid, Me.txtboxSearch, Me.TableLayoutPanelClientSelector)

        Me.MMPanelBottom = New NUIPanel
        Me.MMPanelBottom.Dock = DockStyle.Bottom
        Me.MMPanelBottom.Height = 24
        Me.MMPanelBottom.Visible = False
        Me.NDockingPanelMoneyManager = NewPanel("PU", "Money Manager", Me.MMPanelBottom)

        ' Docking: instruments on the left; charts and news above the trading grids on the right.
        ' The client selector is docked by the layout manager when it is shown.
        Me.dmgMain = New NDockManager
        Me.dmgMain.Form = Me
        Dim zoneLeft As New NDockZone(Orientation.Vertical)
        Dim zoneRight As New NDockZone(Orientation.Vertical)
        Dim zoneCharts As New NDockZone(Orientation.Horizontal)
        Dim hostInstruments As New NDockingPanelHost
        Dim hostNews As New NDockingPanelHost
        Dim hostGrids As New NDockingPanelHost
        Me.dmgMain.RootContainer.RootZone.AddChild(zoneLeft)
        Me.dmgMain.RootContainer.RootZone.AddChild(zoneRight)
        zoneLeft.AddChild(hostInstruments)
        hostInstruments.AddChild(Me.PanelInstrumentGrid)
        hostInstruments.AddChild(Me.PanelInstrumentPanel)
        zoneLeft.AddChild(Me.PanelStockQuotePanel)
        zoneRight.AddChild(zoneCharts)
        zoneCharts.AddChild(Me.PanelCharts)
        zoneCharts.AddChild(hostNews)
        hostNews.AddChild(Me.PanelNewsHeadlines)
        hostNews.AddChild(Me.PanelNewsStory)
        zoneRight.AddChild(hostGrids)
        For Each panel As NDockingPanel In New NDockingPanel() {Me.NDockingPanelPosition, Me.NDockingPanelOrders, Me.NDockingPanelDone,
                Me.NDockingPanelClosedPosition, Me.NDockingPanelSummary, Me.NDockingPaneLeverage, Me.NDockingPanelAccount,
                Me.NDockingPanelAlerts, Me.NDockingPanelMoneyManager}
            hostGrids.AddChild(panel)
        Next

        ' Status bar: account, balance, value, margin, available funds, last logon and connection.
        Me.tslAccountID = New NStatusBarPanel
        Me.tslAccountBalance = New NStatusBarPanel
        Me.tsslAccountValue = New NStatusBarPanel
        Me.tssUsedMargin = New NStatusBarPanel
        Me.NStatusBarPanelAvailable = New NStatusBarPanel
        Me.NStatusBarPanelLastLogon = New NStatusBarPanel
        Me.tssConnectionStatus = New NStatusBarPanel
        Me.tssConnectionStatus.Spring = True
        Me.tssConnectionStatus.TextAlign = ContentAlignment.MiddleRight
        Me.tssProgressLabel = New NStatusBarPanel
        Me.StatusStrip1 = New NStatusBar
        Me.StatusStrip1.Panels.AddRange(New ToolStripItem() {Me.tslAccountID, Me.tslAccountBalance, Me.tsslAccountValue, Me.tssUsedMargin,
            Me.NStatusBarPanelAvailable, Me.NStatusBarPanelLastLogon, Me.tssConnectionStatus, Me.tssProgressLabel})

        Me.NTooltip1 = New NTooltip
        Me.lblLogo = New NRichTextLabel
        Me.lblLogo.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.lblLogo.Size = New Size(150, 40)
        Me.lblLogo.Location = New Point(842, 0)

        Me.ClientSize = New Size(1000, 700)
        Me.Name = "FrmMain"
        Me.Controls.Add(Me.lblLogo)
        Me.Controls.Add(Me.StatusStrip1)
        Me.NCommandBarsManager1 = New NCommandBarsManager
        Me.NCommandBarsManager1.Toolbars.AddRange(New NDockingToolbar() {Me.MenuStrip1, Me.NDockingToolbar1, Me.NDockingToolbarReports,
            Me.ChartToolbar, Me.NDockingToolbarExtraItems})
        Me.NCommandBarsManager1.ParentControl = Me
        Me.dmgMain.EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' A column named as the grid manager looks it up and bound to the table column of that name.
    ''' </summary>
    Private Shared Function NewColumn(Of T As {DataGridViewColumn, New})(ByVal name As String, ByVal header As String, Optional ByVal visible As Boolean = True) As T
        Dim column As New T
        column.Name = name
        ' Binding follows the column name, so renaming a column also changes the table column it
        ' reads. Columns fed from a differently named field set DataPropertyName again after this
        ' call, as the leverage and alert columns do.
        column.DataPropertyName = name
        column.HeaderText = header
        column.Visible = visible
        Return column
    End Function

    ''' <summary>
    ''' The alert table holds the enabled state as the text "True" or "False"; Mono's check box cell
    ''' draws only a Boolean (or CheckState) value, so this cell gives the text as a Boolean.
    ''' </summary>
    Private Class EnabledAlertCell
        Inherits DataGridViewCheckBoxCell
        Protected Overrides Function GetValue(ByVal rowIndex As Integer) As Object
            ' CBool accepts "True" and "False" in any letter case. Other non-empty text, such as
            ' "yes", throws InvalidCastException.
            Return CBool(MyBase.GetValue(rowIndex))
        End Function
    End Class

    ''' <summary>
    ''' A read-only grid filling its panel, selecting whole rows one at a time, with no new-row line.
    ''' </summary>
    Private Shared Sub SetUpGrid(ByVal grid As DataGridView, ByVal name As String, ByVal ParamArray columns As DataGridViewColumn())
        grid.Name = name
        grid.Dock = DockStyle.Fill
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.ReadOnly = True
        grid.RowHeadersVisible = False
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.MultiSelect = False
        ' Columns go in the order passed, which fixes their display order and their indexes.
        grid.Columns.AddRange(columns)
    End Sub

    ''' <summary>
    ''' A docking panel with its layout key and caption, holding the controls (the first fills it).
    ''' </summary>
    Private Shared Function NewPanel(ByVal key As String, ByVal text As String, ByVal ParamArray controls As Control()) As NDockingPanel
        Dim panel As New NDockingPanel
        panel.Key = key
        panel.Text = text
        ' Docking is laid out from the back of the z-order. The first control added sits in front,
        ' so it is placed last and its Fill takes only the space the Top or Bottom controls after
        ' it leave.
        panel.Controls.AddRange(controls)
        Return panel
    End Function

    Private Shared Function NewLabel() As Label
        Return New Label With {.AutoSize = True, .Anchor = AnchorStyles.Left Or AnchorStyles.Right}
    End Function

    ''' <summary>
    ''' Two columns of caption and value labels: two rows, a divider line across both, then a total row.
    ''' </summary>
    Private Shared Function NewLabelTable(ByVal caption1 As Label, ByVal value1 As Label, ByVal caption2 As Label, ByVal value2 As Label,
                                          ByVal divider As Label, ByVal caption3 As Label, ByVal value3 As Label) As TableLayoutPanel
        Dim table As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 4}
        ' AutoSize is turned off so the fixed height of 2 holds, and the 3D border draws the label
        ' as a line.
        divider.AutoSize = False
        divider.Height = 2
        divider.BorderStyle = BorderStyle.Fixed3D
        For Each value As Label In New Label() {value1, value2, value3}
            value.TextAlign = ContentAlignment.MiddleRight
        Next
        table.Controls.Add(caption1, 0, 0)
        table.Controls.Add(value1, 1, 0)
        table.Controls.Add(caption2, 0, 1)
        table.Controls.Add(value2, 1, 1)
        table.Controls.Add(divider, 0, 2)
        ' Without the span the line would cover only the caption column.
        table.SetColumnSpan(divider, 2)
        table.Controls.Add(caption3, 0, 3)
        table.Controls.Add(value3, 1, 3)
        Return table
    End Function
End Class
