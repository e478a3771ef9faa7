Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmReports
    Inherits Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, not during
        ' finalization, and components stays Nothing when the designer never created a container,
        ' so both conditions guard the call.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case, so the base form releases its own resources even when disposing is
        ' False or there is no component container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents EndDate As Nevron.UI.WinForm.Controls.NDateTimePicker
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblNoteText As System.Windows.Forms.Label
    Friend WithEvents lblStatusVal As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As Nevron.UI.WinForm.Controls.NGroupBox
    ''' <summary>
    ''' Save dialog for choosing where an exported report file is written.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents NCommandBarsManager1 As Nevron.UI.WinForm.Controls.NCommandBarsManager
    Friend WithEvents NMenuBar1 As Nevron.UI.WinForm.Controls.NMenuBar
    Friend WithEvents NFileCommand As Nevron.UI.WinForm.Controls.NCommand
    ''' <summary>
    ''' Menu commands under the file command. One saves the current report as PDF and the other as
    ''' text.
    ''' </summary>
    Friend WithEvents NSaveAsPdfCommand As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents NSaveAsTextCommand As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents NProgressBar1 As Nevron.UI.WinForm.Controls.NProgressBar
    Friend WithEvents ngbxDisplayTime As Nevron.UI.WinForm.Controls.NGroupBox
    ''' <summary>
    ''' Pair of options inside ngbxDisplayTime that choose between GMT and local time for displayed
    ''' times.
    ''' </summary>
    Friend WithEvents rbnGmt As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rbnLocalTime As Nevron.UI.WinForm.Controls.NRadioButton

#Region "Private Constants"
    ''' <summary>
    ''' Column header captions used for report and text output.
    ''' </summary>
    Private Const _TradeId As String = "Order ID"
    Private Const _ExecId As String = "Execution ID"
    Private Const _Side As String = "Side"
    Private Const _CurrencyPair As String = "Currency Pair"
    Private Const _Vs As String = "Vs."
    Private Const _Amount As String = "Amount"
    Private Const _Rate As String = "Rate"
    Private Const _Tenor As String = "Tenor"
    ''' <summary>
    ''' Unlike the neighbouring captions, these three have no spaces, so they read exactly as
    ''' written here.
    ''' </summary>
    Private Const _OpenClose As String = "OpenClose"
    Private Const _PositionId As String = "PositionId"
    Private Const _PositionType As String = "PositionType"
    Private Const _TradeTime As String = "Trade Time"
    Private Const _Comment As String = "Comment"
    Private Const _TransType As String = "Transaction Type"
    Private Const _TransDate As String = "Transaction Date"
    ''' <summary>
    ''' Holds the same text as _Amount, so both columns show the caption "Amount".
    ''' </summary>
    Private Const _TransAmount As String = "Amount"
    Private Const _ConversionRate As String = "Conversion Rate"
    Private Const _Description As String = "Description"
    Private Const _Balance As String = "Balance"
#End Region

#Region "vars"

    ''' <summary>
    ''' Reference to a worker thread, which keeps it reachable from the form after it starts.
    ''' </summary>
    Private _pdfthread As System.Threading.Thread
    Private _tsr As Utilities.tradeSummaryResponse     'combining trades by currency pair
    Private _rsp As Utilities.brJournalResponse        'list of trades
    Private _aer As Utilities.accountEquityReportResponse
    Private _downloadBy As String
    ''' <summary>
    ''' Public event of type PdfCreatedEventEventHandler that code outside the form can subscribe
    ''' to.
    ''' </summary>
    Public Event PdfCreatedEvent As PdfCreatedEventEventHandler
    Private _accountID As String
    ''' <summary>
    ''' Untyped tables, separate from the typed ReportsDataSet members below.
    ''' </summary>
    Private _dt As DataTable
    Private _accBrInfoTable As DataTable
    ''' <summary>
    ''' Begin and end of the report period, held as fields apart from the picker controls.
    ''' </summary>
    Private _reportBeginDate As DateTime
    Private _reportEndDate As DateTime

#End Region

#Region "Constants"
    'reports
    Public Const DownloadTrades As Integer = 1
    ''' <summary>
    ''' Report codes are distinct consecutive integers from 1 to 7, so a new report needs an unused
    ''' value.
    ''' </summary>
    Public Const AccountInfo As Integer = 2
    Public Const CustomerStatement As Integer = 3
    Public Const OrderHistoryRpt As Integer = 4
    Public Const ClientPositionRpt As Integer = 5
    Public Const TradeDetailRpt As Integer = 6
    Public Const CommissionRpt As Integer = 7

#End Region

#Region "Members"
    Private _tradeDataTable As DataTable
    Private _accInfoDataTable As ReportsDataSet.AcctInfoDataTableDataTable

#End Region

#Region "Report Constants"

    ''' <summary>
    ''' templates path folder
    ''' </summary>
    ''' <remarks></remarks>
    Private Const REPORTTEMPLATEDIR As String = "ReportTemplates"

    'Hierarchical Trade List Report Templates

    ''' <summary>
    ''' file name for report templates for trade summary by timetraded 
    ''' </summary>
    ''' <remarks></remarks>
    Private Const RPT_TRADESUMMBYTRTIME As String = "RptTradeSummByTrTime.rdlc"
    ''' <summary>
    ''' Each report has four template files: a base name plus variants with the suffixes _dbcs,
    ''' _CHTdbcs and _CHSdbcs, all kept under REPORTTEMPLATEDIR. A template file renamed on disk
    ''' needs its constant changed to match.
    ''' </summary>
    Private Const RPT_TRADESUMMBYTRTIME_DBCS As String = "RptTradeSummByTrTime_dbcs.rdlc"
    Private Const RPT_TRADESUMMBYTRTIME_CHTDBCS As String = "RptTradeSummByTrTime_CHTdbcs.rdlc"
    Private Const RPT_TRADESUMMBYTRTIME_CHSDBCS As String = "RptTradeSummByTrTime_CHSdbcs.rdlc"

    ''' <summary>
    ''' file name for trade summary by currency pair report template
    ''' </summary>
    ''' <remarks></remarks>
    Private Const RPT_TRADESUMMBYCURRPAIR As String = "RptTradeSummByCurrPair.rdlc"
    Private Const RPT_TRADESUMMBYCURRPAIR_DBCS As String = "RptTradeSummByCurrPair_dbcs.rdlc"
    Private Const RPT_TRADESUMMBYCURRPAIR_CHTDBCS As String = "RptTradeSummByCurrPair_CHTdbcs.rdlc"
    Private Const RPT_TRADESUMMBYCURRPAIR_CHSDBCS As String = "RptTradeSummByCurrPair_CHSdbcs.rdlc"

    ''' <summary>
    ''' Account information templates, in the same four-file pattern.
    ''' </summary>
    Private Const RPT_ACCTINFO As String = "RptAccountInfo.rdlc"
    Private Const RPT_ACCTINFO_DBCS As String = "RptAccountInfo_dbcs.rdlc"
    Private Const RPT_ACCTINFO_CHTDBCS As String = "RptAccountInfo_CHTdbcs.rdlc"
    Private Const RPT_ACCTINFO_CHSDBCS As String = "RptAccountInfo_CHSdbcs.rdlc"

    Private Const RPT_CUSTOMERSTATEMENT As String = "RptCustomerStatement.rdlc"
    Private Const RPT_CUSTOMERSTATEMENT_DBCS As String = "RptCustomerStatement_dbcs.rdlc"
    Private Const RPT_CUSTOMERSTATEMENT_CHTDBCS As String = "RptCustomerStatement_CHTdbcs.rdlc"
    Private Const RPT_CUSTOMERSTATEMENT_CHSDBCS As String = "RptCustomerStatement_CHSdbcs.rdlc"

    ''' <summary>
    ''' Customer statement has a second set of four templates with HedgeMode in the name, separate
    ''' from the standard statement set above.
    ''' </summary>
    Private Const RPT_CUSTOMERSTATEMENTHEDGEMODE As String = "RptCustomerStatementHedgeMode.rdlc"
    Private Const RPT_CUSTOMERSTATEMENTHEDGEMODE_DBCS As String = "RptCustomerStatementHedgeMode_dbcs.rdlc"
    Private Const RPT_CUSTOMERSTATEMENTHEDGEMODE_CHTDBCS As String = "RptCustomerStatementHedgeMode_CHTdbcs.rdlc"
    Private Const RPT_CUSTOMERSTATEMENTHEDGEMODE_CHSDBCS As String = "RptCustomerStatementHedgeMode_CHSdbcs.rdlc"

    ''' <summary>
    ''' Order history and client position templates, each following the four-file pattern.
    ''' </summary>
    Private Const RPT_ORDERHISTORYREPORT As String = "RptOrderHistory.rdlc"
    Private Const RPT_ORDERHISTORYREPORT_DBCS As String = "RptOrderHistory_dbcs.rdlc"
    Private Const RPT_ORDERHISTORYREPORT_CHTDBCS As String = "RptOrderHistory_CHTdbcs.rdlc"
    Private Const RPT_ORDERHISTORYREPORT_CHSDBCS As String = "RptOrderHistory_CHSdbcs.rdlc"

    Private Const RPT_CLIENTPOSITIONREPORT As String = "RptClientPosition.rdlc"
    Private Const RPT_CLIENTPOSITIONREPORT_DBCS As String = "RptClientPosition_dbcs.rdlc"
    Private Const RPT_CLIENTPOSITIONREPORT_CHTDBCS As String = "RptClientPosition_CHTdbcs.rdlc"
    Private Const RPT_CLIENTPOSITIONREPORT_CHSDBCS As String = "RptClientPosition_CHSdbcs.rdlc"

    ''' <summary>
    ''' Commission and trade detail templates carry an MM prefix in their file names, unlike the
    ''' other reports.
    ''' </summary>
    Private Const RPT_MMCOMMISSIONREPORT As String = "RptMMCommission.rdlc"
    Private Const RPT_MMCOMMISSIONREPORT_DBCS As String = "RptMMCommission_dbcs.rdlc"
    Private Const RPT_MMCOMMISSIONREPORT_CHTDBCS As String = "RptMMCommission_CHTdbcs.rdlc"
    Private Const RPT_MMCOMMISSIONREPORT_CHSDBCS As String = "RptMMCommission_CHSdbcs.rdlc"

    Private Const RPT_MMTRADEDETAILREPORT As String = "RptMMTradeDetail.rdlc"
    Private Const RPT_MMTRADEDETAILREPORT_DBCS As String = "RptMMTradeDetail_dbcs.rdlc"
    Private Const RPT_MMTRADEDETAILREPORT_CHTDBCS As String = "RptMMTradeDetail_CHTdbcs.rdlc"
    Private Const RPT_MMTRADEDETAILREPORT_CHSDBCS As String = "RptMMTradeDetail_CHSdbcs.rdlc"

#End Region

#Region "Members for reporting"

    ''' <summary>
    ''' used in download pdf
    ''' </summary>
    ''' <remarks></remarks>
    Private _bytes As Byte()

#End Region '"Members for reporting"

#Region "Members for custom reporting elements"
    ''' <summary>
    ''' Instance of CustomReportViewerMessages, kept for the ReportViewer's custom message texts.
    ''' </summary>
    Private _customRptViewerMessages As CustomReportViewerMessages
    ''' <summary>
    ''' hold last path used
    ''' </summary>
    ''' <remarks></remarks>
    Private _templatesPath As String
    ''' <summary>
    ''' Status texts, one for the request step and one for report preparation.
    ''' </summary>
    Private _requestStatMsg As String
    Private _prepRptStatMsg As String
    ''' <summary>
    ''' Separate ReportParameter held for the company name, apart from the general list.
    ''' </summary>
    Private _repParamCompanyName As Microsoft.Reporting.WinForms.ReportParameter

#End Region '"Members for custom reporting elements"

#Region "Add'l ref to events"
    ''' <summary>
    ''' Stored delegate instances of the connection's event handler types, so the same delegate
    ''' objects can be passed to both AddHandler and RemoveHandler.
    ''' </summary>
    Private _del As Processing.Connection.ReceivedTradesEventHandler
    Private _delWithError As Processing.Connection.TradeSummaryCompletedWithErrorEventEventHandler
#End Region

    ''' <summary>
    ''' Home currency code, held as a plain string.
    ''' </summary>
    Private _homeCurrency As String
    Private _masterFilledAmt As Double
    ''' <summary>
    ''' Boolean choice of local time over GMT, the same choice the rbnLocalTime and rbnGmt options
    ''' present.
    ''' </summary>
    Private _displayLocalTime As Boolean
    ''' <summary>
    ''' File path for a temporary logo image.
    ''' </summary>
    Private _tempLogoPath As String

End Class
