#Region "Imports"
Imports System.Collections.Generic
Imports System.Data
Imports System.Threading
Imports valrinex.prochart.tools
Imports Utilities
Imports valrinex.prochart
Imports TradeBaseClasses
Imports valrinex.prochart.chart

#End Region

Namespace com.obmelor.charting
''' <summary>
''' Serves the chart panel's data handler as its data producer, turning SeriesType bars into OHLCV
''' lists. It loads or prepends history, adds day lines and pushes live ticks and bid/offer to the
''' panel.
''' </summary>
Public Class DataReader
    Implements Global.valrinex.prochart.IDataProducer, net.lang.Runnable

#Region "Variables"

    Private Delegate Sub CreateSeriesDel(ByVal series As SeriesType)
    ''' <summary>
    ''' Set to DataUpdate by a full FullUpdate and passed as the callback to RequestHistoricalData
    ''' and GetMoreData, so arriving data is redrawn through CreateSeries. The prepend branch of
    ''' FullUpdate returns before assigning it, so it reuses the delegate from an earlier full load.
    ''' </summary>
    Dim _drawDelegate As OnDataUpdate
    Public ReadOnly Property DrawDelegate() As OnDataUpdate
        Get
            Return _drawDelegate
        End Get
    End Property

    Friend dataHandler As Global.valrinex.prochart.DataHandler
    ''' <summary>
    ''' The interface getters return these defaults until the matching setters run; GetNewSeries
    ''' reads interval through GetInterval to choose the series time unit.
    ''' </summary>
    Friend duration As Integer = 10
    Friend interval As Integer = 20
    Friend preBars As Integer = 0
    Friend symbol As String = "GOOG"
    ''' <summary>
    ''' Used only by SetBidOffer to format the time shown next to the streaming bid and offer.
    ''' </summary>
    Friend streamingInfoFormat As New ILOG.J2CsMapping.Text.SimpleDateFormat("HH:mm:ss")
    Friend chartPanel As Global.valrinex.prochart.ChartPanel
    ''' <summary>
    ''' Tick series for the drawn pair, created by SubscribeToRealTimeData and unregistered in
    ''' RemoveHandlers.
    ''' </summary>
    Private _rts As SeriesType
    ''' <summary>
    ''' Daily series used to add day lines for intraday charts, created by SubscribeToDayData and
    ''' unregistered in RemoveHandlers.
    ''' </summary>
    Private _rtd As SeriesType
    Private _myChart As Displayer

    ''' <summary>
    ''' Both update delegates are built once in the constructor, so the same instance that registers
    ''' a handler is the one that unregisters it.
    ''' </summary>
    Private _dataUpdateDel As OnDataUpdate
    Private _dataDayUpdateDel As OnDataUpdate
    ''' <summary>
    ''' FullUpdate requests more history when fewer bars than this would remain visible after the
    ''' handler's required pre-bars.
    ''' </summary>
    Private MIN_POINTS_DISPLAYED As Integer = 209

    Private _isoverlayreader As Boolean
    Private _cinfo As InstrumentModel
    ''' <summary>
    ''' True while a request for earlier data is pending. CreateSeries then keeps only bars older
    ''' than _EarlyDate and prepends them, and it always sets this flag back to False when it
    ''' finishes.
    ''' </summary>
    Private _isprependRequest As Boolean
    Private _ccyPair As String
    ''' <summary>
    ''' Time of the first bar that CreateSeries last processed. It starts two days after
    ''' construction so that every bar passes the date filter until a real value is stored.
    ''' </summary>
    Private _EarlyDate As DateTime = DateTime.Now.AddDays(2)

    Property MyChart() As Displayer
        Get
            Return _myChart
        End Get
        Set(ByVal Value As Displayer)
            _myChart = Value
        End Set
    End Property

    Property IsOverLayReader() As Boolean
        Set(ByVal Value As Boolean)
            _isoverlayreader = Value
        End Set
        Get
            Return _isoverlayreader
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Maps the current interval code to a time unit and multiple; for example,
    ''' INTERVAL_FIFTEEN_MINUTES gives Minute and 15. One minute keeps the default multiple of 1,
    ''' and an unmatched code leaves the unit at its default with 1. The series is returned as
    ''' AddDisplayable gives it back, so callers work with that instance.
    ''' </summary>
    Private Function GetNewSeries() As SeriesType

        Dim number As Integer = 1
        Dim ser As SeriesType

        Dim interval_type As TimeIncrement
        Dim interval As Integer = GetInterval()

        Select Case interval

            Case PUBDEFS.INTERVAL_ONE_SECOND
                interval_type = TimeIncrement.Second
                number = 1
            Case PUBDEFS.INTERVAL_FIVE_SECONDS
                interval_type = TimeIncrement.Second
                number = 5
            Case PUBDEFS.INTERVAL_TEN_SECONDS
                interval_type = TimeIncrement.Second
                number = 10
            Case PUBDEFS.INTERVAL_FIFTEEN_SECONDS
                interval_type = TimeIncrement.Second
                number = 15
            Case PUBDEFS.INTERVAL_THIRTY_SECONDS
                interval_type = TimeIncrement.Second
                number = 30
            Case PUBDEFS.INTERVAL_ONE_MINUTE
                interval_type = TimeIncrement.MinuteIncrement
            Case PUBDEFS.INTERVAL_TWO_MINUTES
                interval_type = TimeIncrement.MinuteIncrement
                number = 2
            Case PUBDEFS.INTERVAL_FIVE_MINUTES
                interval_type = TimeIncrement.MinuteIncrement
                number = 5
            Case PUBDEFS.INTERVAL_FIFTEEN_MINUTES
                interval_type = TimeIncrement.MinuteIncrement
                number = 15
            Case PUBDEFS.INTERVAL_THIRTY_MINUTES
                interval_type = TimeIncrement.MinuteIncrement
                number = 30
            Case PUBDEFS.INTERVAL_ONE_HOUR
                interval_type = TimeIncrement.HourIncrement
            Case PUBDEFS.INTERVAL_TWO_HOURS
                interval_type = TimeIncrement.HourIncrement
                number = 2
            Case PUBDEFS.INTERVAL_FOUR_HOURS
                interval_type = TimeIncrement.HourIncrement
                number = 4
            Case PUBDEFS.INTERVAL_EIGHT_HOURS
                interval_type = TimeIncrement.HourIncrement
                number = 8
            Case PUBDEFS.INTERVAL_DAILY
                interval_type = TimeIncrement.DayIncrement
                number = 1
            Case PUBDEFS.INTERVAL_WEEKLY
                interval_type = TimeIncrement.Weekly
        End Select

        ' The pair comes from dataHandler, so the field must be set before this runs, as
        ' FullUpdate does first.
        Dim stCurrPair As String = dataHandler.GetISIN()
        Dim disp As TradeDisplayMgr = Nothing

        ser = New SeriesType(stCurrPair, disp)
        ser.DataInterval = number
        ser.TimeType = interval_type
        ser = ClsGlobalConfig.TradeDisplayManager.AddDisplayable(ser)
        Return ser
    End Function

    ''' <summary>
    ''' The consumer must really be a DataHandler, or the CType throws InvalidCastException.
    ''' </summary>
    Sub FullUpdate(ByVal dh As Global.valrinex.prochart.IDataConsumer) Implements Global.valrinex.prochart.IDataProducer.FullUpdate
        FullUpdate(CType(dh, Global.valrinex.prochart.DataHandler))
    End Sub

    ''' <summary>
    ''' Either starts a prepend for the drawn series or reloads from scratch. A full reload sets
    ''' market hours, decimals and box size, clears the old chart unless this is an overlay, then
    ''' requests history or draws directly.
    ''' </summary>
    Sub FullUpdate(ByVal dataHandler_0 As Global.valrinex.prochart.DataHandler)
        dataHandler = dataHandler_0
        Dim fromDate As Date = Me._myChart.CurrentView(False).From_date
        Dim si As SeriesType
        si = GetNewSeries()

        ' Same series already drawn: only fetch the earlier data
        If fromDate <> DateTime.MinValue AndAlso si.DataInterval = _myChart.DrawnSeries.DataInterval AndAlso si.TimeType = _myChart.DrawnSeries.TimeType AndAlso si.Underlying = _myChart.DrawnSeries.Underlying AndAlso Not _isprependRequest Then
            _isprependRequest = True
            If _myChart.DrawnSeries.GetMoreData(_drawDelegate, fromDate) = False Then
                _isprependRequest = False
            End If
            Return
        End If

        With dataHandler
            Dim t As New Date(2010, 3, 18, 0, 0, 0)
            dataHandler.SetMarketOpenTime(t)
            dataHandler.SetMarketCloseTime(New Date(2010, 3, 18, 23, 59, 0))
        End With


        chartPanel = dataHandler_0.panel
        _drawDelegate = AddressOf DataUpdate

        ' This local shadows the _cinfo field, which stays unset here. The box size is five times
        ' the pip location; for example, a pip location of 0.0001 gives "0.0005".
        Dim _cinfo As InstrumentModel = ClsGlobalConfig.InstrumentModelManager.GetCurrency(dataHandler_0.GetISIN)
        dataHandler_0.SetDecimals(_cinfo.NumberDecimalPlaces)
        Global.valrinex.prochart.Strings.localizedStrings.SetProperty("defaultPFBoxSize", (5.0 * _cinfo.GetPipLocation).ToString)

        Dim numBars As Integer
        numBars = 0
        ' This local shadows the preBars field, so a value stored by SetPreBars is not used here;
        ' the handler's requiredPreBars is used instead.
        Dim preBars As Integer

        ' Save the Zoom history
        ' It will be restored when this view is reloaded
        If (Not Me._myChart.DrawnSeries Is Nothing) Then
            Me._myChart.SaveZoomLevel()
        End If

        ' Overlay readers add to the existing chart, so only the main reader clears it and drops
        ' its subscriptions.
        If Not (Me.IsOverLayReader) Then
            ClearPreviousChart()
        End If
        numBars = si.Count
        Dim reqDuration As Integer
        Me._myChart.DrawnSeries = si


        preBars = dataHandler_0.requiredPreBars
        ' Example: 50 bars in the series and 20 required pre-bars give 30 visible, under 209, so
        ' 179 more bars are asked for, scaled by GetNumberOfBarsToDownload. The history callback
        ' later reaches CreateSeries through DataUpdate, which sets Loading back to False.
        reqDuration = numBars - preBars
        If reqDuration < MIN_POINTS_DISPLAYED Then
            'Same fn is used to update the data in the chart.

            'bug 96
            _cinfo = ClsGlobalConfig.InstrumentModelManager.GetCurrency(si.Underlying)
            numBars = GetNumberOfBarsToDownload(si, MIN_POINTS_DISPLAYED - (reqDuration))
            _cinfo.RequestHistoricalData(si, numBars, _drawDelegate)
            'End:bug 96
            _myChart.Loading = True


        Else
            ' There are already enough bars, so they are drawn at once without a history request.
            CreateSeries(si)
        End If

        ' The handler receives the requested count when history was requested, otherwise the
        ' series' own bar count.
        dataHandler.SetPrependBarCount(numBars)
    End Sub

    ''' <summary>
    ''' This is just to fix bug 96 where the number of bars to be requested for different time-types
    ''' need to be modified, so that the area to the left of the graph is not left blank.
    ''' </summary>
    ''' <param name="ser">The series for which data needs to be pre-fetched.</param>
    ''' <param name="numbars">tentative number of bars to be requested.</param>
    Private Function GetNumberOfBarsToDownload(ByVal ser As SeriesType, ByVal numbars As Integer) As Integer

        Select Case ser.DataType()

            Case GraphTime.Second
                numbars = (numbars * ser.DataInterval) \ 5


            Case GraphTime.OneMin


            Case Else
                numbars = (numbars * ser.DataInterval)

        End Select

        Return numbars

    End Function

    ''' <summary>
    ''' Clears the chart before dropping handlers, so no update can arrive for a series that is
    ''' about to be replaced.
    ''' </summary>
    Private Sub ClearPreviousChart()
        _myChart.ClearChart()
        RemoveHandlers()
    End Sub

    ''' <summary>
    ''' Each series is checked for Nothing first, because a reader may be closed before it has
    ''' created any subscription.
    ''' </summary>
    Private Sub RemoveHandlers()

        ' so no one is keeping copies of old data
        If Not _myChart Is Nothing AndAlso Not _myChart.DrawnSeries Is Nothing Then
            _myChart.DrawnSeries.UnRegisterForDataUpdates(_dataUpdateDel)
        End If
        If Not _rts Is Nothing Then
            _rts.UnRegisterForDataUpdates(_dataUpdateDel)
        End If
        If Not _rtd Is Nothing Then
            _rtd.UnRegisterForDataUpdates(_dataDayUpdateDel)
        End If
    End Sub

    ''' <summary>
    ''' The arguments are ignored; the whole drawn series is rebuilt each time, and CreateSeries
    ''' keeps only the older bars while a prepend is pending.
    ''' </summary>
    Public Sub DataUpdate(ByVal barUpdateType As DataUpdateType, ByVal state As Object, ByVal val As Object)
        CreateSeries(_myChart.DrawnSeries)
    End Sub

    Public Function GetApplet() As net.applet.Applet Implements Global.valrinex.prochart.IDataProducer.GetApplet
        Return Nothing
    End Function

    Public Function GetCustomDuration() As System.Nullable(Of Date)() Implements Global.valrinex.prochart.IDataProducer.GetCustomDuration
        ' Both dates come from the current (non-last-zoom) view and may be MinValue when no range
        ' is set.
        Return New System.Nullable(Of Date)() {_myChart.CurrentView(False).From_date, _myChart.CurrentView(False).To_date}
    End Function

    Public Function GetDuration() As Integer Implements Global.valrinex.prochart.IDataProducer.GetDuration
        Return Me.duration
    End Function

    Public Function GetInterval() As Integer Implements Global.valrinex.prochart.IDataProducer.GetInterval
        Return Me.interval
    End Function

    Public Function GetPreBars() As Integer Implements Global.valrinex.prochart.IDataProducer.GetPreBars
        Return Me.preBars
    End Function

    Public Function GetPriceType() As Integer Implements Global.valrinex.prochart.IDataProducer.GetPriceType
        Return 0
    End Function

    Public Function GetSymbol() As String Implements Global.valrinex.prochart.IDataProducer.GetSymbol
        Return Me.symbol
    End Function

    Public Sub SetApplet(ByVal a As net.applet.Applet) Implements Global.valrinex.prochart.IDataProducer.SetApplet
    End Sub

    Public Sub SetCustomDuration(ByVal start As System.Nullable(Of Date), ByVal [end] As System.Nullable(Of Date)) Implements Global.valrinex.prochart.IDataProducer.SetCustomDuration
    End Sub

    Public Sub SetCustomInterval(ByVal interval As Integer, ByVal multiple As Integer) Implements Global.valrinex.prochart.IDataProducer.SetCustomInterval
    End Sub

    Public Sub SetDuration(ByVal duration As Integer) Implements Global.valrinex.prochart.IDataProducer.SetDuration
        Me.duration = duration

        ' Any duration other than 200 replaces the view with a preset-length range whose dates are
        ' cleared; 200 keeps the current view.
        If duration <> 200 Then
            Dim v As New dateRange(TimeFormat.PresetLengthTimeSpan)
            v.SetRange(DirectCast(Nothing, Date), DirectCast(Nothing, Date)) 'clear out previous from/to
            If Me._myChart Is Nothing = False Then
                Me._myChart.CurrentView(False) = v
            End If
        End If
    End Sub

    Public Sub SetInterval(ByVal interval As Integer) Implements Global.valrinex.prochart.IDataProducer.SetInterval
        ' Because the Interval values differ.  This store value is
        ' still good for the code.
        If interval = &H70 Then
            interval = &H6E
        End If
        Me.interval = interval
    End Sub

    Public Sub SetPreBars(ByVal preBars As Integer) Implements Global.valrinex.prochart.IDataProducer.SetPreBars

        Me.preBars = preBars

    End Sub

    Public Sub SetPriceType(ByVal type As Integer) Implements Global.valrinex.prochart.IDataProducer.SetPriceType
    End Sub

    Public Sub SetSymbol(ByVal symbol As String) Implements Global.valrinex.prochart.IDataProducer.SetSymbol
        Me.symbol = symbol
    End Sub

    Public Sub StartRealTime() Implements Global.valrinex.prochart.IDataProducer.StartRealTime
    End Sub

    Public Sub StopRealTime() Implements Global.valrinex.prochart.IDataProducer.StopRealTime
    End Sub

    Public Sub Run() Implements net.lang.Runnable.Run
    End Sub

    ''' <summary>
    ''' Overlay readers never subscribe to ticks. Each call builds a fresh tick series for the pair
    ''' and registers DataUpdateEvent on the instance that AddDisplayable returns.
    ''' </summary>
    Private Sub SubscribeToRealTimeData(ByVal ccy As String)
        If Not Me.IsOverLayReader Then
            Dim disp As TradeDisplayMgr = Nothing
            Me._rts = New SeriesType(Nothing, disp)
            Me._rts.Underlying = ccy
            _rts.TimeType = TimeIncrement.RealTime
            Me._rts = ClsGlobalConfig.TradeDisplayManager.AddDisplayable(Me._rts)

            _rts.RegisterForDataUpdates(Me._dataUpdateDel)
        End If
    End Sub

    Private Sub SubscribeToDayData(ByVal ser As SeriesType)
        ' Daily and weekly charts get no day lines, so no daily subscription is made for them.
        If (ser.TimeType = TimeIncrement.DayIncrement) OrElse (ser.TimeType = TimeIncrement.Weekly) Then
            Return
        Else
            Dim dsk As TradeDisplayMgr = Nothing
            Me._rtd = New SeriesType(Nothing, dsk)
            Me._rtd.Underlying = ser.Underlying
            Me._rtd.TimeType = TimeIncrement.DayIncrement
            Me._rtd = ClsGlobalConfig.TradeDisplayManager.AddDisplayable(Me._rtd)
            Me._rtd.RegisterForDataUpdates(Me._dataDayUpdateDel)
        End If
    End Sub

    ''' <summary>
    ''' Zero marks a missing price; for example, 0 gives negative infinity and 1.2345 is returned
    ''' unchanged. CDbl of Nothing is also 0, so it is treated as missing too.
    ''' </summary>
    Private Function ConfirmValue(ByVal val As Object) As Double
        Dim retval As Double = CDbl(val)
        If retval = 0 Then
            retval = Double.NegativeInfinity
        End If
        Return retval
    End Function

    Private Function IsValidData(ByVal ser As SeriesType, ByVal isrealtime As Boolean) As Boolean

        ' Requires _myChart to be a VeChart whose control holds the main DataReader; a series is
        ' accepted if its pair matches that reader's symbol or any overlay reader's symbol.
        Dim reader As DataReader = CType(CType(_myChart, VeChart)._chartingControlObject.DataReader(), DataReader)
        Dim IsTimeMatching As Boolean = (ser.TimeType() = _myChart.TimeType()) AndAlso (ser.DataInterval = _myChart.TimeInterval())
        If isrealtime Then
            ' Tick data has its own time unit, so the unit and interval match is skipped for
            ' real-time updates and only the pair must match.
            IsTimeMatching = True
        End If
        If reader.symbol = ser.Underlying Then
            If IsTimeMatching Then
                Return True
            End If
        End If

        For Each reader In CType(_myChart, VeChart).OverlayDataReaders
            If reader.symbol = ser.Underlying Then
                If IsTimeMatching Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' The count is taken before marshalling, and the call is then repeated synchronously on the UI
    ''' thread through DelegateForm.Invoke.
    ''' </summary>
    Public Sub CreateSeries(ByVal series As SeriesType)
        Dim count As Integer
        count = series.Count - 1

        If ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim masterdel As CreateSeriesDel = AddressOf Me.CreateSeries
            ClsGlobalConfig.DelegateForm.Invoke(masterdel, series)
            Exit Sub
        End If

        ' An empty or non-matching series skips all drawing, but the prepend flag and Loading are
        ' still cleared below.
        If (count >= 0) AndAlso (IsValidData(series, False)) Then
            SubscribeToRealTimeData(series.Underlying)
            SubscribeToDayData(series)

            _myChart.PreBars = dataHandler.requiredPreBars

            Dim list As New System.Collections.ArrayList


            Dim i As Integer
            System.Console.SetError(System.Console.Out)
            Try
                For i = 0 To count
                    Dim currentDateTime As Date = series.GetData(i, ChartDataType.Time)

                    Dim universalTime As Date = currentDateTime.ToUniversalTime()

                    If series.TimeType <> TimeIncrement.DayIncrement AndAlso series.TimeType <> TimeIncrement.Weekly Then
                        ' An intraday bar falling exactly on the UTC hour of the New York end of
                        ' day, at minute 0, gets a vertical day line when day lines are
                        ' registered.
                        If universalTime.Hour = Utils.GMTEndOfDayNY.Hour AndAlso universalTime.Minute = 0 Then
                            If ClsGlobalConfig.TradeDisplayManager.IsRegistered(Displayer.GraphTypes.Eod) Then
                                DrawDayLine(currentDateTime)
                            End If
                        End If
                    End If

                    If series.TimeType = TimeIncrement.Weekly OrElse series.TimeType = TimeIncrement.DayIncrement Then
                        ' Daily and weekly charts show no day lines, so any left from an earlier
                        ' intraday view are cleared.
                        chartPanel.innerChart.verticalLines.Clear()
                    End If

                    ' During a prepend, only bars older than the previous first bar are kept so
                    ' that existing ones are not duplicated. For example, with a previous first
                    ' bar at 10:00, new bars from 08:00 to 09:59 are added.
                    If (_EarlyDate > currentDateTime) OrElse (_isprependRequest = False) Then
                        Dim dataPoint As New Global.valrinex.prochart.OHLCV
                        dataPoint.time = currentDateTime
                        Dim _open, High, low, close As Object
                        _open = series.GetData(i, ChartDataType.Open)
                        High = series.GetData(i, ChartDataType.High)
                        low = series.GetData(i, ChartDataType.Low)
                        close = series.GetData(i, ChartDataType.Close)

                        ' If any of the four prices is zero or missing, all four are set to
                        ' negative infinity together, so a bar never mixes real and missing
                        ' prices.
                        If ConfirmValue(_open) <> System.Double.NegativeInfinity AndAlso ConfirmValue(High) <> System.Double.NegativeInfinity AndAlso ConfirmValue(low) <> System.Double.NegativeInfinity AndAlso ConfirmValue(close) <> System.Double.NegativeInfinity Then
                            dataPoint.open = CDbl(_open)
                            dataPoint.high = CDbl(High)
                            dataPoint.low = CDbl(low)
                            dataPoint.close = CDbl(close)
                        Else
                            dataPoint.open = System.Double.NegativeInfinity
                            dataPoint.high = System.Double.NegativeInfinity
                            dataPoint.low = System.Double.NegativeInfinity
                            dataPoint.close = System.Double.NegativeInfinity
                        End If
                        list.Add(dataPoint)
                    End If

                Next i
                ' Index 0 is taken as the earliest bar; it becomes the cut-off for the next
                ' prepend.
                _EarlyDate = series.GetData(0, ChartDataType.Time)

                If dataHandler IsNot Nothing Then

                    If (_isprependRequest = True) Then
                        ' Older bars go in front of the existing data, and the view is then
                        ' restored to the zoomed range.
                        dataHandler.PrependData(list)
                        ResetScrollBar()
                    Else
                        dataHandler.SetPendingData(list)
                    End If
                End If


            Catch e As Exception
                ' A failure is only logged. The series is still registered for updates below, and
                ' the flags are still reset.
                Foundation.logger.AddLine(Foundation.logger.MessageType.Warning, "Exception in clsChartObject/CreateSeries: " & e.Message & vbCrLf & e.StackTrace)
            Finally

            End Try

            ' register for the data update after the first drawing
            series.RegisterForDataUpdates(_dataUpdateDel)
            ' Only a full load by the main reader draws the child series and the bid/offer;
            ' prepends and overlay loads skip both.
            If (_isprependRequest = False) AndAlso (_isoverlayreader = False) Then
                _myChart.DrawChildren(series)
                ' set the Bid price in streaming info area
                SetBidOffer(series)
            End If

        End If

        ' Runs on every path through this method, including empty or invalid data, so a failed
        ' prepend does not block later ones.
        _isprependRequest = False

        _myChart.Loading = False


    End Sub

    ''' <summary>
    ''' Ready and Update events refresh the bid/offer. Any other update pushes the last bar's close
    ''' to the handler as a tick.
    ''' </summary>
    Public Sub DataUpdateEvent(ByVal barUpdateType As DataUpdateType, ByVal state As Object, ByVal datavalue As Object)

        Dim series As SeriesType = CType(state, SeriesType)

        ' updating streaming info
        Dim realTimeData As Boolean
        Select Case barUpdateType
            Case DataUpdateType.Ready, DataUpdateType.Update
                realTimeData = True
            Case Else
                realTimeData = False
        End Select

        If IsValidData(series, realTimeData) = False Then
            Return
        End If

        If realTimeData Then
            SetBidOffer(series)
        Else
            Dim close As Double = series.GetData(series.Count - 1, ChartDataType.Close)
            Dim time As Date = series.GetData(series.Count - 1, ChartDataType.Time)

            Try
                ' The time is converted to local time and round-tripped through the culture's full
                ' pattern, which drops fractional seconds. Any failure is swallowed, so a bad tick
                ' is simply skipped.
                dataHandler.UpdateTick(DateTime.Parse((time.ToLocalTime.ToString(System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.FullDateTimePattern))), close, 0)
            Catch exp As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Only a Ready event adds a line, placed at the time of the last daily bar.
    ''' </summary>
    Public Sub DataUpdateDayEvent(ByVal barUpdateType As DataUpdateType, ByVal state As Object, ByVal datavalue As Object)
        If barUpdateType = DataUpdateType.Ready Then
            Dim ser As SeriesType = CType(state, SeriesType)
            Dim d As Date = ser.GetData(ser.Count - 1, ChartDataType.Time)
            DrawDayLine(d)
        End If
    End Sub

    Private Sub DrawDayLine(ByVal currentDateTime As DateTime)


        ' The line's position and its label text both come from the local time in the culture's
        ' full date/time pattern.
        Dim lineDate As System.Nullable(Of Date) = DateTime.Parse((currentDateTime.ToLocalTime.ToString(System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.FullDateTimePattern)))
        Dim line1 As New FixedVerticalLine(lineDate, chartPanel.styleConstants.axisLabelColor, 2, 1, chartPanel.innerChart, currentDateTime.ToLocalTime.ToString(System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.FullDateTimePattern))
        chartPanel.innerChart.verticalLines.Add(line1)

    End Sub

    'Updates chart panel with current Bid/offer
    Private Sub SetBidOffer(ByVal ser As SeriesType)
        ' Bid, offer and time are all read from the last element of the series.
        Dim bid, offer As Double
        Dim datetime As Date

        bid = ser.GetData(ser.Count - 1, ChartDataType.Bid)
        offer = ser.GetData(ser.Count - 1, ChartDataType.Offer)
        datetime = ser.GetData(ser.Count - 1, ChartDataType.Time)
        dataHandler.UpdateStreamingInfo(streamingInfoFormat.Format(datetime.ToLocalTime.ToString(System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.LongTimePattern)), bid, 0, offer, 0, 0, 0, 0)

    End Sub


    ''' <summary>
    ''' The bars argument is ignored. The request goes back to the view start when that is earlier
    ''' than the loaded data, or all the way back when there is no view start. If the view is
    ''' already inside the loaded data, the flag is cleared and only the scroll bar is reset.
    ''' </summary>
    Public Sub PrependRequest(ByVal bars As Integer) Implements Global.valrinex.prochart.IDataProducer.PrependRequest

        ' Ignored while a request is pending, so repeated scroll events start only one fetch.
        If _isprependRequest = False Then
            _isprependRequest = True
            Dim earlyDate = _myChart.CurrentView(False).From_date

            If earlyDate <> DateTime.MinValue AndAlso earlyDate < _EarlyDate Then
                If _myChart.DrawnSeries.GetMoreData(_drawDelegate, earlyDate) = True Then
                    dataHandler.StartWaitingForDataPainter()
                Else
                    _isprependRequest = False
                End If
            ElseIf earlyDate = DateTime.MinValue Then
                If _myChart.DrawnSeries.GetMoreData(_drawDelegate, DateTime.MinValue) = True Then
                    dataHandler.StartWaitingForDataPainter()
                Else
                    _isprependRequest = False
                End If
            Else
                _isprependRequest = False
                ResetScrollBar()

            End If
        End If


    End Sub

    Public Sub ResetScrollBar()
        Dim fromdate, todate, EarlyDate As Date


        ' Uses the last-zoom view and acts only when its start lies within the loaded data; the
        ' dates are turned into bar indexes for the time axis bounds before the scroll bar is
        ' synchronised.
        fromdate = _myChart.CurrentView(True).From_date
        todate = _myChart.CurrentView(True).To_date
        EarlyDate = _myChart.DrawnSeries.GetData(0, ChartDataType.Time)
        If (fromdate <> System.DateTime.MinValue) AndAlso (fromdate >= EarlyDate) Then
            Dim frmdateind, todateind As Integer
            frmdateind = chartPanel.innerChart.GetIndexForTime(fromdate)
            todateind = chartPanel.innerChart.GetIndexForTime(todate)
            chartPanel.SetTimeAxisBounds(frmdateind, todateind)
            chartPanel.SynchronizeScrollbar()
            SetCustomDuration(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Unregisters the update handlers from the drawn, tick and daily series.
    ''' </summary>
    Public Sub Close()
        RemoveHandlers()
    End Sub

    Public Sub New()

        ' The delegates are created here, before any subscription, so RemoveHandlers can match
        ' them to the registered ones.
        _dataUpdateDel = AddressOf Me.DataUpdateEvent
        _dataDayUpdateDel = AddressOf Me.DataUpdateDayEvent

    End Sub

End Class
End Namespace
