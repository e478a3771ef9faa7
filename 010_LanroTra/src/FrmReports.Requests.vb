Imports System.IO
Imports Microsoft.Reporting.WinForms
Imports Foundation
Imports Processing
Imports Utilities

Partial Public Class FrmReports
    Inherits Utilities.BaseForm

    Private WithEvents ReportViewer1 As ReportViewer
    Private _reportType As Integer

    Private _reportsDataSet As New ReportsDataSet

    Private ReadOnly _repParamList As New List(Of ReportParameter)

#Region "Events"
#End Region          ' Custom events

    ''' <summary>
    ''' Builds the window for one report type. The type number chooses which display tables are
    ''' prepared and whether the selection combo stays visible. All labels, the window title and the
    ''' viewer tooltips are filled from the localized resources.
    ''' </summary>
    Public Sub New(ByVal reportType As Integer)

        InitializeComponent()

        ' Enable the Download Trades message to be customized as trades and currency pair selection will follow this...
        ViewCombo.Items.Clear()

        ' This must be assigned before InitializeStaticData runs, because that method branches on
        ' it to set the title and fill the combo.
        _reportType = reportType

        ' Parameter prompts, the document map, back navigation and export are hidden in the
        ' viewer. The form supplies its own Save As PDF and Save As Excel commands under the File
        ' menu instead.
        ReportViewer1.ShowDocumentMapButton = False
        ReportViewer1.ShowParameterPrompts = False
        ReportViewer1.ShowPromptAreaButton = False
        ReportViewer1.ShowBackButton = False
        ReportViewer1.ShowExportButton = False


        ReportViewer1.ForeColor = Color.Black

        ' The wrapper is built around ReportViewer1.Messages before InitializeStaticData is
        ' called. That method ends by calling CustomizeMessages, which writes into this object.
        _customRptViewerMessages = New CustomReportViewerMessages(ReportViewer1.Messages)

        InitializeStaticData()

        ' Type 1 and type 5 get only the trade display table. Type 2 gets only the account info
        ' table. Type 7 gets neither. Every other number, including 3, 4 and 6, gets both.
        If _reportType = DownloadTrades Then
            _dt = BuildTradeDisplay()
        ElseIf _reportType = AccountInfo Then
            _accBrInfoTable = BuildAccountInfoTable()
            ' Hiding the combo does not clear it. Type 3 is hidden in the final branch, yet the
            ' statement request still reads the selection that InitializeStaticData made.
            ViewCombo.Visible = False
            lblHeader.Visible = False
        ElseIf _reportType = ClientPositionRpt Then
            _dt = BuildTradeDisplay()
        ElseIf _reportType = CommissionRpt Then
            'do nothing
        Else
            _dt = BuildTradeDisplay()
            _accBrInfoTable = BuildAccountInfoTable()
            ViewCombo.Visible = False
            lblHeader.Visible = False
        End If

        ' The path ends with a separator, so a template file name can be appended directly. For
        ' example, Utils.DataDirectory, then REPORTTEMPLATEDIR, then a trailing separator.
        _templatesPath = Utils.DataDirectory & Path.DirectorySeparatorChar & REPORTTEMPLATEDIR & Path.DirectorySeparatorChar

        lblStatusVal.Visible = False
    End Sub

#Region "Enable Reports for Individual Accounts"
    ''' <summary>
    ''' RequestAccountActivity sends this value as the account ID of the books-and-records request.
    ''' If it is never set, that request carries Nothing.
    ''' </summary>
    Public Property AccountID() As String
        Get
            Return _accountID
        End Get
        Set(ByVal value As String)
            _accountID = value
        End Set
    End Property
#End Region         ' Multiple User/per user reporting

    ''' <summary>
    ''' Sets the window title to the localized report name. ButtonRequestInfo_Click later compares
    ''' Me.Text against these same resources to decide which request to send. Changing the title
    ''' elsewhere, or two resources sharing a value, changes which report is requested.
    ''' </summary>
    Private Sub InitializeStaticData()
        'Init combo box items and labels based on language
        Dim pageHeaderTxt As String = My.Resources.accountinformation
        ngbxDisplayTime.Text = My.Resources.displaytime
        rbnLocalTime.Text = My.Resources.localtime
        rbnGmt.Text = My.Resources.expiredatestrgtd

        If _reportType = DownloadTrades Then
            pageHeaderTxt = My.Resources.downloadtrades
            lblHeader.Text = My.Resources.sortby & ":"
            ViewCombo.Items.Add(My.Resources.tradetime)
            ViewCombo.Items.Add(My.Resources.currencypair)
            ViewCombo.SelectedItem = My.Resources.tradetime
        ElseIf _reportType = AccountInfo Then
            pageHeaderTxt = My.Resources.accountinformation
        ElseIf _reportType = CustomerStatement Then
            pageHeaderTxt = My.Resources.customerstatement
            ViewCombo.Items.Add(My.Resources.tradetime)
            ViewCombo.Items.Add(My.Resources.currencypair)
            ViewCombo.SelectedItem = My.Resources.tradetime
        ElseIf _reportType = OrderHistoryRpt Then
            pageHeaderTxt = My.Resources.orderhistoryreport
        ElseIf _reportType = ClientPositionRpt Then
            pageHeaderTxt = My.Resources.clientpositionreport
            lblHeader.Text = My.Resources.account & ":"
            Dim lsit As New ArrayList
            ' The managed client keys are copied into a list and sorted, so the combo shows
            ' account IDs in ascending string order. The first ID is then selected.
            For Each keyvar As String In ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.Keys
                lsit.Add(keyvar)
            Next
            lsit.Sort()
            For Each id As String In lsit
                Me.ViewCombo.Items.Add(id)
            Next
            If ViewCombo.Items.Count > 0 Then
                ViewCombo.SelectedIndex = 0
            End If
        ElseIf _reportType = TradeDetailRpt Then
            pageHeaderTxt = My.Resources.tradedetailreport
        ElseIf _reportType = CommissionRpt Then
            pageHeaderTxt = My.Resources.commissionreport
            lblHeader.Text = My.Resources.account & ":"
            Dim lsit As New ArrayList
            For Each keyvar As String In ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients.Keys
                lsit.Add(keyvar)
            Next
            ' The ALL entry is inserted at index 0 before any IDs are added, so it stays first and
            ' becomes the default selection. RequestMMCommissionReport treats any text containing
            ' ALL as no account filter.
            lsit.Sort()

            'Insert ALL option
            ViewCombo.Items.Insert(0, "---------ALL---------")
            For Each id As String In lsit
                Me.ViewCombo.Items.Add(id)
            Next
            ' For type 7 the count is always at least one because of the ALL entry. For type 5 it
            ' can be zero when there are no managed clients, which leaves nothing selected.
            If ViewCombo.Items.Count > 0 Then
                ViewCombo.SelectedIndex = 0
            End If
        End If


        lblFrom.Text = My.Resources.startdate & ":"
        lblTo.Text = My.Resources.enddate & ":"

        btnRequestInfo.Text = My.Resources.runreport
        ' Me.Text is the key the Run Report handler dispatches on. It must keep exactly the
        ' resource text assigned here.
        Me.Text = pageHeaderTxt
        GroupBox1.Text = My.Resources.reportdata

        lblNoteText.Text = "* " & My.Resources.lblnotetext

        ' Menu Strip File - SaveAs
        NFileCommand.Properties.Text = My.Resources.filemenu
        NSaveAsTextCommand.Properties.Text = My.Resources.saveasexcel
        NSaveAsPdfCommand.Properties.Text = My.Resources.saveaspdf

        ' Status Messages
        _requestStatMsg = My.Resources.requestingdata & ", " & My.Resources.pleasewait
        ' These two combined strings are the progress bar captions. The requesting one is shown at
        ' 10 percent when a request starts.
        _prepRptStatMsg = My.Resources.preparingreport & ", " & My.Resources.pleasewait

        ' Customize ReportView Tooltips
        CustomizeMessages()

    End Sub

    ''' <summary>
    ''' Pushes the toolbar and menu texts into the viewer through the wrapper created in the
    ''' constructor. Most come from localized resources. A few stay as fixed English literals, so
    ''' they do not follow a language change.
    ''' </summary>
    Private Sub CustomizeMessages()
        _customRptViewerMessages.oFindButtonText = My.Resources.find
        _customRptViewerMessages.oFindButtonToolTip = My.Resources.find
        _customRptViewerMessages.oFindNextButtonText = My.Resources.nexttxt
        _customRptViewerMessages.oFindNextButtonToolTip = My.Resources.findnext
        _customRptViewerMessages.oBackButtonToolTip = "Back to Parent Report"
        _customRptViewerMessages.oBackMenuItemText = "Back to Parent Report"
        _customRptViewerMessages.oCurrentPageTextBoxToolTip = My.Resources.currentpage
        _customRptViewerMessages.oDocumentMapButtonToolTip = "Show or Hide Document Map"
        _customRptViewerMessages.oDocumentMapMenuItemText = "Show or Hide Document Map"
        _customRptViewerMessages.oExportButtonToolTip = My.Resources.export
        _customRptViewerMessages.oExportMenuItemText = My.Resources.export
        _customRptViewerMessages.oFalseValueText = "False"
        _customRptViewerMessages.oFirstPageButtonToolTip = My.Resources.firstpage
        _customRptViewerMessages.oLastPageButtonToolTip = My.Resources.lastpage
        _customRptViewerMessages.oNextPageButtonToolTip = My.Resources.nextpage
        _customRptViewerMessages.oNoMoreMatches = "No more matches"
        _customRptViewerMessages.oPageOf = "/"
        _customRptViewerMessages.oPageSetupButtonToolTip = My.Resources.pagesetup
        _customRptViewerMessages.oPageSetupMenuItemText = My.Resources.pagesetup
        _customRptViewerMessages.oParameterAreaButtonToolTip = "Parameter Area"
        _customRptViewerMessages.oPasswordPrompt = "Password"
        _customRptViewerMessages.oPreviousPageButtonToolTip = My.Resources.previouspage
        _customRptViewerMessages.oPrintButtonToolTip = My.Resources.print
        _customRptViewerMessages.oPrintLayoutButtonToolTip = My.Resources.printlayout
        _customRptViewerMessages.oPrintLayoutMenuItemText = My.Resources.printlayout
        _customRptViewerMessages.oPrintMenuItemText = My.Resources.print
        _customRptViewerMessages.oProgressText = My.Resources.inprogresstxt
        _customRptViewerMessages.oRefreshButtonToolTip = My.Resources.refresh
        _customRptViewerMessages.oRefreshMenuItemText = My.Resources.refresh
        _customRptViewerMessages.oSearchTextBoxToolTip = My.Resources.searchtext
        _customRptViewerMessages.oSelectAll = "Select All"
        _customRptViewerMessages.oSelectAValue = "Select a Value"
        _customRptViewerMessages.oStopButtonToolTip = My.Resources.stoprendering
        _customRptViewerMessages.oStopMenuItemText = My.Resources.stoprendering
        _customRptViewerMessages.oTextNotFound = My.Resources.textnotfound
        _customRptViewerMessages.oTotalPagesToolTip = My.Resources.totalpages
        _customRptViewerMessages.oTrueValueText = "True value"
        _customRptViewerMessages.oUserNamePrompt = "UserName"
        _customRptViewerMessages.oViewReportButtonText = "View Report"
        _customRptViewerMessages.oViewReportButtonToolTip = "View Report"
        _customRptViewerMessages.oZoomControlToolTip = My.Resources.zoom
        _customRptViewerMessages.oZoomMenuItemText = My.Resources.zoom
        _customRptViewerMessages.oZoomToPageWidth = My.Resources.pagewidth
        _customRptViewerMessages.oZoomToWholePage = My.Resources.wholepage
    End Sub

#Region "Handle Download Trades Request"

    ''' <summary>
    ''' Runs the report chosen by the window title for the dates in the two pickers. While a request
    ''' is outstanding, the inputs are disabled and the progress bar shows the request message.
    ''' </summary>
    Private Sub ButtonRequestInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
   Handles btnRequestInfo.Click

        Try
            ' New delegates compare equal to earlier ones for the same method on the same
            ' instance. That equality lets the RemoveHandler below detach a subscription made on a
            ' previous click.
            _del = New Connection.ReceivedTradesEventHandler(AddressOf OnTradeSummaryCompleted)
            _delWithError = New Connection.TradeSummaryCompletedWithErrorEventEventHandler(AddressOf OnTradeSummaryCompletedWithError)
            ' Removing before adding keeps exactly one error subscription per form, however many
            ' times Run Report is clicked.
            RemoveHandler ClsGlobalConfig.Connection.TradeSummaryCompletedWithErrorEvent, _delWithError
            AddHandler ClsGlobalConfig.Connection.TradeSummaryCompletedWithErrorEvent, _delWithError
            ' If the dates fail validation, no request is sent and only the save commands are
            ' disabled.
            If ValidateDates() Then
                ' The picker values are copied into fields now. Every request method reads the
                ' fields, so the period is the one in force at click time.
                _reportBeginDate = BeginDate.Value
                _reportEndDate = EndDate.Value
                ' Reset drops the previously rendered report before new data is requested.
                ReportViewer1.Reset()
                RequestFormEnabled(False)
                lblStatusVal.Text = My.Resources.requestingdata
                NProgressBar1.Properties.ShowText = True
                SetProgressBarStatus(_requestStatMsg, 10)

                ' The branches follow the titles set in InitializeStaticData. A title matching
                ' none of them sends nothing, and the form stays disabled.
                If Me.Text = My.Resources.accountinformation Then            ' Account Information
                    RequestAccountActivity()
                ElseIf Text = My.Resources.downloadtrades Then                 ' Download Trades
                    InitializeApp.RequestTradeSummary(_del, _reportBeginDate, _reportEndDate)
                    ' The sort choice (trade time or currency pair) is recorded in _downloadBy.
                    ' For types 1 and 3, InitializeStaticData selected trade time, so SelectedItem
                    ' is set at this point.
                    _downloadBy = ViewCombo.SelectedItem.ToString
                    EnableSave(False)
                ElseIf Text = My.Resources.customerstatement Then                    ' Request Statement Info
                    _downloadBy = ViewCombo.SelectedItem.ToString
                    RequestHubAccountEquityReport()
                ElseIf Text = My.Resources.orderhistoryreport Then
                    RequestOrderHistoryReport()
                ElseIf Text = My.Resources.clientpositionreport Then
                    RequestMMClientPositionReportReport()
                ElseIf Text = My.Resources.tradedetailreport Then
                    RequestMMTradeDetailReport()
                ElseIf Text = My.Resources.commissionreport Then
                    RequestMMCommissionReport()
                End If
            Else
                EnableSave(False)
            End If
        Catch ex As Exception
            ' Any exception is logged with its stack trace, the form is enabled again with an error
            ' status, and the exception is then shown to the user in full.
            logger.AddLine(logger.MessageType.Reporting, "Exception in frmDownLoadTrades/ButtonRequest: " & ex.Message + vbCrLf + ex.StackTrace)
            SetProgressBarStatus(My.Resources.errorgenreport, 0)
            RequestFormEnabled(True)
            MsgBox(ex.ToString)
        End Try
    End Sub

#End Region      ' Handle Download Trades Request

#Region "Request Account Information"

    ''' <summary>
    ''' Requests books-and-records data for the active session's user and _accountID over the
    ''' captured period. The Specified flags are set true so the begin and end dates are included in
    ''' the serialized request, as in the usual XML serializer pattern. The completion handler is
    ''' attached after the request is sent.
    ''' </summary>
    Private Sub RequestAccountActivity()

        Dim request As New brJournalRequest With {
            .account = New Utilities.UserAccount With {
                .userID = ClsGlobalConfig.ClientManager.ActiveClient.Session.userID,
                .accountID = _accountID
            }
        }

        'Define the Time Period 
        request.requestPeriod = New DatePeriod With {.beginSpecified = True, .endSpecified = True, .begin = _reportBeginDate, .end = _reportEndDate}

        EnableSave(False)

        ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.BooksAndRecordsRqst, request)

        'THREADING RELATED CODE
        AddHandler ClsGlobalConfig.Connection.ReceivedBooksAndRecords, AddressOf OnBooksAndRecordsCompleted

    End Sub

#End Region     ' Request for Balances and Activity for Date selection


#Region "Hub Account equity report"
    ''' <summary>
    ''' Sends an account equity request with only the period set, leaving the account unset.
    ''' OnAccountEquityReportCompleted is then attached to the equity report event.
    ''' </summary>
    Private Sub RequestHubAccountEquityReport()

        Dim request As New Utilities.accountEquityReportRequest

        'Define the Time Period 
        request.requestPeriod = New DatePeriod With {.beginSpecified = True, .endSpecified = True, .begin = _reportBeginDate, .end = _reportEndDate}

        EnableSave(False)

        ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.AccountEquityReportRqst, request)

        'THREADING RELATED CODE
        AddHandler ClsGlobalConfig.Connection.ReceivedAccountEquityReport, AddressOf OnAccountEquityReportCompleted

    End Sub
#End Region     ' Hub Account equity report

#Region "Request Order History Data"

    ' REQUEST ORDER HISTORY VIA FIX
    Private Sub RequestOrderHistoryReportViaFix()
        ' The FIX route subscribes to the end-of-report event once, by removing before adding. It
        ' then asks for a mass order status for a party ID, starting from the report begin date.
        RemoveHandler ClsGlobalConfig.QuickFixEngine.OrderHistoryRptEndEvent, AddressOf OnOrderHistoryReportCompleted
        AddHandler ClsGlobalConfig.QuickFixEngine.OrderHistoryRptEndEvent, AddressOf OnOrderHistoryReportCompleted
        Dim requestType As Integer = QuickFix.MassStatusReqType.STATUS_FOR_ORDERS_FOR_A_PARTYID
        ClsGlobalConfig.QuickFixEngine.OrderMassStatusRequest(requestType, _reportBeginDate)
    End Sub

    ' Request Order History via Hub
    Public Sub RequestOrderHistoryReport()

        ' Make sure we only add this handler once to the process.
        RemoveHandler ClsGlobalConfig.Connection.ReceivedOrdersHistoryEvnt, AddressOf OnOrderHistoryReportCompleted
        ' OnOrderHistoryReportCompleted serves both the FIX end event and this connection event.
        AddHandler ClsGlobalConfig.Connection.ReceivedOrdersHistoryEvnt, AddressOf OnOrderHistoryReportCompleted

        ' Only the begin date defines the window here, and the end picker is not used. If the
        ' begin date is day D and Utils.FivePMInGMT returns hour H, the period runs from day D
        ' minus one at H:00 to day D at H:00. An hour outside 0 to 23 makes the Date constructor
        ' throw.
        Dim oPrevDateTime As Date
        Dim oNextDateTime As Date

        Dim request As New OrderHistory.ordersHistoryRequest With {
            .dtPeriod = New DateTimePeriod
        }
        'Define the Time Period 

        ' To retrieve trades before 5:00 PM EST/15:00 GMT added 
        oPrevDateTime = New Date(_reportBeginDate.Subtract(New TimeSpan(24, 0, 0)).Year, _reportBeginDate.Subtract(New TimeSpan(24, 0, 0)).Month, _reportBeginDate.Subtract(New TimeSpan(24, 0, 0)).Day, Utils.FivePMInGMT("", DayOfWeek.Monday), 0, 0)
        oNextDateTime = New Date(_reportBeginDate.Year, _reportBeginDate.Month, _reportBeginDate.Day, Utils.FivePMInGMT("", DayOfWeek.Monday), 0, 0)

        request.dtPeriod.begin = oPrevDateTime
        request.dtPeriod.end = oNextDateTime

        ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.OrdersHistoryRqst, request)

    End Sub

#End Region             ' Request Order History


#Region "Request MM Client Position Report Request Data"

    ''' <summary>
    ''' Requests equity data for the client position report, filtered to the account chosen in the
    ''' combo. The completion handler is subscribed once, by removing before adding.
    ''' </summary>
    Private Sub RequestMMClientPositionReportReport()

        Dim oEquityReportRequest As New Utilities.accountEquityReportRequest

        'Define the Time Period 
        oEquityReportRequest.requestPeriod = New DatePeriod With {.beginSpecified = True, .endSpecified = True, .begin = _reportBeginDate, .end = _reportEndDate}
        ' If the combo text contains ALL, accountID stays unset. Otherwise the selected account ID
        ' string is sent.
        If Not ViewCombo.Text.Contains("ALL") Then
            oEquityReportRequest.accountID = CStr(ViewCombo.SelectedItem)
        End If

        EnableSave(False)
        ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.AccountEquityReportRqst, oEquityReportRequest)
        RemoveHandler ClsGlobalConfig.Connection.ReceivedAccountEquityReport, AddressOf OnMMClientPositionReportCompleted
        AddHandler ClsGlobalConfig.Connection.ReceivedAccountEquityReport, AddressOf OnMMClientPositionReportCompleted
    End Sub

#End Region        ' Request MM Client Position Report Request


#Region "Request MM Trade Detail Report Data"

    ''' <summary>
    ''' Requests the trade summary for the captured period through a filter object.
    ''' OnMMTradeSummaryCompleted is subscribed to ReceivedTrades after the request is sent.
    ''' </summary>
    Private Sub RequestMMTradeDetailReport()
        ' The handler is held in a local variable. Because it equals any earlier delegate for the
        ' same method and instance, RemoveHandler clears a previous subscription before AddHandler
        ' adds it again.
        Dim tradeSummaryHandler As Connection.ReceivedTradesEventHandler = AddressOf OnMMTradeSummaryCompleted
        Dim oPrevDateTime As Date
        oPrevDateTime = Utilities.QuickFixEngine.ServerTime
        Dim oRequestTimePeriod As New Utilities.DatePeriod With {.beginSpecified = True, .endSpecified = True, .begin = _reportBeginDate, .end = _reportEndDate}
        Dim tradeSummaryRequest As New Utilities.tradeSummaryRequest

        Dim filter As New Utilities.TradeSummaryFilter With {
            .summaryPeriod = oRequestTimePeriod
        }

        tradeSummaryRequest.filter = filter

        ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.TradeSummaryRqst, tradeSummaryRequest)
        RemoveHandler ClsGlobalConfig.Connection.ReceivedTrades, tradeSummaryHandler
        AddHandler ClsGlobalConfig.Connection.ReceivedTrades, tradeSummaryHandler

    End Sub

#End Region            ' Request MM Trade Detail Report Data

#Region "Request MM Commission Report"
    ''' <summary>
    ''' Requests trader commissions over the captured period, either for the selected account or,
    ''' with ALL, without an account filter. The completion handler is subscribed once, by removing
    ''' before adding.
    ''' </summary>
    Private Sub RequestMMCommissionReport()

        ' Begin Request for Commission Report Data
        Dim request As New mmTradeCommissionRequest()
        ' New String(0) {} creates a one-element array. Selecting account X sends {X}. With ALL,
        ' the array is never assigned, and accountId stays unset.
        Dim accountIDArray As String() = New String(0) {}
        If Not ViewCombo.Text.Contains("ALL") Then
            accountIDArray(0) = ViewCombo.Text
            request.accountId = accountIDArray
        End If
        ' The commission type is only serialized when its Specified flag is true, so both must be
        ' set together.
        request.commissionType = Utilities.CommissionType.TRADER
        request.commissionTypeSpecified = True
        request.requestPeriod = New DatePeriod With {.beginSpecified = True, .endSpecified = True, .begin = _reportBeginDate, .end = _reportEndDate}

        EnableSave(False)

        ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.MMTradeCommissionReportRqst, request)

        RemoveHandler ClsGlobalConfig.Connection.ReceivedMMCommissionReport, AddressOf OnMMCommissionReportCompleted
        AddHandler ClsGlobalConfig.Connection.ReceivedMMCommissionReport, AddressOf OnMMCommissionReportCompleted

    End Sub
#End Region        ' Request for Commission Report

    ' Called when language changed at runtime.
    Public Sub ChangeLanguage()
        ' The combo is cleared first, because InitializeStaticData only adds items and would
        ' otherwise duplicate them in the new language.
        ViewCombo.Items.Clear()
        InitializeStaticData()
        ' Type 1 rebuilds the trade display table into _dt. Every other type puts the account info
        ' table into _dt, and _accBrInfoTable is left as it was.
        If _reportType = DownloadTrades Then
            _dt = BuildTradeDisplay()
        Else
            _dt = BuildAccountInfoTable()
        End If
    End Sub

End Class
