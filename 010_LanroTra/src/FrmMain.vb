Imports System.Threading
Imports LanroTra.Utilities
Imports LanroTra.Processing
Imports LanroTra.TradeOrderTypes
Imports Nevron.UI.WinForm.Docking
Imports QuickFix.FIX44
Imports LanroTra.Models
Imports GuiStrings = LanroTra.Views.Strings.LanroTra.MainApplicationStrings
Imports LanroTra.DbData
Imports OurForms
Imports OurControls
Imports LanroTra.Utilities.FileSystem
Imports LanroTra.Foundation.Threads
Imports LanroTra.Foundation
Imports LanroTra.Models.Messages.Requests
Imports Nevron.UI.WinForm.Controls
Imports LanroTra.QuickFixConversion
Imports System.Globalization
Imports LanroTra.Models.Enums
Imports LanroTra.Views

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits Utilities.BaseForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents statusOrders As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents submittedtimeOrders As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents updatedtimeOrders As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tenorOrders As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents expirationOrders As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents discretionOrders As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents userIdOrders As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Of the order columns, only this one is a button column. The rest are text cells, so edits or
    ''' clicks there raise no button behaviour.
    ''' </summary>
    Friend WithEvents cancelOrders As Utilities.DataGridViewDisableButtonColumn
    Friend WithEvents orderidOrders As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents idPositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents currencyPositionGrid As HierarchicalGrid.HierarchicalGridImageColumn
    Friend WithEvents amountPositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents vwapPositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents takeProfitRatePositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents stopLossRatePositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents profitlossPositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents profitlosshomePositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents unrealizedPositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents unrealizedhomePositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents unrealizedhomepipPositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents marginreqPositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents accountPositionGrid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents closepositionPositionGrid As Utilities.DataGridViewDisableButtonColumn
    Friend WithEvents protectionPositionGrid As Utilities.DataGridViewDisableButtonColumn

    ''' <summary>
    ''' The fields from here on are not designer controls. They hold runtime state, are created or
    ''' assigned by code, and default to Nothing, False or zero until then.
    ''' </summary>
    Private _chartContainer As ChartHolder
    ''' <summary>
    ''' A System.Threading.Timer raises its callback on a thread-pool thread, not the UI thread, so
    ''' any control touched from that callback must be marshalled with Invoke or BeginInvoke.
    ''' Keeping the timer in a field keeps it reachable so it is not collected, and it keeps firing
    ''' until it is disposed or changed.
    ''' </summary>
    Private _rssTimer As System.Threading.Timer
    ''' <summary>
    ''' These dialog forms are kept as fields so each can be reused. A modeless form closed by the
    ''' user is disposed while the field still points to it, so reuse must check for Nothing and
    ''' IsDisposed before calling Show.
    ''' </summary>
    Private _frmSaveTemplate As frmSaveTemplate
    Private _frmAbout As frmAbout
    Private _frmLogViewer As FrmLogViewer
    Private _frmChangePassword As FrmChangePassword
    Private _frmInstrumentAttributes As FrmInstrumentAttributes
    Private _frmInstrumentBrowser As FrmInstrumentBrowser
    ''' <summary>
    ''' This flag defaults to False, as every Boolean field does in Visual Basic, until code sets
    ''' it.
    ''' </summary>
    Private _passwordExpired As Boolean

    ''' <summary>
    ''' This text equals FormWindowState.Maximized.ToString(), so a stored window-state string can
    ''' be compared with it, or parsed back with the Enum.Parse method, without a separate table.
    ''' The comparison is case-sensitive with the default String equality.
    ''' </summary>
    Private Const WINDOWSTATE_MAXIMIZED As String = "Maximized"

#Region "Member variables"
    ''' <summary>
    ''' True only while a double-clicked headline is opened in the external browser. Like
    ''' _clientSelectorEnabled it starts False.
    ''' </summary>
    Private _viewNewsInBrowser As Boolean
    Private _clientSelectorEnabled As Boolean
    ''' <summary>
    ''' The array is declared without bounds, so it is Nothing until it is assigned or ReDim'd.
    ''' Indexing it before then throws NullReferenceException, and ReDim without Preserve would
    ''' discard any plug-ins already stored.
    ''' </summary>
    Private _plugInstance() As TradeBaseClasses.TraderPlugIn
    Private _pluginIdx As Integer
    ''' <summary>
    ''' This field is an unsigned 32-bit value of the same type as the panel constants below, so
    ''' those flags can be combined into it with Or and no conversion. A value of 0 has no bits set.
    ''' </summary>
    Private _defaultViews As UInt32
#End Region

#Region "Layout variables"
    ''' <summary>
    ''' This is a separate NDockManager instance from dmgMain, so the panels it manages belong to
    ''' its own layout rather than to the main window's.
    ''' </summary>
    Friend WithEvents dmgChartContainer As Nevron.UI.WinForm.Docking.NDockManager

#End Region


#Region "Reports"
    ''' <summary>
    ''' There is one FrmReports field per report kind, so each report window is held and reused
    ''' independently. The same Nothing and IsDisposed rule applies as for the dialog forms above.
    ''' </summary>
    Private _dt As FrmReports
    Private _accountInfo As FrmReports
    Private _custStat As FrmReports
    Private _orderHistoryRpt As FrmReports
    Private _mmClientPositionRpt As FrmReports
    Private _mmTradeDetailRpt As FrmReports
    Private _mmCommissionRpt As FrmReports
#End Region

#Region "Others"
    Private _clientManager As frmClientManager
    ''' <summary>
    ''' Each panel constant is a distinct single bit, so the constants can be combined with Or and
    ''' tested with And without overlap. For example, ACCOUNT_INFO_PANEL Or POSITIONS_PANEL is
    ''' &amp;H10 Or &amp;H20 = &amp;H30, and &amp;H30 And DONE_ORDERS_PANEL is 0, so that panel is
    ''' not included.
    ''' </summary>
    Private Const NEWS_HEADLINES_PANEL As UInt32 = &H1
    Private Const NEWS_SUMMARY_PANEL As UInt32 = &H4
    Private Const CHART_PANEL As UInt32 = &H8
    Private Const ACCOUNT_INFO_PANEL As UInt32 = &H10
    Private Const POSITIONS_PANEL As UInt32 = &H20
    Private Const DONE_ORDERS_PANEL As UInt32 = &H40
    Private Const ALERTS_PANEL As UInt32 = &H80
    Private Const CLOSED_POSITIONS_PANEL As UInt32 = &H200
    Private Const ORDERS_PANEL As UInt32 = &H400
    Private Const SUMMARY_PANEL As UInt32 = &H800
    ''' <summary>
    ''' This is declared as a Double, so fractional values are allowed. The other constants in this
    ''' region are integral.
    ''' </summary>
    Private Const DISPLAY_THROTTLE_TIME As Double = 1.0
    ''' <summary>
    ''' Like the other String fields here, _selloutInfo is Nothing, not an empty string, until
    ''' assigned. Calling an instance method on it before then throws.
    ''' </summary>
    Private _selloutInfo As String

    ''' <summary>
    ''' An enum field starts at that enum's zero value until assigned, so its first reading depends
    ''' on how ConnectionStatusType is defined.
    ''' </summary>
    Private _connectStatus As ConnectionStatusType
    ''' <summary>
    ''' Windows reports one mouse-wheel notch as a MouseEventArgs.Delta of 120, with a negative
    ''' value when the wheel is turned toward the user. Finer wheels send smaller parts, so a
    ''' running total divided by 120 gives whole notches; for example, 40 + 40 + 40 = 120 is one
    ''' notch.
    ''' </summary>
    Private Const WHEEL_DELTA As Integer = 120

    ''' <summary>
    ''' Hashtable is non-generic, so keys and values come back as Object and must be cast. Reading a
    ''' missing key returns Nothing rather than throwing, Add with a duplicate key throws
    ''' ArgumentException, and assigning through the indexer overwrites.
    ''' </summary>
    Private _extraMenuLinks As Hashtable

    ''' <summary>
    ''' This is a one-character String rather than a Char, so it can be passed directly to String
    ''' methods that take a String argument.
    ''' </summary>
    Private Const RESOURCEINDICATOR As String = "@"

    ''' <summary>
    ''' The Double defaults to 0.0 until a margin value is stored. This is separate from the
    ''' MarginInfo held in _currentUserMarginInfo.
    ''' </summary>
    Private _usedMargin As Double
    Private _frmKeyBoardTrading As frmKeyboardTrading
#End Region

    ''' <summary>
    ''' Both presenter fields are Nothing until created, so calls through them before then throw.
    ''' </summary>
    Private _newsGridPreseneter As NewsGridPresenter
    Private _calendarPresenter As CalendarPresenter

    ''' <summary>
    ''' Holds quotes and resets screen at proper times
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _instrumentContainer As InstrumentContainerCtrl

    ''' <summary>
    ''' This is an ordinary field, unlike the ReadOnly _instrumentContainer above, so it can be
    ''' replaced after construction.
    ''' </summary>
    Private _instrumentGridCtrl As InstrumentGridCtrl


    ''' <summary>
    ''' The selected-item text starts as Nothing. Comparing it with = treats Nothing and an empty
    ''' string as equal in Visual Basic, whereas String.Equals does not.
    ''' </summary>
    Private _dgSelectedItem As String

    Private _disclaimer As String    'context variable with text that we will display as an alert
    Private _disclaimerShown As Boolean    'Flag to indicate we've shown it once   

    ''' <summary>
    ''' The cached string format used to format all currency values. 
    ''' </summary>
    Private _currencyFormatPattern As String

    ''' <summary>
    ''' The user margin information that has been received and processed. {get/set}
    ''' </summary>
    Private _currentUserMarginInfo As MarginInfo

    ''' <summary>
    ''' These are plain ToolStripItem references, not WithEvents fields, so Handles cannot target
    ''' them. Their Click handlers must be attached with AddHandler, and removed with RemoveHandler
    ''' if the items are replaced.
    ''' </summary>
    Private _ctxLoadTemplate As ToolStripMenuItem
    Private _ctxSaveTemplate As ToolStripItem
    Private _ctxDeleteTemplate As ToolStripItem


    ''' <summary>
    ''' This field is not WithEvents, so it cannot carry Handles clauses. It only refers to an
    ''' NCommand, and it is Nothing until one is assigned.
    ''' </summary>
    Private _CmdOneClickSelected As Nevron.UI.WinForm.Controls.NCommand
End Class
