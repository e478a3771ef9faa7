Imports OurControls
Imports Utilities
Imports Views
Imports Nevron.UI.WinForm.Controls
Imports TradeBaseClasses

''' <summary>
''' Sits between an order form (IOrderFormView) and the rest of the client. It reads and writes
''' the form's header, footer and lot views. It reacts to market data for its currency pair.
''' Validation results become warnings in the footer keyed by the control at fault, and each
''' clean pass removes that control's warning again.
''' </summary>
Public Class OrderFormHelper
    Implements ThemeListeners.WarningLabelManager

#Region "Member variables"

    ''' <summary>
    ''' Holds only the Labels passed to RegisterWarningLabel, so the For Each in ThemeChanged
    ''' can treat every entry as a Label.
    ''' </summary>
    Private _warningLabels As ArrayList
    Private _headerView As IFormHeaderView
    Private _footerView As IFormFooterView

#End Region

    ''' <summary>
    ''' When set, Initialize(ExpirationCtrl) takes the expiry, partial-fill setting and expiry
    ''' type from this order instead of the global defaults.
    ''' </summary>
    Private _order As BaseOrderType
    Private _currentview As ViewType
    Private _priceHelper As PriceHelper
    ''' <summary>
    ''' Starts as CreateNew. Only the Order value has a side effect, in the Mode setter.
    ''' </summary>
    Private _mode As ModeType = ModeType.CreateNew
    ''' <summary>
    ''' CheckForConnection treats a zero here as "no pricing info" unless the view is Cash or
    ''' Indicative.
    ''' </summary>
    Private _price As Double

    ''' <summary>
    ''' Defaults to True, so every market data update recalculates margin until
    ''' MarginDependentOnBidOffer turns it off.
    ''' </summary>
    Private _marginStatusDependentOnBidOffer As Boolean = True

    Public Event CancelOrderEvent()
    Public Event DisposedEvent()
    Public Event SideChangedEvent()
    Public Event KeyboardTradeEvent(ByVal ordtype As Char, ByVal sd As QuickFixEngineConstants.SideType)
    Private _ccyPair As String
    Private _myInterface As IOrderFormView
    ''' <summary>
    ''' Set in the constructor only after the connection check passes. It stays Nothing when the
    ''' form is closed at once, which is why CloseMe tests it before unhooking.
    ''' </summary>
    Private _instrumentModel As InstrumentModel
#Region "Public interface"

    Public ReadOnly Property MyInterface() As IOrderFormView
        Get
            Return _myInterface
        End Get
    End Property


    Public Property Currency() As String
        Get
            Return _ccyPair
        End Get
        Set(ByVal value As String)
            _ccyPair = value
        End Set
    End Property

    Private _marketslippagevisible As Boolean

    Public Property MarketSlippage() As Double?
        Get
            ' A Nothing slippage on the market order control stays Nothing. Any other value is
            ' converted from Decimal to Double.
            Dim slippage As Decimal? = _myInterface.MarketOrder.Slippage
            If slippage Is Nothing Then Return Nothing
            Return Convert.ToDouble(slippage)
        End Get
        Set(ByVal value As Double?)
            ' The value is dropped when the form has no market order control.
            If _myInterface.MarketOrder IsNot Nothing Then _myInterface.MarketOrder.Slippage = CType(value, Decimal?)
        End Set
    End Property

    Public Property MarketSlippageEnabled() As Boolean
        Get
            Return _marketslippagevisible
        End Get
        Set(value As Boolean)
            ' The backing flag changes only when the market order control exists, so the
            ' getter reports the last value actually pushed to the form.
            If _myInterface.MarketOrder IsNot Nothing Then
                _marketslippagevisible = value
                _myInterface.MarketOrder.SlippageSelected = value
            End If
        End Set
    End Property


    Public Property Amount() As ULong
        Get
            ' The amount lives on the form's LotView, not in this helper, so other controls
            ' initialised from Amount() copy whatever the user has entered there.
            Return _myInterface.LotView.Amount
        End Get
        Set(ByVal value As ULong)
            _myInterface.LotView.Amount = value
        End Set
    End Property

    Public Property Order() As BaseOrderType
        Get
            Return _order
        End Get
        Set(ByVal value As BaseOrderType)
            _order = value
        End Set
    End Property


    Public Property Pricehelper() As PriceHelper
        Get
            Return _priceHelper
        End Get
        Set(ByVal value As PriceHelper)
            _priceHelper = value
        End Set
    End Property


    Public ReadOnly Property NumberOfDecimal() As Integer
        Get
            Return _priceHelper.DecimalPlaces
        End Get
    End Property

    Public ReadOnly Property Increment() As Double
        Get
            Return _priceHelper.Increment()
        End Get
    End Property

    Public Property Price() As Double
        Get
            Return _price
        End Get
        Set(ByVal value As Double)
            _price = value
        End Set
    End Property

    Public Property Mode() As ModeType
        Get
            Return _mode
        End Get
        Set(ByVal value As ModeType)
            _mode = value
            ' Switching to Order hides allocation groups. Other modes never show them again;
            ' only the constructor shows them, for sub-manager users. This needs _footerView,
            ' which exists only after a successful construction.
            If _mode = ModeType.Order Then
                _footerView.AllocationGroupsVisible = False
            End If
        End Set
    End Property


    Public Property Side() As QuickFixEngineConstants.SideType
        Get
            Return _headerView.Side
        End Get
        Set(ByVal value As QuickFixEngineConstants.SideType)
            _headerView.Side = value
        End Set
    End Property

    Public ReadOnly Property Header() As IFormHeaderView
        Get
            Return _headerView
        End Get
    End Property

    Public Property View() As ViewType
        Get
            Return _currentview
        End Get
        Set(value As ViewType)
            _currentview = value
            ' Keeps the form's view in step with the value that CheckForConnection tests.
            _myInterface.View = value
        End Set
    End Property

    Public WriteOnly Property MarginDependentOnBidOffer() As Boolean
        Set(value As Boolean)
            _marginStatusDependentOnBidOffer = value
        End Set
    End Property

    ''' <summary>
    ''' Sets both the cap and the amount, so the lot view starts at its maximum, e.g. 250000
    ''' becomes both the limit and the entered amount.
    ''' </summary>
    Public Sub SetMaximum(ByVal amt As ULong)
        _myInterface.LotView.Maximum = amt
        _myInterface.LotView.Amount = amt
    End Sub

    ''' <summary>
    ''' The place button needs the price this side trades on: offer for buy, bid for sell. The
    ''' change-side button needs the other price. Example: buying with offer 0 and bid 1.2345
    ''' disables placing but still allows switching to sell.
    ''' </summary>
    Public Sub InitializeButtons()
        If Side = QuickFixEngineConstants.SideType.Buy Then
            _footerView.Enable(_instrumentModel.Offer <> 0)
            _headerView.EnableChangeSideButton(_instrumentModel.Bid <> 0)
        ElseIf Side = QuickFixEngineConstants.SideType.Sell Then
            _footerView.Enable(_instrumentModel.Bid <> 0)
            _headerView.EnableChangeSideButton(_instrumentModel.Offer <> 0)
        End If
    End Sub

    ''' <summary>
    ''' Decimal places are always applied.
    ''' </summary>
    Public Sub Initialize(ByVal pc As PriceControl)
        Dim inc As Decimal = CDec(Increment())
        ' Set the decimal places and increment
        Dim dPlaces As Integer = NumberOfDecimal()
        pc.Pricer.DecimalPlaces = dPlaces
        ' An increment of -1 from the price helper leaves the control's own increment
        ' untouched.
        If inc <> -1 Then
            pc.Pricer.Increment = inc
        End If
    End Sub

    ''' <summary>
    ''' Configures a lot control for this helper's currency pair. The minimum comes from
    ''' Utils.MinimumTradeSize, and the caller decides whether it is enforced.
    ''' </summary>
    Public Sub Initialize(ByVal ctrl As ILotCtrlView, Optional ByVal enforceMinimum As Boolean = False)
        ctrl.LotDisplayMode = ClsGlobalConfig.LotDisplayMode
        ctrl.Initialized = True
        ctrl.Currency = Currency()
        ctrl.Maximum = 10000000000
        ctrl.EnforceMinimum = enforceMinimum
        ctrl.Minimum = Utils.MinimumTradeSize(Currency)
        ' Seeds the control with the amount currently on the form's LotView.
        ctrl.Amount = Amount()

    End Sub

    Public Sub Initialize(ByRef ctrl As ExpirationCtrl)
        ' The global default applies unless an existing order carries a positive expiry span.
        Dim isecs As UInt32 = ClsGlobalConfig.DefaultExpirationSeconds

        If _order IsNot Nothing Then
            If Order.ExpirationTimeSpan.TotalSeconds > 0 Then
                ' CUInt rounds fractional seconds, so a span of 90.6 seconds gives 90.6 → 91.
                isecs = CUInt(Order.ExpirationTimeSpan.TotalSeconds)
            End If
            ctrl.Mode = ModeType.Order
            ctrl.AllowPartialFills = Order.AllowPartialFills
            ' The expiry type is looked up from the acronym that BaseOrderType derives for the
            ' existing order.
            ctrl.ExpirationType = ExpirationCtrl.GetExpiryType(BaseOrderType.GetExpirationString(Order, False).acronym)
            ctrl.ExpirationDate = Order.DateToExpire()
        Else
            ' A new order has no order-specific expiry date, so only the type and the
            ' partial-fill setting come from global configuration.
            ctrl.ExpirationType = ExpirationCtrl.GetExpiryType(ClsGlobalConfig.DefaultExpirationType)
            ctrl.AllowPartialFills = ClsGlobalConfig.PartialFillsSelectedSetting
        End If
        ctrl.ExpirationSeconds = isecs
        ctrl.Currency = _ccyPair
    End Sub

    Public Sub Initialize(ByVal slctrl As StopLossCtrl)
        ' The stop-loss control receives the shared price helper and the active client's
        ' properties key.
        slctrl.Initialize(Pricehelper, ClsGlobalConfig.ClientManager.GetPropertiesKey())
    End Sub

    Public Sub RegisterWarningLabel(lbl As System.Windows.Forms.Label) Implements ThemeListeners.WarningLabelManager.RegisterWarningLabel

        _warningLabels.Add(lbl)

    End Sub

    ''' <summary>
    ''' Fetches the new color
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ThemeChanged()
        ' Red's ARGB value goes to WhiteLabelColor together with the FormWarning theme item
        ' for every registered label, and the result becomes that label's colour.
        Dim newColor As Integer = Color.Red.ToArgb()
        For Each warningLabel As Label In _warningLabels
            warningLabel.ForeColor = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.FormWarning, 7, newColor)
        Next

        ' The header refreshes its own themed parts after the labels.
        _headerView.ThemeChanged()
    End Sub

#End Region
#Region "constructor"
    Public Sub New(ByVal form As IOrderFormView, ByVal phelper As PriceHelper, ByVal ccy As String)
        _myInterface = form
        _ccyPair = ccy
        _warningLabels = New ArrayList
        _priceHelper = phelper

        ' ThemeChanged recolours the labels registered through RegisterWarningLabel and also
        ' refreshes the header.
        AddHandler WhiteLabelSupport.ThemeChangedEvent, AddressOf ThemeChanged
        ' no connection
        If Not CheckForConnection(False) Then
            ' Runs before the header, footer and instrument model are assigned, so CloseMe
            ' must cope with those still being Nothing.
            CloseMe()
            Return
        End If

        _headerView = _myInterface.HeaderView()
        _headerView.NumberOfPip = phelper.NumPip()

        _headerView.CurrencyPair = _ccyPair
        _footerView = _myInterface.FooterView()
        ' A money-manager client never sees margin status. Everyone else sees it only when
        ' margin trading is on.
        If ClsGlobalConfig.ClientManager.MoneyManagerClient IsNot Nothing Then
            _headerView.MarginStatusVisible = False
        Else
            _headerView.MarginStatusVisible = ClsGlobalConfig.UsingMargin
        End If

        ' Cancel only raises CancelOrderEvent. Place goes through HandlePlaceOrder with the
        ' form's current amount.
        AddHandler _footerView.CancelClickedEvent, AddressOf CancelOrderClicked
        AddHandler _footerView.PlaceOrderClickedEvent, AddressOf PlaceOrderClicked
        _instrumentModel = ClsGlobalConfig.InstrumentModelManager.GetCurrency(_ccyPair)

        ' A side change in the header is passed on as SideChangedEvent through
        ' ChangeSideClicked and SideChanged.
        AddHandler _headerView.SideChangedEvent, New BuySellClickedEventHandler(AddressOf ChangeSideClicked)
        ' Every quote for the pair re-evaluates form enablement and margin. CloseMe removes
        ' this handler.
        AddHandler _instrumentModel.MarketDataEvent, AddressOf SetBidOfferPrice

        ' Set default Bid/Offer price
        SetBidOfferPrice(DataUpdateType.QuoteUpdate)

        ' check if user type
        If (ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.SubManagerUser) Then
            ' Allocation groups are shown here only for sub-manager users. The Mode setter
            ' hides them again when Mode becomes Order.
            _footerView.AllocationGroupsVisible = True
        End If
    End Sub
#End Region
    Public Sub RaiseDisposedEvent()
        RaiseEvent DisposedEvent()
    End Sub
    Public Sub ShowMe()
        _myInterface.ShowMe()
    End Sub

    ''' <summary>
    ''' The header is disposed and the form closed before the market data handler is removed.
    ''' Each step is guarded, so this is called both from a failed constructor and from
    ''' HandlePlaceOrder.
    ''' </summary>
    Public Sub CloseMe()
        RemoveHandler WhiteLabelSupport.ThemeChangedEvent, AddressOf ThemeChanged
        If _headerView IsNot Nothing Then
            _headerView.Dispose()
        End If
        _myInterface.CloseMe()
        If _instrumentModel IsNot Nothing Then
            RemoveHandler _instrumentModel.MarketDataEvent, AddressOf SetBidOfferPrice
        End If

    End Sub

    Public Sub SideChanged()
        RaiseEvent SideChangedEvent()
    End Sub

    Private Sub ChangeSideClicked(ByVal sender As Object, ByVal e As EventArgs)
        SideChanged()
    End Sub

    Private Sub PlaceOrderClicked()
        ' Places the full amount shown on the form, tagging the request with the originating
        ' string "A".
        HandlePlaceOrder(Amount(), "A")
    End Sub

    Private Sub CancelOrderClicked()
        RaiseEvent CancelOrderEvent()
    End Sub


    ''' <summary>
    ''' Leaves the shared price helper's Position set to sd, which affects later callers of
    ''' _priceHelper. Both rates are derived from referencerate (default -1) by the price helper
    ''' and then clamped only for the controls actually supplied.
    ''' </summary>
    Public Sub SetTakeProfitLossPrices(ByRef lossControl As NumericUpDown,
        ByRef profitControl As NumericUpDown, ByRef tl As Decimal, ByRef tp As Decimal,
        ByVal sd As QuickFixEngineConstants.SideType,
        Optional ByVal referencerate As Decimal = -1)
        _priceHelper.Position = sd
        tl = _priceHelper.TriggerRate(referencerate)
        tp = _priceHelper.LimitRate(referencerate)
        If Not lossControl Is Nothing Then
            ' make sure triggerRate is within legal bounds of the control.
            tl = Utils.SetInRange(tl, lossControl.Minimum, lossControl.Maximum)
        End If
        If Not profitControl Is Nothing Then
            ' make sure limitRate is within legal bounds of the control.
            tp = Utils.SetInRange(tp, profitControl.Minimum, profitControl.Maximum)
        End If
    End Sub

    ''' <summary>
    ''' Shared: works from another helper's header side and currency pair. Example: a
    ''' quick-trade amount of 500 with a minamount of 1000 on the buy side gives the buy
    ''' resource text followed by " 1,000".
    ''' </summary>
    Public Shared Function GetAmountTextForOneClickButton(ByRef helper As OrderFormHelper, ByVal btnnum As Integer, ByVal minamount As ULong) As String
        Dim qamount As ULong
        Dim formattedAmount As String
        Dim buysell As String
        If helper.Header.Side = QuickFixEngineConstants.SideType.Buy Then
            buysell = My.Resources.Resources.buy
        Else
            buysell = My.Resources.Resources.sell
        End If

        qamount = ClsGlobalConfig.QuickTradeAmount(helper.Currency, btnnum)
        ' The configured quick-trade amount is raised to the caller's minimum, never lowered.
        If qamount < minamount Then
            qamount = minamount
        End If
        ' Grouped digits with at least one digit, so 0 shows as "0" and 1000000 as
        ' "1,000,000". The separators follow the current culture.
        formattedAmount = Format(CLng(qamount), "#,###,###,##0")
        Return buysell + " " + formattedAmount
    End Function

    Public Shared Function TriggerSideFor(ByVal priceSide As Utilities.QuickFixEngineConstants.SideType) As QuickFixEngineConstants.ExecutionSide
        ' The trigger side comes from a strategy object chosen by the price side, not from a
        ' fixed mapping here.
        Dim iTriggerSideStrategy As StopTriggerSide.IStopTriggerSide = StopTriggerSide.StopTriggerSideCalculator.[For](priceSide)
        Return iTriggerSideStrategy.GetTriggerSide
    End Function


#Region "Pricing Specific helper"

    ' check if we are connected and have pricing info
    Public Function CheckForConnection(Optional ByVal show As Boolean = True) As Boolean
        ' The logon check runs first, so a disconnected client gets the "not connected"
        ' message even when pricing is also missing.
        If ClsGlobalConfig.QuickFixEngine.IsLoggedOn = False Then
            If show Then
                Utils.Msgbox(My.Resources.Resources.notconnected, MsgBoxStyle.Exclamation, My.Resources.Resources.disconnected)
            End If
            Return False
        End If
        ' Cash and Indicative views pass without a price. Any other view fails while _price is
        ' zero. The show flag only controls the message box; the result is the same either
        ' way.
        If _price = 0 And _currentview <> ViewType.Cash AndAlso _currentview <> ViewType.Indicative Then
            If show Then
                Utils.Msgbox(My.Resources.Resources.errormsgnopricinginfo, MsgBoxStyle.Exclamation, My.Resources.Resources.nopricinginfo)
            End If
            Return False
        End If

        Return True
    End Function

#End Region
    Public Sub KeyboardTrade(ByVal ordtype As Char, ByVal sd As QuickFixEngineConstants.SideType)
        RaiseEvent KeyboardTradeEvent(ordtype, sd)
    End Sub

    Public Function GetTriggerPrice(ByVal sl As IStopLossView) As Double
        ' Reads the live currency item for the header's pair rather than _instrumentModel.
        Dim trp As CurrencyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(_headerView.CurrencyPair)
        ' A trigger on the bid side returns the bid. Any other trigger side returns the offer.
        If sl.TriggerOn = QuickFixEngineConstants.ExecutionSide.Bid Then
            Return trp.Bid()
        Else
            Return trp.Offer()
        End If
    End Function

    Public Function GetOppositeTobRate(ByVal sd As QuickFixEngineConstants.SideType) As Double
        Dim trp As CurrencyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(_headerView.CurrencyPair)
        ' Sell returns the bid. Buy, or any other side, returns the offer.
        If sd = QuickFixEngineConstants.SideType.Sell Then
            Return trp.Bid()
        Else
            Return trp.Offer()
        End If
    End Function

    Public Sub CalculateMarginInfo()
        Dim client As Client = ClsGlobalConfig.ClientManager.ActiveClient
        ' Without a currency pair on the header no margin can be computed, so the indicator is
        ' left as it was.
        If _headerView.CurrencyPair Is Nothing Then
            Return
        End If
        If ClsGlobalConfig.UsingMargin Then
            ' Projects margin as if the form's current amount were traded on the current side
            ' against the form's position id.
            Dim margin As MarginInfo = client.GetMarginInfoIfTraded(_headerView.CurrencyPair(), Amount(), Side(), _myInterface.GetPositionId())

            ' if client is blocked, then we don't bother checking the margin
            If client.AccountStatus = MarginAccountStatus.Block Then
                ' A blocked account shows red for both current and if-traded margin, whatever
                ' the projection returned.
                margin.currentMargin = MarginStatus.Red
                margin.ifTradedMargin = MarginStatus.Red
            End If
            _headerView.MarginIndicator = margin
        End If
    End Sub

    Private Sub SetBidOfferPrice(ByVal type As DataUpdateType)
        ' The form is disabled while the price this side would trade on is zero. This is the
        ' same rule InitializeButtons applies to the place button.
        If (Side() = QuickFixEngineConstants.SideType.Buy AndAlso _instrumentModel.Offer = 0) OrElse _
            (Side() = QuickFixEngineConstants.SideType.Sell AndAlso _instrumentModel.Bid = 0) Then
            'this input has been disabled
            _myInterface.EnableForm(False)
        Else
            _myInterface.EnableForm(True)
        End If

        ' Margin follows every quote only while MarginDependentOnBidOffer has not switched it
        ' off.
        If _marginStatusDependentOnBidOffer Then
            CalculateMarginInfo()
        End If

    End Sub

    Public Function GetComplexOrder(ByVal amount As ULong, ByVal tpPrice As NNumericUpDown, ByVal slctrl As StopLossCtrl, ByVal helper As OrderFactory, ByRef stickyslippage As Double) As QFOrderCancelOrder
        ' The factory's stop side must be set before it builds the order.
        helper.Stopside = slctrl.TriggerOn
        ' Only trailing stops write slippage back to the caller. For other stop types the
        ' ByRef value keeps whatever the caller passed in.
        If slctrl.StopType() = stopT.Trailing Then
            stickyslippage = Convert.ToDouble(slctrl.Slippage())
        End If
        ' Passes the trigger control itself, plus the stop-loss control's limit rate for the
        ' current side.
        Return helper.GetComplexOrder(amount, tpPrice, slctrl.TriggerCtrl(), slctrl.LimitRate(Side()), slctrl.StopType)
    End Function

    Public Function GetStopOrder(ByVal slCtrl As StopLossCtrl, ByVal helper As OrderFactory, ByRef stickySlippage As Double) As BaseOrderType
        Dim tempOrder As BaseOrderType = Nothing
        helper.Stopside = slCtrl.TriggerOn
        ' Limit (the trailing stop) and StopLimit are both built by GetStopLimitOrder, which
        ' takes the stop type, and always overwrite stickySlippage.
        If slCtrl.StopType = stopT.Limit OrElse slCtrl.StopType() = stopT.StopLimit Then
            tempOrder = helper.GetStopLimitOrder(Amount, slCtrl.TriggerRate(), slCtrl.LimitRate(Side), slCtrl.StopType)
            stickySlippage = slCtrl.Slippage()
            If slCtrl.StopType() = stopT.StopLimit Then
                ' Only StopLimit carries an effective stop rate onto the order.
                tempOrder.EffectiveStopRate = slCtrl.EffectiveStopRate()
            End If
        ElseIf slCtrl.StopType() = stopT.StopLoss Then
            tempOrder = helper.GetStopLossOrder(Amount(), slCtrl.TriggerRate())
        End If
        ' Any other stop type reaches here with tempOrder still Nothing.
        Return tempOrder
    End Function

    Public Sub HandlePlaceOrder(ByVal orderAmount As ULong, ByVal originatingString As String)
        ' We check the network connectivity here and if we're disconnected
        ' we show a warning to the user and return immediately without 
        ' executing the rest of the code (which would initiate a login
        ' operation.
        If ClsGlobalConfig.QuickFixEngine.IsLoggedOn = False Then
            ' Besides warning, the whole form is closed rather than left open while
            ' disconnected.
            Utils.Msgbox(My.Resources.Resources.notconnected, MsgBoxStyle.Exclamation, My.Resources.Resources.disconnected)
            CloseMe()
            Return
        End If

        ' The form's own validation can veto the order; nothing is sent in that case.
        If _myInterface.ValidateOrder(orderAmount) = False Then
            Return
        End If

        _myInterface.HandleOrder(orderAmount, originatingString)
    End Sub

    Private _orderPlacedFromChart As Boolean = False
    Public Property OrderPlacedFromChart() As Boolean
        Get
            Return _orderPlacedFromChart
        End Get
        Set(value As Boolean)
            _orderPlacedFromChart = value
        End Set
    End Property

#Region "Validation"


    ''' <summary>
    ''' Checks profit against the opposite top-of-book rate and the stop against the live
    ''' trigger price. Both checks run only when ValidateInvertedRates reports no inversion, and
    ''' that is always the case for stop-limit orders, since it returns False for them.
    ''' </summary>
    Public Sub ValidateComplexOrder(ByRef profitControl As PriceControl, ByRef takeLossControl As StopLossCtrl)
        Dim tobRate As Double = GetOppositeTobRate(Side)
        Dim triggerPrice As Double = GetTriggerPrice(takeLossControl)
        If Not ValidateInvertedRates(profitControl.Pricer, takeLossControl, Side, True) Then
            ValidateLimitPrice(profitControl, tobRate, Side, True, False)
            ValidateStopPrice(takeLossControl, triggerPrice, Side, Mode, False, True)
        End If
    End Sub

    Public Function ValidateInvertedRates(ByRef takeprofit As NNumericUpDown, ByVal takeloss As StopLossCtrl,
         ByVal sd As QuickFixEngineConstants.SideType, ByVal enabled As Boolean) As Boolean
        Dim msg As String = String.Empty
        Dim ec As Utils.ErrorCode
        ' don't check for inverted rates if it is a stoplimit order
        If takeloss.StopType() = stopT.StopLimit Then
            Return False
        End If

        ' Equal prices are flagged for either side. Otherwise a buy is inverted when take
        ' profit exceeds the trigger, and a sell when it is below. Example: sd = buy, take
        ' profit 1.2500, trigger 1.2400 gives InvertedTriggerTakeProfit.
        Dim tprate As Double = Utils.ControlValue(takeprofit)
        If (tprate = takeloss.TriggerRate()) Then
            msg = My.Resources.Resources.TakeProfitEqualsStopLossPrice
            ec = Utils.ErrorCode.TriggerTakeProfitEqualLossPrices
        ElseIf sd = QuickFixEngineConstants.SideType.Buy Then
            If tprate > takeloss.TriggerRate() Then
                msg = My.Resources.Resources.stopandprofitinverted
                ec = Utils.ErrorCode.InvertedTriggerTakeProfit
            End If
        ElseIf tprate < takeloss.TriggerRate() Then
            msg = My.Resources.Resources.stopandprofitinverted
            ec = Utils.ErrorCode.InvertedTriggerTakeProfit
        End If
        ' An unassigned ec keeps the enum's zero value and counts as clean. Error codes here
        ' are negative.
        If ec < 0 AndAlso enabled Then
            Dim ret As Boolean = _footerView.AddWarning(ec, msg, takeloss)
            ' Both controls are highlighted only when the footer accepted the warning.
            If ret Then
                Utils.HighlightControl(takeloss.TriggerCtrl())
                Utils.HighlightControl(takeprofit)
            End If
        ElseIf _footerView.RemoveWarning(takeloss) Then
            Utils.ValidateControl(takeprofit)
            takeloss.ValidateControl()
        End If
        ' Reports whether an inversion was found, even when enabled is False and no warning
        ' was shown.
        Return ec < 0
    End Function

    Public Function ValidateLimitPrice(ByVal limitControl As AlertablePriceControlView, ByVal rate As Double,
        ByVal sd As QuickFixEngineConstants.SideType, ByVal enabled As Boolean, Optional ByVal disallowTrade As Boolean = False) As Boolean
        Dim cv As Double = limitControl.Value()
        ' Rounding to the pair's decimals before testing for zero means a tiny value counts as
        ' empty. Example: with 4 decimals, 0.00004 rounds to 0 and gives EmptyValue.
        Dim cvString As String = Math.Round(cv, NumberOfDecimal)
        Dim ec As Utils.ErrorCode
        If enabled Then
            If limitControl.IsValueEmpty() OrElse CDbl(cvString) = 0 Then
                limitControl.HighlightPriceControl()
                ec = Utils.ErrorCode.EmptyValue
            Else
                ' A non-empty value is then tested against the market rate for immediate
                ' execution.
                ec = WillExecuteImmediately(limitControl, rate, cv, sd, disallowTrade)
            End If
        End If
        If ec < 0 AndAlso enabled Then
            ' limit takeprofitprice price error...
            Select Case ec
                Case Utils.ErrorCode.EmptyValue '-2
                    _footerView.AddWarning(ec, My.Resources.Resources.emptyvalue, limitControl)
                    ' limit price error..
                Case Utils.ErrorCode.CanTrade '-4
                    _footerView.AddWarning(ec, My.Resources.Resources.errormsginvalidtakeprofitprice, limitControl)
                Case Utils.ErrorCode.WillExecuteImmediately '-10

                    _footerView.AddWarning(ec, My.Resources.Resources.errormsgexecutesimmediately, limitControl)

                ' These codes fall through without adding a warning.
                Case Utils.ErrorCode.NegativeRate, Utils.ErrorCode.InvalidIncrement, Utils.ErrorCode.InvalidPrice, Utils.ErrorCode.InvalidRate
            End Select
        ElseIf _footerView.RemoveWarning(limitControl) Then
            limitControl.ValidateControl()
        End If
        ' A disabled check always reports success, whatever the control holds.
        If Not enabled Then
            ec = Utils.ErrorCode.NoError
        End If
        Return ec = Utils.ErrorCode.NoError
    End Function

    Private Shared Function WillExecuteImmediately(ByVal limitControl As IPriceControlView, ByVal rate As Double, ByVal cv As Double, ByVal sd As QuickFixEngineConstants.SideType, ByVal disallowTrade As Boolean) As Utils.ErrorCode
        Dim ec As Utils.ErrorCode
        ' A buy limit at or above the rate, or a sell limit at or below it, is flagged, and
        ' equality counts. Example: buy with rate 1.1000 and limit 1.1005 is flagged; sell
        ' with limit 1.1000 at rate 1.1000 is flagged too.
        If sd = QuickFixEngineConstants.SideType.Buy Then
            If cv >= rate Then
                limitControl.HighlightPriceControl()
                ' disallowTrade turns the immediate-execution warning into the CanTrade error.
                If disallowTrade Then
                    ec = Utils.ErrorCode.CanTrade
                Else
                    ec = Utils.ErrorCode.WillExecuteImmediately
                End If
            End If
        ElseIf cv <= rate Then
            limitControl.HighlightPriceControl()
            If disallowTrade Then
                ec = Utils.ErrorCode.CanTrade
            Else
                ec = Utils.ErrorCode.WillExecuteImmediately
            End If
        End If
        ' Returns the enum's zero value when the limit price is on the passive side of the
        ' rate.
        Return ec
    End Function

    Public Sub ValidateCompatibleLimitOrders(ByVal discretion As Boolean, ByVal stopLoss As Boolean,
        ByVal takeProfit As Boolean, ByVal limitControl As IAlertable)
        ' Discretion cannot be combined with either protection leg. Any other combination
        ' clears this control's warning.
        If discretion And (stopLoss Or takeProfit) Then
            _footerView.AddWarning(Utils.ErrorCode.DiscretionNotAllowed, My.Resources.Resources.errormsgcanthaveprotectionanddiscretion, limitControl)
        Else
            _footerView.RemoveWarning(limitControl)
        End If
    End Sub

    Public Sub ValidateCompatibleMarketOrders(ByVal slippage As Boolean, ByVal stopLoss As Boolean,
        ByVal takeProfit As Boolean, ByVal control As IAlertable)
        ' Market slippage cannot be combined with either protection leg. Any other combination
        ' clears this control's warning.
        If slippage And (stopLoss Or takeProfit) Then
            _footerView.AddWarning(Utils.ErrorCode.SlippageNotAllowed, My.Resources.Resources.errormsgcantprotectslippage, control)
        Else
            _footerView.RemoveWarning(control)
        End If
    End Sub

    Public Sub ValidateIfdPart(ByVal entryPrice As Double, ByVal nudTPPrice As PriceControl, ByVal cbxStopLoss As Boolean, ByVal cbxTakeProfit As Boolean, ByVal slCtrl As StopLossCtrl, ByVal disallowTrade As Boolean)
        ' Both protective legs are checked against the entry price for the side opposite the
        ' form's side. Each check is enabled by its own checkbox, and a disabled leg counts as
        ' valid.
        Dim slValid As Boolean = ValidateStopPrice(slCtrl, entryPrice, Utils.OppositeSide(Side), Mode, disallowTrade, cbxStopLoss)
        Dim limitValid As Boolean = ValidateLimitPrice(nudTPPrice, entryPrice, Utils.OppositeSide(Side), cbxTakeProfit, disallowTrade)
        ' The inversion check runs only after both legs pass, and it shows a warning only when
        ' both checkboxes are ticked. Otherwise it just clears any old warning.
        If slValid AndAlso limitValid Then
            ValidateInvertedRates(nudTPPrice.Pricer, slCtrl, Utils.OppositeSide(Side), cbxStopLoss AndAlso cbxTakeProfit)
        End If
    End Sub

    Public Function ValidateStopPrice(ByVal sl As IStopLossView, ByVal rate As Double,
        ByVal sd As QuickFixEngineConstants.SideType, ByVal mode As ModeType,
        Optional ByVal disallowtrade As Boolean = False, Optional ByVal enabled As Boolean = True) As Boolean
        ' The stop control validates its own price. It must also implement IAlertable, since
        ' the CType below throws an InvalidCastException otherwise.
        Dim returnCode As Utils.ErrorCode = sl.ValidatePrice(rate, sd, disallowtrade)
        Dim ialert As IAlertable = CType(sl, IAlertable)
        If returnCode <> Utils.ErrorCode.NoError AndAlso enabled Then
            ' stop/trailing error...
            Select Case returnCode
                Case Utils.ErrorCode.EmptyStopRate '-12
                    _footerView.AddWarning(returnCode, My.Resources.Resources.emptyvalue, ialert)
                Case Utils.ErrorCode.InvalidPrice
                    _footerView.AddWarning(returnCode, My.Resources.Resources.errormsginvalidprice, ialert)
                Case Utils.ErrorCode.InvalidTriggerTakeLoss '-3
                    _footerView.AddWarning(returnCode, My.Resources.Resources.errormsginvalidtakelossprice, ialert)
                Case Utils.ErrorCode.WillExecuteImmediately '-10
                    _footerView.AddWarning(returnCode, My.Resources.Resources.errormsgexecutesimmediately, ialert)
                Case Utils.ErrorCode.CanTrade '-4
                    ' CanTrade adds no warning, but the method still returns False for it.
                    Exit Select
                Case Utils.ErrorCode.NegativeRate, Utils.ErrorCode.InvalidIncrement, Utils.ErrorCode.InvalidRate, Utils.ErrorCode.NegativeRefRate, Utils.ErrorCode.NegativeTriggerRate, Utils.ErrorCode.InvalidReferenceRate, Utils.ErrorCode.TriggerTakeProfitEqualLossPrices, Utils.ErrorCode.InvertedTriggerTakeProfit, Utils.ErrorCode.TriggerRateOutOfRange
                    ' All of these codes share one message.
                    _footerView.AddWarning(returnCode, My.Resources.Resources.negativelimitrate, ialert)
            End Select
        ElseIf _footerView.RemoveWarning(ialert) Then
            'control is same mode, remove from alert array
            ialert.ValidateControl()
        End If
        ' A disabled check always reports success, after its warning has been cleared.
        If Not enabled Then
            returnCode = Utils.ErrorCode.NoError
        End If
        Return returnCode = Utils.ErrorCode.NoError
    End Function

    Public Sub ValidateTrailingStop(ByVal sl As IStopLossView, Optional ByVal enabled As Boolean = True)
        ' Validates against the live bid or offer that the control triggers on, for the form's
        ' current side, without disallowing trades.
        Dim returnCode As Utils.ErrorCode = sl.ValidatePrice(GetTriggerPrice(sl), Side, False)
        Dim ialert As IAlertable = CType(sl, IAlertable)
        If returnCode <> Utils.ErrorCode.NoError AndAlso enabled Then
            Select Case returnCode
                Case Utils.ErrorCode.EmptyStopRate
                    _footerView.AddWarning(returnCode, My.Resources.Resources.emptyvalue, ialert)
                Case Utils.ErrorCode.InvalidPrice
                    _footerView.AddWarning(returnCode, My.Resources.Resources.errormsginvalidprice, ialert)
                Case Utils.ErrorCode.WillExecuteImmediately
                    _footerView.AddWarning(returnCode, My.Resources.Resources.errormsgexecutesimmediately, ialert)
                ' These codes neither add nor clear a warning, so a warning already shown for
                ' this control stays until a clean pass removes it.
                Case Utils.ErrorCode.NegativeRate, Utils.ErrorCode.InvalidIncrement, Utils.ErrorCode.InvalidRate, Utils.ErrorCode.NegativeRefRate, Utils.ErrorCode.NegativeTriggerRate, Utils.ErrorCode.InvalidReferenceRate, Utils.ErrorCode.InvalidTriggerTakeLoss
                    ' stoplimit or stop only
                    ' no nothing... we let it ride, this should handle when they switch transaction types.
            End Select
        ElseIf _footerView.RemoveWarning(ialert) Then
            ' Only a clean result clears the warning and restores the control. Codes not
            ' listed above, such as CanTrade, change nothing.
            ialert.ValidateControl()
        End If
    End Sub

#End Region
End Class
