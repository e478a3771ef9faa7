Imports Utilities.BaseOrderType
Imports Utilities.Utils
Imports Nevron.UI.WinForm.Controls
Imports QuickFix

''' <summary>
''' Builds QuickFIX order objects for one instrument, dealt currency and side, and stamps each one
''' with a shared order id and the current expiry settings. The constructor fixes the instrument,
''' side and rounding digits, creates the id and picks the stop execution side. SetExpiration or
''' ExpirationTimeSpan then change the expiry that every later Get call copies. Single orders come
''' from GetLimitOrder, GetMarketOrder, GetStopLossOrder and GetStopLimitOrder, and JoinLegs or the
''' GetComplexOrder, GetIfDone and GetIfDoneOCO calls wrap them into one-cancels-other and if-done
''' groups. Every order built keeps the same id until NewOrder is called again.
''' </summary>
Public Class OrderFactory
    Private ReadOnly _item As String

    Private ReadOnly _dealt As String

    Private _side As QuickFixEngineConstants.SideType

    Private _oid As String

    ''' <summary>
    ''' Starts as GoodTillCancel. GetMarketOrder with a slippage overwrites it with GoodForSeconds,
    ''' and that value stays for every order this factory builds afterwards.
    ''' </summary>
    Private _expiration As ExpiryType

    Private _datetimevalue As Date

    Private _expirationTimeSpan As TimeSpan

    ''' <summary>
    ''' Goes to stop and stop-limit orders and to every linked-order wrapper. The constructor sets
    ''' it from the side, and Stopside can change it later.
    ''' </summary>
    Private _stopSide As QuickFixEngineConstants.ExecutionSide

    ''' <summary>
    ''' Number of decimals that Round uses; zero turns rounding off.
    ''' </summary>
    Private ReadOnly _numPips As Integer

    Private ReadOnly _originatingForm As String

    ''' <summary>
    ''' Only the time span changes here; the expiry type and date keep their values.
    ''' </summary>
    Public WriteOnly Property ExpirationTimeSpan() As TimeSpan
        Set(ByVal value As TimeSpan)
            _expirationTimeSpan = value
        End Set
    End Property

    Public Property Position() As QuickFixEngineConstants.SideType
        Get
            Return _side
        End Get
        Set(ByVal value As QuickFixEngineConstants.SideType)
            _side = value
        End Set
    End Property

    Public Sub New(ByVal item As String, ByVal dealt As String, ByVal sd As QuickFixEngineConstants.SideType, ByVal numPips As Integer, ByVal originatingform As String)
        _item = item
        _numPips = numPips
        _dealt = dealt
        _side = sd
        _originatingForm = originatingform
        ' The id is made before any order can be built, so the factory can be used right after
        ' construction.
        NewOrder()
        ' A Buy side maps the stop to the Offer; Sell or any other side maps it to the Bid.
        If (_side = QuickFixEngineConstants.SideType.Buy) Then
            _stopSide = QuickFixEngineConstants.ExecutionSide.Offer
        Else
            _stopSide = QuickFixEngineConstants.ExecutionSide.Bid
        End If

        _expiration = ExpiryType.GoodTillCancel
    End Sub

    ''' <summary>
    ''' Chooses the wrapper from the follow-up legs that are present. A profit leg and a stop
    ''' together give an if-done around a one-cancels-other pair, only one of them gives a plain
    ''' if-done, and neither returns leg1 untouched. For a taker, every leg present gets the user id
    ''' as trader; for other user types the traders are left as they are.
    ''' </summary>
    Public Function JoinLegs(ByVal leg1 As QFBaseOrderType, ByVal po As QFLimitOrder, ByVal sl As QFBaseOrderType, ByVal userType As UserType, ByVal userId As String) As QFBaseOrderType
        If (userType = userType.TAKER) Then leg1.trader = userId
        If Not sl Is Nothing AndAlso Not po Is Nothing Then ' Have a OCL
            JoinLegs = GetIfDoneOCO(leg1, po, sl)
            If (userType = userType.TAKER) Then
                sl.trader = userId
                po.trader = userId
            End If
        ElseIf Not sl Is Nothing AndAlso po Is Nothing Then ' Just an if done
            If (userType = userType.TAKER) Then sl.trader = userId
            JoinLegs = GetIfDone(leg1, sl)
        ElseIf Not po Is Nothing Then
            If (userType = userType.TAKER) Then po.trader = userId
            JoinLegs = GetIfDone(leg1, CType(po, QFBaseOrderType))
        Else
            JoinLegs = leg1
        End If
    End Function

    ''' <summary>
    ''' Appends the originating form name to a fresh id. Every Get method reuses _oid, so call this
    ''' between trades to keep unrelated orders from sharing an id.
    ''' </summary>
    Public Sub NewOrder()
        _oid = NewOrderID() + _originatingForm
    End Sub

    Public Property Stopside() As QuickFixEngineConstants.ExecutionSide
        Private Get
            Return _stopSide
        End Get
        Set(ByVal value As QuickFixEngineConstants.ExecutionSide)
            _stopSide = value
        End Set
    End Property

    Public Sub SetExpiration(ByVal exp As ExpiryType, ByVal dtv As Date, ByVal expTimeSpan As TimeSpan)
        _expiration = exp
        _datetimevalue = dtv
        _expirationTimeSpan = expTimeSpan
    End Sub

    Private Function Round(ByVal rate As Double) As Double
        Round = rate
        ' Relies on the Integer converting to Boolean: any non-zero digit count rounds, and zero
        ' returns the rate unchanged. With _numPips 4, 1.234567 becomes 1.2346.
        If _numPips Then
            Round = Math.Round(rate, _numPips)
        End If
    End Function

    ''' <summary>
    ''' The expiry time span is passed as milliseconds, so 30 seconds becomes 30000.
    ''' </summary>
    Public Function GetLimitOrder(ByVal amount As ULong, ByVal price As Double) As QFLimitOrder
        GetLimitOrder = New QFLimitOrder(_oid, _
                                         _item, _
                                         _dealt, _
                                         _side, _
                                         amount, _
                                         Round(price), _
                                         GetExpiration(_expiration), _
                                         _datetimevalue, _
                                         _expirationTimeSpan.TotalMilliseconds)
    End Function


    Public Function GetLimitWithDiscretionOrder(ByVal amount As ULong, ByVal price As Double, ByVal discretion As Decimal) As QFLimitOrder
        ' Builds the plain limit order first and then adds the discretion as a Double offset.
        Dim limitOrder As QFLimitOrder = GetLimitOrder(amount, price)
        limitOrder.DiscretionaryOffsetRate = Convert.ToDouble(discretion)
        Return limitOrder
    End Function

    Public Function GetMassOrder(ByVal userId As String) As QFMassOrder
        Dim mo As New QFMassOrder(_oid, userId)
        Return mo
    End Function

    Public Function GetMarketOrder(ByVal amount As ULong, ByVal slippage As Nullable(Of Double), ByVal marketrate As Double) As QFMarketOrder
        Dim hasSlippage As Boolean
        ' Any slippage value, even zero, switches this order and all later orders from this
        ' factory to GoodForSeconds.
        If (slippage.HasValue) Then
            hasSlippage = True
            _expiration = ExpiryType.GoodForSeconds
        End If
        GetMarketOrder = New QFMarketOrder(_oid, _
                                           _item, _
                                           _dealt, _
                                           _side, _
                                           amount, _
                                           GetExpiration(_expiration), _
                                           _datetimevalue, _
                                           _expirationTimeSpan.TotalMilliseconds)
        ' The limit price is the market rate moved by the slippage, and the slippage itself goes
        ' in as the benchmark price. Buy at 1.3000 with slippage 0.0005 gives 1.3005; any other
        ' side gives 1.2995.
        If (hasSlippage) Then
            GetMarketOrder.BenchmarkPrice = slippage.Value
            If _side = QuickFixEngineConstants.SideType.Buy Then
                GetMarketOrder.LimitPrice = marketrate + slippage.Value
            Else
                GetMarketOrder.LimitPrice = marketrate - slippage.Value
            End If
            GetMarketOrder.OrderType = "T"c
        End If
    End Function

    ''' <summary>
    ''' The take-profit leg takes tpPrice as given with no Round call, while the stop leg goes
    ''' through Round in GetStopLossOrder or GetStopLimitOrder. Only the StopLimit type uses
    ''' stoplimitprice; any other type builds a stop-loss and ignores it.
    ''' </summary>
    Private Function GetComplexOrder(ByVal amount As ULong, ByRef tpPrice As Double, ByVal tlPrice As Double, ByVal stoplimitprice As Double, ByVal type As stopT) As QFOrderCancelOrder
        Dim leg2 As New QFLimitOrder(_oid, _
                                     _item, _
                                     _dealt, _
                                     _side, _
                                     amount, tpPrice, GetExpiration(_expiration), _
                                     _datetimevalue, _
                                     _expirationTimeSpan.TotalMilliseconds)
        Dim leg3 As QFBaseOrderType
        If (type = stopT.StopLimit) Then
            leg3 = GetStopLimitOrder(amount, tlPrice, stoplimitprice, type)
        Else
            leg3 = GetStopLossOrder(amount, tlPrice)
        End If
        GetComplexOrder = New QFOrderCancelOrder(leg2, leg3, Stopside, GetExpiration(_expiration), _datetimevalue, _expirationTimeSpan.TotalMilliseconds)
    End Function

    Public Function GetComplexOrder(ByVal amount As ULong, ByRef tpPrice As Nevron.UI.WinForm.Controls.NNumericUpDown, ByRef tlLossPrice As Nevron.UI.WinForm.Controls.NNumericUpDown, ByVal stopLimitPrice As Double, ByVal type As stopT) As QFOrderCancelOrder
        ' Rounds each control's value to its own DecimalPlaces and writes it back, so the screen
        ' shows the rates that are actually sent.
        tpPrice.Value = Math.Round(tpPrice.Value, tpPrice.DecimalPlaces)
        tlLossPrice.Value = Math.Round(tlLossPrice.Value, tlLossPrice.DecimalPlaces)
        Return GetComplexOrder(amount, _
                               Convert.ToDouble(tpPrice.Value), _
                               Convert.ToDouble(tlLossPrice.Value), _
                               stopLimitPrice, _
                               type)
    End Function

    ''' <summary>
    ''' Both legs keep their own ids and expiries; the wrapper gets this factory's stop side and
    ''' current expiry.
    ''' </summary>
    Public Function GetComplexOrder(ByRef takeProfit As QFLimitOrder, ByRef stoporder As QFBaseOrderType) As QFOrderCancelOrder
        Dim oco As New QFOrderCancelOrder(takeProfit, stoporder, Stopside, GetExpiration(_expiration), _datetimevalue, _expirationTimeSpan.TotalMilliseconds)
        Return oco
    End Function

    Public Function GetIfDoneOCO(ByRef leg1Order As QFBaseOrderType, ByRef profitorder As QFLimitOrder, ByRef stopOrder As QFBaseOrderType) As QFIfDoneOCO
        ' The profit and stop legs are first paired into a one-cancels-other, which then becomes
        ' the follow-up of leg1.
        Dim oco As QFOrderCancelOrder = GetComplexOrder(profitorder, stopOrder)
        GetIfDoneOCO = New QFIfDoneOCO(leg1Order, oco, Stopside, GetExpiration(_expiration), _datetimevalue, _expirationTimeSpan.TotalMilliseconds)
    End Function

    Public Function GetIfDone(ByRef leg1Order As QFBaseOrderType, ByRef stopOrder As QFBaseOrderType) As QFIfDone
        GetIfDone = New QFIfDone(leg1Order, stopOrder, Stopside, GetExpiration(_expiration), _datetimevalue, _expirationTimeSpan.TotalMilliseconds)
    End Function

    ''' <summary>
    ''' The only single-order builders that carry _stopSide are this one and GetStopLimitOrder.
    ''' </summary>
    Public Function GetStopLossOrder(ByVal amount As ULong, ByVal price As Double) As QFStopLoss
        GetStopLossOrder = New QFStopLoss(_oid, _
                                          _item, _
                                          _dealt, _
                                          _side, _
                                          amount, _
                                          Round(price), _
                                          GetExpiration(_expiration), _
                                          _datetimevalue, _
                                          _expirationTimeSpan.TotalMilliseconds, _stopSide)
    End Function

    ''' <summary>
    ''' Rounds both the stop and the limit price; stopType is passed through unchanged.
    ''' </summary>
    Public Function GetStopLimitOrder(ByVal amount As ULong, ByVal stopPrice As Double, ByVal limitprice As Double, ByVal stopType As stopT) As QFStopLimit
        GetStopLimitOrder = New QFStopLimit(_oid, _
                                            _item, _
                                            _dealt, _
                                            _side, _
                                            amount, _
                                            Round(stopPrice), _
                                            Round(limitprice), _
                                            GetExpiration(_expiration), _
                                            _datetimevalue, _
                                            _expirationTimeSpan.TotalMilliseconds, _
                                            _stopSide, stopType)
    End Function
End Class
