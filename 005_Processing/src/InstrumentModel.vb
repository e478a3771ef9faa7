Imports System.Collections.Generic
Imports System.Collections
Imports Utilities, ChartBuilder, QuickFixConversion, OrderHandler, TradeBaseClasses
Imports System
Imports System.Web.Services.Protocols
Imports System.Globalization
Imports DataStorage
Imports System.Threading.Timer
Imports Foundation


''' <summary>
''' Keeps one instrument's market state and at most one open order form in _activeOrderForm. The
''' constructor wires the data storage so that history replies arrive in OnData and live price
''' updates arrive in RealTimeUpdater. Both paths end by refreshing High and Low from the newest
''' daily bar.
''' </summary>
Public Class InstrumentModel
    Inherits CurrencyItem

    Private Const ESCAPE_KEY As Char = "a"c

    Private _realtimeupdateDel As OnDataUpdate
    Private _activeOrderForm As OrderFormHelper

    ''' <summary>
    ''' The same delegate instance is reused by RetrieveGappedData, so gap-fill replies also
    ''' land in OnData.
    ''' </summary>
    Private _onDataDel As OnDataUpdate
    ''' <summary>
    ''' Starts at 0, so the first nonzero daily high read from history replaces it.
    ''' </summary>
    Private _high As Double
    ''' <summary>
    ''' Starts at 1000000, the same value ClearData restores, until a nonzero daily low from
    ''' history replaces it.
    ''' </summary>
    Private _low As Double = 1000000
    ''' <summary>
    ''' Built on the first high/low refresh and reused on every later refresh.
    ''' </summary>
    Private _daySeries As SeriesType
    Private _tradeDisplayMgr As ClsTradeDisplayManager = ClsGlobalConfig.TradeDisplayManager
    Private _clsCurrencyStorageManager As InstrumentModelManager = ClsGlobalConfig.InstrumentModelManager ' This will provide access to the available pip values etc
    ''' <summary>
    ''' Number of decimal digits in a price. It is chosen in the constructor and handed to the
    ''' data storage together with the pip location.
    ''' </summary>
    Private _totalDigits As Integer
    Private _pipLocation As Integer
    Private _loggedOn As Boolean

    Private _myCultureInfo As CultureInfo = CultureInfo.CurrentCulture
    Private _synthesized As Boolean
    Private _allowTrades As Boolean
    ''' <summary>
    ''' Kept at 1000000 for currency pairs. The constructor lowers it to 1000 for stocks before
    ''' passing it to the data storage.
    ''' </summary>
    Private _amountMultiplier As ULong = 1000000 ' USD
    Private _positionInfo As String
    Private _lowFromPriceHistory As Double
    Private _highFromPriceHistory As Double
    Private Const OneThousand As ULong = 1000
    ''' <summary>
    ''' Read once from the white-label setting in the constructor.
    ''' </summary>
    Private _isInstrumentGridEnabled As Boolean = False


    Private Delegate Sub AddToGridDisplayDelegate()

    ''' <summary>
    ''' Parameterless delegate types that match the Subs which re-invoke themselves on the UI
    ''' thread.
    ''' </summary>
    Private Delegate Sub SetMarketSlippageDelegate()
    Private Delegate Sub updatePositionDelegate()

    Private Delegate Sub SetDefaultTradeAmountDelegate() ' This delegate is used to set screen amount and prices
    Private Delegate Sub onDownload()

#Region "Events"
    Public Event ConnectionStatusChangedEvent(ByVal connected As Boolean)
    Public Event LowChangedEvent(ByVal l As Double)
    Public Event HighChangedEvent(ByVal h As Double)
    Public Event PositionChangedEvent(ByVal p As positionItem)
    Public Event TradeAmountChangedEvent(ByVal amt As ULong)
    Public Event MarketSlippageChangedEvent()
    Public Event MarketDataEvent(ByVal type As DataUpdateType)

#End Region

    Public ReadOnly Property IsInstrumentGridEnabled() As Boolean
        Get
            Return _isInstrumentGridEnabled
        End Get
    End Property

    Public ReadOnly Property AmountMultiplier() As ULong
        Get
            Return _amountMultiplier
        End Get
    End Property


    ''' <summary>
    ''' The setter raises ConnectionStatusChangedEvent on every assignment, even when the value
    ''' is unchanged.
    ''' </summary>
    Public Property LoggedOn() As Boolean
        Get
            Return _loggedOn
        End Get

        Set(ByVal value As Boolean)
            _loggedOn = value
            RaiseEvent ConnectionStatusChangedEvent(value)
        End Set
    End Property

    ''' <summary>
    ''' Registered in the constructor for market price updates. Only bid and ask changes refresh
    ''' high/low and are forwarded as MarketDataEvent with the same type; every other update
    ''' type is ignored.
    ''' </summary>
    Public Sub RealTimeUpdater(ByVal type As DataUpdateType, ByVal state As Object, ByVal val As Object)
        If type = DataUpdateType.BIDS_UPDATE_TYPE OrElse type = DataUpdateType.ASKS_UPDATE_TYPE Then
            GetHighLowFromPriceHistory()
            RaiseEvent MarketDataEvent(type)
        End If
    End Sub


    Public Property Low() As Double
        Get
            Return _low
        End Get

        Set(ByVal value As Double)
            _low = value
            ' Each setter stores the value first and then raises its event, so a handler that
            ' reads the property sees the new value.
            RaiseEvent LowChangedEvent(Low)
        End Set
    End Property

    Public Property High() As Double
        Get
            Return _high
        End Get

        Set(ByVal value As Double)
            _high = value
            RaiseEvent HighChangedEvent(value)
        End Set
    End Property


    Public Property ActiveOrderForm() As OrderFormHelper
        Get
            Return _activeOrderForm
        End Get
        Set(ByVal value As OrderFormHelper)
            _activeOrderForm = value
        End Set
    End Property


    Public Property Synthesized() As Boolean
        Get
            Return _synthesized
        End Get
        Set(ByVal value As Boolean)
            _synthesized = value
        End Set
    End Property

    Public Property AllowTrades() As Boolean
        Get
            Return _allowTrades
        End Get
        Set(ByVal value As Boolean)
            _allowTrades = value
        End Set
    End Property

    Public Sub New(ByVal currency As String, ByVal type As InstrumentType)
        m_currency = currency
        _type = type
        _allowTrades = True
        ' Figure out the base and secondary pairs
        BaseCurrency = Utils.BaseCurrency(currency) ' Base is first
        TermCurrency = Utils.TermCurrency(currency) ' Secondary is second

        ' When the pair has a configured pip value, the digit count comes from
        ' NumberDecimalPlaces. Otherwise both the digit count and the pip location fall back
        ' to the "currenciesNumOfDigits" setting for this symbol, which defaults to "0".
        ' Example: a pip value of 0.01 with rounding None gives pip location 2 and 3 total
        ' digits.
        If PipLocation() > 0 Then
            _totalDigits = NumberDecimalPlaces()
            _pipLocation = PipLocation()
        Else
            _totalDigits = CInt(Configuration.ReadSetting("currenciesNumOfDigits", currency, "0", String.Empty))
            _pipLocation = _totalDigits
        End If

        ' Figure out what our multiplier should be
        If _type = InstrumentType.Stock Then
            _amountMultiplier = OneThousand
        End If

        ' Set up the data storage
        _dataStorage = New Global.DataStorage.ClsDataStorage(currency, _totalDigits, ClsGlobalConfig.MarketDepth, _amountMultiplier, _pipLocation)

        _loggedOn = True

        _isInstrumentGridEnabled = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ShowInstrumentGrid, "")

        ' Make a data request to pull in the needed historical data
        _onDataDel = AddressOf OnData
        ' The BASE_TIME history reply comes back through _onDataDel to OnData, which then
        ' refreshes High and Low. Registration for live prices follows on the next lines.
        _dataStorage.MakeDataRequest(_dataStorage, GraphTime.HighLow, CType(Nothing, dateRange), _onDataDel, currency, False, WebRequests.HistoricalData)
        _realtimeupdateDel = AddressOf RealTimeUpdater
        _dataStorage.RegisterForData(Me, _realtimeupdateDel, DataUpdateType.MARKET_PRICES_UPDATE_TYPE)
    End Sub

    ''' <summary>
    ''' Resets High to 0 and Low to its starting value around the storage clear, and both
    ''' setters raise their change events. The bid and ask events are raised directly so
    ''' listeners redraw from the now empty storage.
    ''' </summary>
    Public Sub ClearData()
        High = 0
        DataStorage.Clear()
        RaiseEvent MarketDataEvent(DataUpdateType.BIDS_UPDATE_TYPE)
        RaiseEvent MarketDataEvent(DataUpdateType.ASKS_UPDATE_TYPE)
        Low = 1000000
    End Sub

    ''' <summary>
    ''' Callback for every history request made with _onDataDel. Only replies with errCode 0 are
    ''' acted on. BASE_TIME replies refresh high/low, and any other graph time is treated as a
    ''' gap fill from RetrieveGappedData and passed on to the charts.
    ''' </summary>
    Private Sub OnData(ByVal type As DataUpdateType, ByVal state As Object, ByVal val As Object)
        Dim req As DataSource.DataRequest

        req = state
        If req.errCode = 0 Then
            Select Case req.type
                Case GraphTime.HighLow
                    GetHighLowFromPriceHistory()
                Case Else
                    HandlGappedData(state)
            End Select

        ElseIf req.errCode = -3 Then
        End If
    End Sub

    ''' <summary>
    ''' Finds charts for this symbol whose time unit matches the requested graph time and calls
    ''' each one's draw delegate with GAPPED_DATA_UPDATE_TYPE, passing the original request as
    ''' state. TEN_SEC, MINUTE and FIVE_MINUTE replies all go to minute charts. HOURLY, DAY and
    ''' WEEK replies go to hour, day and week charts, and charts of any other unit are skipped.
    ''' </summary>
    Private Sub HandlGappedData(ByVal state As Object)
        Dim CandleDel As OnDataUpdate  ' Instantiated with a method call that handles draws with a this specific Candle's ID
        Dim req As DataSource.DataRequest = state
        Dim reqGraphTime As GraphTime = req.type
        For Each ctrl As Displayer In ClsGlobalConfig.ChartContainer.Charts

            If ctrl.Name = Currency Then
                If (ctrl.TimeType = TimeIncrement.MinuteIncrement AndAlso _
                    (reqGraphTime = GraphTime.TEN_SEC OrElse _
                    reqGraphTime = GraphTime.OneMin OrElse _
                    reqGraphTime = GraphTime.FiveMin)) OrElse _
                    (ctrl.TimeType = TimeIncrement.HourIncrement AndAlso reqGraphTime = GraphTime.OneHour) OrElse _
                    (ctrl.TimeType = TimeIncrement.DayIncrement AndAlso reqGraphTime = GraphTime.OneDay) OrElse _
                    (ctrl.TimeType = TimeIncrement.Weekly AndAlso reqGraphTime = GraphTime.Weekly) Then
                    CandleDel = ctrl.DrawDelegate()
                    CandleDel.Invoke(DataUpdateType.GAPPED_DATA_UPDATE_TYPE, state, Nothing)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Requests numbars of history through the series' own data source, typed by the series'
    ''' DataType and named by its Graphable name. The reply goes to del, not to OnData.
    ''' </summary>
    Public Sub RequestHistoricalData(ByVal ser As SeriesType, ByVal numbars As Integer, ByVal del As OnDataUpdate)

        ser.DataSource.MakeDataRequest(ser, ser.DataType, numbars, del, DirectCast(ser, Graphable).Name, False, WebRequests.HistoricalData)

    End Sub

    ''' <summary>
    ''' Marshals to the UI thread through DelegateForm.Invoke, which runs this same Sub there
    ''' synchronously. When no DelegateForm exists, the event is raised on the calling thread.
    ''' Nothing is raised while _posItem is Nothing.
    ''' </summary>
    Public Overrides Sub UpdatePosition()
        If Not ClsGlobalConfig.DelegateForm Is Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New updatePositionDelegate(AddressOf UpdatePosition)
            ClsGlobalConfig.DelegateForm.Invoke(d)
        Else
            If Not _posItem Is Nothing Then
                RaiseEvent PositionChangedEvent(_posItem)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one combined quote from the book. An Offer request picks the highest bid, and any
    ''' other side picks the lowest offer. A second pass then sums Amount over every entry at
    ''' exactly that price. Example: bids 1.2 (amount 3), 1.2 (amount 2) and 1.1 give bid 1.2
    ''' with amount 5.
    ''' </summary>
    Private Function GetTopOfBook(ByRef fb As Hashtable, ByVal sd As QuickFixEngineConstants.ExecutionSide) As MarketDataItem
        Dim newAmt As Double, iter As IDictionaryEnumerator
        Dim bestAsk As Double = 10000, bestBid As Double = -1, iTemp As Double, bestItem As MarketDataItem = Nothing
        iter = fb.GetEnumerator()
        iTemp = 0 : newAmt = 0
        'Get the best bid
        While iter.MoveNext()
            Dim mdi As MarketDataItem = iter.Value
            If sd = QuickFixEngineConstants.ExecutionSide.Offer Then
                iTemp = Convert.ToDouble(mdi.Bid)
                If iTemp >= bestBid Then
                    ' Because >= is used, a tie on the best bid keeps the last matching entry
                    ' in Hashtable enumeration order, while the strict < for offers keeps the
                    ' first.
                    bestBid = iTemp : bestItem = mdi
                End If
            Else
                iTemp = Convert.ToDouble(mdi.Offer)
                If iTemp < bestAsk Then
                    bestAsk = iTemp : bestItem = mdi
                End If
            End If
        End While

        ' Get the amount for the best bid (more than one item can be at the best bid)
        iter = fb.GetEnumerator()
        While iter.MoveNext()
            Dim mdi As MarketDataItem = iter.Value
            If sd = QuickFixEngineConstants.ExecutionSide.Offer Then
                iTemp = Convert.ToDouble(mdi.Bid)
                If iTemp = bestBid Then
                    newAmt += mdi.Amount
                End If
            Else
                iTemp = Convert.ToDouble(mdi.Offer)
                If iTemp = bestAsk Then
                    newAmt += mdi.Amount
                End If
            End If
        End While
        ' A new item is returned, so the entries in fb are left unchanged.
        Dim newItem As New MarketDataItem
        newItem.action = bestItem.action : newItem.Amount = newAmt : newItem.Bank = bestItem.Bank : newItem.Bid = bestItem.Bid
        newItem.Offer = bestItem.Offer : newItem.CurrencyPair = bestItem.CurrencyPair
        Return newItem
    End Function
    ''' <summary>
    ''' On the first call, builds a one-day series and has the trade display manager fill it. It
    ''' then reads the high and low of the newest bar. A zero counts as missing and keeps the
    ''' current value, and a setter runs only when the value differs, so change events fire only
    ''' on real changes.
    ''' </summary>
    Private Sub GetHighLowFromPriceHistory()
        If _daySeries Is Nothing Then
            _daySeries = New SeriesType(m_currency, Nothing)
            DirectCast(_daySeries, DataSink).TimeType = TimeIncrement.DayIncrement
            DirectCast(_daySeries, DataSink).DataInterval = 1
            ClsGlobalConfig.TradeDisplayManager.GetSeries(_daySeries, False)
        End If

        _highFromPriceHistory = CType(_daySeries.GetData(_daySeries.Count - 1, ChartDataType.High), Double)
        If _highFromPriceHistory <> 0 AndAlso Not _highFromPriceHistory = _high Then High = _highFromPriceHistory
        _lowFromPriceHistory = CType(_daySeries.GetData(_daySeries.Count - 1, ChartDataType.Low), Double)
        If _lowFromPriceHistory <> 0 AndAlso _lowFromPriceHistory <> _low Then Low = _lowFromPriceHistory
    End Sub

    ''' <summary>
    ''' Any exception from storage is logged and 0 is returned, because cnt keeps its default
    ''' value.
    ''' </summary>
    Public Function GetBarDataCount(ByVal interval As Integer, ByVal type As TimeIncrement) As Long
        Dim cnt As Long
        Try
            cnt = DataStorage.Count(interval, type)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in CurrencyDataPresenter/GetBarDataCount: " + ex.Message + ControlChars.NewLine + ex.StackTrace)
        End Try

        Return cnt
    End Function

    ''' <summary>
    ''' Uses the same UI-thread marshaling as UpdatePosition. It only raises
    ''' MarketSlippageChangedEvent so listeners can reread the slippage.
    ''' </summary>
    Public Sub SetMarketSlippage()
        If Not ClsGlobalConfig.DelegateForm Is Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New SetMarketSlippageDelegate(AddressOf SetMarketSlippage)
            ClsGlobalConfig.DelegateForm.Invoke(d)
        Else

            RaiseEvent MarketSlippageChangedEvent()
        End If
    End Sub

    Public Sub SetDefaultTradeAmount()
        If Not ClsGlobalConfig.DelegateForm Is Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired Then
            Dim d As New SetDefaultTradeAmountDelegate(AddressOf SetDefaultTradeAmount)
            ClsGlobalConfig.DelegateForm.Invoke(d)
        Else
            ' The default amount is looked up by the base currency of this symbol and
            ' announced on the UI thread.
            Dim amt As ULong = ClsGlobalConfig.DefaultTradeAmount(Utils.BaseCurrency(Currency))
            RaiseEvent TradeAmountChangedEvent(amt)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a form is already open for the same side. A form open for the
    ''' other side is closed and cleared as a side effect, and False is returned so the caller
    ''' opens a new form.
    ''' </summary>
    Public Function MaximumOrders(ByVal pos As QuickFixEngineConstants.SideType) As Boolean

        Dim maxOrd As Boolean = False
        If Not _activeOrderForm Is Nothing Then
            maxOrd = True

            If _activeOrderForm.Side <> pos Then
                RemoveForm()
                maxOrd = False
            End If
        End If

        Return maxOrd
    End Function

    ''' <summary>
    ''' Despite its name, returns the configured pip value itself (for example 0.01). It returns
    ''' -1 when the symbol is not among the available pairs or its info is Nothing. PipLocation
    ''' turns this value into a digit count.
    ''' </summary>
    Public Function GetPipLocation() As Double
        Dim val As Double = -1
        If _clsCurrencyStorageManager.AvailableCurrencyPairs.ContainsKey(m_currency) Then
            Dim info As CurrencyPairInformation = _clsCurrencyStorageManager.AvailableCurrencyPairs(m_currency)
            If Not info Is Nothing Then
                val = Convert.ToDouble(info.pipValue)
            End If
        End If

        Return val
    End Function

    ''' <summary>
    ''' Uses the configured decimal places, except that rounding methods None and FiveOrAbove
    ''' force one digit past the pip location. Example: a pip value of 0.01 gives PipLocation 2
    ''' and so 3 places. Returns -1 when the pair info is Nothing, which makes GetPriceHelper
    ''' return Nothing.
    ''' </summary>
    Public Overrides Function NumberDecimalPlaces() As Integer
        Dim info As CurrencyPairInformation, nPlaces As Integer, r As CurrencyPairInformationRoundingMethod

        info = _clsCurrencyStorageManager.AvailableCurrencyPairs(m_currency)

        If Not info Is Nothing Then

            ' Set our defaults
            nPlaces = CInt(info.decimalPlaces) : r = info.roundingMethod

            ' Set them to our pip value
            If Not info Is Nothing Then
                If r = CurrencyPairInformationRoundingMethod.None Then
                    nPlaces = PipLocation() + 1
                ElseIf r = CurrencyPairInformationRoundingMethod.HalfPip Then
                    nPlaces = PipLocation() + 1
                End If

                Return nPlaces
            End If
        End If

        Return -1
    End Function

    Public Overrides Function RoundingMethod() As CurrencyPairInformationRoundingMethod
        Dim info As Object = _clsCurrencyStorageManager.AvailableCurrencyPairs(m_currency)

        If Not info Is Nothing Then
            Return CType(info, CurrencyPairInformation).roundingMethod
        End If
    End Function

    Public Overrides Function PipLocation() As Integer
        ' NOTE: Pip location is actually derived from the PipValue. We've normalized everything so that
        ' it comes out the same for our users. If the amount is 0.0001, we pull everything to the left of this
        ' decimal. So 1.38999 becomes 1.3899. Since we've got a 0.00001 as whole number, we then make a second
        ' call from the instrument model manager to determine which is our decimal place.

        Dim val As Double = GetPipLocation()
        If val <> -1 Then
            ' Counts the characters after "0." in the pip value's text. Example: 0.01 becomes
            ' "0.01", length 4, minus 2 gives 2.
            Dim result As Integer = (CDec(val).ToString(CultureInfo.InvariantCulture).Length - 2)
            If result = 0 Then logger.AddLine(logger.MessageType.Exception, "Zero pips configured for currency pair " + m_currency)
            Return result
        End If

        ' A return of 0 makes the constructor fall back to the digits setting.
        Return 0
    End Function


    ''' <summary>
    ''' Callers must check for Nothing, which comes back for pairs without decimal-place info.
    ''' Otherwise the current bid, offer, pip value, pip location, decimals and rounding method
    ''' are packed for the order form.
    ''' </summary>
    Public Overrides Function GetPriceHelper(ByVal pos As QuickFixEngineConstants.SideType) As PriceHelper
        If NumberDecimalPlaces() = -1 Then Return Nothing

        Return New PriceHelper(pos, Convert.ToDouble(Bid), Convert.ToDouble(Offer), GetPipLocation, PipLocation, NumberDecimalPlaces, RoundingMethod)
    End Function

    ' NOTE: When we get a notification from the RateTile, we can't popup a form and wait for a response. We
    ' need to let it go off and come back. So there's a DoMyBid command to bid based on the latest info that
    ' we've got without user intervention
    Public Function GetOrderForm(ByVal pos As QuickFixEngineConstants.SideType, ByVal positionId As String, ByVal amt As ULong, Optional ByVal mode As ModeType = ModeType.TRADE, Optional ByVal closeSide As Boolean = False) As OrderFormHelper

        ' Client can't trade when not connected
        If Not ClsGlobalConfig.QuickFixEngine.IsLoggedOn Then
            ' This check uses the QuickFix engine's session state, not the LoggedOn property.
            ' No form is opened and Nothing is returned.
            Utils.Msgbox(My.Resources.Resources.notconnected, MsgBoxStyle.Exclamation, My.Resources.Resources.disconnected, "", WhiteLabelSupport.DataBaseItem.None)
            Return Nothing
        End If

        ' Check for countertrade
        Dim isCloseTrade As Boolean = False
        ' Protection and close trades both count as close trades for the warning check below.
        isCloseTrade = (mode = ModeType.PROTECTIONTRADE OrElse mode = ModeType.CLOSETRADE)

        Dim trdMode As TradingMode = ClsGlobalConfig.ClientManager.ActiveClient.TradingMode

        Dim positions As Dictionary(Of String, positionItem) = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.GetPositions(Currency)
        Dim curPositionItem As positionItem = Nothing
        If positions IsNot Nothing AndAlso positions.ContainsKey(positionId) Then
            curPositionItem = positions(positionId)
        End If
        ' Empty branches mean the request proceeds. In TradingMode.None, a currency-wide
        ' positionId needs no check, while a specific position must pass AllowTradeAfterWarn
        ' with its item. All and MosaicToStd modes check by id. On a refusal or any other
        ' mode, the current field value, which may be Nothing, is returned and no new form
        ' opens.
        If trdMode = TradingMode.None AndAlso positionId = Currency Then
        ElseIf trdMode = TradingMode.None AndAlso positionId <> Currency AndAlso ClsTradeManager.AllowTradeAfterWarn(curPositionItem, isCloseTrade) Then
        ElseIf (trdMode = TradingMode.All OrElse trdMode = TradingMode.MosaicToStd) AndAlso ClsTradeManager.AllowTradeAfterWarn(positionId, isCloseTrade) Then
        Else
            Return _activeOrderForm
        End If

        'Return from here only if maximum number of orders are present
        If MaximumOrders(pos) Then
            ' Close the current form and post a new form
            If _activeOrderForm.Mode <> mode OrElse (trdMode = TradingMode.None AndAlso (mode = ModeType.CLOSETRADE OrElse mode = ModeType.PROTECTIONTRADE)) Then
                ' A same-side form of a different mode, or any close or protect request in
                ' None mode, is closed so a fresh form replaces it. Otherwise the open form is
                ' brought forward and Nothing is returned.
                _activeOrderForm.CloseMe()
            Else
                ' This form is already up and active
                _activeOrderForm.ShowMe()
                Return Nothing
            End If
        End If

        ' If this is Nothing, no form is built and the current field value is returned.
        Dim info As PriceHelper = GetPriceHelper(pos)
        Dim fParams As ArrayList = New ArrayList()
        Dim positionDictionary As New Dictionary(Of String, positionItem)

        If Not info Is Nothing Then
            ' Put out an order form
            If mode = ModeType.CLOSETRADE Then
                ' NOTE: The positionID passed in will contains the particular position that the new position is published against if we're in an
                ' aggregate form but will be the currency if we're not

                If closeSide Then
                    ' With closeSide, every position for this symbol is offered. Otherwise
                    ' only the requested position is offered, keyed by the symbol, and it may
                    ' be Nothing if positionId was not found.
                    positionDictionary = positions
                Else
                    positionDictionary.Add(Currency, curPositionItem)
                End If

                ' The view factory receives these values in the order they are added, and each
                ' form kind gets its own list.
                fParams.Add(info)
                fParams.Add(Currency)
                fParams.Add(positionId)
                fParams.Add(positionDictionary)
                fParams.Add(pos)
                _activeOrderForm = DirectCast(ClsGlobalConfig.ViewFactory.CreateView(Utils.CLOSEFORM, fParams), OrderFormHelper)
                ' Close and protect forms get amt as their maximum; the main order form does
                ' not.
                _activeOrderForm.SetMaximum(amt)
            ElseIf mode = ModeType.PROTECTIONTRADE Then

                fParams.Add(info)
                fParams.Add(Currency)
                fParams.Add(positionId)

                _activeOrderForm = DirectCast(ClsGlobalConfig.ViewFactory.CreateView(Utils.PROTECTFORM, fParams), OrderFormHelper)
                _activeOrderForm.SetMaximum(amt)
            Else
                fParams.Add(info)
                fParams.Add(Currency)
                fParams.Add(mode)
                _activeOrderForm = DirectCast(ClsGlobalConfig.ViewFactory.CreateView(Utils.MAINORDERFORM, fParams), OrderFormHelper)
            End If

            ' Both cancel and dispose route to RemoveForm, which clears _activeOrderForm so
            ' that MaximumOrders and later calls see no open form.
            AddHandler _activeOrderForm.CancelOrderEvent, AddressOf OrderCancelled
            AddHandler _activeOrderForm.DisposedEvent, AddressOf OrderCancelled
            _activeOrderForm.Amount = amt
            ' The side is set on the header first, and SideChanged then lets the form react to
            ' it.
            SetOrderPosition(_activeOrderForm, pos)
        End If

        Return _activeOrderForm
    End Function

    Private Sub SetOrderPosition(ByVal order As OrderFormHelper, ByVal s As QuickFixEngineConstants.SideType)
        order.Header.Side = s
        order.SideChanged()
    End Sub

    Private Sub OrderCancelled()
        RemoveForm()
    End Sub

    ''' <summary>
    ''' Closes the form and then drops the reference, so a second call does nothing.
    ''' </summary>
    Private Sub RemoveForm()
        If Not _activeOrderForm Is Nothing Then
            _activeOrderForm.CloseMe()
            _activeOrderForm = Nothing
        End If
    End Sub

    Public Sub Shutdown()
        ' Only the data storage is stopped; nothing here unregisters the callbacks set up in
        ' the constructor.
        DataStorage.Die()
    End Sub

    ''' <summary>
    ''' Returns True when storage already holds bars at this interval, so gap fills are
    ''' requested only for intervals that already have data.
    ''' </summary>
    Private Function NeedData(ByVal amt As Integer, ByVal incr As TimeIncrement) As Boolean
        Return (_dataStorage.Count(amt, incr) > 0)
    End Function

    ''' <summary>
    ''' loggedOffTime must have a value, since .Value throws on an empty Nullable, and it is
    ''' subtracted from UtcNow, so it is taken as UTC. Each request is sent only when the outage
    ''' exceeds its threshold and data exists at the matching interval. All requests share one
    ''' range ending now, and replies come through _onDataDel into OnData.
    ''' </summary>
    Public Sub RetrieveGappedData(ByVal loggedOffTime As Date?)
        Dim del As OnDataUpdate = _onDataDel
        Dim dRng As dateRange = New dateRange(TimeFormat.TIME_DATE)
        Dim diff As TimeSpan

        dRng.From_date = loggedOffTime.Value
        dRng.To_date = DateTime.UtcNow
        diff = dRng.To_date - dRng.From_date

        ' Gotta get the equivalent in a few cases
        If diff.TotalMinutes > 1 AndAlso NeedData(1, TimeIncrement.MinuteIncrement) Then
            _dataStorage.MakeDataRequest(Me, GraphTime.TEN_SEC, dRng, del, Currency, Utils.GAP_REQUEST, WebRequests.HistoricalData)
        End If
        If diff.TotalMinutes > 5 AndAlso NeedData(5, TimeIncrement.MinuteIncrement) Then
            _dataStorage.MakeDataRequest(Me, GraphTime.OneMin, dRng, del, Currency, Utils.GAP_REQUEST, WebRequests.HistoricalData)
        End If

        If diff.TotalMinutes > 30 AndAlso NeedData(30, TimeIncrement.MinuteIncrement) Then
            _dataStorage.MakeDataRequest(Me, GraphTime.FiveMin, dRng, del, Currency, Utils.GAP_REQUEST, WebRequests.HistoricalData)
        End If

        If diff.TotalMinutes > 60 AndAlso NeedData(1, TimeIncrement.HourIncrement) Then
            _dataStorage.MakeDataRequest(Me, GraphTime.OneHour, dRng, del, Currency, Utils.GAP_REQUEST, WebRequests.HistoricalData)
        End If

        ' Example: a 90-minute gap sends the TEN_SEC, MINUTE, FIVE_MINUTE and HOURLY requests
        ' but not DAY, which needs more than 1440 minutes.
        If diff.TotalMinutes > 1440 AndAlso NeedData(1, TimeIncrement.DayIncrement) Then
            _dataStorage.MakeDataRequest(Me, GraphTime.OneDay, dRng, del, Currency, Utils.GAP_REQUEST, WebRequests.HistoricalData)
        End If
    End Sub

#Region "ProChart Support"
    ' This little section is to record the charts active against this instrument
    Private _views As ArrayList = New ArrayList


#End Region

    ''' <summary>
    ''' Only stored and returned here; the counting is done entirely by callers.
    ''' </summary>
    Private _referenceCount As Integer

    Public Property ReferenceCount() As Integer
        Get
            Return _referenceCount
        End Get
        Set(ByVal value As Integer)
            _referenceCount = value
        End Set
    End Property

End Class
