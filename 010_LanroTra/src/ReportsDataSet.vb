''' <summary>
''' The tables that FrmReports fills and hands to the report viewer, each under the data source
''' name "ReportsDataSet_" plus its table name, the name the report definitions in ReportTemplates
''' use. Every column holds text. FrmReports loads most rows by position (LoadDataRow), so the
''' column order follows the order in which it builds the values.
''' </summary>
Partial Public Class ReportsDataSet
    Inherits DataSet

    Public ReadOnly Property AcctInfoDataTable As New AcctInfoDataTableDataTable
    Public ReadOnly Property AcctInfoRptInfoDataTable As New AcctInfoRptInfoDataTableDataTable
    Public ReadOnly Property TradeDataTable As New TradeDataTableDataTable
    Public ReadOnly Property TradeDataTableHedgeMode As New TradeDataTableHedgeModeDataTable
    Public ReadOnly Property TradeRptInfoDataTable As New TradeRptInfoDataTableDataTable
    Public ReadOnly Property AERRptInfoDataTable As New AERRptInfoDataTableDataTable
    Public ReadOnly Property AERMainDataTable As New AERMainDataTableDataTable
    Public ReadOnly Property AERPositionsDataTable As New AERPositionsDataTableDataTable
    Public ReadOnly Property AERStatWarningDataTable As New AERStatWarningDataTableDataTable
    Public ReadOnly Property Orders As New OrdersDataTable
    Public ReadOnly Property OrderHistoryRptInfoDataTable As New OrderHistoryRptInfoDataTableDataTable
    Public ReadOnly Property Commissions As New CommissionsDataTable

    Public Sub New()
        DataSetName = "ReportsDataSet"
        Tables.AddRange(New DataTable() {AcctInfoDataTable, AcctInfoRptInfoDataTable, TradeDataTable, TradeDataTableHedgeMode,
                                         TradeRptInfoDataTable, AERRptInfoDataTable, AERMainDataTable, AERPositionsDataTable,
                                         AERStatWarningDataTable, Orders, OrderHistoryRptInfoDataTable, Commissions})
    End Sub

    ''' <summary>
    ''' A table of the data set with its name and its text columns, in order.
    ''' </summary>
    Public MustInherit Class ReportsTable
        Inherits DataTable

        Protected Sub New(ByVal name As String, ByVal ParamArray columnNames() As String)
            MyBase.New(name)
            For Each columnName As String In columnNames
                Columns.Add(columnName)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Account activity, as FrmReports.BuildAccountInfoTable lays it out.
    ''' </summary>
    Public Class AcctInfoDataTableDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("AcctInfoDataTable", "Transaction Type", "Transaction Date", "Execution ID", "Amount", "Conversion Rate", "Description", "Balance")
        End Sub
    End Class

    Public Class AcctInfoRptInfoDataTableDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("AcctInfoRptInfoDataTable", "TimeFrame", "ReportTitle")
        End Sub

        Public Sub AddAcctInfoRptInfoDataTableRow(ByVal timeFrame As String, ByVal reportTitle As String)
            Rows.Add(timeFrame, reportTitle)
        End Sub
    End Class

    ''' <summary>
    ''' Trades: the download trades rows (FrmReports.BuildTradeDisplay outside the netting modes)
    ''' and the money-manager trade detail rows, which add the parent trade and the party.
    ''' </summary>
    Public Class TradeDataTableDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("TradeDataTable", "Order ID", "Side", "Currency Pair", "Vs.", "Amount", "Rate", "Tenor", "Trade Time", "Comment", "Parent Trade ID", "Party")
        End Sub
    End Class

    ''' <summary>
    ''' Trades with their position columns, as FrmReports.BuildTradeDisplay lays them out in the
    ''' netting modes.
    ''' </summary>
    Public Class TradeDataTableHedgeModeDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("TradeDataTableHedgeMode", "Order ID", "Side", "Currency Pair", "Vs.", "Amount", "Rate", "Tenor", "OpenClose", "PositionId", "PositionType", "Trade Time", "Comment")
        End Sub
    End Class

    Public Class TradeRptInfoDataTableDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("TradeRptInfoDataTable", "TimeFrame", "ReportTitle")
        End Sub

        Public Sub AddTradeRptInfoDataTableRow(ByVal timeFrame As String, ByVal reportTitle As String)
            Rows.Add(timeFrame, reportTitle)
        End Sub
    End Class

    ''' <summary>
    ''' The customer statement's one header row: its values and captions, in the order that
    ''' FrmReports.PrepareCustomerStatementReport builds them.
    ''' </summary>
    Public Class AERRptInfoDataTableDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("AERRptInfoDataTable", "CustomerStatement", "AccountID", "StartDate", "EndDate", "BeginBalance",
                       "TotalUnrealizedPL", "EndingEquity", "HomeCurrency", "AccountSummaryTitle", "AccountEquityReportTitle",
                       "AccountPositionsTitle", "TradeHistoryTitle", "AccountJournalsTitle", "AccountIDTitle", "StartDateTitle",
                       "EndDateTitle", "CustomerNameTitle", "PeriodTitle", "CashBalanceTitle", "UnrealizedPLTitle", "AccountValueTitle",
                       "BaseCurrencyTitle", "CustomerName", "AddressTitle", "Address", "Logo", "CompanyName", "PageNumber", "PhoneTitle",
                       "Phone", "Disclaimer", "RequiredMarginTitle", "RequiredMargin", "AvailableForTradingTitle", "AvailableForTrading")
        End Sub
    End Class

    Public Class AERMainDataTableDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("AERMainDataTable", "Description", "Value")
        End Sub

        Public Sub AddAERMainDataTableRow(ByVal description As String, ByVal value As String)
            Rows.Add(description, value)
        End Sub
    End Class

    Public Class AERPositionsDataTableDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("AERPositionsDataTable", "CurrencyPair", "PositionSize", "AverageRate", "RealizedPL", "UnrealizedPL",
                       "MarginRequirement", "TermsHomeRate", "BaseTermsRate", "BaseHomeRate", "PositionId")
        End Sub

        Public Sub AddAERPositionsDataTableRow(ByVal currencyPair As String, ByVal positionSize As String, ByVal averageRate As String,
                                               ByVal realizedPL As String, ByVal unrealizedPL As String, ByVal marginRequirement As String,
                                               ByVal termsHomeRate As String, ByVal baseTermsRate As String, ByVal baseHomeRate As String,
                                               ByVal positionId As String)
            Rows.Add(currencyPair, positionSize, averageRate, realizedPL, unrealizedPL, marginRequirement, termsHomeRate, baseTermsRate, baseHomeRate, positionId)
        End Sub
    End Class

    Public Class AERStatWarningDataTableDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("AERStatWarningDataTable", "Warning")
        End Sub

        Public Sub AddAERStatWarningDataTableRow(ByVal warning As String)
            Rows.Add(warning)
        End Sub
    End Class

    ''' <summary>
    ''' Order history rows, one for each order and each of its legs, in the order that the
    ''' PopulateOrderDataTable and Populate*OrderDataTable methods of FrmReports add the values.
    ''' </summary>
    Public Class OrdersDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("Orders", "OrderID", "OrderType", "EventType", "ReceivedTime", "OrderStatus", "Trader", "SubmitTime", "BuySell",
                       "Symbol", "BaseCurrency", "TermCurrency", "Tenor", "Amount", "CumFilledAmount", "AvailableAmount", "LiveAmount",
                       "LimitRate", "LastPrice", "Expiration", "StopSide", "TriggerRate", "TriggerTime", "AllowPartialFills", "IsLeg",
                       "TotalFilledAmount", "TradeID", "PositionID", "StopRate", "Slippage", "ReferenceRate")
        End Sub
    End Class

    Public Class OrderHistoryRptInfoDataTableDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("OrderHistoryRptInfoDataTable", "TimeFrame", "ReportTitle")
        End Sub

        Public Sub AddOrderHistoryRptInfoDataTableRow(ByVal timeFrame As String, ByVal reportTitle As String)
            Rows.Add(timeFrame, reportTitle)
        End Sub
    End Class

    Public Class CommissionsDataTable
        Inherits ReportsTable

        Public Sub New()
            MyBase.New("Commissions", "TradeID", "EffectDate", "CommissionAmount")
        End Sub

        Public Sub AddCommissionsRow(ByVal tradeId As String, ByVal effectDate As String, ByVal commissionAmount As String)
            Rows.Add(tradeId, effectDate, commissionAmount)
        End Sub
    End Class
End Class
