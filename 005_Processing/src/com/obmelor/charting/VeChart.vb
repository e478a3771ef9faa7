Imports valrinex.prochart.interfaces
Imports Utilities
Imports TradeBaseClasses
Imports OurControls
Imports System.Windows.Forms

Namespace com.obmelor.charting

    ''' <summary>
    ''' Wraps a veProChart control behind Displayer: it forwards drawing, zoom, template and command
    ''' calls to the control, keeps maps from trade graphables to the chart objects it created so
    ''' they can be removed later, and turns chart order events into trade manager calls and order
    ''' forms.
    ''' </summary>
    Public Class VeChart
        Inherits Displayer

        ''' <summary>
        ''' Matches MakeOverlayRequest so that DrawSeries can queue it through the control's
        ''' BeginInvoke on the UI thread.
        ''' </summary>
        Public Delegate Function AsyncOverlayRequest(ByVal ser As SeriesType) As Boolean

        ''' <summary>
        ''' WithEvents makes the Handles clauses below follow whichever control is assigned here;
        ''' ModifyOrderEvent and OrderPositionEvent are wired by hand in SetChartInfo instead.
        ''' </summary>
        Friend WithEvents _chartingControlObject As veProChart
        ''' <summary>
        ''' Suffix that NameChanged appends to the title; empty unless the chart is selected.
        ''' </summary>
        Private _isActive As String
        Private Const NONGENERIC_TEMPLATE As String = ""

        ''' <summary>
        ''' Bars-shown count used whenever no positive zoom is supplied or read back from the
        ''' control.
        ''' </summary>
        Dim DEFAULT_ZOOM As Integer = 20

        Private _zoomLevel As Integer = DEFAULT_ZOOM

        ''' <summary>
        ''' Maps each drawn order arrow to the chart order object the control returned, which is
        ''' what RemoveOrder needs later.
        ''' </summary>
        Private _orders As IDictionary(Of ArrowGraphable, Global.obmelor.client.app.charting.prochart.orders.core.AbstractOrder) = New Dictionary(Of ArrowGraphable, Global.obmelor.client.app.charting.prochart.orders.core.AbstractOrder)()
        Private _executions As IDictionary(Of ExecutionGraphable, AnnotationSample) = New Dictionary(Of ExecutionGraphable, AnnotationSample)()
        ''' <summary>
        ''' Keyed by PositionId, so this chart holds at most one average-price line per position.
        ''' </summary>
        Private _vwap As IDictionary(Of String, Line) = New Dictionary(Of String, Line)()

        ''' <summary>
        ''' Set by SetChartInfo so the next DrawChildren reapplies _originalTemplate; that pass then
        ''' sets _drawbidoffer so the same call reinitialises the chart and redraws the bid/offer
        ''' line.
        ''' </summary>
        Private _drawTemplate As Boolean
        Private _drawbidoffer As Boolean

        Public Sub New(Optional ByVal info As ChartInfo = Nothing)
            ' Init runs before SetChartInfo, which creates the control when none exists;
            ' SetSelected(False) then builds the title through NameChanged.
            MyBase.Init()
            SetChartInfo(info)
            SetSelected(False)
        End Sub

#Region " Properties "

        Public Overrides Function DrawDelegate() As Utilities.OnDataUpdate
            ' Throws InvalidCastException if the control's reader is not a DataReader.
            Return DirectCast(_chartingControlObject.DataReader(), DataReader).DrawDelegate
        End Function

        '
        ' Property which exposes a list of attachedDataReaders
        ' in veChartingControl control
        Public ReadOnly Property OverlayDataReaders() As ArrayList
            Get
                Return _chartingControlObject.OverLayDataReaders()
            End Get
        End Property

        Public Overrides Property Template() As String
            Set(ByVal value As String)
                ' Nothing is cached here: both accessors go straight to the control.
                _chartingControlObject.ApplyTemplate(value)
            End Set
            Get
                Return _chartingControlObject.TemplateString
            End Get
        End Property

        '
        ' Setting context menu items for the chart
        Public Overrides Sub SetContextMenu(ByVal menuItems() As ToolStripItem)
            ' The given items are taken from the strip that held them and placed into a fresh strip
            ' in array order before it is handed to the control.
            Dim cms As ContextMenuStrip = New ContextMenuStrip()
            Dim y As ToolStripItem
            For Each y In menuItems
                If y.Owner IsNot Nothing Then y.Owner.Items.Remove(y)
                cms.Items.Add(y)
            Next y
            _chartingControlObject.SetContextMenu(cms)
        End Sub

        Public Overrides Property CurrentView(Optional ByVal recalculate As Boolean = False) As dateRange
            Get
                ' With recalculate the range is read from the first and last dates the control
                ' currently shows; otherwise the value last stored through the setter is returned.
                If recalculate Then
                    Dim daterange As dateRange = New dateRange(TimeFormat.LongDateTime)
                    Dim fromDate As DateTime = _chartingControlObject.FirstVisibleDate()
                    Dim toDate As DateTime = _chartingControlObject.LastVisibleDate()
                    daterange.SetRange(fromDate, toDate)
                    Return daterange
                End If
                Return _currentView
            End Get
            Set(ByVal Value As dateRange)
                _currentView = Value
                ' Nothing here means the default DateTime, so the control's duration changes only
                ' when both ends are set, while the stored view is updated either way.
                If _currentView.From_date <> Nothing AndAlso _currentView.To_date <> Nothing Then
                    _chartingControlObject.SetChartDuration(_currentView.From_date, _currentView.To_date)
                End If
            End Set
        End Property

        Public Overrides Property ChartType() As Integer
            Get
                Return _chartingControlObject.ChartType
            End Get
            Set(ByVal value As Integer)
                _chartingControlObject.ChartType = value
            End Set
        End Property

        Public Overrides Function TimeType() As TimeIncrement
            ' Without a drawn series the chart reports minutes, and TimeInterval reports 1, so an
            ' empty chart is titled as a one-minute chart.
            If Not DrawnSeries Is Nothing Then
                Return DrawnSeries.TimeType
            Else
                Return TimeIncrement.MinuteIncrement
            End If
        End Function

        Public Overrides Sub ClearChart()
            If Not DrawnSeries Is Nothing Then
                ' Graphables for the drawn symbol are hidden through the display manager before
                ' the control itself is cleared.
                ClsGlobalConfig.TradeDisplayManager.HideGraphables(Me, DrawnSeries.Underlying, False)
            End If
            _chartingControlObject.ClearChart()
        End Sub

        Public Overrides Function TimeInterval() As Integer
            If Not DrawnSeries Is Nothing Then
                Return DrawnSeries.DataInterval
            Else
                Return 1
            End If
        End Function


#End Region

#Region " Override methods "

        Public Overrides Sub SetSelected(ByVal isselected As Boolean)
            If isselected = True Then
                ' The leading space separates the active marker from the rest of the title built
                ' in NameChanged.
                _isActive = " " & My.Resources.Resources.active
            Else
                _isActive = ""
            End If
            NameChanged()
        End Sub

        ''' <summary>
        ''' Graphables for the series' symbol are drawn and the chart menu refreshed before the
        ''' stored zoom is applied to the control.
        ''' </summary>
        Public Overrides Sub DrawChildren(ByRef series As SeriesType)
            If _drawTemplate Then
                _drawTemplate = False
                _drawbidoffer = True
                ' Assigning Template calls ApplyTemplate on the control.
                Template = _originalTemplate
            End If
            '
            ClsGlobalConfig.TradeDisplayManager.DrawGraphables(Me, series.Underlying)
            ClsGlobalConfig.ChartContainer.SetChartMenu()
            '
            _chartingControlObject.SetZoomLevel(_zoomLevel)
            If _drawbidoffer Then
                _drawbidoffer = False
                ' Runs only on the pass after a template was applied: the chart is initialised,
                ' the bid/offer line follows its registration, and the resulting template is kept
                ' as the one to reapply next time.
                _chartingControlObject.InitializeChart()
                _chartingControlObject.DrawDynamicLine(ClsGlobalConfig.TradeDisplayManager.IsRegistered(GraphTypes.BidOffer))
                _originalTemplate = Template
            End If
        End Sub

        Private Function ChartTitle() As String
            Dim title As String = String.Empty
            ' Weekly always shows the fixed weekly text; every other type is described from
            ' TimeInterval and TimeType.
            If TimeType() = TimeIncrement.Weekly Then
                title = My.Resources.Resources.weekly
            Else
                title = Utils.GetIncrementAsText(TimeInterval, TimeType)
            End If
            Return title
        End Function

#End Region

#Region " Abstractions of veChartingControl functionality "

        Public Overrides Function GetControl() As Control
            Return _chartingControlObject
        End Function


        Public Overrides Property ChartingControl() As Object
            Get
                Return _chartingControlObject
            End Get
            Set(ByVal value As Object)
                ' CType throws for anything that is not a veProChart; assigning the WithEvents
                ' field also moves the Handles subscriptions to the new control.
                _chartingControlObject = CType(value, veProChart)
            End Set
        End Property

        Public Overrides Sub InitLookAndFeel()
            _chartingControlObject.InitColors()
        End Sub

        Public Sub SetChartInfo(ByVal info As ChartInfo)
            ' Handlers are attached only when the control is created here, so calling SetChartInfo
            ' again does not attach them twice.
            If ChartingControl Is Nothing Then
                ChartingControl = New veProChart()
                AddHandler _chartingControlObject.ModifyOrderEvent, AddressOf ModifyOrder
                AddHandler _chartingControlObject.OrderPositionEvent, AddressOf OrderPosition
            End If
            _drawTemplate = True

            If Not info Is Nothing Then
                ' A zoom of zero or less falls back to DEFAULT_ZOOM; with no info the current
                ' zoom, template and cursor are all kept.
                If info.zoomLevel > 0 Then
                    _zoomLevel = info.zoomLevel
                Else
                    _zoomLevel = DEFAULT_ZOOM
                End If

                _originalTemplate = info.templatestring
                ' The stored integer is cast straight to the control's CursorStyle enum, matching
                ' the way SaveDisplay stores it.
                _chartingControlObject.CursorStyle = CType(info.cursortype, Global.valrinex.prochart.control.CursorStyle)
            End If
        End Sub

        ''' <summary>
        ''' Turns chart edits of an order into trade manager calls keyed by its ClientOrderId; any
        ''' other update type is ignored.
        ''' </summary>
        Private Sub ModifyOrder(ByVal lo As Global.obmelor.client.app.charting.prochart.orders.core.AbstractOrder, ByVal ut As Utilities.UpdateType)
            If ut = Utilities.UpdateType.Cancel Then
                ClsGlobalConfig.TradeManager.CancelOrder(lo.bo.ClientOrderId, Nothing)
            ElseIf ut = Utilities.UpdateType.Execution Then
                ClsGlobalConfig.TradeManager.ModifyOrder(lo.bo.ClientOrderId, True)
            ElseIf ut = Utilities.UpdateType.Modify Then
                ' ModifyOrder with False returns the order to edit, or Nothing, in which case
                ' nothing else happens.
                Dim bo As Utilities.BaseOrderType = ClsGlobalConfig.TradeManager.ModifyOrder(lo.bo.ClientOrderId, False)
                If Not bo Is Nothing Then
                    ' Stop-limit orders take the chart's primary rate as the new stop and its
                    ' limit rate as the new limit; every other order type uses the primary rate as
                    ' its limit price.
                    If bo.OrderType = Utilities.BaseOrderType.StopLimitOrder Then
                        bo.ReplacedStopPrice = lo.GetPrimaryRate()
                        bo.ReplaceLimitPrice = lo.GetLimitRate()
                    Else
                        bo.ReplaceLimitPrice = lo.GetPrimaryRate()
                    End If
                    ' If the trade manager rejects the update, the chart order's modification is
                    ' cancelled.
                    If Not ClsGlobalConfig.TradeManager.UpdateOrder(bo) Then
                        lo.CancelModify()
                    End If
                End If
            End If
        End Sub


        ''' <summary>
        ''' Builds options from the global template directories, passing False to each directory
        ''' getter, and names NONGENERIC_TEMPLATE as the template.
        ''' </summary>
        Private Shared Function GetDefaultChartingOptions() As ChartingOptions
            Dim options As New ChartingOptions

            options.chartObjectTemplateDir = ClsGlobalConfig.GetChartObjectsTemplateDirectory(False)
            options.chartTemplateDir = ClsGlobalConfig.GetChartTemplateDirectory(False)
            options.templateDir = ClsGlobalConfig.TemplateDirectory
            options.templateName = NONGENERIC_TEMPLATE
            Return options
        End Function


        ''' <summary>
        ''' Sends two commands through Execute, the first naming the series' Underlying twice;
        ''' DrawSeries runs it through AsyncOverlayRequest when overlaying.
        ''' </summary>
        Public Function MakeOverlayRequest(ByVal ser As SeriesType) As Boolean
            Dim str As String
            str = "OVL;" & ser.Underlying & ";" & ser.Underlying
            Execute(str)
            str = "PCT;1"
            Execute(str)
        End Function

        Public Overrides Sub DrawSeries(ByRef series As SeriesType)
            Dim ser As DataReader
            Dim currency As TradeBaseClasses.CurrencyItem
            Dim str As String
            ser = DirectCast(_chartingControlObject.DataReader(), DataReader)
            currency = ClsGlobalConfig.InstrumentModelManager.GetCurrency(series.Underlying)
            ser.MyChart = Me
            ' A non-zero bar count means the control already holds data, so the series is sent by
            ' command; otherwise the control is started fresh with the instrument, its decimal
            ' places, time type and interval.
            If _chartingControlObject.GetBarsShown <> 0 Then
                If MultiChart Then
                    ' In multi-chart mode BeginInvoke returns at once, so DrawSeries can finish
                    ' before the overlay commands are sent.
                    Dim caller As New AsyncOverlayRequest(AddressOf MakeOverlayRequest)
                    Dim result As IAsyncResult = _chartingControlObject.BeginInvoke(caller, series)
                Else
                    NameChanged()
                    ' Single chart: the title is refreshed, then three commands are sent, the
                    ' first carrying the symbol together with its currency item.
                    str = "ISN;" & series.Underlying
                    Execute(str, currency)
                    str = "PCT;0"
                    Execute(str)
                    str = "REL"
                    Execute(str)
                End If
            Else
                NameChanged()
                _chartingControlObject.Start(currency, currency.NumberDecimalPlaces(), series.TimeType, series.DataInterval)
            End If

            ' A series is recorded once per hash name; a later series with the same hash name
            ' leaves the first stored object in place.
            Dim hashName As String = SeriesType.GetHashName(series)
            If Not _seriesHash.ContainsKey(hashName) Then
                _seriesHash(hashName) = series
            End If

        End Sub

        Public Overrides Sub SetChartTime(ByVal t_time As String)
            Dim time As Integer
            Dim type As TimeIncrement
            ' Split() with no arguments splits on whitespace, so the count must be the first word
            ' or CInt throws; e.g. "15" followed by the minutes resource word gives 15 and Minute.
            Dim timeArr() As String = t_time.Split()
            ' Checks run minute, hour, then day; text matching none of them is treated as one
            ' week.
            If t_time.Contains(My.Resources.Resources.minute) OrElse t_time.Contains(My.Resources.Resources.minutes) Then
                time = CInt(timeArr(0))
                type = TimeIncrement.MinuteIncrement
            ElseIf t_time.Contains(My.Resources.Resources.hour) OrElse t_time.Contains(My.Resources.Resources.hours) Then
                time = CInt(timeArr(0))
                type = TimeIncrement.HourIncrement
            ElseIf t_time.Contains(My.Resources.Resources.day) OrElse t_time.Contains(My.Resources.Resources.days) Then
                time = CInt(timeArr(0))
                type = TimeIncrement.DayIncrement
            Else
                time = 1
                type = TimeIncrement.Weekly
            End If

            ' _drawnSeries must be set, since Clone is called on it; the drawn series itself stays
            ' unchanged and only the copy carries the new interval.
            Dim series As SeriesType = _drawnSeries

            Dim newSeries As SeriesType = series.Clone()
            newSeries.TimeType = type
            newSeries.DataInterval = time
            ClsGlobalConfig.TradeDisplayManager.GetSeries(newSeries, True)
            ' Loading is set before the interval command is sent to the control.
            Loading = True
            ' The control converts the count and type into its own interval code for this command.
            Dim cmd As String = "CHI;" & _chartingControlObject.GetVEInterval(time, type)
            Execute(cmd)

            Dim cmd2 As String = "REL;"
            Execute(cmd2)
            NameChanged()

        End Sub

        Public Overrides Sub SaveDisplay()
            ' Captures what reopening the chart needs: template text, interval, type, zoom taken
            ' from the bars shown, and cursor style as an integer.
            _info.templateidentifier = NONGENERIC_TEMPLATE
            _info.templatestring = _chartingControlObject.TemplateString
            _info.interval = TimeInterval()
            _info.type = TimeType()
            _info.zoomLevel = SaveZoomLevel()
            ' Parsing the enum's own name back yields its underlying integer value, which is what
            ' cursortype stores.
            Dim c As Integer = CInt(System.Enum.Parse(GetType(Global.valrinex.prochart.control.CursorStyle), _chartingControlObject.CursorStyle.ToString()))
            _info.cursortype = c
        End Sub

        Public Overrides Function SaveZoomLevel() As Integer
            Dim zl As Integer
            ' The bars currently shown become the stored zoom, so a later DrawChildren restores
            ' the same view; zero falls back to DEFAULT_ZOOM, e.g. an empty control saves 20.
            zl = _chartingControlObject.GetBarsShown
            If zl > 0 Then
                _zoomLevel = zl
            Else
                _zoomLevel = DEFAULT_ZOOM
            End If

            Return _zoomLevel
        End Function

        Public Overrides Sub NameChanged()
            ' A selected chart's title is Name, instance number, " - ", interval text and the
            ' active suffix, while _rawtitle keeps only Name, " - " and the interval text.
            Me.Title(True) = Name & InstanceNumberToString() & " - " & ChartTitle() & _isActive
            _rawtitle = Name & " - " & ChartTitle()
            ClsGlobalConfig.ChartContainer.SetChartName(Me, Title(True))
        End Sub

        '
        ' Event handler for the invocation of a BUY on the veChartingControl by user clicking
        ' on the toolbar buy order button
        '
        Private Sub sxcGraph_raiseBuyOrder(ByVal symbol As String, ByVal price As Double) Handles _chartingControlObject.RaiseBuyOrderEvent
            ' Call the method which will display the order dialog for BUY order
            PlaceOrder(symbol, price, Utilities.QuickFixEngineConstants.SideType.BUY)
        End Sub

        '
        ' Event handler for the invocation of a SELL on the veChartingControl by user clicking
        ' on the toolbar sell order button
        '
        Private Sub sxcGraph_raiseSellOrder(ByVal symbol As String, ByVal price As Double) Handles _chartingControlObject.RaiseSellOrderEvent
            ' Call the method which will display the order dialog for SELL order
            PlaceOrder(symbol, price, Utilities.QuickFixEngineConstants.SideType.SELL)

        End Sub

        ''' <summary>
        ''' Forwards the position id and mode from the chart so PlaceOrder can size the order from
        ''' that position.
        ''' </summary>
        Private Sub OrderPosition(ByVal symbol As String, ByVal price As Double, ByVal sd As Utilities.QuickFixEngineConstants.SideType, ByVal positionId As String, ByVal mt As Utilities.ModeType)
            PlaceOrder(symbol, price, sd, positionId, mt)
        End Sub

        ''' <summary>
        ''' Any exception is logged as a soft error and Nothing is returned, as it also is when the
        ''' instrument or its order form cannot be found.
        ''' </summary>
        Private Function PlaceOrder(ByVal symbol As String, ByVal price As Double, ByVal sd As QuickFixEngineConstants.SideType, ByVal positionId As String, ByVal mt As ModeType) As OrderFormHelper
            Try
                Dim translatedMt As ModeType = mt
                Dim selectedcurrency As InstrumentModel = CType(ClsGlobalConfig.InstrumentModelManager.GetCurrency(symbol), InstrumentModel)

                Dim amount As ULong
                ' Liquidate and keep-in-loop size the order from the open position, with Math.Abs
                ' keeping the parsed amount non-negative; other modes use the instrument's default
                ' amount.
                If (mt = ModeType.KEEP_IN_LOOP) OrElse (mt = ModeType.LIQUIDATE) Then
                    amount = ULong.Parse(Math.Abs(ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.GetOpenPositionAmount(symbol, positionId)).ToString())
                Else
                    amount = ClsGlobalConfig.InstrumentContainerPresenter.GetDefaultAmount(symbol)
                End If

                If selectedcurrency Is Nothing Then
                    Return Nothing
                End If
                Dim page As OrderFormHelper = selectedcurrency.GetOrderForm(sd, positionId, amount, translatedMt, False)

                If page Is Nothing Then
                    Return Nothing
                End If

                ' SetMaximum receives the same amount used to open the form, e.g. the open
                ' position size when liquidating.
                page.SetMaximum(amount)

                If mt = ModeType.LIQUIDATE OrElse mt = ModeType.KEEP_IN_LOOP Then

                    ' For position modes the form's purchase price is the open position's price
                    ' formatted to 8 places and converted back to Double.
                    page.Pricehelper.PurchasePrice = CDbl(ClsGlobalConfig.FormatPrice(symbol, ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.GetOpenPositionPrice(symbol, positionId), 8))

                End If

                page.Header.Side = sd
                page.OrderPlacedFromChart = True
                page.View = Utilities.ViewType.Chart
                page.Price = price


                ' Immediate mode places the order at once without showing the form; every other
                ' mode shows the form.
                If translatedMt = ModeType.OrderModeImmediate Then
                    page.HandlePlaceOrder(amount, "O")
                Else
                    page.ShowMe()
                End If

                Return page
            Catch ex As Exception
                Foundation.logger.AddLine(Foundation.logger.MessageType.SoftError, "Exception in clsChartObject/PlaceOrder: " & ex.Message & vbCrLf & ex.StackTrace)
                Return Nothing
            End Try


        End Function

        Private Function PlaceOrder(ByVal symbol As String, ByVal price As Double, ByVal sd As QuickFixEngineConstants.SideType) As OrderFormHelper
            ' Toolbar orders pass the symbol as position id and use manual mode, so the form opens
            ' with the instrument's default amount.
            Return PlaceOrder(symbol, price, sd, symbol, ModeType.OrderModeManual)
        End Function

        Public Overrides Sub DrawArrow(ByRef order As ArrowGraphable)
            ' Arrows are drawn only while BuySellArrow display is registered; an arrow already on
            ' the chart for this order is removed first, so each order has one arrow, stamped with
            ' the current time.
            If ClsGlobalConfig.TradeDisplayManager.IsRegistered(GraphTypes.Arrow) Then
                Dim symtype As SymbolType
                If order.Side = Utilities.QuickFixEngineConstants.SideType.BUY Then
                    symtype = SymbolType.BUY
                Else
                    symtype = SymbolType.SELL
                End If
                If _orders.ContainsKey(order) Then
                    _chartingControlObject.RemoveOrder(_orders(order))
                End If
                _orders(order) = _chartingControlObject.AddOrder(order.Name, Now(), order.Price, symtype, order.OrderType, order.Order)
            End If
        End Sub

        Public Overrides Sub DrawExecution(ByRef exec As ExecutionGraphable)
            If ClsGlobalConfig.TradeDisplayManager.IsRegistered(GraphTypes.Execution) Then
                ' Keeps the control's annotation so HideExecution can remove it later.
                _executions(exec) = _chartingControlObject.AddExecution(exec.Name, exec.TimeStamp, exec.Price, exec.Side, exec.Size)
            End If
        End Sub

        Public Overrides Sub Clear()
            ' Multi-chart displays keep their series; a single chart hides every recorded series
            ' and then unregisters everything.
            If MultiChart Then Return

            For Each key As String In _seriesHash.Keys
                Dim ser As SeriesType
                ser = _seriesHash(key)
                HideSeries(ser)
            Next
            UnregisterAll()
        End Sub

        Public Overrides Sub HideExecution(ByRef exec As ExecutionGraphable)
            ' Unknown executions are ignored; the map entry is dropped together with the chart
            ' annotation.
            If _executions.ContainsKey(exec) Then
                _chartingControlObject.RemoveExecution(_executions(exec))
                _executions.Remove(exec)
            End If
        End Sub

        Public Overrides Sub HideArrow(ByRef order As ArrowGraphable)
            If _orders.ContainsKey(order) Then
                _chartingControlObject.RemoveOrder(_orders(order))
                _orders.Remove(order)
            End If
        End Sub

        Public Overrides Sub HideVWAP(ByRef vwap As VwapGraphable)
            ' The line is removed based on the VwapGraphable's PositionId
            ' because the charting control's "RemoveVwapLine()" method
            ' takes a VwapPositionId as a parameter
            If _vwap.ContainsKey(vwap.PositionId) Then
                _chartingControlObject.RemoveVwapLine(_vwap(vwap.PositionId))
                _vwap.Remove(vwap.PositionId)
            End If
        End Sub

        Public Overrides Sub DrawVWAP(ByRef vwapline As VwapGraphable)
            ' One line per PositionId: a second call for the same position is ignored until
            ' HideVWAP removes the first, so a changed rate is not redrawn by this call alone.
            If ClsGlobalConfig.TradeDisplayManager.IsRegistered(GraphTypes.Vwap) AndAlso Not _vwap.ContainsKey(vwapline.PositionId) Then
                _vwap(vwapline.PositionId) = _chartingControlObject.AddVwapLine(vwapline.Rate, vwapline.Name, vwapline.Size, vwapline.PositionId, vwapline.PositionType)
            End If
        End Sub

        Private Function IsDrawn(ByVal type As GraphTypes) As Boolean
            ' GraphTypes is used as bit flags: if Quote was drawn every type counts as drawn;
            ' otherwise all bits of type must be set, e.g. a two-flag type counts only if both
            ' flags are set.
            If (ClsGlobalConfig.PreviouslyDrawnObjects And GraphTypes.BidOffer) = GraphTypes.BidOffer Then
                Return True
            End If
            Return (ClsGlobalConfig.PreviouslyDrawnObjects And type) = type
        End Function

        Public Overloads Overrides Sub AddUpperStudy(ByVal cmd As String)
            _chartingControlObject.AddUpperStudy(cmd)
        End Sub

        Public Overloads Overrides Sub AddLowerStudy(ByVal cmd As String)
            _chartingControlObject.AddLowerStudy(cmd)
        End Sub

        Public Overrides Sub Execute(ByVal cmd As String, Optional ByVal cinfo As TradeBaseClasses.CurrencyItem = Nothing)
            _chartingControlObject.Execute(cmd, cinfo)
        End Sub

        Public Overrides Sub ZoomIn()
            _chartingControlObject.ZoomIn()
        End Sub

        Public Overrides Sub ZoomOut()
            _chartingControlObject.ZoomOut()
        End Sub

        Public Overrides Sub Print()
            _chartingControlObject.Print()
        End Sub

        Public Overrides Property CursorStyle() As Global.valrinex.prochart.control.CursorStyle
            Get
                Return _chartingControlObject.CursorStyle
            End Get
            Set(ByVal value As Global.valrinex.prochart.control.CursorStyle)
                _chartingControlObject.CursorStyle = value
            End Set
        End Property

        Public Overrides Sub Close(ByVal clickedOnChartsCloseButton As Boolean)
            ' The chart is removed from the container first, then the main reader and every
            ' overlay reader are closed.
            ClsGlobalConfig.ChartContainer.RemoveChart(Me, clickedOnChartsCloseButton)
            DirectCast(_chartingControlObject.DataReader(), DataReader).Close()
            For Each dr As DataReader In _chartingControlObject.OverLayDataReaders()
                dr.Close()
                dr = Nothing
            Next dr
        End Sub

        '
        ' When the user clicks the Date Range button in the toolbar, a date range dialog
        ' appears to get the user's input for the from date and to date.
        Public Overrides Sub ShowChangeViewForm(Optional ByVal dumpData As Boolean = False)

            ' One date dialog per chart: ShowDialog blocks until it closes, and CloseForm then
            ' clears the field so the next call builds a new one.
            If _setDateInterval Is Nothing Then
                _setDateInterval = New SetChartDateInterval(Me)
                AddHandler _setDateInterval.FormClosed, AddressOf CloseForm
                _setDateInterval.Mode = dumpData
                Dim dlg As SetChartDateInterval = _setDateInterval
                dlg.ShowDialog()
                dlg.Dispose()
            Else
                _setDateInterval.Mode = dumpData
                _setDateInterval.BringToFront()
            End If

        End Sub

        ''' <summary>
        ''' Holds the date dialog while it is open; CloseForm resets it to Nothing.
        ''' </summary>
        Private _setDateInterval As SetChartDateInterval
        Private Sub CloseForm(ByVal sender As Object, ByVal e As Windows.Forms.FormClosedEventArgs)
            RemoveHandler _setDateInterval.FormClosed, AddressOf CloseForm
            _setDateInterval = Nothing
        End Sub

        Public Overrides Sub DisplayLoading(ByVal isLoading As Boolean)
            ' The container is notified whatever the value of isLoading.
            ClsGlobalConfig.ChartContainer.ChartChanged()
        End Sub

        Public Sub ShowBidOffer()
            ' Passes the current BidOffer registration, so calling again after a change turns the
            ' line on or off.
            _chartingControlObject.DrawDynamicLine(ClsGlobalConfig.TradeDisplayManager.IsRegistered(GraphTypes.BidOffer))
        End Sub

        Public Sub ToggleDayMarkers()
            ' Day markers likewise follow the WeeklySeperators registration each time this is
            ' called.
            _chartingControlObject.ToggleDayMarkers(ClsGlobalConfig.TradeDisplayManager.IsRegistered(GraphTypes.Eod))
        End Sub

        ''' <summary>
        ''' Reconciles this chart with the display manager: for each stored series the bid/offer
        ''' line and day markers are refreshed, then each graphable for its symbol is drawn if newly
        ''' registered or hidden if no longer registered.
        ''' </summary>
        Public Overrides Sub PropertyChanged()
            Dim drawing As Boolean
            For Each ser As SeriesType In _seriesHash.Values
                ShowBidOffer()
                ToggleDayMarkers()
                For Each graph As Graphable In ClsGlobalConfig.TradeDisplayManager.Graphables(ser.Underlying)
                    drawing = ClsGlobalConfig.TradeDisplayManager.IsRegistered(graph.MyType)
                    ' IsDrawn reads the global PreviouslyDrawnObjects flags rather than this
                    ' chart's objects, so while Quote is set nothing is drawn here, only hidden.
                    If drawing = True AndAlso (Me.IsDrawn(graph.MyType) = False) Then
                        graph.Draw(Me)
                    ElseIf (Me.IsDrawn(graph.MyType)) And (drawing = False) Then
                        graph.Hide(Me)
                    End If
                Next graph
            Next ser
        End Sub

#End Region

    End Class

End Namespace
