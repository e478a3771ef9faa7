Imports System.IO
Imports LanroTra.Utilities
Imports LanroTra.Processing

Imports Microsoft.Reporting


Partial Public Class FrmReports
    Inherits Utilities.BaseForm

#Region "Declarations"
#End Region

#Region "Prepare And Display Reports"

#Region "Order History Reports"

    ''' <summary>
    ''' Picks the template that matches the active double-byte language mode, falling back to the
    ''' default template. It then fills the Orders table from the order history the trading engine
    ''' keeps, adds one title row, binds both tables to the viewer and renders. The progress bar
    ''' ends at 100 and saving is enabled.
    ''' </summary>
    Private Sub PrepareOrderHistoryReport()
        If IsDbcs() Then
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_ORDERHISTORYREPORT_DBCS
        ElseIf isCHTDbcs() Then
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_ORDERHISTORYREPORT_CHTDBCS
        ElseIf isCHSDbcs() Then
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_ORDERHISTORYREPORT_CHSDBCS
        Else
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_ORDERHISTORYREPORT
        End If

        ' Clearing first keeps rows from an earlier run out of this report, because the dataset
        ' lives as long as the form.
        Dim ordDT As ReportsDataSet.OrdersDataTable
        ordDT = _reportsDataSet.Orders
        ordDT.Clear()

        Dim orderHistoryReportTitle As String 'Order History Report date information
        Dim orderHistoryRptInfoDT As ReportsDataSet.OrderHistoryRptInfoDataTableDataTable

        'Populate orders data table
        For Each bot As QFBaseOrderType In ClsGlobalConfig.QuickFixEngine.OrderHistoryOrders
            ' Each top-level order gets its own row, with no leg flag and an empty leg label. Its
            ' linked legs follow directly beneath it, so a parent with two legs yields three
            ' consecutive rows.
            PopulateOrderDataTable(bot, ordDT, False, "")
            If bot.HasChildren Then
                For Each linkedOrder As BaseOrderType In CType(bot, LinkedOrderType)._LinkedOrders
                    ' Legs whose OrdStatus is "0" or "4" are left out. All other legs are added
                    ' with the leg flag set and a label built from the leg's LinkNumber, such as
                    ' "Leg 2".
                    If (linkedOrder.OrdStatus <> Utilities.QuickFixEngineConstants.OrderStatus.[NEW]) AndAlso (linkedOrder.OrdStatus <> Utilities.QuickFixEngineConstants.OrderStatus.Canceled) Then
                        PopulateOrderDataTable(linkedOrder, ordDT, True, "Leg " & CType(linkedOrder, LinkedOrderType).LinkNumber.ToString)
                    End If
                Next
            End If

        Next

        'Populate Select Criteria data table
        orderHistoryRptInfoDT = _reportsDataSet.OrderHistoryRptInfoDataTable
        orderHistoryRptInfoDT.Clear()

        ' The title shows the range held in _reportBeginDate and _reportEndDate as short dates.
        ' GetLocalOrGMTTime produces them, so they follow the local/GMT display choice.
        orderHistoryReportTitle = My.Resources.reportfrom & " " & GetLocalOrGMTTime(_reportBeginDate, DateFormat.ShortDate) & " " & My.Resources.totext & " " & GetLocalOrGMTTime(_reportEndDate, DateFormat.ShortDate)

        orderHistoryRptInfoDT.AddOrderHistoryRptInfoDataTableRow(orderHistoryReportTitle, My.Resources.orderhistoryreport)

        'Apply Localization to RObjects in Layout
        LocalizeReport(ReportViewer1.LocalReport)

        ' The same LocalReport is reused for every report type, so the old data sources are
        ' removed first. The source names must match the dataset names inside the .rdlc template,
        ' or the viewer cannot find the data.
        ReportViewer1.LocalReport.DataSources.Clear()
        ReportViewer1.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("ReportsDataSet_OrderHistoryRptInfoDataTable", orderHistoryRptInfoDT))
        ReportViewer1.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("ReportsDataSet_Orders", ordDT))

        ' The form is enabled again before rendering starts, so the user regains control even if
        ' RefreshReport is slow.
        RequestFormEnabled(True)
        SetProgressBarStatus(_prepRptStatMsg, 80)

        ReportViewer1.RefreshReport()
        EnableSave(True)
        SetProgressBarStatus(My.Resources.finished, 100)
    End Sub

#End Region

#Region "MM Client Position Report"

    ''' <summary>
    ''' Callback for the client position request. It returns at once if the form has closed before
    ''' the reply arrives. A Nothing reply shows the web-service error and re-enables the form;
    ''' otherwise it stores the reply and builds the report.
    ''' </summary>
    Private Sub OnMMClientPositionReportCompleted(ByRef aer As accountEquityReportResponse)
        Try
            If Me.IsDisposed OrElse Me.Disposing Then Exit Sub

            If aer Is Nothing Then ' invalid parameters -> no data returned or data not ready
                lblStatusVal.Text = My.Resources.webserviceerr
                SetProgressBarStatus(My.Resources.webserviceerr, 0)
                RequestFormEnabled(True)
            Else
                _aer = aer
                SetProgressBarStatus(_prepRptStatMsg, 25)
                PrepareMMClientPositionReport()
            End If

        Catch ex As System.Exception
            ' Any failure while building the report is logged with its stack trace, and the form
            ' is re-enabled, so it never stays locked after an exception.
            Foundation.logger.AddLine(Foundation.logger.MessageType.Exception, "Exception in frmDownLoadTrades/OnMMClientPositionReportCompleted: " & ex.Message & vbCrLf & ex.StackTrace)
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the client position report from _aer. There is one row per position, and the title
    ''' uses the period returned by the server rather than the dates picked on the form.
    ''' </summary>
    Private Sub PrepareMMClientPositionReport()
        If IsDbcs() Then
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_CLIENTPOSITIONREPORT_DBCS
        ElseIf isCHTDbcs() Then
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_CLIENTPOSITIONREPORT_CHTDBCS
        ElseIf isCHSDbcs() Then
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_CLIENTPOSITIONREPORT_CHSDBCS
        Else
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_CLIENTPOSITIONREPORT
        End If

        Dim ar As AccountEquityReport = _aer.accountEquityReport

        Dim aerPositionDT As ReportsDataSet.AERPositionsDataTableDataTable
        aerPositionDT = _reportsDataSet.AERPositionsDataTable
        aerPositionDT.Clear()

        ' A missing or empty position array leaves the table empty, but the report is still
        ' rendered with its title.
        If ar.position IsNot Nothing AndAlso ar.position.Length > 0 Then

            For Each eachPosition As Position In ar.position
                ' The four rate values are fixed to eight decimals, while the P/L and margin
                ' amounts go through GetFormattedString. With a JPY home currency those amounts
                ' lose their fraction; for example 1234.56 is floored to "1,234".
                aerPositionDT.AddAERPositionsDataTableRow(eachPosition.baseCurrency & "/" & eachPosition.termCurrency, eachPosition.positionSize.ToString, String.Format("{0:N8}", eachPosition.averageRate), Me.GetFormattedString(eachPosition.realizedPL), Me.GetFormattedString(eachPosition.unrealizedPL), Me.GetFormattedString(eachPosition.marginRequirement), String.Format("{0:N8}", eachPosition.termsHomeRate), String.Format("{0:N8}", eachPosition.baseTermsRate), String.Format("{0:N8}", eachPosition.baseHomeRate), eachPosition.positionId)
            Next
        End If

        Dim reportInfoDataTable As ReportsDataSet.OrderHistoryRptInfoDataTableDataTable
        reportInfoDataTable = _reportsDataSet.OrderHistoryRptInfoDataTable
        reportInfoDataTable.Clear()

        ' The title appends the view combo's text to the date range, so the report shows which
        ' selection it covers.
        Dim title As String = My.Resources.reportfrom & " " & GetLocalOrGMTTime(ar.returnPeriod.begin, DateFormat.ShortDate) & " " _
        & My.Resources.totext & " " & GetLocalOrGMTTime(ar.returnPeriod.end, DateFormat.ShortDate) & " " + My.Resources.fortext + " " + ViewCombo.Text
        reportInfoDataTable.AddOrderHistoryRptInfoDataTableRow(title, My.Resources.mmclientpositionreport)

        'Apply Localization to RObjects in Layout
        LocalizeReport(ReportViewer1.LocalReport)

        ReportViewer1.LocalReport.DataSources.Clear()
        ReportViewer1.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("ReportsDataSet_OrderHistoryRptInfoDataTable", reportInfoDataTable))
        ReportViewer1.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("ReportsDataSet_AERPositionsDataTable", aerPositionDT))

        RequestFormEnabled(True)
        SetProgressBarStatus(_prepRptStatMsg, 80)

        ReportViewer1.RefreshReport()
        EnableSave(True)
        SetProgressBarStatus(My.Resources.finished, 100)
    End Sub

#End Region

#Region "MM Trade Summary Report"
    ''' <summary>
    ''' Callback for the trade summary. It unhooks itself from ReceivedTrades and then builds the
    ''' trade detail report. Accepted trades become rows, while tickInfo trades only set the MMUser
    ''' and MMComment report parameters.
    ''' </summary>
    Private Sub OnMMTradeSummaryCompleted(ByRef tsr As tradeSummaryResponse)
        Try
            If Me.IsDisposed OrElse Me.Disposing Then Exit Sub

            _tsr = tsr

            Dim reportTradeDT As ReportsDataSet.TradeDataTableDataTable
            Dim tradeRptInfoDT As ReportsDataSet.TradeRptInfoDataTableDataTable
            Dim reportTitle As String 'Trade Report date information    
            reportTitle = My.Resources.reportfrom & " " & GetLocalOrGMTTime(_reportBeginDate, DateFormat.ShortDate) & " " & My.Resources.totext & " " & GetLocalOrGMTTime(_reportEndDate, DateFormat.ShortDate)

            ' Detaching here means later ReceivedTrades events no longer reach this handler. A new
            ' request must attach it again.
            RemoveHandler ClsGlobalConfig.Connection.ReceivedTrades, AddressOf OnMMTradeSummaryCompleted

            If tsr Is Nothing Then ' invalid parameters -> no data returned or data not ready

                ' For report types other than 1, an empty reply is not final: the status reads "No
                ' Data for Trades" and the account activity request is made next. Report type 1
                ' treats the empty reply as a web-service error.
                If _reportType <> DownloadTrades Then
                    lblStatusVal.Text = "No Data for Trades"
                    SetProgressBarStatus("No Data for Trades", 0)
                    RequestAccountActivity()
                Else
                    lblStatusVal.Text = My.Resources.webserviceerr
                    SetProgressBarStatus(My.Resources.webserviceerr, 0)
                End If

                RequestFormEnabled(True)
            Else
                ' MMUser defaults to the account ID and MMComment to an empty string. A tickInfo
                ' trade found below overwrites them; if there are several, the last one seen wins.
                Dim userParam As Microsoft.Reporting.WinForms.ReportParameter = New Microsoft.Reporting.WinForms.ReportParameter("MMUser", _accountID)
                Dim commentParam As Microsoft.Reporting.WinForms.ReportParameter = New Microsoft.Reporting.WinForms.ReportParameter("MMComment", "")

                If _reportType = TradeDetailRpt Then
                    SetProgressBarStatus(_prepRptStatMsg, 50)
                End If

                If IsDbcs() Then
                    ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_MMTRADEDETAILREPORT_DBCS
                ElseIf isCHTDbcs() Then
                    ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_MMTRADEDETAILREPORT_CHTDBCS
                ElseIf isCHSDbcs() Then
                    ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_MMTRADEDETAILREPORT_CHSDBCS
                Else
                    ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_MMTRADEDETAILREPORT
                End If
                reportTradeDT = _reportsDataSet.TradeDataTable
                reportTradeDT.Clear()
                ' When nbTradesFound is zero the trade table stays empty, but the parameters and
                ' the title row are still set and the report is rendered.
                If tsr.nbTradesFound > 0 Then
                    Dim tradeArray As New ArrayList
                    For Each eachTrade As Trade In _tsr.trade
                        ' Only accepted trades are used. Any other status is skipped without a row
                        ' and without touching the parameters.
                        If eachTrade.status = TradeStatus.Accepted Then
                            If eachTrade.howCreated <> TradeHowCreated.tickInfo Then
                                'populate data table
                                tradeArray.Clear()
                                ' LoadDataRow fills columns by position, so these eleven Adds must
                                ' stay in the TradeDataTable column order, from the trade ID
                                ' through to the party.
                                tradeArray.Add(eachTrade.tradeId)
                                tradeArray.Add(BuySellText(eachTrade.buySell))
                                tradeArray.Add(eachTrade.currencyPair.base & "/" & eachTrade.currencyPair.term)
                                tradeArray.Add(eachTrade.dealtCurrency)
                                tradeArray.Add(eachTrade.amount)
                                ' The rate is formatted with the pair's own price precision
                                ' through FormatPrice. The pair string is rebuilt as base/term to
                                ' look that precision up.
                                tradeArray.Add(ClsGlobalConfig.FormatPrice((eachTrade.currencyPair.base & "/" & eachTrade.currencyPair.term), CDbl(eachTrade.rate), 0))
                                tradeArray.Add(TenorText(eachTrade.type))
                                tradeArray.Add(GetLocalOrGMTTime(eachTrade.tradeDateTime))
                                tradeArray.Add(eachTrade.tradeInstructions)
                                tradeArray.Add(eachTrade.parentTradeId)
                                tradeArray.Add(eachTrade.party)
                                reportTradeDT.BeginLoadData()
                                ' Each row is loaded inside its own BeginLoadData/EndLoadData
                                ' pair. This suspends constraint checks and index updates while
                                ' the row goes in.
                                reportTradeDT.LoadDataRow(tradeArray.ToArray, (System.Data.LoadOption.PreserveChanges))
                                reportTradeDT.EndLoadData()
                            Else
                                userParam.Values(0) = eachTrade.party
                                ' A missing instruction becomes an empty string, so the MMComment
                                ' parameter never holds Nothing.
                                If eachTrade.tradeInstructions Is Nothing Then
                                    commentParam.Values(0) = ""
                                Else
                                    commentParam.Values(0) = eachTrade.tradeInstructions
                                End If
                            End If
                        End If
                    Next
                End If
                ' Both parameters are appended to _repParamList, which is passed whole to
                ' SetParameters before rendering.
                _repParamList.Add(userParam)
                _repParamList.Add(commentParam)
                'populate Select Criteria data table
                SetProgressBarStatus(_prepRptStatMsg, 60)
                tradeRptInfoDT = _reportsDataSet.TradeRptInfoDataTable
                tradeRptInfoDT.Clear()
                tradeRptInfoDT.AddTradeRptInfoDataTableRow(reportTitle, My.Resources.mmtradesummaryreport)


                SetProgressBarStatus(_prepRptStatMsg, 80)

                'Apply Localization to RObjects in Layout
                LocalizeReport(ReportViewer1.LocalReport)

                ReportViewer1.LocalReport.DataSources.Clear()
                ReportViewer1.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("ReportsDataSet_TradeDataTable", reportTradeDT))
                ReportViewer1.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("ReportsDataSet_TradeRptInfoDataTable", tradeRptInfoDT))

                RequestFormEnabled(True)
                'set up the report parameters and run the report
                ReportViewer1.LocalReport.SetParameters(_repParamList)
                ReportViewer1.RefreshReport()
                EnableSave(True)
                'change status

                SetProgressBarStatus(My.Resources.finished, 100)


            End If
        Catch ex As System.Exception
            Foundation.logger.AddLine(Foundation.logger.MessageType.Exception, "Exception in frmDownLoadTrades/OnTradeSummaryCompleted: " & ex.Message & vbCrLf & ex.StackTrace)
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
        End Try
    End Sub
#End Region

#Region "MM Commission Report"

    ''' <summary>
    ''' Callback for the commission request. A Nothing reply reports the web-service error and
    ''' re-enables the form; otherwise the progress bar moves to 25 and the report is built from the
    ''' reply.
    ''' </summary>
    Private Sub OnMMCommissionReportCompleted(ByRef tcr As tradeCommissionResponse)
        Try
            If Me.IsDisposed OrElse Me.Disposing Then Exit Sub

            If tcr Is Nothing Then ' invalid parameters -> no data returned or data not ready
                lblStatusVal.Text = My.Resources.webserviceerr
                SetProgressBarStatus(My.Resources.webserviceerr, 0)
                RequestFormEnabled(True)
            Else
                SetProgressBarStatus(_prepRptStatMsg, 25)
                PrepareMMCommissionReport(tcr)
            End If

        Catch ex As System.Exception
            Foundation.logger.AddLine(Foundation.logger.MessageType.Exception, "Exception in frmDownLoadTrades/OnMMCommissionReportCompleted: " & ex.Message & vbCrLf & ex.StackTrace)
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the Commissions table with one row per non-null detail: trade ID, short effective date
    ''' and the amount to two decimals. It adds the shared title row, binds both tables and renders.
    ''' </summary>
    Private Sub PrepareMMCommissionReport(ByRef tcr As tradeCommissionResponse)
        If IsDbcs() Then
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_MMCOMMISSIONREPORT_DBCS
        ElseIf isCHTDbcs() Then
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_MMCOMMISSIONREPORT_CHTDBCS
        ElseIf isCHSDbcs() Then
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_MMCOMMISSIONREPORT_CHSDBCS
        Else
            ReportViewer1.LocalReport.ReportPath = _templatesPath & RPT_MMCOMMISSIONREPORT
        End If

        Dim commDT As ReportsDataSet.CommissionsDataTable
        commDT = _reportsDataSet.Commissions
        commDT.Clear()

        ' A null details array, or null entries inside it, are skipped. The report then renders
        ' with only its title.
        If tcr.commissionDetails IsNot Nothing Then

            For Each detail As commissionDetails In tcr.commissionDetails
                ' The commission amount always uses two decimals through {0:N2}, whatever the home
                ' currency. GetFormattedString is not used here.
                If detail IsNot Nothing Then commDT.AddCommissionsRow(detail.tradeId, GetLocalOrGMTTime(detail.effectDate, DateFormat.ShortDate), String.Format("{0:N2}", detail.commissionAmount))
            Next
        End If

        Dim reportInfoDataTable As ReportsDataSet.OrderHistoryRptInfoDataTableDataTable
        reportInfoDataTable = _reportsDataSet.OrderHistoryRptInfoDataTable
        reportInfoDataTable.Clear()

        Dim title As String = My.Resources.reportfrom & " " & GetLocalOrGMTTime(_reportBeginDate, DateFormat.ShortDate) & " " _
        & My.Resources.totext & " " & GetLocalOrGMTTime(_reportEndDate, DateFormat.ShortDate) & " " + My.Resources.fortext + " " + ViewCombo.Text
        reportInfoDataTable.AddOrderHistoryRptInfoDataTableRow(title, My.Resources.mmcommissionreport)

        'Apply Localization to RObjects in Layout
        LocalizeReport(ReportViewer1.LocalReport)

        ReportViewer1.LocalReport.DataSources.Clear()
        ReportViewer1.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("ReportsDataSet_OrderHistoryRptInfoDataTable", reportInfoDataTable))
        ReportViewer1.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("ReportsDataSet_Commissions", commDT))

        RequestFormEnabled(True)
        SetProgressBarStatus(_prepRptStatMsg, 80)

        ReportViewer1.RefreshReport()
        EnableSave(True)
        SetProgressBarStatus(My.Resources.finished, 100)

    End Sub

#End Region

    ''' <summary>
    ''' The PDF and text save commands are switched together. Each report enables them only after
    ''' RefreshReport has been called.
    ''' </summary>
    Private Sub EnableSave(ByVal enable As Boolean)
        Me.NSaveAsPdfCommand.Enabled = enable
        Me.NSaveAsTextCommand.Enabled = enable
    End Sub
#End Region

#Region "Create PDF"

    Private Delegate Sub pdfCreateDel()
    ''' <summary>
    ''' Runs on the thread started by the save command, then re-invokes itself on the UI thread.
    ''' Rendering therefore happens on the UI thread while the worker thread waits in Invoke. When
    ''' rendering succeeds it raises PdfCreatedEvent.
    ''' </summary>
    Private Sub CreatePdf()
        If Me.InvokeRequired Then
            Dim d As New pdfCreateDel(AddressOf CreatePdf)
            Me.Invoke(d)
        Else
            Try
                Dim deviceInfo As String
                ' DeviceInfo settings should be changed based on the reportType
                ' http://msdn2.microsoft.com/en-us/library/ms155397.aspx
                Dim streams() As String = Nothing
                Dim mimeType As String = Nothing
                Dim encoding As String = Nothing
                Dim extension As String = Nothing
                Dim warnings() As Microsoft.Reporting.WinForms.Warning = Nothing
                ' Renders to a US Letter page, 8.5 by 11 inches, with quarter-inch top and bottom
                ' margins and very thin side margins.
                deviceInfo = "<DeviceInfo>" & _
                "  <OutputFormat>PDF</OutputFormat>" & _
                "  <PageWidth>8.5in</PageWidth>" & _
                "  <PageHeight>11in</PageHeight>" & _
                "  <MarginTop>0.25in</MarginTop>" & _
                "  <MarginLeft>0.05in</MarginLeft>" & _
                "  <MarginRight>0.05in</MarginRight>" & _
                "  <MarginBottom>0.25in</MarginBottom>" & _
                "</DeviceInfo>"

                ' The output parameters for MIME type, encoding, extension, streams and warnings
                ' are filled by Render and then discarded; only the byte array is kept.
                _bytes = Me.ReportViewer1.LocalReport.Render("PDF", deviceInfo, mimeType, encoding, extension, streams, warnings)

                ' The handler runs on the UI thread in the same call, because the event is raised
                ' inside the marshalled CreatePdf. This is why PdfFinished normally finds
                ' InvokeRequired false.
                RaiseEvent PdfCreatedEvent()

            Catch ex As System.Exception
                Foundation.logger.AddLine(Foundation.logger.MessageType.Exception, ex.ToString)
                ' A render failure is logged and the full exception text is shown to the user.
                ' PdfCreatedEvent is then not raised, so no save dialog appears.
                MsgBox(ex.ToString)
            End Try

        End If
    End Sub

    Private Delegate Sub PdfFinishedDel()
    ''' <summary>
    ''' Asks for a target file, suggesting report.pdf, and writes the rendered bytes there. It stops
    ''' early if the form has already been disposed.
    ''' </summary>
    Private Sub PdfFinished() Handles Me.PdfCreatedEvent
        If Me.InvokeRequired Then
            Dim d As New PdfFinishedDel(AddressOf PdfFinished)
            Me.Invoke(d)
        Else
            If Me.IsDisposed Then Exit Sub

            Me.SaveFileDialog1.AddExtension = True
            SaveFileDialog1.FileName = "report.pdf"
            Me.SaveFileDialog1.Filter = "pdf files (*.pdf)|*.pdf"
            SaveFileDialog1.RestoreDirectory = True
            If Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Try
                    'if the file already exists, it will try to delete
                    'if it fails in deleting it, it probably is used by another app (acroread)
                    'so, we will inform the user and exit
                    Try
                        ' The existing file is deleted first because File.OpenWrite does not
                        ' truncate. A shorter PDF written over a longer one would otherwise keep
                        ' the old trailing bytes. Deleting a file that does not exist does not
                        ' throw.
                        File.Delete(Me.SaveFileDialog1.FileName)
                    Catch delFileEx As System.Exception
                        MsgBox(My.Resources.filealreadyopen)
                        Exit Sub
                    End Try
                    'We create the file stream and write all the bytes
                    Dim mystream As FileStream = File.OpenWrite(Me.SaveFileDialog1.FileName)
                    ' The whole buffer is written in one call. A failure to open or write the file
                    ' is logged by the outer Catch and is not shown to the user.
                    mystream.Write(_bytes, 0, _bytes.Length)
                    mystream.Flush()
                    mystream.Close()

                Catch ex As System.Exception
                    Foundation.logger.AddLine(Foundation.logger.MessageType.Exception, "Exception in frmDownLoadTrades/pdfCreated: " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If
    End Sub

#End Region

#Region "Build DataTables"

    ''' <summary>
    ''' Builds an empty trade display table. In netting modes it has twelve columns, and in all
    ''' other modes nine.
    ''' </summary>
    Public Function BuildTradeDisplay() As DataTable
        Dim tradeInfoDisplayDT As New DataTable
        ' The array starts with nine slots, numbered 0 to 8. In a non-netting mode colIdx stays 7,
        ' so trade time goes in slot 7 and the comment in slot 8, giving nine columns.
        Dim ColumnArray(8) As DataColumn
        ColumnArray(0) = New DataColumn(_TradeId, GetType(System.String))
        ColumnArray(1) = New DataColumn(_Side, GetType(System.String))
        ColumnArray(2) = New DataColumn(_CurrencyPair, GetType(System.String))
        ColumnArray(3) = New DataColumn(_Vs, GetType(System.String))
        ColumnArray(4) = New DataColumn("Amount", GetType(System.String))
        ColumnArray(5) = New DataColumn(_Rate, GetType(System.String))
        ColumnArray(6) = New DataColumn(_Tenor, GetType(System.String))
        Dim colIdx As Integer = 7
        Select Case ClsGlobalConfig.ClientManager.ActiveClient.TradingMode
            Case TradingMode.Netting, TradingMode.NettingDefault
                ColumnArray(7) = New DataColumn(_OpenClose, GetType(System.String))
                ColumnArray(8) = New DataColumn(_PositionId, GetType(System.String))
                ' In netting modes, slots 7 and 8 hold open/close and the position ID. ReDim
                ' Preserve then grows the array to twelve slots, numbered 0 to 11, and keeps those
                ' entries. The position type goes in slot 9, and colIdx 10 puts trade time in 10
                ' and the comment in 11.
                ReDim Preserve ColumnArray(11)
                ColumnArray(9) = New DataColumn(_PositionType, GetType(System.String))
                colIdx = 10
        End Select
        ' Trade time is the only DateTime column; all the others are strings.
        ColumnArray(colIdx) = New DataColumn(_TradeTime, GetType(System.DateTime))
        ColumnArray(colIdx + 1) = New DataColumn(_Comment, GetType(System.String))

        For Each col As DataColumn In ColumnArray
            tradeInfoDisplayDT.Columns.Add(col)
        Next
        Return tradeInfoDisplayDT
    End Function

    ''' <summary>
    ''' Builds an empty seven-column table for account activity. Every column is a string, balances
    ''' and amounts included.
    ''' </summary>
    Public Function BuildAccountInfoTable() As DataTable
        Dim accountInfoDT As New DataTable
        Dim ColumnArray(6) As DataColumn

        ColumnArray(0) = New DataColumn(_TransType, GetType(System.String))
        ColumnArray(1) = New DataColumn(_TransDate, GetType(System.String))
        ColumnArray(2) = New DataColumn(_ExecId, GetType(System.String))
        ColumnArray(3) = New DataColumn("Amount", GetType(System.String))
        ColumnArray(4) = New DataColumn(_ConversionRate, GetType(System.String))
        ColumnArray(5) = New DataColumn(_Description, GetType(System.String))
        ColumnArray(6) = New DataColumn(_Balance, GetType(System.String))

        For Each col As DataColumn In ColumnArray
            accountInfoDT.Columns.Add(col)
        Next

        Return accountInfoDT
    End Function

#End Region

#Region "Form Implementation Area"

    ''' <summary>
    ''' Sets up the date pickers for the report type. For types 4 and 5 the range is today only,
    ''' with the end picker disabled. Other types default to the last 30 days ending today. It also
    ''' loads the home currency that GetFormattedString relies on.
    ''' </summary>
    Private Sub frmDownLoadTrades_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If _reportType = OrderHistoryRpt Then
            BeginDate.Value = System.DateTime.Today
            BeginDate.MaxDate = System.DateTime.Today
            EndDate.Enabled = False
        ElseIf _reportType = ClientPositionRpt Then
            BeginDate.Value = System.DateTime.Today
            BeginDate.MaxDate = System.DateTime.Today
            EndDate.Enabled = False
        Else
            'Set BeginDate to the past 30 days
            BeginDate.Value = System.DateTime.Today.Subtract(New TimeSpan(30, 0, 0, 0))
        End If

        ' The end date can never be later than today, for any report type.
        EndDate.MaxDate = System.DateTime.Today
        EndDate.Value = System.DateTime.Today
        'Reset the time viewing to initialized mode
        _displayLocalTime = False

        ' Refreshing with no data source set clears the viewer, so it starts out empty.
        ReportViewer1.RefreshReport()

        _homeCurrency = ClsGlobalConfig.InstrumentModelManager.HomeCurrency
    End Sub

    Private Sub OnClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosed
        ClearTempLogo()
    End Sub

    ''' <summary>
    ''' Deletes the temporary logo file if one was written. The Nothing check avoids calling
    ''' File.Exists with an unset path.
    ''' </summary>
    Private Sub ClearTempLogo()
        If _tempLogoPath IsNot Nothing AndAlso File.Exists(_tempLogoPath) Then File.Delete(_tempLogoPath)
    End Sub

    ''' <summary>
    ''' Formats an amount by home currency. With JPY the fraction is dropped toward zero: 1234.9
    ''' gives "1,234" and -1234.9 gives "-1,234". Any other currency gets two decimals: 1234.567
    ''' gives "1,234.57". Group and decimal separators follow the current culture.
    ''' </summary>
    Public Function GetFormattedString(ByVal val As Decimal) As String
        Dim strVal As String = String.Empty
        If _homeCurrency = "JPY" Then
            'Drop the fractional part (round toward zero)
            If val > 0 Then
                strVal = String.Format("{0:N0}", Math.Floor(val))
            Else
                strVal = String.Format("{0:N0}", Math.Truncate(val))
            End If
        Else
            strVal = String.Format("{0:N2}", val)
        End If

        Return strVal
    End Function

    Private Sub BeginDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeginDate.ValueChanged
        ' Keeps the end date from being set earlier than the begin date by raising the end
        ' picker's minimum.
        EndDate.MinDate = BeginDate.Value
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub BeginDate_ValueChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles BeginDate.ValueChanged
        lblStatusVal.Visible = False

        ' For types 4 and 5 the end date follows the begin date, so the range stays a single day.
        If _reportType = ClientPositionRpt OrElse _reportType = OrderHistoryRpt Then EndDate.Value = BeginDate.Value
    End Sub

    Private Sub EndDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EndDate.ValueChanged
        lblStatusVal.Visible = False
        If _reportType = ClientPositionRpt OrElse _reportType = OrderHistoryRpt Then
            ' The equality check stops the loop. Setting EndDate.Value raises this event again,
            ' but the second call finds the dates equal and does nothing.
            If EndDate.Value <> BeginDate.Value Then EndDate.Value = BeginDate.Value
        End If
    End Sub

    Private Sub NSaveAsPdfCommand_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NSaveAsPdfCommand.Click
        ' A new thread is started on every click. CreatePdf marshals its work back to the UI
        ' thread, so this thread mainly waits for the render to finish.
        _pdfthread = New Threading.Thread(AddressOf CreatePdf)
        _pdfthread.Start()
    End Sub

#End Region

End Class
