Imports Utilities
Imports OurControls
Imports Views
Imports Processing
Imports TradeBaseClasses
Imports Utilities.WhiteLabelSupport
Imports Utilities.QuickFixEngineConstants

''' <summary>
''' Dialog that builds and sends one protect order for an open position. The constructor wires an
''' OrderFormHelper and event handlers, Load pre-fills the rates and sets _initialized, every
''' control change then runs ValidateOrder, and HandleOrder (called through IOrderFormView) turns
''' the checked options into a single order for the trade manager.
''' </summary>
Public Class FrmProtectPosition
    Inherits BaseForm
    Implements IOrderFormView

    ''' <summary>
    ''' Never changed in the shown code, so orders always go out with partial fills allowed;
    ''' InitializeData picks the matching label text from it.
    ''' </summary>
    Private _allowPartials As Boolean = True

    ''' <summary>
    ''' Created in the constructor with this form as its view; nearly all pricing, validation and
    ''' margin work is delegated to it.
    ''' </summary>
    Private _formHelper As OrderFormHelper

    ''' <summary>
    ''' Stays False until Load has pre-filled every rate, so CheckedChanged and ValueChanged events
    ''' raised during construction and Load do not validate half-set controls.
    ''' </summary>
    Private _initialized As Boolean

    ''' <summary>
    ''' Used both to look up the position's average price and to stamp the order's SecondaryClOrdID;
    ''' it may be empty, in which case no SecondaryClOrdID is set.
    ''' </summary>
    Private _positionId As String

    Public ReadOnly Property Helper() As OrderFormHelper
        Get
            Return _formHelper
        End Get
    End Property

    ''' <summary>
    ''' Setting rdbLimit.Checked here fires rdbLimit_CheckedChanged, whose ValidateOrder call does
    ''' nothing yet; SetPrices must run before ShowWarningPossibly because the loss check reads the
    ''' price that SetPrices writes.
    ''' </summary>
    Private Sub frmLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _formHelper.Mode = ModeType.Forex
        LotCtrl1.ValidateMinimum = False
        rdbLimit.Checked = True
        StopLossCtrlTL.Enabled = True

        lblRate.Text = CStr(_formHelper.Pricehelper.PurchasePrice)
        SetPrices()
        headerCtrl.RemoveButtons()
        ShowWarningPossibly()


        WarnIfOpenOrder()
        Me.CancelButton = PlaceOrderCtrl1.CancelOrderButton

        ' In OTPB trading mode the amount cannot be edited.
        If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.OTPB Then
            LotCtrl1.Disable()
        End If
        Me.AcceptButton = PlaceOrderCtrl1.PlaceOrderButton
        ' The flag is set only after every rate is filled, and the single explicit validation that
        ' follows covers all of them.
        _initialized = True
        ValidateOrder()
        lblOrderExists.ForeColor = WhiteLabelColor(ThemeItem.THEME_ERROR_TEXT, WhitelabelSection.themeWL, Color.Red.ToArgb())

        With GroupBoxTakeProfit

            ' Caps the group's height at the bottom of the profit table plus 5 pixels.
            .MaximumSize = New Size(0, TableLayoutPanelProfit.Bottom + 5)

            Dim lSide As ExecutionSide = OrderFormHelper.TriggerSideFor(_formHelper.Side) 'Stop side needs to be opposite side

            StopLossCtrlTL.TriggerOn = lSide
            StopLossCtrlTrailng.TriggerOn = lSide
            ' The trailing stop option is hidden unless the ProSpreadEnabled white-label flag is
            ' on; the Limit radio stays the default.
            If Not WhiteLabelBoolean(WhiteLabelItem.ALLOWTRAILINGSTOP, ClsGlobalConfig.ClientManager.GetPropertiesKey) Then
                rdbTrailingStop.Visible = False
                StopLossCtrlTrailng.Visible = False
            End If

        End With


    End Sub

    ''' <summary>
    ''' Lets the helper notify its own listeners when the form goes away.
    ''' </summary>
    Private Sub DisposeOfMe(ByVal sender As Object, ByVal args As System.EventArgs) Handles Me.Disposed
        If _formHelper IsNot Nothing Then
            _formHelper.RaiseDisposedEvent()
        End If
    End Sub


    ''' <summary>
    ''' InitializeComponent must come first, because the helper and the handlers below need the
    ''' designer controls to exist.
    ''' </summary>
    Public Sub New(ByRef pricer As PriceHelper, ByVal ccyPair As String, ByVal positionId As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _formHelper = New OrderFormHelper(Me, pricer, ccyPair)
        _positionId = positionId

        headerCtrl.RemoveButtons()
        _formHelper.MarginDependentOnBidOffer = False

        ' Editing the take-profit price refreshes the loss warning and revalidates.
        AddHandler PriceControl1.ValueChangedEvent, AddressOf nudOCOTPPrice_ValueChanged

        ' Global engine event; it is removed again in CleanUp, and WarnIfOpenOrder marshals to the
        ' UI thread when the report arrives on another thread.
        AddHandler ClsGlobalConfig.QuickFixEngine.ExecutionReportEvent, AddressOf OnExecutionReport

        AddHandler StopLossCtrlTrailng.SomethingChangedEvent, AddressOf ValidateOrder
        AddHandler StopLossCtrlTL.SomethingChangedEvent, AddressOf ValidateOrder

        ' The controls handed to the helper here are the same ones later passed to its pricing and
        ' validation calls.
        _formHelper.Initialize(LotCtrl1, False)
        _formHelper.Initialize(StopLossCtrlTL)
        _formHelper.Initialize(StopLossCtrlTrailng)
        _formHelper.Initialize(PriceControl1)
        _formHelper.RegisterWarningLabel(lblWarningLoss)
        _formHelper.RegisterWarningLabel(StopLossCtrlTL.WarningLabel)
        _formHelper.ThemeChanged()

        ' Matched by the unsubscribe in frm_FormClosing, which uses the helper's Currency.
        ClsGlobalConfig.InstrumentModelManager.SubscribeHomeCurrencies(ccyPair, Nothing)


        ' Replaces the designer's placeholder texts with localized resource strings.
        InitializeData()
    End Sub

    Private Sub frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ClsGlobalConfig.InstrumentModelManager.UnsubscribeHomeCurrencies(_formHelper.Currency, Nothing)
    End Sub

    ''' <summary>
    ''' Works whether the form is hidden, minimized or already open, and always ends with it in
    ''' front.
    ''' </summary>
    Public Sub ShowMe() Implements IOrderFormView.ShowMe
        If Not Visible Then
            Show()
        End If

        If WindowState = FormWindowState.Minimized Then
            WindowState = FormWindowState.Normal
        End If
        BringToFront()
    End Sub

    Public Sub CloseMe() Implements IOrderFormView.CloseMe
        MyBase.Close()
    End Sub

    ''' <summary>
    ''' Sets only display texts, so it can run before any price is known.
    ''' </summary>
    Private Sub InitializeData()
        Me.lblAmount.Text = My.Resources.Resources.amountto & ":"

        lblWarningLoss.Text = "* " & My.Resources.Resources.warningprofitloss
        Me.Text = My.Resources.Resources.frmprotectpositiontext & " ..."
        AlertLableCtrl1.Warning = My.Resources.Resources.protectorderdesc
        If (_allowPartials) Then
            lblAllowPartialFills.Text = My.Resources.Resources.partialfillsenabled
        Else
            lblAllowPartialFills.Text = My.Resources.Resources.partialfillsdisabled
        End If


        lblPurchasePrice.Text = My.Resources.Resources.averagerate
        checkBoxTakeProfit.Text = My.Resources.Resources.takeprofit
        checkBoxStopLoss.Text = My.Resources.Resources.stoptext
        lblOrderExists.Text = My.Resources.Resources.orderalreadyexists2
        rdbLimit.Text = My.Resources.Resources.limit
        rdbTrailingStop.Text = My.Resources.Resources.trailingstop


    End Sub

    ''' <summary>
    ''' Asks the position tracker for the average open price of this currency pair and position id.
    ''' </summary>
    Private Function GetVwap() As Double
        Dim Tracker As PositionTracker = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker

        Dim vwapPrice As Double

        vwapPrice = Tracker.GetOpenPositionPrice(_formHelper.Currency, _positionId) 'Get the Price of Broker Position
        Return vwapPrice

    End Function

    ''' <summary>
    ''' Fills the stop-loss trigger and take-profit price from the helper, based on the position's
    ''' average price, or on -1 when the IB_NoLimitOrdersFromIB flag is set.
    ''' </summary>
    Private Sub SetPrices()

        Dim dereg As Double = headerCtrl.Price
        Dim broker As Double
        If WhiteLabelBoolean(DataBaseItem.IB_NoLimitOrdersFromIB) Then
            broker = -1
        Else
            broker = GetVwap()
        End If


        Dim resultPrice As Double
        Dim fxdStopLossRateValue As Double


        ' Both locals start at 0 and hold whatever rates the helper writes back for the stop-loss
        ' trigger and the take-profit price.
        _formHelper.SetTakeProfitLossPrices(StopLossCtrlTL.TriggerCtrl, PriceControl1.Pricer, fxdStopLossRateValue, resultPrice, _formHelper.Side, broker)

        ' Rounded to the pair's precision, so with 4 decimal places 1.234567 becomes 1.2346.
        fxdStopLossRateValue = Math.Round(fxdStopLossRateValue, _formHelper.Pricehelper.DecimalPlaces)
        StopLossCtrlTL.TriggerRate = fxdStopLossRateValue

        resultPrice = Math.Round(resultPrice, _formHelper.Pricehelper.DecimalPlaces)
        ' One rounded take-profit rate seeds both the trailing stop's effective rate and the limit
        ' price.
        StopLossCtrlTrailng.EffectiveStopRate = resultPrice
        PriceControl1.Pricer.Value = resultPrice
    End Sub


    ''' <summary>
    ''' Any execution report can open or close a protect order, so the banner is recomputed every
    ''' time.
    ''' </summary>
    Private Sub OnExecutionReport(ByVal er As Utilities.ExecutionReport, ByVal originatedFromUser As Boolean, ByVal qfm As QuickFix.Message)
        WarnIfOpenOrder()
    End Sub


    Private Delegate Sub WarnIfOpenOrderDelegate()

    ''' <summary>
    ''' When called off the UI thread, it re-invokes itself on the UI thread, where InvokeRequired
    ''' is False and the label is updated.
    ''' </summary>
    Private Sub WarnIfOpenOrder()
        If Me.InvokeRequired Then
            Dim d As New WarnIfOpenOrderDelegate(AddressOf WarnIfOpenOrder)
            Me.Invoke(d)
        Else
            lblOrderExists.Visible = GetOpenProtectOrders(_formHelper.Currency).Count > 0

        End If
    End Sub

    ''' <summary>
    ''' Picks active orders for the pair whose FIX OrdStatus is New ("0") or PartiallyFilled ("1")
    ''' and whose client order id contains "P", the same marker string HandleOrder passes to
    ''' OrderFactory.
    ''' </summary>
    Private Function GetOpenProtectOrders(ByVal ccy As String) As IEnumerable(Of QFBaseOrderType)
        Return ClsGlobalConfig.QuickFixEngine.ActiveOrders.Where(Function(ByVal o As QFBaseOrderType, ByVal index As Integer) o.CurrencyPair = ccy AndAlso (o.OrdStatus = "1" OrElse o.OrdStatus = "0") AndAlso o.ClientOrderId.Contains("P"))
    End Function

    ''' <summary>
    ''' Branch order sets precedence: both boxes with Limit give a complex order; otherwise trailing
    ''' stop wins over plain stop, which wins over plain take-profit. For example, both boxes
    ''' checked with Trailing Stop selected sends only a trailing stop. With neither box checked,
    ''' nothing is sent and False is returned.
    ''' </summary>
    Private Function HandleOrder(ByVal amount As ULong, ByVal originatingString As String) As Boolean Implements Views.IOrderFormView.HandleOrder

        Dim order As BaseOrderType
        Dim factory As OrderFactory
        Dim exp As DateTime = Nothing

        factory = New OrderFactory(_formHelper.Currency, Utils.BaseCurrency(_formHelper.Currency), _formHelper.Side, _formHelper.Pricehelper.DecimalPlaces, "P")

        Dim quote As Double

        Dim tradeManager As ClsTradeManager = ClsGlobalConfig.TradeManager

        ' Protect orders are good-till-cancel, so exp keeps its default value and the offset is
        ' zero.
        factory.SetExpiration(ExpiryType.GoodTillCancel, exp, System.TimeSpan.Zero)

        If checkBoxStopLoss.Checked AndAlso checkBoxTakeProfit.Checked AndAlso rdbLimit.Checked Then
            order = _formHelper.GetComplexOrder(amount, PriceControl1.Pricer, StopLossCtrlTL, factory, quote)
        ElseIf rdbTrailingStop.Checked Then
            ' Stop orders trigger on the side chosen in Load, which is opposite to the form's
            ' side.
            factory.Stopside = StopLossCtrlTrailng.TriggerOn
            order = _formHelper.GetStopOrder(StopLossCtrlTrailng, factory, quote)
        ElseIf checkBoxStopLoss.Checked Then
            factory.Stopside = StopLossCtrlTL.TriggerOn
            order = _formHelper.GetStopOrder(StopLossCtrlTL, factory, quote)
        ElseIf checkBoxTakeProfit.Checked Then
            order = factory.GetLimitOrder(amount, PriceControl1.Pricer.Value)
        Else
            Return False
        End If

        order.AllowPartialFills = _allowPartials
        If Not String.IsNullOrEmpty(_positionId) Then
            ' The Boolean index tells the order whether the client trades in OTPB mode.
            order.SecondaryClOrdID(ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.OTPB) = _positionId
        End If
        tradeManager.SendOrder(order)
        ' The form closes right after sending; True reports that an order went out.
        Me.Close()

        Return True

    End Function

    ''' <summary>
    ''' Without this, the global engine would keep a reference to the closed form and keep calling
    ''' WarnIfOpenOrder.
    ''' </summary>
    Private Sub CleanUp(ByVal sender As Object, ByVal args As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler ClsGlobalConfig.QuickFixEngine.ExecutionReportEvent, AddressOf OnExecutionReport
    End Sub

    ''' <summary>
    ''' Individual checks run only when ValidateInvertedRates returns False; each receives an
    ''' "active" flag (checked and enabled) so that disabled sections are not validated.
    ''' InitializeButtons then refreshes the buttons from the results.
    ''' </summary>
    Public Sub ValidateOrder()
        If _initialized Then
            Dim triggerPriceSL As Double = _formHelper.GetTriggerPrice(StopLossCtrlTL)

            ' The inverted-rate check only matters when the limit and the stop loss are both
            ' active.
            If Not _formHelper.ValidateInvertedRates(PriceControl1.Pricer, StopLossCtrlTL, _formHelper.Side, rdbLimit.Checked AndAlso rdbLimit.Enabled AndAlso checkBoxStopLoss.Checked AndAlso checkBoxStopLoss.Enabled) Then
                _formHelper.ValidateStopPrice(StopLossCtrlTL, triggerPriceSL, _formHelper.Side, _formHelper.Mode, False, checkBoxStopLoss.Checked AndAlso checkBoxStopLoss.Enabled)

                _formHelper.ValidateTrailingStop(StopLossCtrlTrailng, rdbTrailingStop.Checked AndAlso rdbTrailingStop.Enabled)
                _formHelper.ValidateLimitPrice(PriceControl1, _formHelper.GetOppositeTobRate(_formHelper.Side), _formHelper.Side, rdbLimit.Checked AndAlso rdbLimit.Enabled, False)

                _formHelper.InitializeButtons()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the rate label red with the themed error colour whenever the limit price would lock in
    ''' a loss.
    ''' </summary>
    Private Sub ShowWarningPossibly()
        Dim resultsInLoss As Boolean = LimitRateResultsInLoss()
        lblWarningLoss.Visible = resultsInLoss
        If resultsInLoss Then
            lblRate.ForeColor = WhiteLabelColor(ThemeItem.THEME_ERROR_TEXT, WhitelabelSection.themeWL, Color.Red.ToArgb())
        Else
            lblRate.ForeColor = WhiteLabelColor(ThemeItem.THEME_CONTROL_TEXT, WhitelabelSection.themeWL, Color.Black.ToArgb())
        End If

    End Sub

    ''' <summary>
    ''' For Sell, a rate below the purchase price is a loss; for any other side, a rate above it is.
    ''' Example: Sell, purchase 1.2000, limit 1.1950 gives True; a rate equal to the purchase price
    ''' gives False.
    ''' </summary>
    Private Function LimitRateResultsInLoss() As Boolean
        Dim rate As Double = Utils.ControlValue(PriceControl1.Pricer)
        If _formHelper.Side = SideType.Sell Then
            If rate < _formHelper.Pricehelper.PurchasePrice Then
                Return True
            End If
        Else
            If rate > _formHelper.Pricehelper.PurchasePrice Then
                Return True
            End If
        End If
        Return False
    End Function

    Private Sub nudOCOTPPrice_ValueChanged()
        ShowWarningPossibly()
        ValidateOrder()
    End Sub

    ''' <summary>
    ''' A non-empty warning from the lot control is registered with the footer under LotCtrl1; an
    ''' empty one clears it. Margin is recalculated either way.
    ''' </summary>
    Private Sub nudAmount_ValueChanged(ByVal warning As String) Handles LotCtrl1.ValueChangedEvent
        If Not String.IsNullOrEmpty(warning) Then
            PlaceOrderCtrl1.AddWarning(-1, warning, LotCtrl1)
        Else
            PlaceOrderCtrl1.RemoveWarning(LotCtrl1)
        End If
        _formHelper.CalculateMarginInfo()
    End Sub

    Private Function GetPositionId() As String Implements IOrderFormView.GetPositionId
        Return _positionId
    End Function

    ''' <summary>
    ''' Unchecking resets the radio to Limit, which turns off the trailing stop; OrderTypeChanged is
    ''' called explicitly because no CheckedChanged fires if Limit was already selected.
    ''' </summary>
    Private Sub checkBoxTakeProfit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles checkBoxTakeProfit.CheckedChanged
        If Not checkBoxTakeProfit.Checked Then
            rdbLimit.Checked = True
            OrderTypeChanged()
        End If
        TableLayoutPanelProfit.Enabled = checkBoxTakeProfit.Checked
        lblWarningLoss.Enabled = checkBoxTakeProfit.Checked
        ChangeOrderDescription()
        ValidateOrder()
    End Sub

    Private Sub checkBoxStopLoss_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles checkBoxStopLoss.CheckedChanged
        StopLossCtrlTL.Enabled = checkBoxStopLoss.Checked
        ChangeOrderDescription()
        ValidateOrder()
    End Sub

    ''' <summary>
    ''' The old warning is removed first, so at most one entry keyed on AlertLableCtrl1 exists. With
    ''' neither box checked, the banner is hidden, placing is force-disabled and the
    ''' invalid-description text becomes a footer warning.
    ''' </summary>
    Private Sub ChangeOrderDescription()
        PlaceOrderCtrl1.RemoveWarning(AlertLableCtrl1)
        AlertLableCtrl1.Visible = True
        PlaceOrderCtrl1.ForceDisable = False
        If rdbTrailingStop.Checked Then
            AlertLableCtrl1.Warning = My.Resources.Resources.protectorderdesctrailingstop
        ElseIf checkBoxTakeProfit.Checked AndAlso checkBoxStopLoss.Checked Then
            AlertLableCtrl1.Warning = My.Resources.Resources.protectorderdesc
        ElseIf checkBoxTakeProfit.Checked Then
            AlertLableCtrl1.Warning = My.Resources.Resources.protectorderdesctakeprofit
        ElseIf checkBoxStopLoss.Checked Then
            AlertLableCtrl1.Warning = My.Resources.Resources.protectorderdescstoploss
        Else
            AlertLableCtrl1.Visible = False
            AlertLableCtrl1.Warning = My.Resources.Resources.protectorderdescinvalid
            PlaceOrderCtrl1.ForceDisable = True
            PlaceOrderCtrl1.AddWarning(-1, AlertLableCtrl1.Warning, AlertLableCtrl1)
        End If
    End Sub

    ''' <summary>
    ''' The form is never enabled while neither order type is checked.
    ''' </summary>
    Private Sub EnableForm(ByVal enable As Boolean) Implements IOrderFormView.EnableForm
        If Not checkBoxTakeProfit.Checked AndAlso Not checkBoxStopLoss.Checked Then
            enable = False
        End If

        PlaceOrderCtrl1.Enable(enable)

        If enable Then
            ValidateOrder()
        End If
    End Sub


    Private Sub rdbLimit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbLimit.CheckedChanged
        OrderTypeChanged()
        ValidateOrder()
    End Sub

    ''' <summary>
    ''' A trailing stop replaces the separate stop loss, so that group is disabled while it is
    ''' selected.
    ''' </summary>
    Private Sub rdbTrailingStop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbTrailingStop.CheckedChanged
        OrderTypeChanged()
        GroupBoxStopLoss.Enabled = Not rdbTrailingStop.Checked
        ChangeOrderDescription()
        ValidateOrder()
    End Sub

    ''' <summary>
    ''' The price box is enabled only for Limit and the trailing control only for Trailing Stop; the
    ''' trailing control's type is reset to Trail on every change.
    ''' </summary>
    Private Sub OrderTypeChanged()
        PriceControl1.Pricer.Enabled = rdbLimit.Checked
        StopLossCtrlTrailng.Enabled = rdbTrailingStop.Checked
        StopLossCtrlTrailng.AllowedOrders = stopT.Trail
        StopLossCtrlTrailng.StopType = stopT.Trail
    End Sub

    Public Property View() As ViewType Implements IOrderFormView.View
        Get

        End Get
        Set(ByVal value As ViewType)

        End Set
    End Property

    Public Function ValidateOrder(ByVal amount As ULong) As Boolean Implements IOrderFormView.ValidateOrder
        Return True
    End Function

    ''' <summary>
    ''' Exposes the designer controls as the view interfaces that IOrderFormView requires.
    ''' </summary>
    Public ReadOnly Property LotView() As Views.ILotCtrlView Implements Views.IOrderFormView.LotView
        Get
            Return LotCtrl1
        End Get
    End Property

    Public ReadOnly Property HeaderView() As Views.IFormHeaderView Implements Views.IOrderFormView.HeaderView
        Get
            Return headerCtrl
        End Get
    End Property

    Public ReadOnly Property FooterView() As Views.IFormFooterView Implements Views.IOrderFormView.FooterView
        Get
            Return PlaceOrderCtrl1
        End Get
    End Property

    Public ReadOnly Property MarketOrder() As Views.IMarketOrderView Implements Views.IOrderFormView.MarketOrder
        Get
            Return Nothing
        End Get
    End Property

End Class
