Imports System.Text
Imports System.Linq
Imports Foundation
Imports Processing
Imports Utilities
Imports QuickFix.Fields
Imports Utilities.DataValidation
Imports Microsoft.Reporting
Imports Microsoft.Reporting.WinForms
Imports HierarchicalGrid
Imports System.Drawing.Printing
Imports System.IO
Imports TradeBaseClasses
Imports Views
Imports Views.ReportsView
Partial Public Class FrmReports
    Inherits BaseForm

#Region "Variables"

#Region "RDLC constants"
#End Region

#End Region

#Region " AERs and DIs - Customer Statement Report "

    ' Same code must be used to generate AERs and Daily Interest reports
    Private Sub PrepareCustomerStatementReport()
        ' Any exception in the steps below is logged, the progress bar shows the error text at 0
        ' and the form is enabled again, but saving is not enabled.
        Try
            ' The report templates are either separate for hedge and non-hedge accounts (Dec 2013) or 
            ' for CFD mode (Dec 2014). RDLC templates are selected based on the environment, trading mode, and culture.
            Dim activeTradingMode As TradingMode = ClsGlobalConfig.ClientManager.ActiveClient.TradingMode
            ' The DBCS check wins over the CHT and CHS checks because it is tested first, and the
            ' plain template is the fallback. For example, CFDisOn with none of the checks true
            ' loads _templatesPath followed by RptCustomerStatementHedgeMode.rdlc.
            Select Case activeTradingMode
                Case TradingMode.CFDisOn, TradingMode.CFDisOnAndFlipAllowed
                    If IsDbcs() Then
                        ReportViewer1.LocalReport.ReportPath = $"{_templatesPath}{RPT_CUSTOMERSTATEMENTHEDGEMODE_DBCS}"
                    ElseIf isCHTDbcs() Then
                        ReportViewer1.LocalReport.ReportPath = $"{_templatesPath}{RPT_CUSTOMERSTATEMENTHEDGEMODE_CHTDBCS}"
                    ElseIf isCHSDbcs() Then
                        ReportViewer1.LocalReport.ReportPath = $"{_templatesPath}{RPT_CUSTOMERSTATEMENTHEDGEMODE_CHSDBCS}"
                    Else
                        ReportViewer1.LocalReport.ReportPath = $"{_templatesPath}{RPT_CUSTOMERSTATEMENTHEDGEMODE}"
                    End If
                Case Else
                    If IsDbcs() Then
                        ReportViewer1.LocalReport.ReportPath = $"{_templatesPath}{RPT_CUSTOMERSTATEMENT_DBCS}"
                    ElseIf isCHTDbcs() Then
                        ReportViewer1.LocalReport.ReportPath = $"{_templatesPath}{RPT_CUSTOMERSTATEMENT_CHTDBCS}"
                    ElseIf isCHSDbcs() Then
                        ReportViewer1.LocalReport.ReportPath = $"{_templatesPath}{RPT_CUSTOMERSTATEMENT_CHSDBCS}"
                    Else
                        ReportViewer1.LocalReport.ReportPath = $"{_templatesPath}{RPT_CUSTOMERSTATEMENT}"
                    End If
            End Select

            ' The AER info table has one row, and LoadDataRow fills it by position. Every branch
            ' below must therefore add exactly one entry to aerInfoList, in the column order of
            ' that table, or later values shift into the wrong columns.
            Dim aerInfoDt = _reportsDataSet.AERRptInfoDataTable
            aerInfoDt.Clear()
            Dim user = ClsGlobalConfig.ClientManager.ActiveClient.UserDetails
            Dim acctEquityReport As AccountEquityReport = _aer.accountEquityReport
            Dim custStatHeader As String = String.Empty
            Dim asOfDateString = My.Resources.customerstatementheader
            ' The header date is taken from the end of the response's return period when there is
            ' one, and falls back to the locally held end date otherwise.
            If acctEquityReport.returnPeriod IsNot Nothing Then
                custStatHeader = $"{asOfDateString} {GetLocalOrGMTTime(acctEquityReport.returnPeriod.end, DateFormat.ShortDate)}"
            Else
                custStatHeader = $"{asOfDateString} {GetLocalOrGMTTime(_reportEndDate, DateFormat.ShortDate)}"
            End If
            Dim aerInfoList = New List(Of String)
            aerInfoList.Clear()
            aerInfoList.Add(custStatHeader) ' Customer statement
            aerInfoList.Add(acctEquityReport.accountID) ' customeraccountid
            aerInfoList.Add(_reportBeginDate.ToShortDateString()) ' startdatetitle
            aerInfoList.Add(_reportEndDate.ToShortDateString()) ' enddatetitle
            'This is for accountequityreport p.2: begining end ending balance,  freecash, PnL 
            aerInfoList.Add(GetFormattedString(acctEquityReport.endingBalance)) ' beginbalance
            aerInfoList.Add(GetFormattedString(acctEquityReport.totalUnrealizedPL)) ' Total Unrealized profit and loss
            aerInfoList.Add(GetFormattedString(acctEquityReport.endingEquity)) ' Ending Equity
            aerInfoList.Add(_homeCurrency) 'Home Currency
            ' The entries from here onward are localized captions for the template, placed between
            ' the data values in the fixed column order.
            aerInfoList.Add(My.Resources.accountsummary)
            aerInfoList.Add(My.Resources.accountequityreport)
            aerInfoList.Add(My.Resources.accountpositions)
            aerInfoList.Add(My.Resources.tradehistory)
            aerInfoList.Add(My.Resources.accountjournals)
            aerInfoList.Add(My.Resources.customeraccountid)
            aerInfoList.Add(My.Resources.startdatetitle)
            aerInfoList.Add(My.Resources.enddatetitle)
            aerInfoList.Add(My.Resources.customername)
            aerInfoList.Add(My.Resources.period)
            aerInfoList.Add(My.Resources.frmmodelaccountinformationlblcashbalance)
            aerInfoList.Add(My.Resources.unrealizedprofitandloss)
            aerInfoList.Add(My.Resources.frmmodelaccountinformationlblaccountvalue)
            aerInfoList.Add(My.Resources.basecurrency)
            ' An empty string is added when there is no user, so the customer name column is still
            ' filled.
            If user IsNot Nothing Then
                aerInfoList.Add(user.name) '  customername
            Else
                aerInfoList.Add(String.Empty)
            End If
            aerInfoList.Add(My.Resources.address) ' address
            Dim phone = String.Empty
            ' The address is split on commas and the parts are joined with no separator. Only the
            ' last part is checked for a phone number. For "A, B, Phone: 123" the parts are "A", "
            ' B" and " Phone: 123". The colon is at index 6, so Substring(8) gives phone "123",
            ' and the address becomes "A B".
            If user IsNot Nothing Then
                Dim userAddress = user.address
                If userAddress IsNot Nothing Then
                    Try
                        Dim sb As New StringBuilder
                        Dim address As String() = userAddress.Split(New Char() {
                                                                    ","c
                                                                    })
                        Dim leng As Integer = address.Length
                        Dim i As Integer = 0
                        For Each s As Object In address
                            If (s IsNot Nothing) Then
                                ' For the last part to be treated as a phone number, it must
                                ' contain both a colon and the word "Phone". Substring starts two
                                ' characters after the colon, which skips the colon and the
                                ' character after it. A last part with a colon but no "Phone"
                                ' stays in the address, and an empty last part adds nothing.
                                If (i = (leng - 1)) Then ' The last part: country name with possible phone number
                                    Dim countryNameAndPhone As String = CStr(s)
                                    If (countryNameAndPhone <> String.Empty) Then
                                        Dim phoneLineStartsAtIdx As Integer = countryNameAndPhone.IndexOf(":")
                                        If ((phoneLineStartsAtIdx <> -1) AndAlso countryNameAndPhone.Contains("Phone")) Then
                                            phone = countryNameAndPhone.Substring((phoneLineStartsAtIdx + 2))
                                        Else
                                            sb.Append(countryNameAndPhone)
                                        End If
                                    End If
                                Else
                                    sb.Append(s)
                                End If
                                ' i counts only parts that were processed, so the last-part test
                                ' relies on every split part being counted.
                                i = (i + 1)
                            End If
                        Next
                        aerInfoList.Add(sb.ToString())
                    Catch ex As Exception
                        logger.AddLine(logger.MessageType.Error, ("Address field is not correct in frmDownLoadTrades/OnAccountEquityReportCompleted: " + ex.Message))
                        aerInfoList.Add(user.address) '  'Address 1st part+2nd part
                    End Try
                Else
                    aerInfoList.Add(String.Empty) '  'Address 1st part+2nd part
                End If
            Else
                aerInfoList.Add(String.Empty)
            End If
            Dim logotipoPath = LocalStorageService.Instance.LogoPath
            ' ClearTempLogo is called before _tempLogoPath is given its new value.
            ClearTempLogo()
            _tempLogoPath = ImageUtils.FlattenAlpha(logotipoPath, Color.White)
            aerInfoList.Add($"file:///{_tempLogoPath}") '  'Enterprise logo
            Dim companyName = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.CompanyName,
                                                                 WhiteLabelSupport.WhitelabelSection.custStatFooterWL)
            aerInfoList.Add(companyName) '  'Company Name
            ' The same white-label company name is used for the info row column and for the
            ' CompanyName report parameter.
            _repParamCompanyName = New ReportParameter("CompanyName", companyName)
            _repParamList.Add(_repParamCompanyName)
            aerInfoList.Add("1 of 1") ' 1 of 1 
            aerInfoList.Add(My.Resources.phone) ' phone
            aerInfoList.Add(phone) ' phonenumber
            Dim disclaimer As String = String.Empty
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.ThemeItem.REPORT_HEADER_IMAGE,
                                                   WhiteLabelSupport.WhitelabelSection.custStatFooterWL) Then
                disclaimer = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.REPORT_HEADER_IMAGE,
                                                               WhiteLabelSupport.WhitelabelSection.custStatFooterWL)
                aerInfoList.Add($"file:///{disclaimer}")
            Else
                aerInfoList.Add(disclaimer)
            End If
            aerInfoList.Add(My.Resources.requiredmargin)
            aerInfoList.Add(GetFormattedString(acctEquityReport.endingMarginRequired)) ' required marging
            aerInfoList.Add(My.Resources.availablefortrading)
            aerInfoList.Add(GetFormattedString(acctEquityReport.endingFreeCash)) ' trading Margin available for trading
            ' Load AER Info Data Table
            aerInfoDt.Clear()
            aerInfoDt.BeginLoadData()
            aerInfoDt.LoadDataRow(aerInfoList.ToArray, True)
            aerInfoDt.EndLoadData()
            ' Each key is a localized label and becomes one row of the main summary table.
            ' Dictionary.Add throws on a duplicate key, so two labels that translate to the same
            ' text would end in the outer catch with the error status.
            Dim mainDict As IDictionary(Of String, String) = New Dictionary(Of String, String)()
            mainDict.Clear()
            ' Seven rows are always present, and five more depend on white-label flags read with
            ' the client's properties key. With every flag off, the table holds beginning balance,
            ' deposits, withdrawals, realized P&L, unrealized P&L, ending balance and ending
            ' equity; with every flag on, it holds 12 rows.
            mainDict.Add(My.Resources.beginningbalance, GetFormattedString(acctEquityReport.beginningBalance))
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.EnableCSRptBeginningEquityField,
                                                   ClsGlobalConfig.ClientManager.GetPropertiesKey()) Then
                mainDict.Add(My.Resources.beginningequity, GetFormattedString(acctEquityReport.beginningEquity))
            End If
            mainDict.Add(My.Resources.totaldeposits, GetFormattedString(acctEquityReport.totalDeposits))
            mainDict.Add(My.Resources.totalwithdrawals, GetFormattedString(acctEquityReport.totalWithdrawals))
            mainDict.Add(My.Resources.totalrealizedpl, GetFormattedString(acctEquityReport.totalRealizedPL))
            If (WhiteLabelSupport.WhiteLabelBoolean(Utilities.WhiteLabelSupport.WhiteLabelItem.COMMISSIONS,
                                                    ClsGlobalConfig.ClientManager.GetPropertiesKey())) Then
                mainDict.Add(My.Resources.totalcommission, GetFormattedString(acctEquityReport.totalCommission))
            End If
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.EnableCSRptRolloverInterestField,
                                                   ClsGlobalConfig.ClientManager.GetPropertiesKey()) Then
                mainDict.Add(My.Resources.totalrollinterest, GetFormattedString(acctEquityReport.totalRollInterest))
            End If
            If (WhiteLabelSupport.WhiteLabelBoolean(Utilities.WhiteLabelSupport.WhiteLabelItem.EnableCSRptCashInterestField,
                                                    ClsGlobalConfig.ClientManager.GetPropertiesKey())) Then
                mainDict.Add(My.Resources.cashinterest, GetFormattedString(acctEquityReport.totalCashInterest))
            End If
            mainDict.Add(My.Resources.unrealizedprofitandloss, GetFormattedString(acctEquityReport.totalUnrealizedPL))
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.EnableCSRptMarkToMarketPLField,
                                                   ClsGlobalConfig.ClientManager.GetPropertiesKey()) Then
                mainDict.Add(My.Resources.totalmarktomarketpl, GetFormattedString(acctEquityReport.totalMarketToMarketPL))
            End If
            mainDict.Add(My.Resources.endingbalance, GetFormattedString(acctEquityReport.endingBalance))
            mainDict.Add(My.Resources.endingequity, GetFormattedString(acctEquityReport.endingEquity))

            ' ADO.NET datasets use this data table to bind reports
            Dim aerMainDt = _reportsDataSet.AERMainDataTable
            aerMainDt.Clear()
            For Each aerElement In mainDict
                aerMainDt.AddAERMainDataTableRow(aerElement.Key, aerElement.Value)
            Next
            ' The positions table is cleared even when the response has no positions, so an
            ' account without positions gets an empty table and no rows from an earlier run.
            Dim aerPositionsDt = _reportsDataSet.AERPositionsDataTable
            aerPositionsDt.Clear()
            ' When we create a new report, GUI "forgets" any AER data we downloaded earlier, so on subsequent calls to a report, objAccountEquityReport is Nothing 
            If acctEquityReport.position IsNot Nothing AndAlso acctEquityReport.position.Length > 0 Then
                'When API offers a list of AER, note that a report always contains exactly one element in the list
                For Each position In acctEquityReport.position
                    ' Each position becomes one row. The pair is base and term currency joined by
                    ' a slash, for example "EUR/USD". The rates use the N8 format with the current
                    ' culture, so 1.2345 shows as "1.23450000".
                    aerPositionsDt.AddAERPositionsDataTableRow(
                                                              position.baseCurrency & "/" & position.termCurrency,
                                                              position.positionSize.ToString(),
                                                              $"{position.averageRate:N8}",
                                                              GetFormattedString(position.realizedPL),
                                                              GetFormattedString(position.unrealizedPL),
                                                              GetFormattedString(position.marginRequirement),
                                                              $"{position.termsHomeRate:N8}",
                                                              $"{position.baseTermsRate:N8}",
                                                              $"{position.baseHomeRate:N8}",
                                                              position.positionId
                                                              )
                Next
            End If
            ' The footer text comes from a Japanese white-label section when the UI culture is
            ' exactly "ja-JP", and from the general section otherwise. An empty text adds no row,
            ' which leaves the warning table empty.
            Dim aerStatWarningDt = _reportsDataSet.AERStatWarningDataTable
            aerStatWarningDt.Clear()
            Dim statWithDisclaimer As String = String.Empty
            If (My.Application.UICulture.Name = "ja-JP") Then
                statWithDisclaimer = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.CustStatFooterSection.jaJP)
            Else
                statWithDisclaimer = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.CustStatFooterSection.enUS)
            End If
            If (statWithDisclaimer <> String.Empty) Then
                aerStatWarningDt.AddAERStatWarningDataTableRow(statWithDisclaimer)
            End If
            SetProgressBarStatus(_prepRptStatMsg, 90)
            ' Define Report and order datasource being using
            LocalizeReport(ReportViewer1.LocalReport)
            ReportViewer1.LocalReport.EnableExternalImages = True
            ' The sources are cleared first because earlier runs added theirs. Each name given
            ' here has to match a dataset name in the loaded RDLC template.
            ReportViewer1.LocalReport.DataSources.Clear()
            ReportViewer1.LocalReport.DataSources.Add(
                New ReportDataSource("ReportsDataSet_AERRptInfoDataTable", aerInfoDt))
            ReportViewer1.LocalReport.DataSources.Add(
                New ReportDataSource("ReportsDataSet_AERPositionsDataTable", aerPositionsDt))
            ReportViewer1.LocalReport.DataSources.Add(
                New ReportDataSource("ReportsDataSet_AERMainDataTable", aerMainDt))
            ' This must follow the same trading mode cases as the template choice at the top,
            ' because only the hedge mode templates use the TradeDataTableHedgeMode dataset name.
            Select Case activeTradingMode
                Case TradingMode.CFDisOn, TradingMode.CFDisOnAndFlipAllowed
                    ReportViewer1.LocalReport.DataSources.Add(
                        New ReportDataSource("ReportsDataSet_TradeDataTableHedgeMode", _tradeDataTable))
                Case Else
                    ReportViewer1.LocalReport.DataSources.Add(
                        New ReportDataSource("ReportsDataSet_TradeDataTable", _tradeDataTable))
            End Select
            ReportViewer1.LocalReport.DataSources.Add(
                New ReportDataSource("ReportsDataSet_AcctInfoDataTable", _accInfoDataTable))
            ReportViewer1.LocalReport.DataSources.Add(
                New ReportDataSource("ReportsDataSet_AERStatWarningDataTable", aerStatWarningDt))
            RequestFormEnabled(True)
            ' Parameters are set after the data sources and before RefreshReport, which renders
            ' the report with both.
            ReportViewer1.LocalReport.SetParameters(_repParamList)
            ReportViewer1.RefreshReport()
            EnableSave(True)
            SetProgressBarStatus(My.Resources.finished, 100)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Error,
                           ("Exception in frmDownLoadTrades/PrepareCustomerStatementReport: " & ex.Message & vbCrLf & _
                            ex.StackTrace))
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
        End Try
    End Sub

#End Region

#Region " Order History Report "

    Private Sub OnOrderHistoryReportCompleted(ByRef ohr As Utilities.OrderHistory.ordersHistoryResponse)
        ' Callbacks that arrive after the form is closing or closed are ignored.
        If IsDisposed OrElse Disposing Then
            Return
        End If
        ' Invoke runs this same method again on the delegate form's thread and waits for it; on
        ' that second call InvokeRequired is false, so the else branch does the work.
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New OnOrderHistoryEventDelegate(AddressOf OnOrderHistoryReportCompleted)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {ohr})
        Else
            Try
                SetProgressBarStatus(_prepRptStatMsg, 25)
                ' Add all the report parameters
                _repParamCompanyName = New ReportParameter("CompanyName", CompanyName)
                _repParamList.Add(_repParamCompanyName)
                PrepareOrderHistoryReport(ohr)
            Catch ex As Exception
                Logger.AddLine(Logger.MessageType.Error, "Exception in frmDownLoadTrades/OnOrderHistoryReportCompleted: " & ex.Message & vbCrLf & ex.StackTrace)
                SetProgressBarStatus(My.Resources.errorgenreport, 0)
                RequestFormEnabled(True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the overload above, but it has no response to pass on and calls the
    ''' parameterless PrepareOrderHistoryReport.
    ''' </summary>
    Private Sub OnOrderHistoryReportCompleted()
        If IsDisposed OrElse Disposing Then
            Return
        End If
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New OnOrderHistoryRptEndEventDelegate(AddressOf OnOrderHistoryReportCompleted)
            ClsGlobalConfig.DelegateForm.Invoke(d)
        Else
            Try
                SetProgressBarStatus(_prepRptStatMsg, 25)
                ' Add all the report parameters
                _repParamCompanyName = New ReportParameter("CompanyName", CompanyName)
                _repParamList.Add(_repParamCompanyName)
                PrepareOrderHistoryReport()
            Catch ex As Exception
                Logger.AddLine(Logger.MessageType.Error, "Exception in frmDownLoadTrades/OnOrderHistoryReportCompleted: " & ex.Message & vbCrLf & ex.StackTrace)
                SetProgressBarStatus(My.Resources.errorgenreport, 0)
                RequestFormEnabled(True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Populate order/leg order data table. 
    ''' </summary>
    ''' <param name="oOrder">The order to add to the table.</param>
    ''' <param name="ordersDt">The orders data table to add the order to.</param>
    ''' <param name="isLeg">Indicates whether the order is a leg order or not</param>
    ''' <param name="legInfo">Leg info to add to a Leg order row. Leg info is Buy, Sell and Symbol of a leg.</param>
    ''' <remarks></remarks>
    Private Sub PopulateOrderDataTable(oOrder As BaseOrderType, ordersDt As ReportsDataSet.OrdersDataTable, isLeg As Boolean, legInfo As String)
        ' The values are matched to OrdersDataTable columns by position, so the order of the Add
        ' calls below has to follow the table's column order.
        Dim orderList As ArrayList = New ArrayList()
        Dim filledAmount As Double = 0
        orderList.Clear()
        orderList.Add(oOrder.CXOrderID) ' OrderID
        ' A leg row shows its order type followed by the leg text, for example "LIMIT - Buy
        ' EURUSD" when legInfo is "Buy EURUSD".
        If (isLeg) Then
            orderList.Add($"{oOrder.OrderTypeAsString()} - {legInfo}") ' Order type - legtype
        Else
            orderList.Add(oOrder.OrderTypeAsString()) ' Order type
        End If
        orderList.Add(oOrder.OrdStatusString) ' Order status 
        orderList.Add(GetLocalOrGMTTime(oOrder.TransactTime)) 'Order end time column 
        orderList.Add(oOrder.OrdStatusString) ' Order status 
        orderList.Add(oOrder.trader) ' Trader  
        orderList.Add(oOrder.SubmittedTime.ToString) ' Order start time 
        ' Leg order has no Buy/Sell, no Currency Pair, Dealt and Vs Ccy
        orderList.Add(oOrder.SideAsString) ' B/S 
        orderList.Add(oOrder.CurrencyPair) ' Ccy Pair - P.188 in RS
        orderList.Add(oOrder.DealtCurrency) ' Dealt Ccy 
        orderList.Add(oOrder.VsCurrency) ' Vs Ccy 
        orderList.Add(oOrder.Tenor) ' Tenor - P.188 in RS
        orderList.Add(oOrder.Size.ToString) ' Size
        ' FillSize is Dealt (order qty for CXMode1, Cpty for CxMode2
        If oOrder.CurrentFill("") IsNot Nothing Then
            filledAmount = oOrder.CurrentFill("").Size
        End If
        ' Leg order has no "Filled Cpty quantity" if none of the legs are filled
        orderList.Add(oOrder.FilledSize) ' Filled Size
        ' Leg order has no "Size Outstanding" if no partial fill
        orderList.Add((oOrder.Size - oOrder.FilledSize).ToString) ' P.190
        ' Leg order has no "Cancelled" when pending
        If (oOrder.OrdStatus = Utilities.QuickFixEngineConstants.OrderStatus.Canceled) Then
            orderList.Add(oOrder.CancelledAmount.ToString)
        Else
            orderList.Add("--")
        End If
        ' A zero or negative limit price is shown as "--".
        If (oOrder.LimitPrice = 0 OrElse oOrder.LimitPrice <= 0) Then
            orderList.Add("--")
        Else
            orderList.Add(oOrder.LimitPrice.ToString)
        End If
        ' Leg order has blank Execute price if none of the legs is filled
        If oOrder.CurrentFill("") IsNot Nothing Then
            orderList.Add(oOrder.CurrentFill("").Price.ToString())
        Else
            orderList.Add("--")
        End If
        ' Leg order has no exp date if parent has no exp date
        ' GetexpirationString can return an empty string, so no need 
        ' to send an extra "-"
        orderList.Add(BaseOrderType.GetExpirationString(oOrder, False).acronym) ' exp date
        ' Stop Side
        If (oOrder.StopSide = Utilities.QuickFixEngineConstants.ExecutionSide.None) Then
            orderList.Add("--")
        Else
            orderList.Add(oOrder.StopSide.ToString())
        End If
        ' Like the limit price, a zero or negative stop price is shown as "--".
        If (oOrder.StopPrice = 0 OrElse oOrder.StopPrice < 0) Then
            orderList.Add("--")
        Else
            orderList.Add(oOrder.StopPrice.ToString)
        End If
        ' This column always gets "--"; the next two hold the partial fill flag as text and the
        ' isLeg Boolean.
        orderList.Add("--")
        orderList.Add(oOrder.AllowPartialFills.ToString)
        orderList.Add(isLeg)
        ' LoadDataRow with True accepts the changes at once. If the table has a primary key and a
        ' row with the same key exists, that row is updated; otherwise a new row is added.
        ordersDt.BeginLoadData()
        ordersDt.LoadDataRow(orderList.ToArray, True)
        ordersDt.EndLoadData()

    End Sub

    ''' <summary>
    ''' The first matching TypeOf test wins, so if one event class derives from another, the order
    ''' of these tests decides the label. Every label is a fixed English code except the
    ''' discretionary one, which is localized, and an unrecognized event gives an empty string.
    ''' </summary>
    Private Function GetOrderType(oOrder As Utilities.OrderHistory.AOrderEvent) As String
        Dim expStr As String = String.Empty
        If TypeOf oOrder Is Utilities.OrderHistory.MarketOE Then
            expStr = "MARKET"
        ElseIf TypeOf oOrder Is Utilities.OrderHistory.LimitOE Then
            expStr = "LIMIT"
        ElseIf TypeOf oOrder Is Utilities.OrderHistory.TrailingStopOE Then
            expStr = "TRAILING_STOP"
        ElseIf TypeOf oOrder Is Utilities.OrderHistory.StopLimitOE Then
            expStr = "STOP_LIMIT"
        ElseIf TypeOf oOrder Is Utilities.OrderHistory.StopOE Then
            expStr = "STOP"
        ElseIf TypeOf oOrder Is Utilities.OrderHistory.IfDoneOcoOE Then
            expStr = "IFDOCO"
        ElseIf TypeOf oOrder Is Utilities.OrderHistory.IfDoneOE Then
            expStr = "IFD"
        ElseIf TypeOf oOrder Is Utilities.OrderHistory.OcoOE Then
            expStr = "OCO"
        ElseIf TypeOf oOrder Is Utilities.OrderHistory.MarketSlippageOE Then
            expStr = "MARKET_SLIPPAGE"
        ElseIf TypeOf oOrder Is Utilities.OrderHistory.DiscretionaryOE Then
            expStr = My.Resources.limitwithdiscretion
        End If
        Return expStr
    End Function

    ''' <summary>
    ''' Maps an order type enum value to the same codes used for order events. Any other value gives
    ''' an empty string.
    ''' </summary>
    Private Function GetLegOrderType(ByVal oOrderType As Utilities.OrderHistory.OrderType) As String
        Dim expStr As String = String.Empty
        Select Case oOrderType

            Case Utilities.OrderHistory.OrderType.MARKET
                expStr = "MARKET"
            Case Utilities.OrderHistory.OrderType.MARKET_SLIPPAGE
                expStr = "MARKET_SLIPPAGE"
            Case Utilities.OrderHistory.OrderType.LIMIT
                expStr = "LIMIT"
            Case Utilities.OrderHistory.OrderType.STOP
                expStr = "STOP"
            Case Utilities.OrderHistory.OrderType.STOP_LIMIT
                expStr = "STOP_LIMIT"
            Case Utilities.OrderHistory.OrderType.TRAILING_STOP
                expStr = "TRAILING_STOP"
            Case Utilities.OrderHistory.OrderType.IFD
                expStr = "IFD"
            Case Utilities.OrderHistory.OrderType.IFDOCO
                expStr = "IFDOCO"
            Case Utilities.OrderHistory.OrderType.OCO
                expStr = "OCO"
        End Select
        Return expStr
    End Function

    ''' <summary>
    ''' Turns an order event's OS value into a localized status. Statuses with no case here give an
    ''' empty string.
    ''' </summary>
    Private Function GetOrderStatusString(oOrder As Utilities.OrderHistory.AOrderEvent) As String
        Dim expStr As String = String.Empty
        Select Case oOrder.OS
            Case Utilities.OrderHistory.OrderStatus.NEW_ORD
                expStr = My.Resources.statusnew
            Case Utilities.OrderHistory.OrderStatus.Filled
                expStr = My.Resources.filled
            Case Utilities.OrderHistory.OrderStatus.PartialFill
                expStr = My.Resources.partialfill
            Case Utilities.OrderHistory.OrderStatus.Canceled
                expStr = My.Resources.cancelled
            Case Utilities.OrderHistory.OrderStatus.REJECTED
                expStr = My.Resources.rejected
            Case Utilities.OrderHistory.OrderStatus.EXPIRED
                expStr = My.Resources.expired
        End Select
        Return expStr
    End Function

    ''' <summary>
    ''' Turns an order event's ET value into a localized event name. Event types not listed give an
    ''' empty string, which shows as a blank cell.
    ''' </summary>
    Private Function GetEventTypeString(oOrder As Utilities.OrderHistory.AOrderEvent) As String
        Dim expStr As String = String.Empty
        Select Case oOrder.ET
            Case Utilities.OrderHistory.EventType.NewOrd
                expStr = My.Resources.statusnew
            Case Utilities.OrderHistory.EventType.Filled
                expStr = My.Resources.filled
            Case Utilities.OrderHistory.EventType.Trigger
                expStr = My.Resources.trigger
            Case Utilities.OrderHistory.EventType.Cancelled
                expStr = My.Resources.cancelled
            Case Utilities.OrderHistory.EventType.Replaced
                expStr = My.Resources.replaced
            Case Utilities.OrderHistory.EventType.Expired
                expStr = My.Resources.expired
            Case Utilities.OrderHistory.EventType.InitialRateEvent
                expStr = My.Resources.InitialRate
        End Select
        Return expStr
    End Function

    ''' <summary>
    ''' Each expiration type maps to the matching BaseOrderType constant, but SSC maps to GFM. Types
    ''' without a case give an empty string.
    ''' </summary>
    Private Function GetExpirationString(oOrder As Utilities.OrderHistory.AOrderEvent) As String
        Dim expStr As String = String.Empty
        Select Case oOrder.exp.expirationType
            Case ExpirationEnum.GOOD_TO_CANCEL
                expStr = BaseOrderType.GTC
            Case ExpirationEnum.GTS
                expStr = BaseOrderType.GTS
            Case ExpirationEnum.SSC
                expStr = BaseOrderType.GFM
            Case ExpirationEnum.GTD
                expStr = BaseOrderType.GTD
            Case ExpirationEnum.IMMEDIATE_OR_CANCEL
                expStr = BaseOrderType.IOC
        End Select
        Return expStr
    End Function

#End Region

End Class
