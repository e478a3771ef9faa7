Imports TradeBaseClasses
Imports TradeBaseClasses.Displayer
Imports Utilities
Imports Utilities.BaseOrderType
Imports OurControls
Imports Views
Imports Models
Imports Foundation
Imports System.Windows.Forms
Imports System.Linq
Imports Nevron.UI.WinForm.Controls

Public Class ClsTradeDisplayManager
    Inherits TradeDisplayMgr
    Implements IPresenter

    ''' <summary>
    ''' Cap on open notification pop-ups; ShowNotificationPossibly compares it against the
    ''' zero-based index that ArrayList.Add returns, so the list is trimmed once it would hold
    ''' MaxNotifications + 2 entries.
    ''' </summary>
    Private Const OFFSET As Integer = 5
    Private Const MaxNotifications As Integer = 25 'limit to the number of notification boxes that will stack up, so that something doesn't get overrun
    '###################################################################################################################################################
    '#   First lots of plumbing to
    '###################################################################################################################################################
    Private _notifications As ArrayList
    ''' <summary>
    ''' Cache of chart series keyed by SeriesType.GetHashName, so a series with the same key is
    ''' built once and then shared by every chart that asks for it; always accessed through a
    ''' Hashtable.Synchronized wrapper.
    ''' </summary>
    Private _chartSeriesHash As Hashtable
    ''' <summary>
    ''' Keys of notifications already shown, built in AlreadyDisplayed; entries are only ever
    ''' added, so a key that is seen once suppresses every later pop-up with the same key.
    ''' </summary>
    Private _notificationsShown As ArrayList
    Private Shared _clsTradeDisplayManager As ClsTradeDisplayManager
    Private _stockChartXPanel As Short
    ''' <summary>
    ''' Created in the constructor.
    ''' </summary>
    Dim _unsynchronizedPositions As ArrayList
    Private Const SHOW As Integer = 1
    Private Const HIDE As Integer = 0
    Private Const RemoveAllOrders As String = "REMOVE_ALL_ORDERS"

    Friend WithEvents dgvResearch As DataGridView
    ''' <summary>
    ''' Text of the "new chart" menu entry; it is reloaded in ChangeLanguage so that GetChart
    ''' and PopulateChartContextMenu always compare against the current language's text.
    ''' </summary>
    Private ChartToNew As String = My.Resources.newchart

    '#################################################
    '# Log writing 
    '#################################################
    Dim _write As Boolean = False


    Private _NDockingToolbarExtraItems As NDockingToolbar
Private _attributeschangeddel As AttributeChangedDel
''' <summary>
''' Bit mask of graphable types to draw, checked in IsRegistered; it is reset by
''' UnregisterAllGraphables and extended by RegisterGraphableType.
''' </summary>
Private _registeredObjects As UInt32
''' <summary>
''' Currencies from the last SetLayout call, kept so that ShowAvailableCurrenciesFromLayout
''' can be called again later; until SetLayout runs it is Nothing and that method does
''' nothing.
''' </summary>
Private _layoutCurrencies As IEnumerable(Of String)
Private _chartPackageToUse As chartControls
Private _controlpressed As Boolean
    ''' <summary>
    ''' Per-underlying store of every order arrow, execution marker and VWAP line, so that any
    ''' chart showing that underlying can redraw or hide them.
    ''' </summary>
    Private Shared _graphables As Dictionary(Of String, List(Of Graphable))

''' <summary>
''' Maps toolbar button text to its image file; the key check in AddToolBarItem stops the
''' same text from being added twice.
''' </summary>
Private _extraItems As New Hashtable


''' <summary>
''' Callback registered with the attributes model in the constructor; a change to the
''' Language attribute reloads the language on every chart, and a change to the Theme
''' reapplies the look and feel. Any other attribute is ignored.
''' </summary>
Private Sub AttributesChanged(ByVal attr As String)
If attr.Equals(WhiteLabelSupport.DataBaseItem.LANGUAGE.ToString) Then
ChangeLanguage()
ElseIf attr.Equals(WhiteLabelSupport.DataBaseItem.THEME.ToString) Then
ThemeChanged()
End If
End Sub

''' <summary>
''' Wires the manager to the shared chart container (chart selected and chart closed), to
''' broadcast messages from the engine and to white-label attribute changes. If any step
''' throws, the error is shown and logged, and the handlers that come after the failing step
''' are never attached.
''' </summary>
Public Sub New()
Try

' Only the VE chart package is used; AddChart always creates a VeChart whatever
' this field holds.
_chartPackageToUse = chartControls.VE
_graphables = New Dictionary(Of String, List(Of Graphable))

_notifications = New ArrayList
_chartSeriesHash = New Hashtable
_notificationsShown = New ArrayList
_unsynchronizedPositions = New ArrayList

            AddHandler clsGlobalConfig.ChartContainer.ChartSelectedEvent, AddressOf ChartPanelActivated
            AddHandler clsGlobalConfig.ChartContainer.ChartClosedEvent, AddressOf ChartClosed

            'for broadcasts
            AddHandler ClsGlobalConfig.QuickFixEngine.BroadCastMessageEvent, AddressOf ReceivedBroadcast
'for white label attributes change
_attributeschangeddel = New AttributeChangedDel(AddressOf AttributesChanged)
ClsGlobalConfig.AttributesModel.RegisterForAttributes(Me, _attributeschangeddel)
        Catch ex As Exception
            Utilities.Utils.Msgbox("Creating Trade Display Manager Failed.  Error: " & ex.Message, MsgBoxStyle.OkOnly, My.Resources.defaulterrortitle, "", Nothing)
            logger.AddLine(logger.MessageType.Exception, "Exception in clsTradeDisplayManager/New: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Public Property ExtraItemsToolBar() As NDockingToolbar
        Get
            Return _NDockingToolbarExtraItems
        End Get
        Set(ByVal value As NDockingToolbar)
            _NDockingToolbarExtraItems = value
        End Set
    End Property

    Private Enum chartControls
        STOCKCHARTX = 1
        VE = 2
    End Enum

    ''' <summary>
    ''' Reading this property has a side effect: when the container has no active chart, a new
    ''' chart built from info is created and made active. The result is therefore never Nothing
    ''' unless AddChart itself fails.
    ''' </summary>
    Private ReadOnly Property ActiveChart(Optional ByVal info As ChartInfo = Nothing) As Displayer
        Get
            If clsGlobalConfig.ChartContainer.ActiveChart Is Nothing Then
                clsGlobalConfig.ChartContainer.ActiveChart = AddChart(info) 'if no active chart then one must be created
            End If

            Return clsGlobalConfig.ChartContainer.ActiveChart
        End Get
    End Property

    Public ReadOnly Property ChartPanel() As Short
        Get
            Return _stockChartXPanel
        End Get
    End Property

''' <summary>
''' On first access for an underlying, an empty list is created and stored, so callers can
''' enumerate or add without checking for a missing key. RemoveGraphable relies on this
''' because it indexes _graphables directly.
''' </summary>
Public ReadOnly Property Graphables(ByVal underlying As String) As List(Of Graphable)
Get
If Not _graphables.ContainsKey(underlying) Then
	_graphables(underlying) = New List(Of Graphable)
End If
Return _graphables(underlying)
End Get
End Property

Public Property ControlPressed() As Boolean
Get
Return _controlpressed
End Get
Set(ByVal value As Boolean)
_controlpressed = value
End Set
End Property

''' <summary>
''' Resets the registration mask to exactly the configured chart objects, asks every open
''' chart to refresh through PropertyChanged, and then records that set as the one
''' previously drawn.
''' </summary>
Public Sub ChangeChartObjectRegistration()
UnregisterAllGraphables()
RegisterGraphableType(ClsGlobalConfig.ChartObjectsToDisplay)
Dim disp As Displayer
For Each disp In clsGlobalConfig.ChartContainer.Charts()
disp.PropertyChanged()
Next
ClsGlobalConfig.PreviouslyDrawnObjects = ClsGlobalConfig.ChartObjectsToDisplay
End Sub

''' <summary>
''' TradeUpdate is attached to the trade manager's order-updated event, so every order
''' change from that manager flows into the chart drawing below.
''' </summary>
Public Sub AddTradeManagerToDisplay(ByRef tradeMgr As ClsTradeManager)
        AddHandler tradeMgr.OrderUpdatedEvent, AddressOf TradeUpdate
    End Sub

''' <summary>
''' Re-enters itself on the UI thread through DelegateForm when called from another thread.
''' The currency keys are read before the marshal, on the calling thread. Layout currencies
''' the client cannot trade are skipped, and the layout order is kept.
''' </summary>
Public Sub ShowAvailableCurrenciesFromLayout()
Dim availableCurrencies = ClsGlobalConfig.ClientManager.ActiveClient.AvailableCurrencies.Keys
If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
Dim d As New AddCurrenciesToLayoutDelegate(AddressOf ShowAvailableCurrenciesFromLayout)
ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {})
Else
If _layoutCurrencies Is Nothing Then
	Return
End If
Dim intersectedCurrencies = _layoutCurrencies.Where(Function(currency) availableCurrencies.Contains(currency))
For Each currency As String In intersectedCurrencies
	' A currency that is already viewed only gets its tile added again; any other
	' currency is added to the viewed-instruments model instead.
	If ClsGlobalConfig.InstrumentViewedModel.ViewedInstruments.Contains(currency) Then
		ClsGlobalConfig.InstrumentContainerPresenter.AddTile(currency)
	Else
		ClsGlobalConfig.InstrumentViewedModel.Add(Nothing, currency)
	End If
Next
End If


End Sub

''' <summary>
''' Restores a saved layout in two phases: first the instrument tiles, with SetActive on the
''' container disabled so that adding tiles does not switch panels, then one chart per
''' ChartInfo. Any exception is logged and the remaining steps are skipped.
''' </summary>
Public Sub SetLayout(ByVal info As LayoutInfo)
Dim curr As InstrumentModel
Dim layoutPanel As String
Try
ClsGlobalConfig.InstrumentContainerPresenter.EnableSetActive = False
_layoutCurrencies = info.displayedCurrencies
ShowAvailableCurrenciesFromLayout()
Foundation.Utils.WriteToConsole("SetLayout3: Add charts", _write)

ClsGlobalConfig.InstrumentContainerPresenter.EnableSetActive = True
' Clearing the active panel guarantees that the first SetActive call below is not
' cut short by its early return, which only happens while an active panel is set.
ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel = Nothing
Dim count As Integer = 0
' Charts are restored only when the layout names an active currency and shows at
' least one currency; otherwise only the tiles are restored.
If Not String.IsNullOrEmpty(info.activeCurrency) AndAlso info.displayedCurrencies.Count > 0 Then
	For Each chartinfo As ChartInfo In info.chartInfo
		curr = ClsGlobalConfig.InstrumentModelManager.GetCurrency(chartinfo.name)
		If curr IsNot Nothing Then
			' The first chart reuses the active chart (or creates one) through an
			' empty title. Every later chart passes ChartToNew, which GetChart
			' treats as a new chart unless an open chart carries that title.
			' Because count also grows for unsupported currencies, if the first
			' entry is unsupported the second one still opens a new chart.
			If count > 0 Then
				layoutPanel = ChartToNew
				SetActive(chartinfo.name, layoutPanel, chartinfo)
			Else
				layoutPanel = ""
				SetActive(chartinfo.name, layoutPanel, chartinfo)
			End If
		Else
			logger.AddLine(logger.MessageType.Exception, "Currency : " & chartinfo.name & " not supported")
		End If
		count += 1
	Next
	' The saved active currency is reapplied only if the loop actually activated
	' some panel.
	If ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel IsNot Nothing AndAlso
			Not String.IsNullOrEmpty(info.activeCurrency) Then
		ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel = info.activeCurrency
	End If
End If
Foundation.Utils.WriteToConsole("SetLayout4:", _write)
Catch ex As Exception
logger.AddLine(logger.MessageType.Exception, "Exception in clsTradeDisplayManager/SetLayout: " & ex.Message & vbCrLf & ex.StackTrace)
End Try
End Sub


'###################################################################################################################################################
'#   Pipe, from trade, to chart stuff.  
'###################################################################################################################################################

Public Sub TradeUpdate(ByVal order As BaseOrderType, ByVal exec As Char)
' When drawing is minimised, no chart or activity-log update happens for any order
' change.
If Foundation.Utils.MinimizeDrawing Then Exit Sub
If exec = QuickFix.ExecType.PENDING_NEW Then
Exit Sub
End If
If order.OpenOrder Then
logger.AddLineToActivity(logger.MessageType.OpenOrderStatus, order.ToLoggableString(My.Resources.openorderstatus))
Else
logger.AddLineToActivity(logger.MessageType.OpenOrderStatus, order.ToLoggableString(My.Resources.executionstatus))
End If

' Only limit, stop and stop-limit orders have arrows. A closed order loses its arrow,
' status "0" adds one, and status "5" removes and re-adds it so the arrow is redrawn
' from the order's current price.
Select Case order.OrderType
Case BaseOrderType.LimitOrder, BaseOrderType.StopOrder, BaseOrderType.StopLimitOrder
	If order.IsClosed Then
		RemoveOrderFromChart(order)
	ElseIf order.OrdStatus = QuickFix.OrdStatus.[NEW] Then
		AddOrderToChart(order)
	ElseIf order.OrdStatus = QuickFix.OrdStatus.REPLACED Then
		RemoveOrderFromChart(order)
		AddOrderToChart(order)
	End If
Case Else
	'do nothing
End Select
' Statuses "2" and "1" carry a fill. Fills flagged as status reports are not drawn, so
' a replayed report does not add a second marker; any error while reading the fill is
' logged and swallowed.
If order.OrdStatus = "2" OrElse order.OrdStatus = "1" Then
Try
	If Not order.CurrentFill("").IsStatusReport Then
		AddExecution(order.CurrentFill("").TransactTime, order.CurrentFill("").Price, order.CurrencyPair, order.CxOrderID, CType(order.CurrentFill("").BuySell, QuickFixEngineConstants.SideType), CType(order.CurrentFill("").Size, UInt64))
	End If
Catch ex As Exception
	logger.AddLine(logger.MessageType.Exception, "Exception in clsTradeDisplayManager/TradeUpdate: " & ex.Message & vbCrLf & ex.StackTrace)
End Try
End If
End Sub

''' <summary>
''' If bit 128 is set in the mask, every type counts as registered. Otherwise every bit of
''' type must be set: for example, with mask 5 (binary 101), type 4 gives 5 And 4 = 4, so it
''' returns True, while type 6 gives 4, which is not 6, so it returns False.
''' </summary>
Public Function IsRegistered(ByVal type As Displayer.GraphTypes) As Boolean
If (_registeredObjects And 128UL) = 128UL Then
Return True
Else
Dim ret As Boolean = (_registeredObjects And type) = type
Return ret
End If
End Function

Public Sub UnregisterAllGraphables()
_registeredObjects = 0
End Sub

''' <summary>
''' Registration only adds bits; UnregisterAllGraphables is the only way to clear them.
''' </summary>
Public Sub RegisterGraphableType(ByVal types As UInt32)
_registeredObjects = _registeredObjects Or types
End Sub

''' <summary>
''' Builds a VeChart from the optional saved ChartInfo and adds it to the shared container
''' before returning it.
''' </summary>
Private Function AddVeChart(Optional ByVal info As ChartInfo = Nothing) As displayer
Dim chart As New com.obmelor.charting.VeChart(info)
        clsGlobalConfig.ChartContainer.AddChart(chart)
Return chart
End Function

''' <summary>
''' New charts start with MultiChart off; GetChart then sets it from ControlPressed.
''' </summary>
Private Function AddChart(Optional ByVal info As ChartInfo = Nothing) As Displayer
Dim ret = AddVeChart(info)
ret.MultiChart = False
Return ret
End Function

''' <summary>
''' The menu starts with the new-chart entry only while the number of open charts is below
''' the white-label maximum, followed by one "chart to &lt;title&gt;" entry per open chart.
''' GetChart strips that prefix again to find the chart the user picked.
''' </summary>
Public Overrides Sub PopulateChartContextMenu(ByRef cms As ContextMenuStrip)
Dim allSeries As List(Of Displayer) = clsGlobalConfig.ChartContainer.Charts
cms.Items.Clear()
Dim value As Integer = WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.ThemeItem.CHART_MAXIMUM_SHOWN, WhiteLabelSupport.WhitelabelSection.Grid, 0)
If allSeries.Count < value Then
cms.Items.Add(ChartToNew)
End If
Dim pName As String
Dim chart As Displayer
'now cycle thru the available series so that we can select one for replacement.
For Each chart In allSeries
pName = chart.Title(True)
cms.Items.Add(My.Resources.chartto & " " & pName)
Next
End Sub

''' <summary>
''' Renumbers every chart in container order (Id 0, 1, 2 and so on) and gives charts that
''' share a title an instance number in order of appearance. For example, for titles A, B, A
''' the instance numbers are 0, 0 and 1, because the inner loop leaves InstanceNumber at the
''' size of that title's list minus one.
''' </summary>
Private Sub RenameChartsPossibly()
Dim counter As New Hashtable
Dim allSeries As List(Of Displayer) = clsGlobalConfig.ChartContainer.Charts
Dim i As Integer = 0
For Each chart In allSeries
chart.Id = i
i = i + 1
Dim str As String = chart.Title(False)
Dim arrayL As ArrayList
If counter.Item(str) Is Nothing Then
	counter.Item(str) = New ArrayList
End If
arrayL = counter.Item(str)
arrayL.Add(chart)
Dim j As Integer = 0
For Each ch As Displayer In arrayL
	chart.InstanceNumber = j
	j = j + 1
Next
Next
End Sub

''' <summary>
''' Only matters when the closed currency was the active panel: the active panel then moves
''' to the underlying of whichever chart the container now has active, or is cleared if no
''' chart is left.
''' </summary>
Public Sub ChartClosed(ByVal ccy As String)
If ccy = clsGlobalConfig.InstrumentContainerPresenter.ActivePanel Then
If clsGlobalConfig.ChartContainer.ActiveChart IsNot Nothing Then
	clsGlobalConfig.InstrumentContainerPresenter.ActivePanel = clsGlobalConfig.ChartContainer.ActiveChart.DrawnSeries.Underlying
Else
	clsGlobalConfig.InstrumentContainerPresenter.ActivePanel = Nothing
End If
End If
End Sub

''' <summary>
''' Keeps the instrument panel in step with chart selection by activating the underlying of
''' the chart the user selected.
''' </summary>
Private Sub ChartPanelActivated(ByVal disp As Displayer)
clsGlobalConfig.InstrumentContainerPresenter.ActivePanel = disp.DrawnSeries.Underlying
End Sub

''' <summary>
''' Marshals to the UI thread through DelegateForm when needed, then shows the broadcast
''' subject and body in a non-modal information window. origtime is not used for display.
''' </summary>
Public Sub ReceivedBroadcast(ByVal origtime As String, ByVal subject As String, ByVal body As String)
If clsGlobalConfig.DelegateForm IsNot Nothing AndAlso clsGlobalConfig.DelegateForm.InvokeRequired Then
Dim d As New ReceivedBroadcastDel(AddressOf ReceivedBroadcast)
clsGlobalConfig.DelegateForm.Invoke(d, New Object() {origtime, subject, body})
Else

Dim msg As New frmMessage(subject, body, MsgBoxStyle.Information, "", Nothing, False)
msg.Show()
End If
End Sub

    'this is the main trigger to start a drawing on the chart.
Public Sub SetActive(ByRef instr As String, Optional ByVal chartTitle As String = "",
			 Optional ByVal info As ChartInfo = Nothing)
        ' Skips redrawing when a panel is active, the instrument is the same one, and no
        ' target chart title is given; a non-empty title always forces a draw, even for the
        ' same instrument.
        If clsGlobalConfig.InstrumentContainerPresenter.ActivePanel IsNot Nothing AndAlso
                instr IsNot Nothing AndAlso Not (IsAdifferentChart(instr, chartTitle)) Then
            Return
        End If
        ' Passing Nothing as the instrument closes the active chart instead of drawing.
        If instr Is Nothing Then
            If clsGlobalConfig.ChartContainer.ActiveChart IsNot Nothing Then
                clsGlobalConfig.ChartContainer.ActiveChart.Close(False)
            End If
        Else
            clsGlobalConfig.InstrumentContainerPresenter.ActivePanel = instr
            DrawChart(instr, chartTitle, info)
        End If
    End Sub

''' <summary>
''' Returns True when instr differs from the active panel; for the same instrument it
''' returns True only when a target chart title is supplied.
''' </summary>
Private Function IsAdifferentChart(ByRef instr As String, ByVal chartTitle As String) As Boolean

If Not instr.Equals(clsGlobalConfig.InstrumentContainerPresenter.ActivePanel) Then
Return True
Else
If String.IsNullOrEmpty(chartTitle) Then
	Return False
Else
	Return True
End If
End If
End Function

    ''' <summary>
    ''' Matching is by substring of the full chart title, so any chart whose title contains
    ''' instr is closed. Charts are collected first and closed afterwards, because closing a
    ''' chart takes it out of the container's list that the first loop reads by index.
    ''' </summary>
    Public Sub RemoveAssociatedCharts(ByVal instr As String)
        Dim charts As List(Of Displayer) = clsGlobalConfig.ChartContainer.Charts
        Dim chartsToDelete As New ArrayList
        For i As Integer = 0 To charts.Count - 1
            Dim disp As Displayer = charts.Item(i)
            'this needs to happen here so that it closes the window, and removes it from the windows manager.  
            If disp.Title(True).Contains(instr) Then
                chartsToDelete.Add(disp)
            End If
        Next
        For Each disp As Displayer In chartsToDelete
            disp.Close(False)
        Next
    End Sub

    ''' <summary>
    ''' Picks the target chart through GetChart and makes it active. The series' interval and
    ''' time type come from the saved ChartInfo when one is restored, and otherwise from the
    ''' chart's current settings. The series is then fetched or created through the shared
    ''' cache, drawn, and all charts are renumbered.
    ''' </summary>
    Public Sub DrawChart(ByVal ccy As String, Optional ByVal chartTitle As String = "", Optional ByVal info As ChartInfo = Nothing)
        Dim interval As Integer
        Dim timeType As TimeIncrement
        Dim ser As New SeriesType(ccy, Nothing)

        clsGlobalConfig.ChartContainer.ActiveChart = GetChart(chartTitle, info)
Dim tempseries As SeriesType
        If clsGlobalConfig.ChartContainer.ActiveChart IsNot Nothing Then
            If info Is Nothing Then
                interval = clsGlobalConfig.ChartContainer.ActiveChart.TimeInterval
                timeType = clsGlobalConfig.ChartContainer.ActiveChart.TimeType
            Else
                interval = info.interval
                timeType = info.type
            End If
ser.DataInterval = interval
ser.TimeType = timeType

            ' AddDisplayable may return a cached series in place of ser, or Nothing when the
            ' currency is unknown; whatever it returns is what gets drawn.
            tempseries = AddDisplayable(ser)

            Foundation.Utils.WriteToConsole("SetActive1:", _write)
            clsGlobalConfig.ChartContainer.Draw(ccy, tempseries)
            Foundation.Utils.WriteToConsole("SetActive2:", _write)
            RenameChartsPossibly()
        End If
    End Sub

    Private Sub ChangeLanguage()
        Dim disp As Displayer
        For Each disp In clsGlobalConfig.ChartContainer.Charts()
            disp.ChangeLanguage()
        Next
        ChartToNew = My.Resources.newchart
    End Sub

    Private Sub ThemeChanged()
        If Not clsGlobalConfig.ChartContainer Is Nothing Then
            Dim disp As Displayer
            For Each disp In clsGlobalConfig.ChartContainer.Charts()
                disp.InitLookAndFeel()
            Next
        End If
    End Sub

    ''' <summary>
    ''' An empty title means the active chart, which is created if none exists. Otherwise the
    ''' "chart to " prefix from the context menu is removed and the title is matched against
    ''' each chart's full title. When nothing matches, a new chart is created. In every case
    ''' MultiChart follows ControlPressed, except for a newly created chart in the titled
    ''' branch, which keeps AddChart's False.
    ''' </summary>
    Private Function GetChart(ByVal chartTitle As String, Optional ByVal info As ChartInfo = Nothing) As Displayer
        If String.IsNullOrEmpty(chartTitle) Then
            Dim newchart = ActiveChart(info)
            newchart.MultiChart = ControlPressed
            Return newchart
        Else
            Dim allSeries As List(Of Displayer) = clsGlobalConfig.ChartContainer.Charts
            Dim ultimateChart As Displayer = Nothing
            If chartTitle.IndexOf(My.Resources.chartto & " ") <> -1 Then
                chartTitle = chartTitle.Replace(My.Resources.chartto & " ", String.Empty)
            End If
            For Each chart In allSeries
                If chartTitle.Equals(chart.Title(True)) Then
                    chart.MultiChart = ControlPressed
                    Return chart
                End If
            Next
            ultimateChart = AddChart(info)
            Return ultimateChart
        End If
    End Function

''' <summary>
''' Returns the cached series when one with the same hash name exists, discarding the ser
''' passed in. Otherwise it sets the pip location and the data source from the currency's
''' model and caches ser. It returns Nothing, without caching, when the underlying has no
''' currency model.
''' </summary>
Public Function AddDisplayable(ByVal ser As SeriesType) As SeriesType
Dim hashName As String = SeriesType.GetHashName(ser)
Dim chartSeriesHash As Hashtable = Hashtable.Synchronized(_chartSeriesHash)

If chartSeriesHash.Contains(hashName) Then
ser = chartSeriesHash(hashName)
Else
'before we create a datasource, we need to have curr for that ccy
Dim ccy As InstrumentModel = clsGlobalConfig.InstrumentModelManager.GetCurrency(ser.Underlying)
If ccy Is Nothing Then
	logger.AddLine(logger.MessageType.Exception, " clsTradeDisplayManager/AddDisplayable: can not retrieve currency info for & " & ser.Underlying)
	Return Nothing
End If

ser.NumberOfPips = ccy.PipLocation
ser.DataSource = GetDataSource(ser)
Hashtable.Synchronized(_chartSeriesHash).Add(hashName, ser)
End If
Return ser
End Function

''' <summary>
''' Replaces series with the cached instance when there is one and returns False. Otherwise
''' it subscribes live series when subscribe is set, builds the series through
''' AddDisplayable, and returns True. The ByRef series may come back as Nothing if the
''' currency is unknown.
''' </summary>
Public Overrides Function GetSeries(ByRef series As SeriesType, Optional ByVal subscribe As Boolean = True) As Boolean
Dim hashName As String = SeriesType.GetHashName(series)
Dim addedtodb As Boolean = False
Dim chartSeriesHash As Hashtable = Hashtable.Synchronized(_chartSeriesHash)
If chartSeriesHash.Contains(hashName) Then
series = chartSeriesHash(hashName)
Else
Dim ccy As CurrencyItem = Nothing
If series.Live Then
	If subscribe Then
		ccy = clsGlobalConfig.InstrumentModelManager.Subscribe(series.Underlying, Nothing)
	End If
End If
            series = AddDisplayable(series)
addedtodb = True
End If

Return addedtodb
End Function

    Public Sub AddOrderToChart(ByRef order As BaseOrderType)
        'need to test if order object exists in list.  if it does, then it should be modified.  the actual graph itself should 
        'have a modified flag set at this point.
        Dim ag As New ArrowGraphable()

        ' Limit orders are placed at the limit price, while stop and stop-limit orders use the
        ' stop price; other order types keep the default price.
        Select Case order.OrderType
            Case BaseOrderType.LimitOrder
                ag.Price = order.LimitPrice
            Case StopOrder, StopLimitOrder
                ag.Price = order.StopPrice
        End Select
        ag.Order = order
        ag.Side = order.Side

' The client order id is the key that RemoveOrderFromChart later uses to find this
' arrow.
ag.Name = order.ClientOrderId
ag.TimeStamp = order.SubmittedTime
        ag.OrderType = order.OrderType
        ' The arrow is stored before it is drawn, so charts opened later can redraw it through
        ' DrawGraphables; it is drawn on every open chart that shows the order's currency
        ' pair.
        AddGraphable(ag, order.CurrencyPair)

        Dim disp As Displayer
        For Each disp In clsGlobalConfig.ChartContainer.Charts()
            If disp.DrawnSeries.Underlying = order.CurrencyPair Then
                disp.DrawArrow(ag)
            End If
        Next
    End Sub

''' <summary>
''' Stores an execution marker for the underlying and draws it on every chart of that
''' underlying. The time is converted to local time, so IsExpiredExecution later converts it
''' back to UTC before comparing hours.
''' </summary>
Public Sub AddExecution(ByVal executionDate As DateTime, ByVal price As Double, ByVal underlying As String, ByVal orderName As String, ByVal buySell As QuickFixEngineConstants.SideType, ByVal size As UInt64)
Dim ag As New ExecutionGraphable()
ag.Price = price
ag.Side = buySell
ag.TimeStamp = executionDate.ToLocalTime
        ag.Name = orderName
        ag.Size = size
        AddGraphable(ag, underlying)
        Dim disp As Displayer
        For Each disp In clsGlobalConfig.ChartContainer.Charts()
            If disp.DrawnSeries.Underlying = underlying Then
                disp.DrawExecution(ag)
            End If
        Next

    End Sub

''' <summary>
''' Hides the stored graphables on every chart. On rollover only expired executions are
''' hidden; the store itself is left untouched here.
''' </summary>
Public Sub ClearChart(ByVal isrollover As Boolean)
Dim disp As Displayer
For Each disp In clsGlobalConfig.ChartContainer.Charts()
HideGraphables(disp, disp.DrawnSeries.Underlying, isrollover)
Next
End Sub

''' <summary>
''' The sign of the amount chooses the side and its absolute value is the size; for example,
''' an amount of -150000 gives a short line of size 150000, and an amount of 0 counts as
''' short. Errors are logged and swallowed.
''' </summary>
Public Sub AddVwapLine(ByVal pi As positionItem)
Try
Dim side As PositionType = If(pi.Amount > 0, Utilities.PositionType.Long, Utilities.PositionType.Short)
Dim vwapgraph As New VwapGraphable(CULng(Math.Abs(pi.Amount)), pi.PositionId, side)
vwapgraph.Name = pi.PositionId
            vwapgraph.Rate = Convert.ToDouble(pi.Vwap)
            AddGraphable(vwapgraph, pi.Currency)
Dim disp As Displayer
For Each disp In clsGlobalConfig.ChartContainer.Charts()
	If disp.DrawnSeries.Underlying = pi.Currency Then
		disp.DrawVWAP(vwapgraph)
	End If
Next
Catch ex As Exception
logger.AddLine(logger.MessageType.Exception, "Exception in clsTradeDisplayManager/AddVwapLine: " & ex.Message & vbCrLf & ex.StackTrace)
End Try
End Sub

''' <summary>
''' Finds the VWAP line whose name is the position id, matching the exact type only, so
''' subclasses are ignored. If several match, the last one wins. That line is hidden on each
''' chart of the currency and then dropped from the store.
''' </summary>
Public Sub RemoveVwapLine(ByVal pi As positionItem)
Dim vwap As VwapGraphable = Nothing

For Each graph In Graphables(pi.Currency)
If graph.GetType Is GetType(VwapGraphable) AndAlso
  graph.Name = pi.PositionId Then
	vwap = CType(graph, VwapGraphable)
End If
Next

If vwap IsNot Nothing Then
Dim disp As Displayer
For Each disp In clsGlobalConfig.ChartContainer.Charts()
	If disp.DrawnSeries.Underlying = pi.Currency Then
		disp.HideVWAP(vwap)
	End If
Next
RemoveGraphable(vwap, pi.Currency)
End If
End Sub

''' <summary>
''' Arrows are matched by client order id. An order whose client order id is the
''' REMOVE_ALL_ORDERS marker hides every arrow for its currency pair.
''' </summary>
Private Sub RemoveOrderFromChart(ByRef order As BaseOrderType)
Dim ag As Graphable
Dim toRemove As New List(Of Graphable)
For Each ag In Graphables(order.CurrencyPair)
If ag.Name = order.ClientOrderId _
  Or (order.ClientOrderId.Equals(RemoveAllOrders) And ag.GetType() Is GetType(ArrowGraphable)) Then
	Dim disp As Displayer
	For Each disp In clsGlobalConfig.ChartContainer.Charts()
		If disp.DrawnSeries.Underlying = order.CurrencyPair Then
			disp.HideArrow(CType(ag, ArrowGraphable))
		End If
	Next
	toRemove.Add(ag)
End If
Next

For Each graph As Graphable In toRemove
RemoveGraphable(graph, order.CurrencyPair)
Next
End Sub

''' <summary>
''' Without rollover every stored graphable for the underlying is hidden on disp; with
''' rollover only executions that IsExpiredExecution flags are hidden.
''' </summary>
Public Sub HideGraphables(ByVal disp As Displayer, ByVal underlying As String, Optional ByVal isrollover As Boolean = False)
Dim ag As Graphable
For Each ag In Graphables(underlying)
Dim graphObj As Graphable = ag
If Not isrollover Then
	graphObj.Hide(disp)
Else
	If IsExpiredExecution(graphObj) Then
		graphObj.Hide(disp)

	End If
End If
Next
End Sub

''' <summary>
''' Only execution markers can expire, and only the UTC hour is compared, never the date.
''' For example, if GMTEndOfDayNY has hour 21, an execution at 14:30 UTC gives 14 &lt; 21,
''' so it is expired, while one at 22:00 UTC is kept.
''' </summary>
Private Function IsExpiredExecution(ByVal graphObject As Graphable) As Boolean
If graphObject.GetType Is GetType(ExecutionGraphable) Then
Dim startOfDay As DateTime = Utilities.Utils.GMTEndOfDayNY
Dim executionTime As Date = graphObject.TimeStamp().ToUniversalTime
If executionTime.Hour < startOfDay.Hour Then
	Return True
End If
End If
Return False
End Function

''' <summary>
''' Redraws everything stored for the underlying onto disp, for example when a chart is
''' opened or switched to that currency.
''' </summary>
Public Sub DrawGraphables(ByVal disp As Displayer, ByVal underlying As String)
Dim ag As Graphable
For Each ag In Graphables(underlying)
Dim graphObj As Graphable = ag
graphObj.Draw(disp)
Next
End Sub

Public Sub AddGraphable(ByVal graphObj As Graphable, ByVal underlying As String)
Graphables(underlying).Add(graphObj)
End Sub

''' <summary>
''' Indexes _graphables directly, so it throws when the underlying has never been accessed
''' through Graphables; both removal paths read Graphables first, which creates the entry.
''' </summary>
Public Sub RemoveGraphable(ByVal graphObj As Graphable, ByVal underlying As String)
_graphables(underlying).Remove(graphObj)
End Sub

''' <summary>
''' For every user type except the one checked here, the order's RejectedAccount is blanked
''' before display. This changes the order object that is passed in, not a copy. The notify
''' view receives the order and the display time, and its CloseMe event is routed to
''' CloseNotifier.
''' </summary>
Private Function GetNotifier(ByRef order As BaseOrderType, ByVal keepAroundFor As UInt64) As INotifier
If clsGlobalConfig.ClientManager.ActiveClient.UserType <> UserType.ObmelorLead Then
order.RejectedAccount = String.Empty
End If
Dim args As New ArrayList
args.Add(order)
args.Add(keepAroundFor)
Dim ret As INotifier = clsGlobalConfig.ViewFactory.CreateView(Utilities.Utils.NOTIFYFORM, args)
AddHandler ret.CloseMe, AddressOf CloseNotifier
Return ret
End Function

''' <summary>
''' Same as the order overload, but the view is built from the reject exception.
''' </summary>
Private Function GetNotifier(ByRef ex As QuickFixException, ByVal keepAroundFor As UInt64) As INotifier
Dim args As New ArrayList
args.Add(ex)
args.Add(keepAroundFor)
Dim ret As INotifier = clsGlobalConfig.ViewFactory.CreateView(Utilities.Utils.NOTIFYFORM, args)
AddHandler ret.CloseMe, AddressOf CloseNotifier
Return ret
End Function

''' <summary>
''' Most statuses pop up only when the user's notification settings include them. Statuses
''' "8" and "C" always pop up, and so does any mass order, whatever its status. Nothing is
''' shown while drawing is minimised, and a pop-up whose key AlreadyDisplayed has seen
''' before is dropped.
''' </summary>
Public Sub ShowNotificationPossibly(ByRef order As BaseOrderType)
Dim notifyinfo As NotifyInfo = clsGlobalConfig.NotificationInfo
Dim notifyctrl As INotifier = Nothing
If Not Foundation.Utils.MinimizeDrawing Then
If order.OrdStatus = "2" AndAlso Not order.CurrentFill("") Is Nothing Then
	If Not (order.CurrentFill("").isStatusReport) Then
		If notifyinfo.contains(NotifyFor.OrderClosed) Then
			notifyctrl = GetNotifier(order, notifyinfo.keepAroundFor)
		End If
	End If
ElseIf order.OrdStatus = "1" AndAlso Not order.CurrentFill("") Is Nothing Then
	If notifyinfo.contains(NotifyFor.OrderPartiallyFilled) Then
		notifyctrl = GetNotifier(order, notifyinfo.keepAroundFor)
	End If
ElseIf order.OrdStatus() = "8" Or order.OrdStatus() = "C" Then
	notifyctrl = GetNotifier(order, notifyinfo.keepAroundFor)
ElseIf order.OrdStatus = "4" Then
	If notifyinfo.contains(NotifyFor.OrderCancelled) Then
		notifyctrl = GetNotifier(order, notifyinfo.keepAroundFor)
	End If
End If
If order.GetType Is GetType(QFMassOrder) Then
	notifyctrl = GetNotifier(order, notifyinfo.keepAroundFor)
End If
If notifyctrl IsNot Nothing AndAlso Not AlreadyDisplayed(notifyctrl, order.OrdStatus) Then
	Dim pos As Integer = _notifications.Add(notifyctrl)

                ' When the new pop-up lands at index 26, the oldest one is hidden and removed,
                ' so at most 26 stay listed.
                If pos > MaxNotifications Then
                    Dim hider As INotifier = _notifications.Item(0)
                    _notifications.RemoveAt(0)
                    hider.HideMe()
                End If

                notifyctrl.SetHostForm(clsGlobalConfig.DelegateForm)
                notifyctrl.ShowMe()
            End If
        End If

    End Sub

''' <summary>
''' Runs on the UI thread, marshalling through DelegateForm if needed. Only rejects that
''' carry their original order are shown. Status "8" is passed to AlreadyDisplayed, so these
''' pop-ups are never treated as duplicates.
''' </summary>
Public Sub ShowRejectNotification(ByVal ex As QuickFixException)
Dim notifyinfo As NotifyInfo = clsGlobalConfig.NotificationInfo
Dim notifyCtrl As INotifier = Nothing
If clsGlobalConfig.DelegateForm IsNot Nothing AndAlso clsGlobalConfig.DelegateForm.InvokeRequired Then
Dim d As New showBusinessRejectNotificationDel(AddressOf ShowRejectNotification)
clsGlobalConfig.DelegateForm.Invoke(d, New Object() {ex})
Else
If ex.OriginalOrder IsNot Nothing Then
	notifyCtrl = GetNotifier(ex, notifyinfo.keepAroundFor)
	If Not AlreadyDisplayed(notifyCtrl, "8") AndAlso notifyCtrl IsNot Nothing Then
		_notifications.Add(notifyCtrl)
		notifyCtrl.SetHostForm(clsGlobalConfig.DelegateForm)
		notifyCtrl.ShowMe()
	End If
End If
End If
End Sub

''' <summary>
''' The key is the notifier's id, execution id and client order id plus the status, for
''' example "N1.E7.C42.1". The first call with a key records it and returns False; later
''' calls with the same key return True. Status "8" is never recorded.
''' </summary>
Private Function AlreadyDisplayed(ByRef notifyctrl As INotifier, ByVal status As String) As Boolean
' this routine exists to make sure that when there is a partial fill which only spawns one trade (not a whole order)
Dim key As String = notifyctrl.Id & "." & notifyctrl.ExecutionId & "." & notifyctrl.ClientOrderId
key = key & "." & status
Dim already As Boolean = False
If status <> "8" Then 'we don't want to identify reject notifications as duplicates, because by definition, they must all be displayed.
If _notificationsShown.Contains(key) Then
	already = True
Else
	_notificationsShown.Add(key)
End If
End If
Return already
End Function

''' <summary>
''' If the view actually hides, it is dropped from the open list and the caller's reference
''' is cleared through ByRef. If it stays visible, its display timer is restarted.
''' </summary>
Private Sub CloseNotifier(ByRef sender As INotifier)
sender.HideMe()
If sender.IsHidden Then
If _notifications.Contains(sender) Then
	_notifications.Remove(sender)
End If
sender = Nothing
Else
sender.ResetTimer()
End If
End Sub

''' <summary>
''' Any failure, including an underlying with no currency model, yields Nothing instead of
''' an exception.
''' </summary>
Public Function GetDataSource(ByRef ser As SeriesType) As DataSource
Dim ds As DataSource
Try
            ds = clsGlobalConfig.InstrumentModelManager.GetCurrency(ser.Underlying).DataStorage
Catch ex As Exception
ds = Nothing
End Try
Return ds
End Function

''' <summary>
''' The old line is always removed first, so a changed VWAP or amount is redrawn; a flat
''' position, with an amount of zero, ends with no line.
''' </summary>
Public Sub UpdateVWAPLineDisplay(ByRef pi As positionItem)
RemoveVwapLine(pi)
If pi.Amount <> 0 Then
AddVwapLine(pi)
End If
End Sub


''' <summary>
''' Asks every chart to refresh its name-dependent display.
''' </summary>
Public Sub RefreshCharts()
Dim disp As Displayer
For Each disp In clsGlobalConfig.ChartContainer.Charts()
disp.NameChanged()
Next
End Sub

''' <summary>
''' Hides chart graphables and clears the grid. On rollover only expired executions leave
''' the store; they are gathered into lists first, because removing from a list while the
''' LINQ query is still enumerating it would throw. Without rollover the whole store is
''' emptied.
''' </summary>
Public Sub ClearDisplay(Optional ByVal isrollover As Boolean = False)
ClearChart(isrollover)
clsGlobalConfig.GridManager.ClearGrid(isrollover)
If isrollover Then
Dim expiredRecords As New Dictionary(Of String, IEnumerable(Of Graphable))
For Each currency In _graphables.Keys
	Dim graphablesToDelete = From Graphable In _graphables(currency) Where IsExpiredExecution(Graphable)
	expiredRecords(currency) = graphablesToDelete.ToList()
Next
For Each ccy In expiredRecords.Keys
	For Each graph In expiredRecords(ccy)
		_graphables(ccy).Remove(graph)
	Next
Next
Else
_graphables.Clear()
End If
End Sub


''' <summary>
''' Marshals to the UI thread through DelegateForm when needed before passing the mode to
''' the grid manager.
''' </summary>
Public Sub SetTradingMode(ByVal mode As TradingMode)
If clsGlobalConfig.DelegateForm IsNot Nothing AndAlso clsGlobalConfig.DelegateForm.InvokeRequired Then
Dim d As New SetTradingModeDelegate(AddressOf SetTradingMode)
clsGlobalConfig.DelegateForm.Invoke(d, New Object() {mode})
Else
clsGlobalConfig.GridManager.SetTradingMode(mode)
End If
End Sub

    ''' <summary>
    ''' Sorts active charts first: Compare returns -1 when only x is active, 1 when only y is
    ''' active, and 0 otherwise.
    ''' </summary>
    Public Class ChartComparer
      Implements IComparer

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim chart1 As ChartInfo = CType(x, ChartInfo)
            Dim chart2 As ChartInfo = CType(y, ChartInfo)

            If chart1 Is chart2 Then
                Return 0
            End If

            Dim activeComp As Integer = If(chart1.active, 1, 0)

            Return If(chart2.active, 1, 0) - activeComp


        End Function
    End Class

''' <summary>
''' Drops the text from the dedupe table and removes the first toolbar command with that
''' text. When only one command is left after the removal, the toolbar is hidden. The loop
''' exits right after the removal, so its fixed upper bound is never used past the change.
''' </summary>
Public Overrides Sub RemoveToolBarItem(ByVal item As String)
If _extraItems.ContainsKey(item) Then
_extraItems.Remove(item)
End If
For i As Integer = 0 To ExtraItemsToolBar.Commands.Count - 1
Dim text As String = ExtraItemsToolBar.Commands.Item(i).Properties.Text
If text = item Then
	ExtraItemsToolBar.Commands.RemoveAt(i)
	If ExtraItemsToolBar.Commands.Count = 1 Then
		ExtraItemsToolBar.Visible = False
	End If
	Exit Sub
End If
Next
End Sub


''' <summary>
''' Returns Nothing for text that is already present. Otherwise it makes the toolbar visible
''' and adds a command whose style depends only on whether an image file was given. The file
''' name is kept in the dedupe table.
''' </summary>
Public Overrides Function AddToolBarItem(ByVal text As String, Optional ByVal imageFile As String = Nothing) As Nevron.UI.WinForm.Controls.NCommand
Dim ret As NCommand = Nothing
If Not _extraItems.ContainsKey(text) Then
ret = New NCommand
ExtraItemsToolBar.Visible = True
ret.Properties.TooltipText = text
ret.Properties.Text = text
If imageFile IsNot Nothing Then
	ret.Properties.Style = CommandStyle.ImageAndText
Else
	ret.Properties.Style = CommandStyle.TextOnly
End If
ExtraItemsToolBar.Commands.Add(ret)
_extraItems(text) = imageFile
End If
Return ret
End Function

#Region "IDisposable Support"
' This code just added to correctly implement the Dispose Pattern.
Public Sub Dispose() Implements IDisposable.Dispose
End Sub
#End Region

''' <summary>
''' Delegate types used with DelegateForm.Invoke so the matching methods re-enter themselves
''' on the UI thread.
''' </summary>
Private Delegate Sub ReceivedBroadcastDel(ByVal origtime As String, ByVal subject As String, ByVal body As String)
Private Delegate Sub ReceivedMarginNotificationEventDelegate(ByVal userid As String, ByVal alertType As Char, ByVal type As QuickFixEngineConstants.notificationTypes, ByVal headerText As String, ByVal bodyText As String)
Private Delegate Sub ReceivedPartyDetailsDel(ByVal type As PartyDetailsType)
Private Delegate Sub SetTradingModeDelegate(ByVal mode As TradingMode)
Private Delegate Sub drawSeriesDel(ByRef ser As SeriesType)
Private Delegate Sub showBusinessRejectNotificationDel(ByVal ex As QuickFixException)
Private Delegate Sub AddCurrenciesToLayoutDelegate()
End Class
