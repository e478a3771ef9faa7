Imports System.IO
Imports System.Xml
Imports System.Threading
Imports Microsoft.Reporting.WinForms
Imports System.Data
Imports Nevron.UI.WinForm.Controls
Imports Utilities
Imports Views
Imports Processing
Imports Foundation
Partial Public Class FrmReports
    Inherits BaseForm


    ''' <summary>
    ''' Checks that the begin date is not later than the end date
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateDates() As Boolean

        ' Equal dates are valid, so a single-day range passes.
        If BeginDate.Value <= EndDate.Value Then
            Return True
        Else
            lblStatusVal.Visible = False
            lblStatusVal.Text = My.Resources.invaliddates
            NProgressBar1.Properties.ShowText = True
            ' The error goes to the progress bar with zero progress, and the caller is expected to
            ' stop its request when this returns False.
            SetProgressBarStatus(My.Resources.invaliddates, 0)
            lblStatusVal.ForeColor = Color.Red
            Return False
        End If

    End Function

    ''' <summary>
    ''' Turns the request controls on or off together while a request is in flight, and again when
    ''' it completes or fails.
    ''' </summary>
    Private Sub RequestFormEnabled(ByVal enabled As Boolean)
        btnRequestInfo.Enabled = enabled
        BeginDate.Enabled = enabled
        ' For report types 4 and 5 EndDate is never re-enabled, so only the begin date stays
        ' editable there.
        If _reportType <> OrderHistoryRpt AndAlso _reportType <> ClientPositionRpt Then EndDate.Enabled = enabled
        ' ViewCombo is only shown or hidden when the form caption equals the downloadtrades
        ' resource; otherwise its visibility is left as is.
        If Me.Text = My.Resources.downloadtrades Then ViewCombo.Visible = enabled
    End Sub

    ''' <summary>
    ''' Rewrites the captions of the report file at the viewer's current ReportPath and reloads that
    ''' definition into lr. ReportPath must therefore be set before the call, and data sources added
    ''' after it.
    ''' </summary>
    Private Sub LocalizeReport(ByRef lr As LocalReport)

        'test.rdlc
        Dim reportPath As String = ReportViewer1.LocalReport.ReportPath

        ' Does this File Exist
        If File.Exists(reportPath) Then
            'for RDL serialization rdlc is just a regular xml so let's
            'use an XmlDocument to perform a complete XML based data 
            'binding 
            Dim rdo As XmlDocument = New XmlDocument()

            Try
                ' A file that exists but cannot be parsed makes the method return silently,
                ' leaving the untranslated definition loaded from ReportPath.
                rdo.Load(reportPath)
            Catch ex As Exception
                'The report path has changed since
                'the last time
                'the report was requested in this path
                Return
            End Try

            Dim nm As XmlNamespaceManager = New XmlNamespaceManager(rdo.NameTable)
            ' The XPath below only matches elements in this report definition namespace; a layout
            ' in another schema namespace gets no captions replaced, but is still reloaded.
            nm.AddNamespace("nm", "http://schemas.microsoft.com/sqlserver/reporting/2005/01/reportdefinition")
            nm.AddNamespace("rd", "http://schemas.microsoft.com/SQLServer/reporting/reportdesigner")

            ' Only a few properies need to be translated in an RDL based binding app
            Dim props As String() = New String() {"Value", "ToolTip", "Label"}

            ' For "Value" the query is "//nm:Value[@rd:LocID]": every Value element anywhere in
            ' the report that carries a localization id.
            For Each prop As String In props

                ' we need to process all nodes that have a rd:LocID attribute
                For Each n As XmlNode In rdo.DocumentElement.SelectNodes(String.Format("//nm:{0}[@rd:LocID]", prop), nm)

                    ' the expression is the text of that node
                    ' we're not interested in processing RDL expressions...
                    Dim expr As String = n.InnerText

                    ' Text starting with "=" is a report expression evaluated at render time, so
                    ' only literal captions are replaced.
                    If Not String.IsNullOrEmpty(expr) AndAlso Not expr.StartsWith("=") Then

                        ' The replacement comes from the node's rd:LocID through
                        ' ChangeColumnNameForGMT, not from the existing caption text.
                        Dim stringResult As String = ChangeColumnNameForGMT(n)

                        ' An empty lookup result keeps the caption as designed, so a missing
                        ' resource never blanks a column header.
                        If Not String.IsNullOrEmpty(stringResult) Then n.InnerText = stringResult
                    End If
                Next
            Next

            'there's no reliable way to serialize an in memory XmlDocument
            'into a LocalReport for processing so we'll use a temporary
            'StringReader type instead
            Dim  s As StringReader = New StringReader(rdo.DocumentElement.OuterXml)

            'set ReportPath to String.Empty to not get an RSInvalidReportDefinition Exception
            lr.ReportPath = String.Empty
            ' The definition is loaded from the edited XML text, so the rewritten captions reach
            ' the report without changing the file on disk.
            lr.LoadReportDefinition(s)
            s.Close()
            ' Refresh reprocesses the newly loaded definition; the callers still call
            ' RefreshReport afterwards to render it.
            lr.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' Returns the resource string for the node's rd:LocID. With _displayLocalTime False, the ids
    ''' "eventtime", "tradetime", "transactionDate" and "transactiondate" also get a space and
    ''' My.Resources.expiredatestrgtd appended, e.g. "tradetime" gives its resource text plus that
    ''' suffix.
    ''' </summary>
    Private Function ChangeColumnNameForGMT(ByVal node As XmlNode) As String

        Dim returnNodeText As String = String.Empty
        Dim ID As String = node.Attributes.ItemOf("rd:LocID").Value

        If _displayLocalTime Then
            returnNodeText = Utils.GetResourceString(ID)
        Else
            ' The comparison is case-sensitive, so both spellings of the transaction date id are
            ' listed.
            If ID = "eventtime" OrElse ID = "tradetime" OrElse ID = "transactionDate" OrElse ID = "transactiondate" Then
                returnNodeText = Utils.GetResourceString(ID) + " " + My.Resources.expiredatestrgtd
            Else
                returnNodeText = Utils.GetResourceString(ID)
            End If
        End If

        Return returnNodeText

    End Function

    ''' <summary>
    ''' Checked before isCHTDbcs and isCHSDbcs, so "zh-CN" and "zh-TW" get the generic _dbcs
    ''' layouts; only the culture names "zh-CHS" and "zh-CHT" reach the specific layouts.
    ''' </summary>
    Private Function IsDbcs() As Boolean

        Return (My.Application.UICulture.Name = "ja-JP" OrElse My.Application.UICulture.Name = "zh-CN" OrElse My.Application.UICulture.Name = "zh-TW" OrElse My.Application.UICulture.Name = "ms-MY" OrElse My.Application.UICulture.Name = "ko-KR" OrElse My.Application.UICulture.Name = "hy")

    End Function

    ''' <summary>
    ''' Exact name match only; the UI culture "zh-Hans" does not match.
    ''' </summary>
    Private Function isCHSDbcs() As Boolean
        'check if Simplified
        Return (My.Application.UICulture.Name = "zh-CHS")
    End Function

    Private Function isCHTDbcs() As Boolean
        'check if Traditional
        Return (My.Application.UICulture.Name = "zh-CHT")
    End Function

    ''' <summary>
    ''' Callback for the books-and-records response. It is ignored once the form is closing, and any
    ''' failure is logged and reported without leaving the controls disabled.
    ''' </summary>
    Private Sub OnBooksAndRecordsCompleted(ByVal rsp As brJournalResponse)
        Try
            If IsDisposed OrElse Disposing Then Return
            PrepareAccountInfoReport(rsp)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Debug, "Exception in frmDownLoadtrades/OnBooksAndRecordsCompleted: " & ex.Message & vbCrLf & ex.StackTrace)
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the account activity table from a journal response. With _reportType 2 it binds and
    ''' shows the account report; with 3 it passes on to the customer statement. It also works when
    ''' called directly, since it unhooks its own event handler.
    ''' </summary>
    Public Sub PrepareAccountInfoReport(ByVal rsp As brJournalResponse)

        Try
            ' reset back from the event
            _rsp = rsp
            ' Unhooked so that a later ReceivedBooksAndRecords event does not rebuild this report
            ' again.
            RemoveHandler ClsGlobalConfig.Connection.ReceivedBooksAndRecords, AddressOf OnBooksAndRecordsCompleted
            _accInfoDataTable = _reportsDataSet.AcctInfoDataTable

            ' Update the binding to the server side RDL file
            If _reportType = AccountInfo Then
                ' With culture "en-US" the path becomes _templatesPath + "RptAccountInfo.rdlc";
                ' with "ko-KR" it uses "RptAccountInfo_dbcs.rdlc".
                SetProgressBarStatus(_prepRptStatMsg, 50)
                If IsDbcs() Then
                    ReportViewer1.LocalReport.ReportPath = _templatesPath + RPT_ACCTINFO_DBCS
                ElseIf isCHTDbcs() Then
                    ReportViewer1.LocalReport.ReportPath = _templatesPath + RPT_ACCTINFO_CHTDBCS
                ElseIf isCHSDbcs() Then
                    ReportViewer1.LocalReport.ReportPath = _templatesPath + RPT_ACCTINFO_CHSDBCS
                Else
                    ReportViewer1.LocalReport.ReportPath = _templatesPath + RPT_ACCTINFO
                End If
            End If

            ' A missing response stops the account report with a service error message. In the
            ' chained flow the customer statement is still prepared without account data.
            If _rsp Is Nothing Then

                ' If we don't have account info, go on with the customer statement
                If _reportType <> AccountInfo Then
                    lblStatusVal.Text = "No Account Information Data"
                    SetProgressBarStatus("No Account Information Data", 0)
                    PrepareCustomerStatementReport()
                Else
                    lblStatusVal.Text = My.Resources.webserviceerr
                    SetProgressBarStatus(My.Resources.webserviceerr, 0)
                End If
                RequestFormEnabled(True)
                Return
            End If

            ' The report header text, built from the requested range rather than the response's
            ' period; the date formatting goes through GetLocalOrGMTTime.
            Dim timeFrame As String = My.Resources.reportfrom & " " & GetLocalOrGMTTime(_reportBeginDate, DateFormat.ShortDate) & " " & My.Resources.totext & " " & GetLocalOrGMTTime(_reportEndDate, DateFormat.ShortDate)

            ' Prime the recInfo with the start balance
            _accBrInfoTable.Clear()
            ' The running balance starts from the server's start balance, and every journal amount
            ' is added to it in turn.
            Dim currentBalance As Decimal = _rsp.startBalance

            ' add begin balance to account info table
            Dim accBrInfoTableNewRow As DataRow

            'Get BeginningBalance Then
            accBrInfoTableNewRow = _accBrInfoTable.NewRow
            ' The first row is the beginning balance, dated at the response's period start; "-"
            ' fills the columns that have no value for it.
            accBrInfoTableNewRow(_TransType) = "-"
            accBrInfoTableNewRow(_TransDate) = FormatDateTime(_rsp.requestPeriod.begin, DateFormat.ShortDate)
            accBrInfoTableNewRow(_ExecId) = "-"
            accBrInfoTableNewRow("Amount") = GetFormattedString(currentBalance)
            accBrInfoTableNewRow(_ConversionRate) = "-"
            accBrInfoTableNewRow(_Description) = My.Resources.beginningbalance
            accBrInfoTableNewRow(_Balance) = GetFormattedString(currentBalance)

            _accBrInfoTable.BeginLoadData()
            ' LoadDataRow with True accepts the change at once, so the rows never stay in the
            ' Added state.
            _accBrInfoTable.LoadDataRow(accBrInfoTableNewRow.ItemArray, True)
            _accBrInfoTable.EndLoadData()

            Dim strDescription As String


            If _rsp.journalEntry IsNot Nothing Then

                ' We need to reverse the array, because previously We were adding to the begin the balance
                Array.Reverse(_rsp.journalEntry)

                ' Array.Reverse above reorders the response's own journalEntry array in place, and
                ' the balance is accumulated in that reversed order. For example, a start balance
                ' of 1000 and amounts +50 then -20 give row balances 1050 and 1030.
                For Each entry As JournalEntry In _rsp.journalEntry

                    currentBalance += entry.amount


                    Dim accBrInfoTableNewRow1 As DataRow = _accBrInfoTable.NewRow

                    accBrInfoTableNewRow1(_TransType) = TypeText(entry.type)
                    accBrInfoTableNewRow1(_TransDate) = GetLocalOrGMTTime(entry.timestamp)
                    strDescription = "-"

                    ' Entries without a trade id show "-" in the execution id column.
                    If entry.tradeId <> Nothing Then
                        strDescription = entry.tradeId
                    End If

                    accBrInfoTableNewRow1(_ExecId) = strDescription
                    accBrInfoTableNewRow1("Amount") = GetFormattedString(entry.amount)
                    accBrInfoTableNewRow1(_ConversionRate) = entry.rate
                    accBrInfoTableNewRow1(_Description) = entry.comment
                    accBrInfoTableNewRow1(_Balance) = GetFormattedString(currentBalance)
                    _accBrInfoTable.BeginLoadData()
                    _accBrInfoTable.LoadDataRow(accBrInfoTableNewRow1.ItemArray, True)
                    _accBrInfoTable.EndLoadData()
                Next
            End If

            _accInfoDataTable.Clear()

            ' Copied from the last row to the first, so the newest balance ends up first and the
            ' beginning balance last; with the example above the order is 1030, 1050, 1000.
            For i As Integer = _accBrInfoTable.Rows.Count - 1 To 0 Step -1
                _accInfoDataTable.BeginLoadData()
                _accInfoDataTable.LoadDataRow(_accBrInfoTable.Rows(i).ItemArray, True)
                _accInfoDataTable.EndLoadData()
            Next

            ' Only report type 2 binds and shows the account report here; type 3 hands over to the
            ' customer statement.
            If _reportType = AccountInfo Then

                SetProgressBarStatus(_prepRptStatMsg, 70)

                ' Get the main report info datatable
                Dim accInfoRptInfoDataTable As ReportsDataSet.AcctInfoRptInfoDataTableDataTable = _reportsDataSet.AcctInfoRptInfoDataTable
                accInfoRptInfoDataTable.Clear()

                ' The single header row carries the time frame and report title, shown by the
                ' layout's header.
                accInfoRptInfoDataTable.AddAcctInfoRptInfoDataTableRow(timeFrame, My.Resources.accountinformationreport)

                ' Captions are localized after the layout path is chosen and before data sources
                ' are attached, because reloading the definition relies on ReportPath.
                LocalizeReport(ReportViewer1.LocalReport)

                ReportViewer1.LocalReport.DataSources.Clear()
                ' The data source names must equal the dataset names inside the .rdlc layouts, or
                ' rendering reports a missing data source.
                ReportViewer1.LocalReport.DataSources.Add(New ReportDataSource("ReportsDataSet_AcctInfoDataTable", _accInfoDataTable))
                ReportViewer1.LocalReport.DataSources.Add(New ReportDataSource("ReportsDataSet_AcctInfoRptInfoDataTable", accInfoRptInfoDataTable))

                RequestFormEnabled(True)
                SetProgressBarStatus(_prepRptStatMsg, 80)
                ' Controls are re-enabled before rendering, and saving is only allowed once the
                ' report has been refreshed.
                ReportViewer1.RefreshReport()
                EnableSave(True)
                SetProgressBarStatus(My.Resources.finished, 100)

            ElseIf _reportType = CustomerStatement Then
                logger.AddLine(logger.MessageType.Debug, "Started RequestHubAccountEquityReport")
                SetProgressBarStatus(_requestStatMsg, 75)
                ' Continues the type 3 chain; the customer statement is prepared from the data
                ' gathered so far.
                PrepareCustomerStatementReport()
            End If

        Catch ex As Exception
            logger.AddLine(logger.MessageType.Debug, "Exception in frmDownLoadtrades/PrepareAccountInfoReport: " & ex.Message & vbCrLf & ex.StackTrace)
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
        End Try
    End Sub
    ''' <summary>
    ''' Anything that is not Buy is shown as sell.
    ''' </summary>
    Private Function BuySellText(ByVal side As BuySell) As String
        If side = BuySell.Buy Then
            Return My.Resources.buy
        Else
            Return My.Resources.sell
        End If
    End Function

    ''' <summary>
    ''' Only Spot has a localized label; any other tenor shows its enum name.
    ''' </summary>
    Private Function TenorText(ByVal tenor As TradeType) As String
        Select Case tenor
            Case TradeType.SP
                Return My.Resources.sptenor
            Case Else
                Return tenor.ToString
        End Select
    End Function

    ''' <summary>
    ''' Maps journal entry types to localized labels, falling back to the enum name for types not
    ''' listed.
    ''' </summary>
    Private Shared Function TypeText(ByVal type As JournalEntryType) As String


        Select Case type
            Case JournalEntryType.ActivePositionValueChange
                Return My.Resources.profit_and_loss

            Case JournalEntryType.Interest
                Return My.Resources.interest
            Case JournalEntryType.Rollover
                Return My.Resources.roll
            Case JournalEntryType.Adjust
                Return My.Resources.adjustment
            Case JournalEntryType.Commission
                Return My.Resources.commission
            Case JournalEntryType.MMCommissionAdjust
                Return My.Resources.mmcommission

            Case Else
                Return type.ToString
        End Select
    End Function

    ''' <summary>
    ''' Unknown position types give an empty string, so the report column stays blank.
    ''' </summary>
    Private Function PositionTypeText(ByVal type As TradePositionType) As String


        Select Case type
            Case TradePositionType.Opening
                Return My.Resources.opening
            Case TradePositionType.Closing
                Return My.Resources.closing
            Case TradePositionType.CloseOpen
                Return My.Resources.closeopen
            Case Else
                Return String.Empty
        End Select

    End Function

    ''' <summary>
    ''' Called when a trade summary request fails. Off the UI thread it re-invokes itself
    ''' synchronously on ClsGlobalConfig.DelegateForm and returns, so the status update and
    ''' re-enabling only happen on that thread.
    ''' </summary>
    Private Sub OnTradeSummaryCompletedWithError(ByVal errMsg As String)
        ' Thread-safe call into the Form
        If IsDisposed OrElse Disposing Then Return
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            ClsGlobalConfig.DelegateForm.Invoke(_delWithError, New Object() {errMsg})
            Return
        End If
        logger.AddLine(logger.MessageType.Debug, errMsg)
        ' Whatever the server's message, the user sees the trade volume exceeded text; the
        ' original message only goes to the log.
        SetProgressBarStatus(My.Resources.tradevolumeexceedederrormsg, 0)
        RequestFormEnabled(True)
    End Sub

    ''' <summary>
    ''' Callback for the trade summary response; it is skipped once the form is closing, and any
    ''' failure is logged and the request controls are re-enabled.
    ''' </summary>
    Private Sub OnTradeSummaryCompleted(ByRef tsr As tradeSummaryResponse)
        Try
            If IsDisposed OrElse Disposing Then Return
            PrepareTradeSummaryReport(tsr)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Debug, "Exception in frmDownLoadTrades/OnTradeSummaryCompleted: " & ex.Message & vbCrLf & ex.StackTrace)
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills _dt with the executed trades, copies them sorted into the mode-specific trade table
    ''' and picks the layout. For type 1 it shows the trade report; for type 3 it goes on to request
    ''' account activity.
    ''' </summary>
    Public Sub PrepareTradeSummaryReport(ByRef tsr As tradeSummaryResponse)

        Try

            ' reset back from the event
            _tsr = tsr

            Dim tradeTableName As String
            Dim rptTradeSumByTrTime As String
            Dim rptTradeSumByCurrPair As String
            ' Unlike the account report header, these dates use ToShortDateString directly,
            ' without the local or GMT conversion.
            Dim timeFrame As String = My.Resources.reportfrom & " " & _reportBeginDate.ToShortDateString & " " & My.Resources.totext & " " & _reportEndDate.ToShortDateString

            ' we no longer need the event hooked up
            RemoveHandler ClsGlobalConfig.Connection.ReceivedTrades, AddressOf OnTradeSummaryCompleted

            ' With no response, type 1 stops with a service error, while other types report that
            ' there is no trade data and still request account activity.
            If tsr Is Nothing Then
                If _reportType <> DownloadTrades Then
                    lblStatusVal.Text = "No Data for Trades"
                    SetProgressBarStatus("No Data for Trades", 0)
                    RequestAccountActivity()
                Else
                    lblStatusVal.Text = My.Resources.webserviceerr
                    SetProgressBarStatus(My.Resources.webserviceerr, 0)
                End If
                RequestFormEnabled(True)
                Return
            End If

            If _reportType = DownloadTrades Then SetProgressBarStatus(_prepRptStatMsg, 50)

            Dim activeTradingMode As TradingMode = ClsGlobalConfig.ClientManager.ActiveClient.TradingMode
            ' Both net worth modes use the hedge mode table, layouts and data source name; every
            ' other mode uses the plain ones.
            If activeTradingMode = TradingMode.NetWorthNetExposure OrElse activeTradingMode = TradingMode.NetWorthGrossExposure Then
                _tradeDataTable = _reportsDataSet.TradeDataTableHedgeMode
                rptTradeSumByTrTime = "RptTradeSummByTrTimeHedgeMode"
                rptTradeSumByCurrPair = "RptTradeSummByCurrPairHedgeMode"
                tradeTableName = "ReportsDataSet_TradeDataTableHedgeMode"
            Else
                _tradeDataTable = _reportsDataSet.TradeDataTable
                rptTradeSumByTrTime = "RptTradeSummByTrTime"
                rptTradeSumByCurrPair = "RptTradeSummByCurrPair"
                tradeTableName = "ReportsDataSet_TradeDataTable"
            End If

            ' The suffix completes the layout names; for example, a hedge mode client under
            ' "ja-JP" gets "RptTradeSummByTrTimeHedgeMode_dbcs.rdlc".
            If IsDbcs() Then
                rptTradeSumByTrTime += "_dbcs.rdlc"
                rptTradeSumByCurrPair += "_dbcs.rdlc"

            ElseIf isCHTDbcs() Then

                rptTradeSumByTrTime += "_CHTdbcs.rdlc"
                rptTradeSumByCurrPair += "_CHTdbcs.rdlc"
            ElseIf isCHSDbcs() Then

                rptTradeSumByTrTime += "_CHSdbcs.rdlc"
                rptTradeSumByCurrPair += "_CHSdbcs.rdlc"

            Else
                rptTradeSumByTrTime += ".rdlc"
                rptTradeSumByCurrPair += ".rdlc"

            End If


            ' Cleared on every call, so trades from an earlier request never mix into this one.
            _dt.Clear()
            Dim row1 As DataRow
            ' When no trades are found, _dt and _tradeDataTable stay empty and an empty report is
            ' shown.
            If tsr.nbTradesFound > 0 Then
                ' Add the trades
                For Each t As Trade In _tsr.trade
                    ' Only the accepted trades
                    If t.status = TradeStatus.ACCEPTED Then
                        ' Trades with any status other than Executed are skipped entirely.
                        row1 = _dt.NewRow
                        row1(_TradeId) = t.tradeId
                        row1(_Side) = BuySellText(t.buySell)
                        ' The pair is rebuilt as base/term, e.g. "EUR" and "USD" give "EUR/USD",
                        ' and the same text is passed to FormatPrice to format the rate.
                        row1(_CurrencyPair) = String.Concat(t.currencyPair.base, "/", t.currencyPair.term)
                        row1(_Vs) = t.dealtCurrency
                        row1("Amount") = t.amount
                        row1(_Rate) = ClsGlobalConfig.FormatPrice(String.Concat(t.currencyPair.base, "/", t.currencyPair.term), CType(t.rate, Double), 0)
                        row1(_Tenor) = TenorText(t.type)

                        ' For a Specific ecln we need to show positionType
                        If activeTradingMode = TradingMode.NetWorthNetExposure Then 'PositionTrading
                            ' In net exposure mode, open or close is inferred only from whether
                            ' the trade has a position id: empty means an opening trade, otherwise
                            ' a closing trade.
                            If String.IsNullOrEmpty(t.positionId) Then
                                row1(_OpenClose) = My.Resources.open
                                row1(_PositionId) = String.Empty
                                row1(_PositionType) = PositionTypeText(TradePositionType.Opening)
                            Else
                                row1(_OpenClose) = My.Resources.close
                                row1(_PositionId) = t.positionId
                                row1(_PositionType) = PositionTypeText(TradePositionType.Closing)
                            End If

                        ElseIf activeTradingMode = TradingMode.NetWorthGrossExposure Then
                            ' In gross exposure mode the trade's own position type is shown, and
                            ' OpenClose is left unset.
                            row1(_PositionType) = PositionTypeText(t.positionType)
                            If String.IsNullOrEmpty(t.positionId) Then
                                row1(_PositionId) = String.Empty
                            Else
                                row1(_PositionId) = t.positionId
                            End If

                        End If


                        row1(_TradeTime) = GetLocalOrGMTTime(t.tradeDateTime)
                        row1(_Comment) = t.tradeInstructions
                        _dt.BeginLoadData()
                        _dt.LoadDataRow(row1.ItemArray, True)
                        _dt.EndLoadData()
                    End If
                Next
            End If

            Dim tradeRptInfoDataTable As ReportsDataSet.TradeRptInfoDataTableDataTable = _reportsDataSet.TradeRptInfoDataTable

            ' The header row is only refreshed when the trade report is displayed; in the chained
            ' flow the previous header is left untouched.
            If _reportType = DownloadTrades Then
                tradeRptInfoDataTable.Clear()
                tradeRptInfoDataTable.AddTradeRptInfoDataTableRow(timeFrame, My.Resources.downloadtradesreport)
                SetProgressBarStatus(_prepRptStatMsg, 60)
            End If

            ' Any download choice other than trade time falls through to grouping by currency
            ' pair.
            If _downloadBy = My.Resources.tradetime Then

                _tradeDataTable.Clear()
                Dim row3s As DataRow()
                If tsr.nbTradesFound > 0 Then
                    ' An empty filter selects every row of _dt, and the sort puts the latest
                    ' trades first.
                    row3s = _dt.Select(String.Empty, "Trade Time desc")
                    For Each row As DataRow In row3s
                        ' Only the accepted trades
                        _tradeDataTable.BeginLoadData()
                        _tradeDataTable.LoadDataRow(row.ItemArray, True)
                        _tradeDataTable.EndLoadData()
                    Next
                End If
                ' The path is set even in the chained flow, where the trade report is never
                ' displayed.
                ReportViewer1.LocalReport.ReportPath = String.Concat(_templatesPath, rptTradeSumByTrTime)
            Else
                _tradeDataTable.Clear()

                Dim row3s As DataRow()
                If tsr.nbTradesFound > 0 Then
                    ' Sorted by pair first and then by newest trade time within each pair, as the
                    ' currency pair layout expects.
                    row3s = _dt.Select(String.Empty, "Currency Pair, Trade Time desc")
                    For Each row As DataRow In row3s
                        ' Only the accepted trades
                        _tradeDataTable.BeginLoadData()
                        _tradeDataTable.LoadDataRow(row.ItemArray, True)
                        _tradeDataTable.EndLoadData()
                    Next
                End If
                ReportViewer1.LocalReport.ReportPath = String.Concat(_templatesPath, rptTradeSumByCurrPair)
            End If

            If _reportType = DownloadTrades Then

                SetProgressBarStatus(_prepRptStatMsg, 80)

                ' Localization reloads the layout from the ReportPath just set, so it must follow
                ' the path choice above.
                LocalizeReport(ReportViewer1.LocalReport)

                ReportViewer1.LocalReport.DataSources.Clear()
                ' tradeTableName follows the trading mode chosen earlier, matching the data source
                ' name the chosen layout expects.
                ReportViewer1.LocalReport.DataSources.Add(New ReportDataSource(tradeTableName, _tradeDataTable))
                ReportViewer1.LocalReport.DataSources.Add(New ReportDataSource("ReportsDataSet_TradeRptInfoDataTable", tradeRptInfoDataTable))
                RequestFormEnabled(True)
                ReportViewer1.RefreshReport()

                EnableSave(True)
                SetProgressBarStatus(My.Resources.finished, 100)

            ElseIf _reportType = CustomerStatement Then
                ' Type 3 continues with the account activity request, whose response leads to
                ' PrepareAccountInfoReport.
                SetProgressBarStatus(_requestStatMsg, 50)
                RequestAccountActivity()


            End If

        Catch ex As Exception
            logger.AddLine(logger.MessageType.Debug, "Exception in frmDownLoadTrades/PrepareTradeSummaryReport: " & ex.Message & vbCrLf & ex.StackTrace)
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
        End Try

    End Sub


    ''' <summary>
    ''' First step of the type 3 chain. It can replace the report dates with the server's returned
    ''' period and then always requests the trade summary, even when the equity response is missing.
    ''' </summary>
    Private Sub OnAccountEquityReportCompleted(ByRef aer As accountEquityReportResponse)

        Try
            ' The handler is removed right after this check, so each request gets only one equity
            ' response.
            If IsDisposed OrElse Disposing Then Return

            ' We don't need the handler any longer after this point
            RemoveHandler ClsGlobalConfig.Connection.ReceivedAccountEquityReport, AddressOf OnAccountEquityReportCompleted

            ' With no response, an error is shown but the trade summary is still requested for the
            ' user's dates, and the controls are re-enabled while that request runs.
            If aer Is Nothing Then
                lblStatusVal.Text = My.Resources.webserviceerr
                SetProgressBarStatus(My.Resources.webserviceerr, 0)

                'Kick Off the TradeSummary Report
                InitializeApp.RequestTradeSummary(_del, _reportBeginDate, _reportEndDate)
                RequestFormEnabled(True)
                Return
            End If

            ' if the WS responded to this request - the TRADE volume must be exceeded so we can use the (new) ReturnPeriod from the WS instead
            ' of the CS supplied dates

            _aer = aer

            ' A returned period replaces both dates, so the following trade summary and the report
            ' headers use the server's range instead of the one the user picked.
            If _aer.accountEquityReport.returnPeriod IsNot Nothing Then
                _reportBeginDate = _aer.accountEquityReport.returnPeriod.begin
                _reportEndDate = _aer.accountEquityReport.returnPeriod.end
            End If

            SetProgressBarStatus(_prepRptStatMsg, 25)
            ' Passes _del as the callback for the trade summary response, keeping the chain going
            ' with the possibly adjusted dates.
            InitializeApp.RequestTradeSummary(_del, _reportBeginDate, _reportEndDate)

        Catch ex As Exception
            logger.AddLine(logger.MessageType.Debug, "Exception in frmDownLoadTrades/OnHubAccountEquityReportCompleted: " & ex.Message & vbCrLf & ex.StackTrace)
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
        End Try

    End Sub

End Class
