Imports Utilities
Imports Utilities.Utils
Imports Utilities.WhiteLabelSupport
Imports Foundation
Imports Views
Imports TradeBaseClasses
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Presenter for a single instrument tile. It turns clicks on the view into order forms, one-click
''' market orders or context-menu actions. It pushes model changes to the tile, such as the trade
''' amount, the slippage settings and the position. Handlers attached in the constructor stay live
''' until Dispose removes them.
''' </summary>
Public Class InstrumentDisplayPresenter
    Implements IInstrumentDisplayPresenter

    ''' <summary>
    ''' Each right-click replaces this with a new strip. ContextMenuClicked closes whichever strip
    ''' is current.
    ''' </summary>
    Private _cms As ContextMenuStrip
    Private _view As IInstrumentDisplayView
    Private _instrumentModel As InstrumentModel
    ''' <summary>
    ''' Set once in the constructor, in the same units as the tile's trade amount. In lots mode it
    ''' is scaled by the amount increment. One-click orders below it are refused.
    ''' </summary>
    Private _minimumTradeAmount As UInt64
    Private Const DEFAULT_ONE_CLICK_MARKET_GTS_EXPIRATION As ULong = 1


    ''' <summary>
    ''' Holds the slippage value from the most recent GetOrderForm call, which the click handlers
    ''' then copy onto the opened form. SendMarketOrder also reads it: when it is not Nothing, the
    ''' order gets the white-label slippage expiration instead of the one passed in.
    ''' </summary>
    Private _marketslippage As System.Nullable(Of Double)

    ''' <summary>
    ''' Overwritten by every GetOrderForm call, together with _marketslippage, so it always reflects
    ''' the latest request.
    ''' </summary>
    Private _marketslippageEnabled As Boolean


    Public Sub OfferClicked(ByVal e As System.EventArgs) Implements IInstrumentDisplayPresenter.OfferClicked
        ' A right-click opens the tile menu instead of a trade.
        If ShowContextMenu(e) Then Exit Sub
        Dim ofrinfo As New FormInfo
        ofrinfo.Price = _view.Offer
        ofrinfo.TradeMode = Utilities.ModeType.MarketOrder
        ofrinfo.TradeAmount = ClsGlobalConfig.InstrumentContainerPresenter.GetDefaultAmount(_view)

        ofrinfo.MarketSlippageEnabled = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippageEnabled(_view)
        ofrinfo.MarketSlippage = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippage(_view)

        ' Clicking the offer price opens a buy form in market-order mode, whatever the global
        ' trade mode is.
        Dim orderfrm As OrderFormHelper = GetOrderForm(ofrinfo, QuickFixEngineConstants.SideType.BUY)
        If orderfrm IsNot Nothing Then

            ' The slippage values are assigned to the form only after ShowMe, using the fields
            ' GetOrderForm has just refreshed.
            orderfrm.ShowMe()
            orderfrm.MarketSlippage = _marketslippage
            orderfrm.MarketSlippageEnabled = _marketslippageEnabled
        End If


    End Sub
    Public Sub BidClicked(ByVal e As System.EventArgs) Implements IInstrumentDisplayPresenter.BidClicked
        ' Mirrors OfferClicked: clicking the bid price opens a sell form at the bid.
        If ShowContextMenu(e) Then Exit Sub
        Dim bidinfo As New FormInfo
        bidinfo.Price = _view.Bid
        bidinfo.TradeMode = Utilities.ModeType.MarketOrder
        bidinfo.TradeAmount = ClsGlobalConfig.InstrumentContainerPresenter.GetDefaultAmount(_view)

        bidinfo.MarketSlippageEnabled = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippageEnabled(_view)
        bidinfo.MarketSlippage = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippage(_view)

        Dim orderfrm As OrderFormHelper = GetOrderForm(bidinfo, QuickFixEngineConstants.SideType.SELL)
        If orderfrm IsNot Nothing Then

            orderfrm.ShowMe()
            orderfrm.MarketSlippage = _marketslippage
            orderfrm.MarketSlippageEnabled = _marketslippageEnabled
        End If
    End Sub
    Public Sub BuyClicked(ByVal e As System.EventArgs) Implements IInstrumentDisplayPresenter.BuyClicked
        ' Acts only when the instrument allows trading and the event is a left or other non-right
        ' mouse click. Any other event type is ignored silently.
        If _instrumentModel.AllowTrades AndAlso e.GetType() Is GetType(MouseEventArgs) AndAlso Not ShowContextMenu(e) Then
            Dim buyinfo As New FormInfo
            buyinfo.Price = _view.Offer
            ' Unlike the price clicks, the global trade mode is used here. In OneClick mode
            ' GetOrderForm sends the order itself and returns Nothing, so no form is shown.
            buyinfo.TradeMode = ClsGlobalConfig.TradeMode
            buyinfo.TradeAmount = ClsGlobalConfig.InstrumentContainerPresenter.GetDefaultAmount(_view)
            buyinfo.MarketSlippageEnabled = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippageEnabled(_view)
            buyinfo.MarketSlippage = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippage(_view)
            Try
                Dim orderfrm As OrderFormHelper = GetOrderForm(buyinfo, QuickFixEngineConstants.SideType.BUY)
                Dim md As ModeType = ClsGlobalConfig.TradeMode
                If orderfrm IsNot Nothing Then

                    ' The form's mode is forced to the current global mode before it is displayed.
                    orderfrm.Mode = md
                    orderfrm.ShowMe()
                    ' Money-manager users keep whatever amount the form computed. Everyone else
                    ' gets the tile's default amount copied into the lot view.
                    If ClsGlobalConfig.ClientManager.ActiveClient.UserType <> UserType.MoneyManager Then
                        orderfrm.MyInterface.LotView.Amount = buyinfo.TradeAmount
                    End If
                    orderfrm.MarketSlippage = _marketslippage
                    orderfrm.MarketSlippageEnabled = _marketslippageEnabled
                End If
            Catch ex As Exception
                ' Clearing the model's active form after a failure means a half-built form is not
                ' treated as open on the next click.
                _instrumentModel.ActiveOrderForm = Nothing
                logger.AddLine(logger.MessageType.ERR, "Exception in clsCurrencyStorage/BuyClicked: " & ex.Message + vbCrLf _
                               + ex.StackTrace)
            End Try
        End If
    End Sub
    Public Sub SellClicked(ByVal e As System.EventArgs) Implements IInstrumentDisplayPresenter.SellClicked
        ' Same gating as BuyClicked: trading allowed, mouse event, not a right-click.
        If _instrumentModel.AllowTrades AndAlso e.GetType() Is GetType(MouseEventArgs) AndAlso Not ShowContextMenu(e) Then

            Dim sellinfo As New FormInfo
            sellinfo.Price = _view.Bid
            sellinfo.TradeMode = ClsGlobalConfig.TradeMode
            sellinfo.TradeAmount = ClsGlobalConfig.InstrumentContainerPresenter.GetDefaultAmount(_view)

            sellinfo.MarketSlippageEnabled = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippageEnabled(_view)
            sellinfo.MarketSlippage = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippage(_view)
            Try
                Dim orderfrm As OrderFormHelper = GetOrderForm(sellinfo, QuickFixEngineConstants.SideType.SELL)
                Dim md As ModeType = ClsGlobalConfig.TradeMode
                If orderfrm IsNot Nothing Then
                    ' The form is shown as GetOrderForm returned it. No mode or lot-view amount is
                    ' set here, unlike BuyClicked.
                    orderfrm.ShowMe()
                    orderfrm.MarketSlippage = _marketslippage
                    orderfrm.MarketSlippageEnabled = _marketslippageEnabled

                End If
            Catch ex As Exception
                _instrumentModel.ActiveOrderForm = Nothing
                logger.AddLine(logger.MessageType.ERR, "Exception in InstrumentModel/SellClicked: " & ex.Message + vbCrLf _
                               + ex.StackTrace)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns True only for a right button press, after building and showing a fresh menu. Every
    ''' other button returns False, so callers go on with their normal action.
    ''' </summary>
    Private Function ShowContextMenu(ByVal mev As MouseEventArgs) As Boolean
        If mev.Button = Windows.Forms.MouseButtons.Right Then

            If _cms IsNot Nothing Then
                RemoveHandler _cms.ItemClicked, AddressOf ContextMenuClicked
                _cms.Dispose()
            End If
            _cms = New ContextMenuStrip
            AddHandler _cms.ItemClicked, AddressOf ContextMenuClicked
            ' When charts are enabled, chart entries come first. Their texts later act as section
            ' names in ContextMenuClicked.
            If ClsGlobalConfig.InstrumentModelManager.ViewChartChecked Then
                ClsGlobalConfig.TradeDisplayManager.PopulateChartContextMenu(_cms)
            End If
            Dim pos As Point
            ' Only X is set, so the menu opens at (10, 0) relative to the tile.
            pos.X = 10
            _cms.Items.Add(My.Resources.duplicate)
            ' The label reflects the current docking state, so the same menu slot toggles it
            ' either way.
            If _view.Attached Then
                _cms.Items.Add(My.Resources.detachfrompanel)
            Else
                _cms.Items.Add(My.Resources.attachtopanel)
            End If
            If ClsGlobalConfig.EnableAlerts Then
                _cms.Items.Add(My.Resources.createalert)
            End If

            ' Market-depth entries appear only when some depth can be shown. The label depends on
            ' whether the full book is visible now.
            If Utils.MaximumDepthShown > 0 Then
                If _view.FullBookShown = False Then
                    _cms.Items.Add(My.Resources.showmarketdepth)
                Else
                    _cms.Items.Add(My.Resources.hidemarketdepth)
                End If
            End If
            _cms.Show(_view, pos)
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub ContextMenuClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs)
        ' Items are matched by their displayed text against the resource strings. Any text that
        ' matches none of them is treated as a chart section.
        Dim section As String = e.ClickedItem.Text

        ' Show and hide both call the same toggle. The label only decides which one was offered.
        If e.ClickedItem.Text = My.Resources.hidemarketdepth Then

            _view.ChangeMarketDepth()
        ElseIf e.ClickedItem.Text = My.Resources.showmarketdepth Then

            _view.ChangeMarketDepth()
        ElseIf e.ClickedItem.Text = My.Resources.detachfrompanel Then
            ChangeAttach()
        ElseIf e.ClickedItem.Text = My.Resources.attachtopanel Then
            ChangeAttach()
        ElseIf e.ClickedItem.Text = My.Resources.createalert Then
            ClsGlobalConfig.AlertManager.ShowAlertForm(_view.CurrencyPair)
        ElseIf e.ClickedItem.Text = My.Resources.duplicate Then
            ClsGlobalConfig.InstrumentContainerPresenter.AddTile(_view.CurrencyPair)
        Else
            ' Fallback for the chart entries added by PopulateChartContextMenu: the clicked text
            ' names the section to activate for this pair.
            ClsGlobalConfig.TradeDisplayManager.SetActive(_view.CurrencyPair, section, Nothing)
        End If

        ' Closing the current strip after any choice. The strip is not reused, since
        ' ShowContextMenu builds a new one each time.
        _cms.Close()
    End Sub


    ''' <summary>
    ''' Central gate for every trade request from this tile. In OneClick mode it validates the
    ''' request and sends a market order directly, then returns Nothing. In any other mode it asks
    ''' the model for an order form. A Nothing result means there is nothing for the caller to show.
    ''' </summary>
    Private Function GetOrderForm(ByVal formInfo As FormInfo, ByVal pos As QuickFixEngineConstants.SideType) As OrderFormHelper
        Dim trdamt As UInt64 = formInfo.TradeAmount


        ' Stored before any check can fail, so the fields hold this request's values even when no
        ' form results.
        _marketslippageEnabled = formInfo.MarketSlippageEnabled
        _marketslippage = formInfo.MarketSlippage

        Dim retvalue As OrderFormHelper = Nothing
        ' One-shot flag: if the view has bumped the amount to the hub minimum, the first trade
        ' attempt is refused with an error and the flag is cleared. The next click proceeds.
        If (_view.AmountChangedToHubMin) Then
            _view.AmountChangedToHubMin = False
            ErrorMsg(ErrorCode.ERR_DEALABLEAMOUNT, Nothing)
            Return Nothing
        End If
        If formInfo.TradeMode = ModeType.OneClick Then

            ' Enriched clients skip the warning check. Others need AllowTradeAfterWarn to pass;
            ' when it does not, nothing is sent and no error is raised here.
            If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.Enriched _
                           OrElse ClsTradeManager.AllowTradeAfterWarn(_view.CurrencyPair, False) Then

                ' A money manager's one-click order goes to the one-click allocation group. It is
                ' refused if any user in that group is invalid.
                If ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.MoneyManager AndAlso
                  MoneyManagerService.Instance.AreAllUsersInGroupValid(ClsGlobalConfig.OneClickAllocationGroup) = False Then
                    ErrorMsg(ErrorCode.ERR_MMINVAL, Nothing)
                    Return Nothing
                End If


                ' Example: with a minimum of 1000, an amount of 500 raises ERR_MINIMUMTRADESIZE
                ' reporting 1000. An amount of 1000 passes on to the price checks.
                If trdamt >= _minimumTradeAmount Then
                    ' A zero price on the side being hit means no quote, so no order is sent. Buys
                    ' use the offer and sells use the bid.
                    If pos = QuickFixEngineConstants.SideType.BUY AndAlso _view.Offer = 0 Then
                        ErrorMsg(ErrorCode.ERR_NOPRICE, Nothing)

                        Return Nothing
                    End If
                    If pos = QuickFixEngineConstants.SideType.SELL AndAlso _view.Bid = 0 Then
                        ErrorMsg(ErrorCode.ERR_NOPRICE, Nothing)

                        Return Nothing
                    End If
                    ' One-click orders are good for one second. SendMarketOrder may replace that
                    ' expiry when a slippage value is present.
                    Me.SendMarketOrder(_view.CurrencyPair, pos, trdamt,
                                       ClsGlobalConfig.OneClickAllocationGroup, ExpiryType.GoodForSecond, Nothing,
                                       TimeSpan.FromSeconds(1))
                Else
                    ErrorMsg(ErrorCode.ERR_MINIMUMTRADESIZE, _minimumTradeAmount)

                End If
            End If
        Else

            ' Non-one-click modes delegate form creation to the instrument model. A Nothing result
            ' passes straight through to the caller.
            retvalue = _instrumentModel.GetOrderForm(pos, _view.CurrencyPair, trdamt, formInfo.TradeMode, False)
            If retvalue Is Nothing Then
                Return Nothing
            End If

        End If
        Return retvalue
    End Function
    Public Sub ViewCloseButtonClicked(ByVal tile As IInstrumentDisplayView) Implements IInstrumentDisplayPresenter.ViewCloseButtonClicked
        ClsGlobalConfig.InstrumentContainerPresenter.ViewCloseButtonClicked(tile)
    End Sub

    Private Sub ChangeAttach()
        ClsGlobalConfig.InstrumentContainerPresenter.ChangeAttached(_view)
    End Sub

    ''' <summary>
    ''' Builds a market order at the current model price, sets allocation and fill rules, wraps it
    ''' in protection legs when auto-protection is on, and sends it.
    ''' </summary>
    Private Sub SendMarketOrder(ByVal currency As String, ByVal sd As QuickFixEngineConstants.SideType,
                                ByVal amount As UInt64, ByVal allocation As String,
                                ByVal expirationType As ExpiryType,
                                ByVal expirationDate As DateTime, ByVal expirationTimeSpan As TimeSpan)
        Dim bo As QFBaseOrderType = Nothing
        Dim side As QuickFixEngineConstants.SideType = sd


        Dim contra As String = Utils.BaseCurrency(currency)
        Dim trade As New OrderFactory(currency, contra, side, 0, String.Empty)


        ' The caller's expiry is applied first. The slippage check below can override its time
        ' span.
        trade.SetExpiration(expirationType, expirationDate, expirationTimeSpan)

        If _marketslippage IsNot Nothing Then
            ' When a slippage value exists, the lifetime becomes the white-label slippage seconds.
            ' For example, a setting of 3 gives a 3-second span in place of the one-second
            ' default.
            trade.ExpirationTimeSpan = TimeSpan.FromSeconds(WhiteLabelUInteger(DataBaseItem.MARKET_SLIPPAGE_GTS))
        End If
        Dim ccy As TradeBaseClasses.CurrencyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currency)
        Dim rate As Decimal
        ' The reference rate is the side being hit: bid for a sell, offer for a buy. The same rate
        ' anchors the protection legs below.
        If sd = QuickFixEngineConstants.SideType.SELL Then
            rate = ccy.Bid
        Else
            rate = ccy.Offer
        End If
        bo = trade.GetMarketOrder(amount, ccy.ConvertSlippageToPips(_marketslippage), rate)

        ' Partial fills are always allowed. Enriched clients also get a minimum fill size of one
        ' amount increment.
        bo.AllowPartialFills = True
        ClsGlobalConfig.ClientManager.SetAllocationString(allocation, bo)
        If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.Enriched Then
            bo.MinimumFillSize = Utils.TradeAmountIncrement(currency)
        End If

        ' With auto-protection on, the market order is replaced by the joined order returned from
        ' CreateProtectedOrder.
        If ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled Then
            bo = CreateProtectedOrder(bo, trade, currency, amount, rate, side)
        End If

        ClsGlobalConfig.TradeManager.SendOrder(bo)
    End Sub

    ''' <summary>
    ''' Adds optional take-profit and stop-loss legs, priced in pips from the reference rate, to the
    ''' master market order and joins them. It briefly changes the factory's position, so the
    ''' factory must not be used elsewhere during the call.
    ''' </summary>
    Private Shared Function CreateProtectedOrder(ByVal bo As QFBaseOrderType, ByVal orderFactory As OrderFactory, ByVal currency As String,
                                  ByVal amount As ULong, ByVal referenceRate As Decimal, ByVal side As QuickFixEngineConstants.SideType) As QFBaseOrderType

        ' The master side is read from the factory before its position is flipped. The legs are
        ' priced for the opposite, closing side.
        Dim masterSide As QuickFixEngineConstants.SideType = orderFactory.Position
        Dim protectionSide As QuickFixEngineConstants.SideType = Utils.OppositeSide(masterSide)

        ' Legs are generated on the side opposite the order so that they close the position. The
        ' original position is restored before joining.
        orderFactory.Position = Utils.OppositeSide(side)

        Dim config As AutoProtectOrders.AutoProtectionConfig = ClsGlobalConfig.AutoProtectionConfigManager.GetConfig(currency)

        Dim ourPriceHelper As PriceHelper = ClsGlobalConfig.InstrumentModelManager.GetCurrency(currency).GetPriceHelper(masterSide)

        ' Both rates use the per-instrument pip distances from the config. They are always
        ' computed, even when a leg is disabled and never used.
        Dim limitRate As Decimal = ourPriceHelper.CalculateLimitRate(referenceRate, config.TakeProfitPips, protectionSide)
        Dim stopLossRate As Decimal = ourPriceHelper.CalculateTriggerRate(referenceRate, config.StopLossPips, protectionSide)

        Dim limitOrder As QFLimitOrder = Nothing
        Dim stopOrder As QFBaseOrderType = Nothing

        If config.IsTakeProfitEnabled Then limitOrder = orderFactory.GetLimitOrder(amount, limitRate)
        If config.IsStopLossEnabled Then
            ' With max slippage enabled, the stop becomes a stop-limit whose limit price is capped
            ' by MaxSlippage from the trigger rate. Otherwise a plain stop-loss is used.
            If config.IsMaxSlippageEnabled Then

                Dim slippageLimitRate As Double = ourPriceHelper.GetStopLimitPrice(protectionSide, stopLossRate,
                                                                                   config.MaxSlippage)
                stopOrder = orderFactory.GetStopLimitOrder(amount, stopLossRate, slippageLimitRate, stopT.StopLoss)
            Else
                stopOrder = orderFactory.GetStopLossOrder(amount, stopLossRate)
            End If
        End If

        orderFactory.Position = masterSide

        ' Legs that are disabled are passed as Nothing. The joined order carries the active user's
        ' type and ID.
        Return orderFactory.JoinLegs(bo, limitOrder, stopOrder, ClsGlobalConfig.ClientManager.ActiveClient.UserType,
                                     ClsGlobalConfig.ClientManager.ActiveClient.UserDetails.userID)
    End Function

    Public Sub ItemSelected(ByVal mev As System.Windows.Forms.MouseEventArgs) Implements IInstrumentDisplayPresenter.ItemSelected
        ' A left click makes this pair the active instrument with no particular section. A
        ' right-click opens the menu instead.
        If Not ShowContextMenu(mev) Then

            ClsGlobalConfig.TradeDisplayManager.SetActive(_view.CurrencyPair, "", Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Handles an order request from the view's full-book display. It always opens a market-order
    ''' form and then applies the clicked book price and scaled amount.
    ''' </summary>
    Private Sub FullBookOrderRequest(ByVal rate As Double, ByVal amount As UInt64, ByVal sd As QuickFixEngineConstants.SideType)
        Dim formInfo As New FormInfo
        formInfo.TradeMode = ModeType.MarketOrder
        formInfo.PriceSide = sd
        formInfo.MarketSlippageEnabled = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippageEnabled(_view)
        formInfo.MarketSlippage = ClsGlobalConfig.InstrumentContainerPresenter.GetMarketSlippage(_view)

        ' formInfo.TradeAmount is left at its default here, so the model receives that amount. The
        ' real amount is set on the form afterwards.
        Dim orderfrm As OrderFormHelper = GetOrderForm(formInfo, sd)
        If orderfrm IsNot Nothing Then


            orderfrm.Price = rate
            ' Book amounts are scaled by the model's multiplier. For example, 5 with a multiplier
            ' of 1000 becomes 5000 on the form.
            orderfrm.Amount = amount * _instrumentModel.AmountMultiplier
            orderfrm.ShowMe()

        End If
    End Sub
    ''' <summary>
    ''' Reloads both slippage settings from white-label data into the view. It runs on model
    ''' notifications and at the end of construction.
    ''' </summary>
    Private Sub MarketSlippageChanged()
        _view.MarketSlippageEnabled = WhiteLabelBoolean(DataBaseItem.MARKET_SLIPPAGE_CHECKED)
        _view.MarketSlippage = WhiteLabelDouble(DataBaseItem.MARKET_SLIPPAGE_GTS)

    End Sub
    Private Sub SetTradeAmount(ByVal amt As UInt64)
        _view.TradeAmount = amt
    End Sub
    Private Sub SetPositionInfo(ByVal pos As positionItem)

        _view.Position = pos
    End Sub
    ''' <summary>
    ''' Wires the view and model together. The view's full-book event is hooked before _view is
    ''' assigned, and the model is looked up by the tile's currency pair.
    ''' </summary>
    Public Sub New(ByVal v As IInstrumentDisplayView)


        AddHandler v.FullBookOrderEvent, AddressOf FullBookOrderRequest
        _view = v
        _instrumentModel = ClsGlobalConfig.InstrumentModelManager.GetCurrency(_view.CurrencyPair)
        AddHandler _instrumentModel.TradeAmountChangedEvent, AddressOf SetTradeAmount
        AddHandler _instrumentModel.MarketSlippageChangedEvent, AddressOf MarketSlippageChanged
        AddHandler _instrumentModel.PositionChangedEvent, AddressOf SetPositionInfo
        _minimumTradeAmount = CType(Utils.MinimumTradeSize(_view.CurrencyPair), ULong)
        ' In lots mode the minimum is scaled by the amount increment. For example, a minimum size
        ' of 2 with an increment of 1000 gives 2000.
        If ClsGlobalConfig.LotDisplayMode = LotMode.Lots Then
            _minimumTradeAmount = _minimumTradeAmount * CType(Utils.TradeAmountIncrement(_view.CurrencyPair), ULong)
        End If

        ' The starting amount is the configured default for the result of BaseCurrency on this
        ' pair.
        Dim ourAmount As UInt64 = ClsGlobalConfig.DefaultTradeAmount(Utils.BaseCurrency(_view.CurrencyPair))

        _view.TradeAmount = ourAmount
        _view.MarketSlippage = WhiteLabelDouble(DataBaseItem.MARKET_SLIPPAGE_GTS)
        _view.MarketSlippageEnabled = WhiteLabelBoolean(WhiteLabelItem.ENABLE_MARKET_SLIPPAGE, "MarketSlippageEnabled")
        ' Shows the existing position for this pair if the tracker has one, and clears it
        ' otherwise. Later changes arrive through PositionChangedEvent.
        If ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.Positions.ContainsKey(_view.CurrencyPair) Then
            _view.Position = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.Positions(_view.CurrencyPair)
        Else
            _view.Position = Nothing
        End If

        ' Runs last, so the view's final slippage values come from MarketSlippageChanged rather
        ' than the two assignments above.
        MarketSlippageChanged()
    End Sub
    ''' <summary>
    ''' Detaches the handlers added in the constructor, so the view and model stop calling
    ''' into this presenter once it is disposed, and releases the current menu strip.
    ''' </summary>
    Public Sub Dispose() Implements IPresenter.Dispose
        RemoveHandler _view.FullBookOrderEvent, AddressOf FullBookOrderRequest

        RemoveHandler _instrumentModel.TradeAmountChangedEvent, AddressOf SetTradeAmount
        RemoveHandler _instrumentModel.MarketSlippageChangedEvent, AddressOf MarketSlippageChanged
        RemoveHandler _instrumentModel.PositionChangedEvent, AddressOf SetPositionInfo
        If _cms IsNot Nothing Then
            RemoveHandler _cms.ItemClicked, AddressOf ContextMenuClicked
            _cms.Dispose()
            _cms = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Shared helper reporting whether amounts are displayed in lots, using the same test as the
    ''' constructor.
    ''' </summary>
    Public Shared Function IsLots() As Boolean
        Return ClsGlobalConfig.LotDisplayMode = LotMode.Lots
    End Function
End Class
