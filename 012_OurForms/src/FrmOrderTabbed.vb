Option Strict Off

Imports Processing
Imports Utilities
Imports Foundation.Utils

Partial Public Class FrmOrderTabbed
    Inherits Utilities.BaseForm
    Implements Views.IOrderFormView

#Region "OCO View"
    ''' <summary>
    ''' Adapter that exposes the form's OCO tab controls through IOCOOrderView, so SetOcoTabPrices
    ''' can write prices through the view interface instead of naming the controls directly.
    ''' </summary>
    Private Class OCOOrderView
        Implements Views.IOCOOrderView
        ''' <summary>
        ''' The owning form. Both properties read its controls on every call, so they always see the
        ''' form's current control state.
        ''' </summary>
        Private ReadOnly _frm As FrmOrderTabbed
        Public Sub New(ByVal frm As FrmOrderTabbed)
            _frm = frm
        End Sub

        ''' <summary>
        ''' The getter always returns the form's PriceControlOCO. The setter discards the assigned
        ''' value, so the OCO limit control cannot be replaced through the view.
        ''' </summary>
        Public Property LimitOrder() As Views.IPriceControlView Implements Views.IOCOOrderView.LimitOrder
            Get
                Return _frm.PriceControlOCO
            End Get
            Set(ByVal value As Views.IPriceControlView)
            End Set
        End Property

        ''' <summary>
        ''' The getter always returns the form's StopLossOCOCtrl. As with LimitOrder, the setter
        ''' ignores its value.
        ''' </summary>
        Public Property StopOrder() As Views.IStopLossView Implements Views.IOCOOrderView.StopOrder
            Get
                Return _frm.StopLossOCOCtrl
            End Get
            Set(ByVal value As Views.IStopLossView)
            End Set
        End Property
    End Class
#End Region

#Region "Fields"

    ''' <summary>
    ''' Auto-protection settings for the ticket's currency pair, read once in the constructor. The
    ''' market, limit and stop protection handlers pass them to ApplyAutoProtectionConfig.
    ''' </summary>
    Private ReadOnly _autoProtectConfig As Foundation.AutoProtectOrders.AutoProtectionConfig
    ''' <summary>
    ''' Stays False until FrmLoad has wired every handler and chosen the starting tab.
    ''' ReValidateForm returns early while it is False, so events raised during setup never validate
    ''' a half-built form.
    ''' </summary>
    Private _initialized As Boolean
    Private _formHelper As OrderFormHelper
    ''' <summary>
    ''' The order kind the ticket currently builds. It picks the validator in validationMap, the
    ''' branch in HandleOrder and the panels that SetTabSpecificInfo prepares. SetTabType keeps it
    ''' in step with the selected tab, and SetTabTypeForModifyMode derives it from the order being
    ''' modified.
    ''' </summary>
    Private _tabType As TabType = TabType.MARKET
    ''' <summary>
    ''' Holds the single open defaults window. It is cleared when that window is disposed, so a
    ''' later click opens a fresh one.
    ''' </summary>
    Private _frmDefaults As FrmDefaults
    ''' <summary>
    ''' The market tab panel seen through IMarketOrderView. HandleOrder reads slippage and good-till
    ''' seconds from it, and the MarketOrder property returns it.
    ''' </summary>
    Private ReadOnly _marketView As Views.IMarketOrderView
    Private ReadOnly _ocoview As Views.IOCOOrderView
    ''' <summary>
    ''' Created only in FrmLoad, and only for money-manager users outside modify mode. The
    ''' allocation handlers that read it are attached in that same block.
    ''' </summary>
    Private _clientAllocationCtrl As ClientAllocationCtrl

    ''' <summary>
    ''' Shared by every ticket and filled once by the shared constructor. Each code is paired by
    ''' position with one of the three quick-trade amounts in InitMarketOrderDetailsPanel.
    ''' </summary>
    Private Shared ReadOnly OneClickCodes As New List(Of String)
    ''' <summary>
    ''' Maps each TabType to the validator for that tab. InitializeValidationMap fills it once in
    ''' the constructor, and ReValidateForm looks up the current _tabType here. A TabType with no
    ''' entry would throw KeyNotFoundException.
    ''' </summary>
    Private ReadOnly validationMap As IDictionary(Of TabType, EventHandler) = New Dictionary(Of TabType, EventHandler)
    ''' <summary>
    ''' Instrument data for the currency pair. The market-tab auto-protection reads Bid and Offer
    ''' from it and subscribes to its MarketDataEvent.
    ''' </summary>
    Private _instrumentModel As InstrumentModel
    ''' <summary>
    ''' Reference rate for the stop, trailing-stop and OCO price defaults. SetPrices takes it from
    ''' the helper's Price when that is non-zero; otherwise it uses the opposite top-of-book rate
    ''' for the side.
    ''' </summary>
    Private _initialRate As Double

#End Region

    ''' <summary>
    ''' Runs once per process, before any ticket is created, so OneClickCodes always holds exactly
    ''' three codes in this order.
    ''' </summary>
    Shared Sub New()
        OneClickCodes.Add("A1")
        OneClickCodes.Add("A2")
        OneClickCodes.Add("A3")
    End Sub

    ''' <summary>
    ''' Gives other code the helper that owns pricing, side, mode and button state for this ticket.
    ''' </summary>
    Public ReadOnly Property Helper() As OrderFormHelper
        Get
            Return _formHelper
        End Get
    End Property

    ''' <summary>
    ''' The setup order matters. Designer controls must exist before anything touches them, and the
    ''' helper must exist before warning labels, modes and themes are registered. The validation map
    ''' must be filled before FrmLoad sets _initialized and calls ReValidateForm. Mode defaults to
    ''' Trade, and FrmLoad uses it to choose the starting tab.
    ''' </summary>
    Public Sub New(ByVal pricer As Utilities.PriceHelper, ByVal ccyPair As String, Optional ByVal m As Utilities.ModeType = Utilities.ModeType.Trade)
        Foundation.Utils.WriteToConsole("initialize1", True)
        InitializeComponent()
        ' In the designer, the constructor stops after building the controls, so no configuration,
        ' pricing or subscription code runs at design time.
        If Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode Then Return

        _autoProtectConfig = ClsGlobalConfig.AutoProtectionConfigManager.GetConfig(ccyPair)

        _marketView = MarketOrderDetailsPanel1


        ' The helper raises SideChangedEvent when the side changes, which reprices every tab. It
        ' raises KeyboardTradeEvent for a keyboard trade, which switches tabs.
        _formHelper = New OrderFormHelper(Me, pricer, ccyPair)
        AddHandler _formHelper.SideChangedEvent, AddressOf SideChanged
        AddHandler _formHelper.KeyboardTradeEvent, AddressOf KeyboardTrade
        Foundation.Utils.WriteToConsole("initialize2", True)


        ' Mode is set right after the helper is built, so everything later in the constructor and
        ' in FrmLoad sees the final mode.
        _formHelper.Mode = m

        ' Every tab switch, including those made by code in FrmLoad, runs TabChanged. TabChanged
        ' updates _tabType before any other work.
        AddHandler TabControlAdv1.SelectedTabChanged, AddressOf TabChanged


        ' Each protection panel's warning label is registered with the helper, so its warnings
        ' take part in the helper's button and warning handling.
        LimitOrderDetailsPanel1.ProtectionControl.RegisterWarningLabels(_formHelper)
        ProtectionControlStop.RegisterWarningLabels(_formHelper)
        MarketOrderDetailsPanel1.RegisterWarningLabels(_formHelper)
        _formHelper.RegisterWarningLabel(StopLossOCOCtrl.WarningLabel)
        _formHelper.RegisterWarningLabel(StopLossCtrlStop1.WarningLabel)


        _formHelper.ThemeChanged()

        ' Paired with UnsubscribeHomeCurrencies in frm_FormClosing. Each ticket adds one
        ' subscription for its pair and removes it on close.
        ClsGlobalConfig.InstrumentModelManager.SubscribeHomeCurrencies(ccyPair, Nothing)

        ' With KeyPreview on, the form's KeyPress handler receives keys before the focused child
        ' control, which the trade-keyboard shortcuts rely on.
        KeyPreview = True

        ' The trailing-stop tab is removed when the white-label setting for the active client's
        ' properties key does not allow it. It stays removed for the life of the form.
        If Not WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ALLOWTRAILINGSTOP, Processing.ClsGlobalConfig.ClientManager.GetPropertiesKey) Then
            TabControlAdv1.TabPages.Remove(TabPageTrailingStop)
        End If

        ' When the flag is set, Alt+N, Alt+O, Alt+P, Alt+Q and Alt+R select the Market, Limit,
        ' Stop, Trailing Stop and OCO tabs. Each shortcut is a command added to the menu bar, and
        ' the returned index is used to attach its Click handler.
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.MovableOrderTable, "") Then
            Dim commandProperty As New Nevron.UI.WinForm.Controls.NCommandProperties
            commandProperty.Visible = True
            commandProperty.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(System.Windows.Forms.Keys.N, System.Windows.Forms.Keys.Alt)
            AddHandler NMenuBar1.Commands(NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(commandProperty))).Click, AddressOf TabPageMarket_Click
            commandProperty.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(System.Windows.Forms.Keys.O, System.Windows.Forms.Keys.Alt)
            AddHandler NMenuBar1.Commands(NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(commandProperty))).Click, AddressOf TabPageLimit_Click
            commandProperty.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(System.Windows.Forms.Keys.P, System.Windows.Forms.Keys.Alt)
            AddHandler NMenuBar1.Commands(NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(commandProperty))).Click, AddressOf TabPageStop_Click
            commandProperty.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(System.Windows.Forms.Keys.Q, System.Windows.Forms.Keys.Alt)
            AddHandler NMenuBar1.Commands(NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(commandProperty))).Click, AddressOf TabPageTrailingStop_Click
            commandProperty.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(System.Windows.Forms.Keys.R, System.Windows.Forms.Keys.Alt)
            AddHandler NMenuBar1.Commands(NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(commandProperty))).Click, AddressOf TabPageOCO_Click
        End If
        ' Shrinking the menu bar to one pixel keeps it out of sight, while its commands still
        ' provide the keyboard shortcuts.
        NMenuBar1.MaximumSize = New Size(1, 1)
        Me.NCommandBarsManager1.AllowCustomize = False

        ' Must run before FrmLoad, because ReValidateForm indexes validationMap as soon as
        ' _initialized is True.
        InitializeValidationMap()
        _ocoview = New OCOOrderView(Me)
        ' Sets the localized form and tab captions. It runs after _ocoview exists and before the
        ' discretion default and the protection controls are configured.
        InitializeData()

        ' In the popup ticket style, only the help button appears in the caption bar. The same
        ' flag gates the HelpRequested handler further down.
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.TradeTicketPopup, WhiteLabelSupport.WhitelabelSection.Ticket, False) Then
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.HelpButton = True
        End If
        ' The limit tab's discretion field starts from the white-label default, before any order
        ' data is loaded.
        LimitOrderDetailsPanel1.Discretion = WhiteLabelSupport.WhiteLabelDouble(WhiteLabelSupport.DataBaseItem.DEFAULT_DISCRETIONARY_PIPS)
        ' The protection controls are given the helper's increment and decimal count, so their
        ' prices step and round like the instrument.
        InitProtectionControls()
        ' Assigned last. Its MarketDataEvent is only subscribed later by the market
        ' auto-protection handler, which first runs after SetHandlers in FrmLoad.
        _instrumentModel = ClsGlobalConfig.InstrumentModelManager.GetCurrency(ccyPair)
    End Sub

    ''' <summary>
    ''' All three protection panels get the same increment, decimal count and optional extra UI
    ''' panel setting. The limit panel is set up through its own InitializeData, and the others
    ''' through their protection controls.
    ''' </summary>
    Private Sub InitProtectionControls()
        Dim addUIPanel As Boolean = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.AddUIPanel, "")
        LimitOrderDetailsPanel1.InitializeData(_formHelper.Increment, _formHelper.NumberOfDecimal, addUIPanel)
        MarketOrderDetailsPanel1.ProtectionControl.Initialize(_formHelper.Increment, _formHelper.NumberOfDecimal, addUIPanel)
        ProtectionControlStop.Initialize(_formHelper.Increment, _formHelper.NumberOfDecimal, addUIPanel)
    End Sub

    ''' <summary>
    ''' DisplayAmountForMoneyManager runs before the client allocation control receives the new
    ''' footer group. Its fallback branch therefore still reads the client control's previous group.
    ''' </summary>
    Private Sub AllocationGroupChanged(ByVal group As String)
        DisplayAmountForMoneyManager()
        _clientAllocationCtrl.AllocationGroup = FooterView.AllocationGroup
    End Sub

    ''' <summary>
    ''' For a LAMM group the lot control shows the group's total allocation as lots, and the amount
    ''' comes from the group for the ticket's currency. For any other group, if the client control
    ''' holds a LAMM group, the amount is reset to the instrument's default amount. The display mode
    ''' becomes Lots only for a LAMM footer group.
    ''' </summary>
    Private Sub DisplayAmountForMoneyManager()
        Dim group As Processing.MoneyManager.AllocationGroup = MoneyManagerService.Instance.GetAllocationGroup(FooterView.AllocationGroup)
        If group.Type = Utilities.MoneyManager.AllocationType.LAMM Then
            LotView.Lots = group.TotalAllocation
            LotView.Amount = group.GetTotalAmountForLAMMAllocation(_formHelper.Currency)
        ElseIf _clientAllocationCtrl.AllocationGroup IsNot Nothing Then
            Dim clientGroup As Processing.MoneyManager.AllocationGroup = MoneyManagerService.Instance.GetAllocationGroup(_clientAllocationCtrl.AllocationGroup)
            If clientGroup.Type = Utilities.MoneyManager.AllocationType.LAMM Then
                LotView.Amount = ClsGlobalConfig.InstrumentContainerPresenter.GetDefaultAmount(_formHelper.Currency)
            End If
        End If
        ' The mode follows only the footer group's type. The client control's group never decides
        ' whether lots or amount are shown.
        LotView.LotDisplayMode = If(group.Type = Utilities.MoneyManager.AllocationType.LAMM, Utilities.LotMode.Lots, Utilities.LotMode.Amount)
    End Sub

    ''' <summary>
    ''' Load handler that finishes the setup needing a live form. It initializes the stop and
    ''' protection controls, chooses the starting tab from the mode, wires handlers, enables
    ''' validation, fixes sizes, and sets up slippage, money-manager allocation and auto-protection.
    ''' </summary>
    Private Sub FrmLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode Then Return

        ' Each stop-type control, including those inside the protection panels, gets the shared
        ' price helper and the active client's properties key before any price is written to it.
        Me.StopLossCtrlStop1.Initialize(_formHelper.Pricehelper, Processing.ClsGlobalConfig.ClientManager.GetPropertiesKey)
        Me.StopLossCtrlTrailingStop.Initialize(_formHelper.Pricehelper, Processing.ClsGlobalConfig.ClientManager.GetPropertiesKey)
        Me.StopLossOCOCtrl.Initialize(_formHelper.Pricehelper, Processing.ClsGlobalConfig.ClientManager.GetPropertiesKey)

        LimitOrderDetailsPanel1.ProtectionControl.StopLossControl.Initialize(_formHelper.Pricehelper, ClsGlobalConfig.ClientManager.GetPropertiesKey)

        ProtectionControlStop.StopLossControl.Initialize(_formHelper.Pricehelper, ClsGlobalConfig.ClientManager.GetPropertiesKey)

        MarketOrderDetailsPanel1.ProtectionControl.StopLossControl.Initialize(_formHelper.Pricehelper, ClsGlobalConfig.ClientManager.GetPropertiesKey)
        ' The helper takes charge of the OCO price control, the expiration control and the lot
        ' control. After this, their values and validation go through the helper.
        _formHelper.Initialize(Me.PriceControlOCO)
        _formHelper.Initialize(ExpirationCtrl1)
        _formHelper.Initialize(LotCtrlAmount, True)

        ' A ticket opened from a chart starts on the Limit tab, at index 1 in the designer order.
        ' _tabType is set directly, so SetPrices and SetTabSpecificInfo act for the limit tab at
        ' once.
        If _formHelper.OrderPlacedFromChart Then
            _tabType = TabType.LIMIT
            SelectedTab = 1
            SetPrices()
            SetTabSpecificInfo()
        Else
            SelectedTab = 0 'Market tab
        End If

        ' Handlers are wired after the starting values are in place. Setting those values
        ' therefore does not trigger revalidation or auto-protection.
        SetHandlers()

        ' The mode selects the starting tab. Trade opens Market and Order opens Limit. Modify
        ' retitles the form, relabels the place button and rebuilds the tabs around the existing
        ' order.
        Select Case _formHelper.Mode
            Case Utilities.ModeType.Trade
                TabControlAdv1.SelectedTab = TabPageMarket
            Case Utilities.ModeType.Order
                TabControlAdv1.SelectedTab = TabPageLimit
            Case Utilities.ModeType.Modify
                Me.Text = My.Resources.Resources.modifytrade
                Me.headerCtrl.Enabled = False
                PlaceOrderCtrl1.PlaceOrderButton.Text = My.Resources.Resources.apply
                SetupGuiForModifyOrder()
                ' In physical-delivery trading, orders whose client order id contains "P" cannot
                ' have their amount changed while being modified.
                If (Me.Order.ClientOrderId.Contains("P") AndAlso ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.PhysicalDeliver) Then
                    LotCtrlAmount.Disable()
                End If
        End Select

        ' Escape triggers the footer's cancel button and Enter triggers its place button.
        Me.CancelButton = PlaceOrderCtrl1.CancelOrderButton
        Me.AcceptButton = PlaceOrderCtrl1.PlaceOrderButton

        ' From here on, ReValidateForm runs for real. Tab and data events raised earlier in
        ' FrmLoad were ignored.
        _initialized = True

        ' One full validation for the starting tab, so buttons and warnings are correct before the
        ' user acts.
        ReValidateForm()

        ' Auto-sizing is turned off and the tab control's minimum width is pinned to the wider of
        ' the stop layout and the outer table. Switching tabs then no longer resizes the ticket.
        ' The footer is pinned to the form width.
        TabControlAdv1.AutoSize = False
        Dim maxWidth As Integer = Math.Max(tableLayoutStop.Width, 0)
        maxWidth = Math.Max(Me.TableLayoutPanelAdv.Width, maxWidth)
        TabControlAdv1.MinimumSize = New Size(maxWidth, TabControlAdv1.Height)
        PlaceOrderCtrl1.MinimumSize = New Size(Me.Width, 90)
        PlaceOrderCtrl1.MaximumSize = New Size(Me.Width, 0)
        ' Market slippage is hidden and cleared in modify mode. Otherwise it starts from the
        ' helper's saved preference, and its visibility is set from the HideMarketSlippage
        ' white-label flag.
        If _formHelper.Mode = Utilities.ModeType.Modify Then
            MarketOrderDetailsPanel1.SlippageSelected = False
            MarketOrderDetailsPanel1.SlippageVisible = False
        Else
            MarketOrderDetailsPanel1.SlippageSelected = _formHelper.MarketSlippageEnabled
            MarketOrderDetailsPanel1.SlippageVisible = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ENABLE_MARKET_SLIPPAGE, "")
        End If
        ' Money managers placing new orders get the allocation picker. The initial group is the
        ' white-label default when that is non-empty, otherwise the localized default group name.
        If ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.MoneyManager AndAlso _formHelper.Mode <> Utilities.ModeType.Modify Then
            FooterView.AllocationGroupsVisible = True
            FooterView.AddAllocationGroups()
            If WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.MMDefaultAllocationGroup, WhiteLabelSupport.WhitelabelSection.Ticket) <> String.Empty Then
                FooterView.AllocationGroup = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.MMDefaultAllocationGroup, WhiteLabelSupport.WhitelabelSection.Ticket)
            Else
                FooterView.AllocationGroup = My.Resources.Resources.AllocationDefaultGroup
            End If

            ' The client allocation control is built only here, which is why the handlers that
            ' read it are attached in this block.
            _clientAllocationCtrl = New ClientAllocationCtrl()
            Utils.AddComboBoxOptionsForOrderForm(_clientAllocationCtrl.ComboBoxGroups)
            _clientAllocationCtrl.LimitedDisplay = True
            AddHandler _clientAllocationCtrl.AllocationsUpdatedEvent, AddressOf AllocationsUpdated
            AddHandler FooterView.AllocationGroupChangedEvent, AddressOf AllocationGroupChanged
            ' Called once by hand so the lot display matches the initial group before the user
            ' changes anything.
            AllocationGroupChanged(FooterView.AllocationGroup)
            FooterView.PopupHostedControl = _clientAllocationCtrl
        End If
        ' Runs after SetHandlers, so any AutoProtectionEnabledChanged event raised when the flags
        ' are set reaches the handlers that apply protection.
        InitAutoProtection()
    End Sub


    ''' <summary>
    ''' All three protection panels take the same global auto-protection switch.
    ''' </summary>
    Private Sub InitAutoProtection()
        MarketOrderDetailsPanel1.ProtectionControl.AutoProtectionEnabled = ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled
        LimitOrderDetailsPanel1.ProtectionControl.AutoProtectionEnabled = ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled
        ProtectionControlStop.AutoProtectionEnabled = ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled
    End Sub

    ''' <summary>
    ''' A change in allocation contents recomputes the displayed amount or lots for the current
    ''' group.
    ''' </summary>
    Private Sub AllocationsUpdated(ByVal group As String)
        DisplayAmountForMoneyManager()
    End Sub

    ''' <summary>
    ''' The expiry type is forced to "T"c only when market slippage is selected, the form is not
    ''' modifying, and the HideMarketSlippage flag is set. In every other case expirytype keeps its
    ''' default Char value when passed to ChangeExpiryType.
    ''' </summary>
    Private Sub ChangeExpiryPossibly()
        Dim expirytype As Char
        If MarketOrderDetailsPanel1.SlippageSelected AndAlso _formHelper.Mode <> Utilities.ModeType.Modify AndAlso WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ENABLE_MARKET_SLIPPAGE, "") Then
            expirytype = "T"c
        End If

        ExpirationCtrl1.ChangeExpiryType(expirytype)
    End Sub

#Region "Keep these"
    ''' <summary>
    ''' Targets of the keyboard shortcut commands added in the constructor. Each one only selects a
    ''' tab, and TabChanged then does the rest.
    ''' </summary>
    Private Sub TabPageMarket_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        TabControlAdv1.SelectedTab = TabPageMarket
    End Sub
    Private Sub TabPageLimit_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        TabControlAdv1.SelectedTab = TabPageLimit
    End Sub
    Private Sub TabPageStop_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        TabControlAdv1.SelectedTab = tabPageStop
    End Sub
    Private Sub TabPageTrailingStop_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        TabControlAdv1.SelectedTab = TabPageTrailingStop
    End Sub
    Private Sub TabPageOCO_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        TabControlAdv1.SelectedTab = TabPageOCO

    End Sub
#End Region

    ''' <summary>
    ''' Wires panel events to revalidation and auto-protection. It runs once from FrmLoad, after the
    ''' starting values are set. It is not repeated, so handlers are never attached twice by this
    ''' method.
    ''' </summary>
    Private Sub SetHandlers()

        AddHandler MarketOrderDetailsPanel1.MarketSlippageSelected, AddressOf ChangeExpiryPossibly
        ' A slippage toggle updates the expiry type before revalidating, so validation sees the
        ' updated expiry.
        AddHandler MarketOrderDetailsPanel1.MarketSlippageSelected, AddressOf ReValidateForm

        AddHandler MarketOrderDetailsPanel1.ProtectionControl.TakeProfitSelectedEvent, AddressOf ReValidateForm
        AddHandler MarketOrderDetailsPanel1.ProtectionControl.StopLossSelectedEvent, AddressOf ReValidateForm
        AddHandler MarketOrderDetailsPanel1.ProtectionControl.DataChangedEvent, AddressOf ReValidateForm
        ' The market protection panel's auto-protection switch also controls the market-data
        ' subscription, see MarketOrderProtectionControl_AutoProtectionChangedBy.
        AddHandler MarketOrderDetailsPanel1.ProtectionControl.AutoProtectionEnabledChanged, AddressOf MarketOrderProtectionControl_AutoProtectionChangedBy

        AddHandler LimitOrderDetailsPanel1.DiscretionSelectedEvent, AddressOf ReValidateForm
        AddHandler LimitOrderDetailsPanel1.ProtectionControl.TakeProfitSelectedEvent, AddressOf ReValidateForm
        AddHandler LimitOrderDetailsPanel1.ProtectionControl.StopLossSelectedEvent, AddressOf ReValidateForm
        AddHandler LimitOrderDetailsPanel1.DataChanged, AddressOf ReValidateForm
        AddHandler LimitOrderDetailsPanel1.ProtectionControl.DataChangedEvent, AddressOf ReValidateForm
        AddHandler LimitOrderDetailsPanel1.ProtectionControl.AutoProtectionEnabledChanged, AddressOf LimitOrderProtectionControl_AutoProtectionChanged
        ' Any change of limit data reapplies auto-protection, so protective prices follow the
        ' limit rate.
        AddHandler LimitOrderDetailsPanel1.DataChanged, AddressOf LimitOrderProtectionControl_AutoProtectionChanged


        AddHandler ProtectionControlStop.StopLossSelectedEvent, AddressOf ReValidateForm
        AddHandler ProtectionControlStop.AutoProtectionEnabledChanged, AddressOf StopOrderProtectionControl_AutoProtectionChanged
        ' A change to the stop entry reapplies auto-protection around the new trigger rate and
        ' then revalidates.
        AddHandler StopLossCtrlStop1.SomethingChangedEvent, AddressOf StopOrderProtectionControl_AutoProtectionChanged
        AddHandler StopLossCtrlStop1.SomethingChangedEvent, AddressOf ReValidateForm
        AddHandler StopLossOCOCtrl.SomethingChangedEvent, AddressOf ReValidateForm
        AddHandler StopLossCtrlTrailingStop.SomethingChangedEvent, AddressOf ReValidateForm


        ' One-click buttons on the market panel place an order immediately, bypassing the place
        ' button.
        AddHandler MarketOrderDetailsPanel1.OneClickEvent, AddressOf PlaceOneClickOrderBtn_Click
        AddHandler LotCtrlAmount.ValueChangedEvent, AddressOf nudAmount_ValueChanged

        ' Added apart from the other ProtectionControlStop handlers. Its take-profit selection is
        ' revalidated through the Handles clause on ckbxTakeProfitStop_CheckedChanged.
        AddHandler ProtectionControlStop.DataChangedEvent, AddressOf ReValidateForm

        AddHandler PriceControlOCO.ValueChangedEvent, AddressOf ReValidateForm
    End Sub

    ''' <summary>
    ''' The order held by the helper. In modify mode it is the order being changed.
    ''' </summary>
    Private ReadOnly Property Order() As BaseOrderType
        Get
            Return _formHelper.Order
        End Get
    End Property

    ''' <summary>
    ''' Write-only shortcut for selecting a tab by index. Indexes follow the designer order: 0
    ''' Market, 1 Limit.
    ''' </summary>
    Private WriteOnly Property SelectedTab() As Integer
        Set(ByVal value As Integer)
            TabControlAdv1.SelectedIndex = value
        End Set
    End Property

    Private ReadOnly Property Side() As QuickFixEngineConstants.SideType
        Get
            Return _formHelper.Side
        End Get
    End Property


    ''' <summary>
    ''' Reads the view type from the helper. The setter discards its value.
    ''' </summary>
    Public Property View() As Utilities.ViewType Implements Views.IOrderFormView.View
        Get
            Return _formHelper.View
        End Get
        Set(ByVal value As Utilities.ViewType)

        End Set
    End Property

    ''' <summary>
    ''' In modify mode, loads the existing protections into the protection panel of the current tab.
    ''' Plain limit orders fill the limit panel only on the Limit tab. Stop and stop-limit orders
    ''' always fill the stop panel. Containers are routed by the type of Leg1 and Leg2, and then
    ''' again by container type.
    ''' </summary>
    Private Sub SetModifyView()
        If BaseOrderType.LimitOrder = Order.OrderType Then
            If _tabType = TabType.LIMIT Then
                LimitOrderDetailsPanel1.ProtectionControl.InitProtectionOptions(Order)
            End If
        ElseIf Utilities.BaseOrderType.StopLimitOrder = Order.OrderType OrElse Utilities.BaseOrderType.StopOrder = Order.OrderType Then
            ProtectionControlStop.InitProtectionOptions(Order)
        ElseIf (Order IsNot Nothing) AndAlso (BaseOrderType.IsContainer(Order)) Then

            If BaseOrderType.isStopOrder(Order.Leg1) Then
                ProtectionControlStop.InitProtectionOptions(Order)

            ElseIf BaseOrderType.LimitOrder = Order.OrderType OrElse ((Order.Leg1 IsNot Nothing) AndAlso BaseOrderType.LimitOrder = Order.Leg1.OrderType) Then
                If _tabType = TabType.LIMIT Then
                    LimitOrderDetailsPanel1.ProtectionControl.InitProtectionOptions(Order)
                End If
            End If
            ' A stop-loss Leg2 fills the panel of whichever tab is active, limit or stop.
            If (Order.Leg2 IsNot Nothing) AndAlso (TypeOf (Order.Leg2) Is QFStopLoss) Then
                If _tabType = TabType.LIMIT Then
                    LimitOrderDetailsPanel1.ProtectionControl.InitProtectionOptions(Order)
                ElseIf _tabType = TabType.STOPS Then
                    ProtectionControlStop.InitProtectionOptions(Order)
                End If
            End If
        End If
        ' A second pass over container types. QFOrderCancelOrder gets nothing here, since its legs
        ' are loaded in SetupGuiForModifyOrder. QFIfDone and QFIfDoneOCO fill the active tab's
        ' panel, so some containers are initialized more than once.
        If (Order IsNot Nothing) AndAlso (BaseOrderType.IsContainer(Order)) Then

            If (TypeOf (Order) Is Utilities.QFOrderCancelOrder) Then

            ElseIf TypeOf (Order) Is Utilities.QFIfDone Then
                If _tabType = TabType.LIMIT Then
                    LimitOrderDetailsPanel1.ProtectionControl.InitProtectionOptions(Order)
                ElseIf _tabType = TabType.STOPS Then
                    ProtectionControlStop.InitProtectionOptions(Order)
                End If
            ElseIf TypeOf (Order) Is Utilities.QFIfDoneOCO Then
                If _tabType = TabType.LIMIT Then
                    LimitOrderDetailsPanel1.ProtectionControl.InitProtectionOptions(Order)
                ElseIf _tabType = TabType.STOPS Then
                    ProtectionControlStop.InitProtectionOptions(Order)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the trigger side into the buy slot for a Buy side and into the sell slot for any
    ''' other side. The ExecutionSide value is converted to String implicitly, which Option Strict
    ''' Off allows.
    ''' </summary>
    Private Shared Sub SetTriggerDefault(ByVal sl As Utilities.QuickFixEngineConstants.ExecutionSide, ByVal sd As Utilities.QuickFixEngineConstants.SideType, ByRef defaulttriggerbuy As String, ByRef defaulttriggersell As String)
        If sd = Utilities.QuickFixEngineConstants.SideType.Buy Then
            defaulttriggerbuy = sl
        Else
            defaulttriggersell = sl
        End If
    End Sub

    ''' <summary>
    ''' Builds and sends an order from the current tab, or applies a modification. It returns False
    ''' only for an invalid money-manager group or a failed modification, and both leave the form
    ''' open. A form that is already disabled returns True without sending. After a send attempt on
    ''' a new order, the form is disabled and closed whatever SendOrder returned.
    ''' </summary>
    Private Function HandleOrder(ByVal amount As ULong, ByVal originatingString As String) As Boolean Implements Views.IOrderFormView.HandleOrder


        ' A money manager placing a new order is blocked when any user in the chosen allocation
        ' group fails the group check.
        If _formHelper.Mode <> Utilities.ModeType.Modify AndAlso (ClsGlobalConfig.ClientManager.ActiveClient.UserType = Utilities.UserType.MoneyManager AndAlso Not MoneyManagerService.Instance.AreAllUsersInGroupValid(FooterView.AllocationGroup)) Then
            Utils.ErrorMsg(Utilities.Utils.ErrorCode.MoneyManagerOrderSizeError, Nothing, Nothing)
            Return False
        End If
        With Me
            Dim ccypair As String = _formHelper.Currency

            ' The form is disabled right after a send, so a second call, such as from a double
            ' click, skips the whole order path.
            If Me.Enabled Then
                Dim orderFactory As New Utilities.OrderFactory(ccypair, Utils.BaseCurrency(ccypair), Side, _formHelper.NumberOfDecimal, originatingString)

                Dim tradeMgr As Processing.ClsTradeManager = ClsGlobalConfig.TradeManager


                ' A modification goes through PlaceModifiedOrder. When it returns False, the form
                ' stays open so the user can correct it.
                If _formHelper.Mode = Utilities.ModeType.Modify Then
                    If Not PlaceModifiedOrder() Then
                        Return False
                    End If
                Else
                    ' Trigger sides to save as the user's defaults, filled per tab by
                    ' SetTriggerDefault. They are saved only after a successful send, and empty
                    ' strings are skipped.
                    Dim defaultTriggerBuy As String = String.Empty
                    Dim defaultTriggerSell As String = String.Empty

                    ' Double.MinValue marks the rate as not yet chosen. GetStopOrder and
                    ' GetComplexOrder may set it, and a stop-loss leg supplies it only while it is
                    ' still unset.
                    Dim suggestedCancelRate As Double = Double.MinValue

                    Dim rootOrder As BaseOrderType
                    Dim mo As QFBaseOrderType = Nothing


                    ' Quote mode always sends a Spot order with a one-second span. Other modes use
                    ' the expiration control's type, date and seconds.
                    If _formHelper.Mode = Utilities.ModeType.Quote Then
                        orderFactory.SetExpiration(Utilities.ExpiryType.Spot, ExpirationCtrl.DateExpires, TimeSpan.FromSeconds(1))
                    Else
                        orderFactory.SetExpiration(ExpirationCtrl.Type, ExpirationCtrl.DateExpires, TimeSpan.FromSeconds(ExpirationCtrl.SecondsExpires))
                    End If

                    Dim hasStopLoss As Boolean = False
                    Dim hasTakeProfit As Boolean = False
                    Dim slctrl As Views.IStopLossView = Nothing
                    Dim takeProfitrate As Double = 0



                    ' Builds the primary leg and collects its protections. The market, limit and
                    ' stop tabs may add a stop-loss and a take-profit. The trailing-stop and OCO
                    ' tabs leave both flags False, so those orders get no protective legs.
                    Select Case _tabType

                        Case TabType.MARKET
                            Dim slippage As Double? = Nothing
                            ' Slippage is sent only when selected. It is converted to pips by the
                            ' instrument, and an empty slippage value passes an empty Double?
                            ' through. Selecting slippage also replaces the expiration span with
                            ' the panel's good-till seconds.
                            If _marketView.SlippageSelected Then
                                Dim cur As TradeBaseClasses.CurrencyItem = ClsGlobalConfig.InstrumentModelManager.GetCurrency(ccypair)
                                slippage = cur.ConvertSlippageToPips(If(Not _marketView.Slippage.HasValue, New Double?, Convert.ToDouble(_marketView.Slippage.Value)))
                                orderFactory.ExpirationTimeSpan = TimeSpan.FromSeconds(_marketView.GoodTillSeconds)
                            End If
                            ' The opposite top-of-book rate for the side is passed along with the
                            ' market order.
                            mo = orderFactory.GetMarketOrder(amount, slippage, _formHelper.GetOppositeTobRate(Side))
                            hasStopLoss = MarketOrderDetailsPanel1.ProtectionControl.IsStopLossSelected
                            hasTakeProfit = MarketOrderDetailsPanel1.ProtectionControl.IsTakeProfitSelected
                            If hasStopLoss Then slctrl = MarketOrderDetailsPanel1.ProtectionControl.StopLossControl
                            If hasTakeProfit Then takeProfitrate = MarketOrderDetailsPanel1.ProtectionControl.TakeProfitTriggerRate

                        Case TabType.LIMIT
                            ' With discretion selected, the discretion entered on the panel is
                            ' converted into an offset rate by the price helper and sent with the
                            ' limit rate.
                            If LimitOrderDetailsPanel1.IsDiscretionSelected Then
                                mo = orderFactory.GetLimitWithDiscretionOrder(amount, LimitOrderDetailsPanel1.Rate, _formHelper.Pricehelper.GetOffsetRate(LimitOrderDetailsPanel1.Discretion))
                            Else
                                mo = orderFactory.GetLimitOrder(amount, LimitOrderDetailsPanel1.Rate)
                            End If

                            'Warning: here the user template is set to the order conditions
                            'as it is the behaviour on User Templates for limit orders.
                            SetTriggerDefault(LimitOrderDetailsPanel1.ProtectionControl.StopLossView.Triggeron, Utilities.Utils.OppositeSide(Side), defaultTriggerBuy, defaultTriggerSell)

                            hasStopLoss = LimitOrderDetailsPanel1.ProtectionControl.IsStopLossSelected
                            hasTakeProfit = LimitOrderDetailsPanel1.ProtectionControl.IsTakeProfitSelected
                            If hasStopLoss Then slctrl = LimitOrderDetailsPanel1.ProtectionControl.StopLossView
                            If hasTakeProfit Then takeProfitrate = LimitOrderDetailsPanel1.ProtectionControl.TakeProfitTriggerRate


                        Case TabType.STOPS

                            ' The helper builds the stop or stop-limit entry from
                            ' StopLossCtrlStop1 and may set suggestedCancelRate.
                            mo = _formHelper.GetStopOrder(StopLossCtrlStop1, orderFactory, suggestedCancelRate)

                            hasStopLoss = ProtectionControlStop.IsStopLossSelected
                            hasTakeProfit = ProtectionControlStop.IsTakeProfitSelected
                            If hasStopLoss Then slctrl = ProtectionControlStop.StopLossView
                            If hasTakeProfit Then takeProfitrate = ProtectionControlStop.TakeProfitTriggerRate

                            ' Both slots can be filled here. For a Buy, the entry trigger goes to
                            ' the buy slot, and the stop-loss trigger, on the opposite side, goes
                            ' to the sell slot.
                            SetTriggerDefault(StopLossCtrlStop1.TriggerOn, Side, defaultTriggerBuy, defaultTriggerSell)
                            SetTriggerDefault(ProtectionControlStop.StopLossView.Triggeron, Utilities.Utils.OppositeSide(Side), defaultTriggerBuy, defaultTriggerSell)

                        ' Only the entry trigger is saved for trailing stops, since this tab has
                        ' no protection panel.
                        Case TabType.TRAILING_STOP
                            SetTriggerDefault(StopLossCtrlTrailingStop.TriggerOn, Side, defaultTriggerBuy, defaultTriggerSell)
                            mo = _formHelper.GetStopOrder(StopLossCtrlTrailingStop, orderFactory, suggestedCancelRate)

                        ' OCO orders take their size from the lot control rather than the amount
                        ' parameter. The limit price comes from PriceControlOCO and the stop leg
                        ' from StopLossOCOCtrl.
                        Case TabType.OCO
                            mo = _formHelper.GetComplexOrder(LotCtrlAmount.Amount, _
                                                             PriceControlOCO.Pricer, _
                                                             StopLossOCOCtrl, _
                                                             orderFactory, _
                                                             suggestedCancelRate)
                    End Select

                    Dim mlimit As QFLimitOrder = Nothing
                    Dim mstopLoss As QFBaseOrderType = Nothing

                    ' Protective legs close the position, so the factory is switched to the
                    ' opposite side before they are built.
                    orderFactory.Position = Utilities.Utils.OppositeSide(Side)

                    ' The stop-loss leg is built from the chosen stop view's trigger side. Its
                    ' slippage becomes the suggested cancel rate only if the primary leg left it
                    ' at Double.MinValue.
                    If hasStopLoss Then
                        orderFactory.Stopside = slctrl.Triggeron
                        mstopLoss = GetStopLossProtection(amount, slctrl, orderFactory)
                        If suggestedCancelRate = Double.MinValue Then suggestedCancelRate = slctrl.Slippage
                    End If

                    If hasTakeProfit Then
                        mlimit = orderFactory.GetLimitOrder(amount, takeProfitrate)
                    End If

                    ' JoinLegs combines the primary leg with any take-profit and stop-loss legs
                    ' into the root order, stamped with the active user's type and id. Missing
                    ' legs are passed as Nothing.
                    rootOrder = orderFactory.JoinLegs(mo, mlimit, mstopLoss, Processing.ClsGlobalConfig.ClientManager.ActiveClient.UserType, Processing.ClsGlobalConfig.ClientManager.ActiveClient.UserDetails.userID)
                    rootOrder.AllowPartialFills = ExpirationCtrl.AllowPartialFills
                    ' Physical-delivery clients allowing partial fills get a minimum fill size,
                    ' see GetMinimumFillSize.
                    If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.PhysicalDeliver AndAlso ExpirationCtrl.AllowPartialFills Then
                        rootOrder.MinimumFillSize = GetMinimumFillSize(_formHelper.Currency)
                    End If
                    ' The chosen allocation group is written onto the order and stored as the
                    ' white-label default, so the next ticket starts with it.
                    If ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.MoneyManager Then
                        ClsGlobalConfig.ClientManager.SetAllocationString(PlaceOrderCtrl1.AllocationGroup, rootOrder)
                        WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.MMDefaultAllocationGroup, WhiteLabelSupport.WhitelabelSection.Ticket) = PlaceOrderCtrl1.AllocationGroup
                    End If
                    If ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.PropTrader Then
                        rootOrder.trader = ClsGlobalConfig.ClientManager.ActiveClient.UserDetails.userID
                    End If
                    ' Trigger defaults and the suggested cancel rate are saved only when SendOrder
                    ' reports success. The rate is skipped while it is still the MinValue marker
                    ' or equals UNSET_VALUE.
                    If tradeMgr.SendOrder(rootOrder) Then
                        SetDefaultTriggers(defaultTriggerBuy, defaultTriggerSell)
                        If suggestedCancelRate > Double.MinValue AndAlso suggestedCancelRate <> Utilities.Utils.UNSET_VALUE Then
                            WhiteLabelSupport.WhiteLabelDouble(WhiteLabelSupport.DataBaseItem.SLIPPAGE) = suggestedCancelRate
                        End If
                    End If

                End If
                ' Closed first, since a disabled form is not closed under Mono. Disabling makes any
                ' later HandleOrder or ValidateOrder call on this form skip or reject the order.
                Me.Close()
                Me.Enabled = False
            End If
            Return True
        End With
    End Function

    ''' <summary>
    ''' Builds the protective stop leg. A StopLoss type gives a plain stop-loss order at the trigger
    ''' rate. Any other type gives a stop-limit whose limit rate is taken for the factory's current
    ''' Position, which HandleOrder has already set to the opposite side.
    ''' </summary>
    Private Shared Function GetStopLossProtection(ByVal amount As Long, ByVal stopLoss As OurControls.StopLossCtrl, ByVal orderFactory As Utilities.OrderFactory) As Utilities.QFBaseOrderType
        orderFactory.Stopside = stopLoss.TriggerOn
        Dim mstopLoss As Utilities.QFBaseOrderType
        If stopLoss.StopType = Utilities.stopT.StopLoss Then
            mstopLoss = orderFactory.GetStopLossOrder(amount, stopLoss.TriggerRate)
        Else
            mstopLoss = orderFactory.GetStopLimitOrder(amount, stopLoss.TriggerRate, stopLoss.LimitRate(orderFactory.Position), stopLoss.StopType)
        End If
        Return mstopLoss
    End Function

    ''' <summary>
    ''' In Amount mode the minimum trade size is returned as it is. In other modes it is scaled by
    ''' the trade increment, so a minimum of 2 with an increment of 1000 gives 2000.
    ''' </summary>
    Private Shared Function GetMinimumFillSize(ByVal ccy As String) As ULong
        If ClsGlobalConfig.LotDisplayMode = Utilities.LotMode.Amount Then
            Return Utils.MinimumTradeSize(ccy)
        Else : Return Utils.MinimumTradeSize(ccy) * Utils.TradeAmountIncrement(ccy)
        End If
    End Function

    ''' <summary>
    ''' tuning the GUI to perform in modify mode
    ''' </summary>
    Private Sub SetupGuiForModifyOrder()
        ' Must run first. It sets _tabType from the order and leaves only the matching tab page,
        ' and every branch below depends on that tab.
        SetTabTypeForModifyMode()

        ' Clearing the validated flag before re-initializing makes the helper treat the order's
        ' expiry date as not yet confirmed by the user.
        ExpirationCtrl1.UserValidatedExpDate = False
        _formHelper.Initialize(ExpirationCtrl1)

        Dim slctrl As Views.IStopLossView = Nothing
        Dim protection As OurControls.ProtectionControl = Nothing
        ' Only the limit and stop tabs have a protection panel. On other tabs slctrl and
        ' protection stay Nothing, and only order types that do not use them reach those tabs.
        If _tabType = TabType.LIMIT Then
            protection = LimitOrderDetailsPanel1.ProtectionControl
        ElseIf _tabType = TabType.STOPS Then
            slctrl = StopLossCtrlStop1
            protection = ProtectionControlStop
        End If

        Select Case Order.OrderType
            ' "4"c and "3"c both map to the Stops tab in SetTabTypeForModifyMode, so slctrl is
            ' StopLossCtrlStop1 here. "V"c maps to the trailing-stop tab.
            Case "4"c
                slctrl.Triggeron = Order.StopSide
                StopLossCtrlStop1.SetOrder(Order)
            Case "V"c
                StopLossCtrlTrailingStop.SetOrder(Order)
            Case "3"c
                StopLossCtrlStop1.TriggerOn = Order.StopSide
                StopLossCtrlStop1.SetOrder(Order)
            Case Else
                ' Containers are loaded leg by leg. "W"c fills the OCO tab: amount, Leg1 limit
                ' price and Leg2 stop. "X"c and "Y"c load their entry and protections through
                ' SetEntryForIFDOrder.
                If BaseOrderType.IsContainer(Order) Then
                    Select Case Order.OrderType
                        Case "W"c
                            LotCtrlAmount.Amount = Order.Size
                            PriceControlOCO.Value = Order.Leg1.LimitPrice
                            StopLossOCOCtrl.SetOrder(Order.Leg2)
                        Case "X"c
                            SetEntryForIFDOrder(Order, slctrl, protection)
                        Case "Y"c
                            SetEntryForIFDOrder(Order, slctrl, protection)
                    End Select
                Else
                    ' Non-container orders are treated as limits. The rate is loaded and the
                    ' stop-loss option cleared. An "R"c order also keeps its discretion, converted
                    ' back to the pips shown on the panel, and disables both protections.
                    LimitOrderDetailsPanel1.Rate = Order.LimitPrice
                    LimitOrderDetailsPanel1.ProtectionControl.IsStopLossSelected = False
                    If Order.OrderType = "R"c Then
                        LimitOrderDetailsPanel1.LockDiscretion(True)
                        LimitOrderDetailsPanel1.Discretion = _formHelper.Pricehelper.GetOffsetPips(Order.DiscretionaryOffsetRate)
                        LimitOrderDetailsPanel1.ProtectionControl.StopLossEnabled = False
                        LimitOrderDetailsPanel1.ProtectionControl.TakeProfitEnabled = False
                    Else
                        LimitOrderDetailsPanel1.LockDiscretion(False)
                    End If
                End If
        End Select


        ' The amount is set after the per-type setup, so the order's size always wins over any
        ' amount written above.
        LotView.Amount = Order.Size
        SetModifyView()
    End Sub

    ''' <summary>
    ''' Writes the edited values into the order's Replace* fields and sends it with UpdateOrder,
    ''' whose result it returns. Prices are rounded to the instrument's decimal count, so 1.234567
    ''' with five decimals is sent as 1.23457.
    ''' </summary>
    Private Function PlaceModifiedOrder() As Boolean

        ' The replaced expiry date is copied only when WhenToExpire is "6"c. Other expiry kinds
        ' keep their date.
        If _formHelper.Order.WhenToExpire = "6"c Then
            _formHelper.Order.ReplacedDateToExpire = ExpirationCtrl.DateExpires
        End If

        ' The lot control's amount is the new size for every type. The OCO branch reads it again.
        Dim newAmount As ULong = GetSize()

        Dim tradeMgr As Processing.ClsTradeManager = ClsGlobalConfig.TradeManager

        Dim slctrl As Views.IStopLossView = Nothing
        Dim slctrlTP As Views.IStopLossView = Nothing
        Dim takeProfitRate As Decimal
        Dim lcAmount As Nevron.UI.WinForm.Controls.NNumericUpDown = Nothing


        ' On the Limit tab both stop views point to the limit panel's stop-loss view. On the Stops
        ' tab the entry uses StopLossCtrlStop1 and the protection uses the panel's stop view.
        If _tabType = TabType.LIMIT Then
            slctrl = LimitOrderDetailsPanel1.ProtectionControl.StopLossView
            slctrlTP = LimitOrderDetailsPanel1.ProtectionControl.StopLossView
            takeProfitRate = LimitOrderDetailsPanel1.ProtectionControl.TakeProfitTriggerRate
        ElseIf _tabType = TabType.STOPS Then
            slctrl = StopLossCtrlStop1
            slctrlTP = ProtectionControlStop.StopLossView
            lcAmount = Nothing
            takeProfitRate = ProtectionControlStop.TakeProfitTriggerRate
        End If


        ' Plain stop orders rewrite their stop or limit prices from the stop controls. Trailing
        ' stops rewrite their trail distance, and their maximum slippage only when one was
        ' specified.
        Select Case Order.OrderType
            Case "4"c
                GetValuesForStopOrder(Order, slctrl, Side)
            Case "V"c
                ' The slippage limit rate is converted with Convert.ToInt32, which rounds to the
                ' nearest integer before it is stored.
                If StopLossCtrlTrailingStop.MaxSlippageSpecified Then Order.ReplacedMaxSlippage = Convert.ToInt32(StopLossCtrlTrailingStop.LimitRate(Side))
                Order.ReplacedTrailBy = StopLossCtrlTrailingStop.TriggerRate
            Case "3"c
                GetValuesForStopOrder(Order, StopLossCtrlStop1, Side)
            Case Else
                ' For containers, Leg1 is the entry and Leg2 the protection. Protective legs are
                ' updated with the side reversed.
                If BaseOrderType.IsContainer(Order) Then
                    Select Case Order.OrderType
                        Case "W"c
                            newAmount = LotCtrlAmount.Amount
                            Order.Leg1.ReplaceLimitPrice = PriceControlOCO.Value
                            GetValuesForStopOrder(Order.Leg2, StopLossOCOCtrl, Side)
                        ' Leg2 is either a take-profit limit, whose price comes from the panel's
                        ' take-profit rate, or a stop, whose prices come from the protection stop
                        ' view.
                        Case "X"c
                            GetValuesForStopOrder(Order.Leg1, slctrl, Side)
                            If (TypeOf (Order.Leg2) Is QFLimitOrder) Then
                                Order.Leg2.ReplaceLimitPrice = Math.Round(takeProfitRate, _formHelper.NumberOfDecimal)
                            Else
                                GetValuesForStopOrder(Order.Leg2, slctrlTP, Utils.OppositeSide(Side))
                            End If

                        ' Leg2 is treated as an order-cancels-order pair. Its Leg2 takes the stop
                        ' values and its Leg1 takes the take-profit limit price.
                        Case "Y"c
                            GetValuesForStopOrder(Order.Leg1, slctrl, Side)
                            Dim ococ As QFOrderCancelOrder = Order.Leg2
                            GetValuesForStopOrder(ococ.Leg2, slctrlTP, Utils.OppositeSide(Side))
                            ococ.Leg1.ReplaceLimitPrice = Math.Round(takeProfitRate, _formHelper.NumberOfDecimal)
                    End Select
                ElseIf ("R"c = Order.OrderType OrElse "F"c = Order.OrderType) Then
                    Order.ReplaceLimitPrice = Math.Round(LimitOrderDetailsPanel1.Rate, _formHelper.NumberOfDecimal)
                    If (Order.OrderType = "R"c) Then
                        Order.DiscretionaryOffsetRate = _formHelper.Pricehelper.GetOffsetRate(LimitOrderDetailsPanel1.Discretion)
                    End If
                End If
        End Select
        ' Size and the Replaced flag are set on the root order after all legs are updated, and
        ' only then is the order sent.
        Order.ReplacedSize = newAmount
        Order.Replaced = True
        ' The trade manager's result decides whether HandleOrder returns or leaves the form open.
        Return tradeMgr.UpdateOrder(Order)
    End Function

    Private Function GetSize() As ULong
        Return LotCtrlAmount.Amount
    End Function

    ''' <summary>
    ''' Rejects orders from a form that is already disabled, meaning an order was sent from it. In
    ''' Quote mode a zero amount is rejected with focus on the lot control. Every other case passes.
    ''' </summary>
    Public Function ValidateOrder(ByVal amt As ULong) As Boolean Implements Views.IOrderFormView.ValidateOrder
        If Not Me.Enabled Then
            Utils.ErrorMsg(Utilities.Utils.ErrorCode.OrderAlreadyExecuted, 0, Nothing)
            Return False
        End If

        If _formHelper.Mode = Utilities.ModeType.Quote Then
            If (amt) = 0 Then
                Utils.ErrorMsg(Utilities.Utils.ErrorCode.InvalidAmount, LotCtrlAmount.Active, Nothing)
                Return False
            End If
            Return True
        End If

        Return True
    End Function

    ''' <summary>
    ''' A side change reprices every tab and refreshes the side-dependent labels and protections.
    ''' </summary>
    Private Sub SideChanged()
        SetPrices()
        SetTabSpecificInfo()
    End Sub


    ''' <summary>
    ''' Fills default prices on every tab, not only the visible one, so switching tabs later shows
    ''' prices for the current side.
    ''' </summary>
    Private Sub SetPrices()
        Try

            ' An explicit price from the helper wins, and the opposite top-of-book rate is the
            ' fallback. With no usable rate, all tabs are left as they were.
            If _formHelper.Price <> 0 Then
                _initialRate = _formHelper.Price
            Else
                _initialRate = _formHelper.GetOppositeTobRate(Side)
            End If

            If _initialRate = 0 Then
                Return
            End If

            SetMarketTabPrices()
            SetLimitTabPrices()
            SetStopTabPrices()
            SetTrailingStopPrices()
            SetOcoTabPrices()

        Catch ex As Exception
            ' On any failure the limit rate is reset to zero, and the error and stack trace are
            ' written to the log. No exception leaves SetPrices.
            LimitOrderDetailsPanel1.Rate = 0
            Foundation.logger.AddLine(Foundation.logger.MessageType.E9999IllegalOperation, "Exception in frmOrderAdvanced/SetPrices: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Market protections are priced for the closing side, with no trigger or price control and -1
    ''' as the reference rate. The panel receives the resulting take-profit and stop-loss rates.
    ''' </summary>
    Private Sub SetMarketTabPrices()
        Dim tp As Decimal = 0
        Dim sl As Decimal = 0

        _formHelper.SetTakeProfitLossPrices(Nothing, Nothing, tp, sl, Utilities.Utils.OppositeSide(Side), -1)
        MarketOrderDetailsPanel1.SetPrices(_formHelper.Pricehelper, tp, sl)
    End Sub

    ''' <summary>
    ''' The limit rate defaults to the helper's price, or else to the second rate returned by
    ''' SetTakeProfitLossPrices for the side. The protections are then derived from that limit rate.
    ''' </summary>
    Private Sub SetLimitTabPrices()
        Dim initialprice As Decimal
        Dim tp As Decimal = 0
        Dim sl As Decimal = 0

        _formHelper.SetTakeProfitLossPrices(Nothing, Nothing, tp, sl, Side, -1)
        'Set reference (initial) price for Limit order
        If _formHelper.Price <> 0 Then
            initialprice = _formHelper.Price
        Else
            initialprice = sl
        End If
        LimitOrderDetailsPanel1.Rate = initialprice
        'Calculate trigger rate etc.
        _formHelper.Pricehelper.Position = Utilities.Utils.OppositeSide(Side)
        ' Position is assigned before TriggerRate and LimitRate are called, so both are computed
        ' for the side that closes the position.
        tp = _formHelper.Pricehelper.TriggerRate(initialprice)
        sl = _formHelper.Pricehelper.LimitRate(initialprice)

        LimitOrderDetailsPanel1.ProtectionControl.SetPrices(_formHelper.Pricehelper, _formHelper.Pricehelper.GetReferenceRate, tp, sl)
    End Sub

    ''' <summary>
    ''' Two passes. The first fills the stop entry trigger from _initialRate for the order side. The
    ''' second uses that trigger as the reference for protections on the opposite side.
    ''' </summary>
    Private Sub SetStopTabPrices()
        Dim tp As Decimal = 0
        Dim sl As Decimal = 0

        _formHelper.SetTakeProfitLossPrices(StopLossCtrlStop1.TriggerCtrl, Nothing, tp, sl, Side, _initialRate)
        StopLossCtrlStop1.TriggerRate = tp
        ' StopLossCtrlStop1.TriggerRate is read back after being set, so the protections follow
        ' the value the control actually holds.
        _formHelper.SetTakeProfitLossPrices(Nothing, Nothing, tp, sl, Utilities.Utils.OppositeSide(Side), StopLossCtrlStop1.TriggerRate)
        ProtectionControlStop.SetPrices(_formHelper.Pricehelper, _formHelper.Pricehelper.GetReferenceRate, tp, sl)
    End Sub

    ''' <summary>
    ''' Only the first rate is used. It becomes the trailing stop's displayed effective stop rate,
    ''' and the second rate is read back but left unused.
    ''' </summary>
    Private Sub SetTrailingStopPrices()
        Dim sl As Double = 0
        Dim effectiveStopRate As Double = 0

        _formHelper.SetTakeProfitLossPrices(StopLossCtrlTrailingStop.TriggerCtrl, Nothing, sl, effectiveStopRate, Side, _initialRate)
        StopLossCtrlTrailingStop.EffectiveStopRate = sl
    End Sub

    ''' <summary>
    ''' Fills both OCO legs from _initialRate. The returned sl goes to the limit price and tp to the
    ''' stop trigger, each rounded to the instrument's decimal count, so 1.234567 with four decimals
    ''' becomes 1.2346.
    ''' </summary>
    Private Sub SetOcoTabPrices()
        Dim tp As Double = 0
        Dim sl As Double = 0
        ''Set reference (initial) price for OCO order
        _formHelper.SetTakeProfitLossPrices(StopLossOCOCtrl.TriggerCtrl, PriceControlOCO.Pricer, tp, sl, Side, _initialRate)
        sl = Math.Round(sl, _formHelper.NumberOfDecimal)
        tp = Math.Round(tp, _formHelper.NumberOfDecimal)
        _ocoview.LimitOrder.Value = sl
        _ocoview.StopOrder.Triggerrate = tp
    End Sub

    ''' <summary>
    ''' Recomputes _tabType before anything reads it. Lot warnings from the previous tab are
    ''' dropped, and when the header already has a currency pair the amount, tab info, validation
    ''' and buttons are refreshed. The expiry adjustment runs on every switch.
    ''' </summary>
    Private Sub TabChanged(ByVal sender As Object, ByVal e As EventArgs)
        SetTabType()
        PlaceOrderCtrl1.RemoveWarnings(LotCtrlAmount)


        ' The header has no pair until the helper has set it up, so early tab switches skip the
        ' work that needs prices.
        If headerCtrl.CurrencyPair IsNot Nothing Then
            LotCtrlAmount.Revalidate(True)
            SetTabSpecificInfo()
            ReValidateForm()
            _formHelper.InitializeButtons()
        End If
        ChangeExpiryPossibly()
    End Sub

    ''' <summary>
    ''' Matches the selected page by reference. When no page matches, _tabType keeps its previous
    ''' value.
    ''' </summary>
    Private Sub SetTabType()

        If TabControlAdv1.SelectedTab Is TabPageMarket Then
            _tabType = TabType.MARKET
        ElseIf TabControlAdv1.SelectedTab Is TabPageLimit Then
            _tabType = TabType.LIMIT
        ElseIf TabControlAdv1.SelectedTab Is tabPageStop Then
            _tabType = TabType.STOPS
        ElseIf TabControlAdv1.SelectedTab Is TabPageTrailingStop Then
            _tabType = TabType.TRAILING_STOP
        ElseIf TabControlAdv1.SelectedTab Is TabPageOCO Then
            _tabType = TabType.OCO
        End If

    End Sub


    ''' <summary>
    ''' Maps the order type to a tab. "F"c and "R"c give Limit, "C"c gives Market, "4"c and "3"c
    ''' give Stops, and "V"c gives Trailing Stop. Containers give OCO for "W"c, Stops when Leg1 is a
    ''' stop order, and Limit otherwise. Other types keep the current _tabType.
    ''' </summary>
    Private Sub SetTabTypeForModifyMode()
        ''set _tabType after ifdone / oco order placed in trade mode
        Select Case Order.OrderType
            Case "F"c, "R"c
                _tabType = TabType.LIMIT

            Case "C"c
                _tabType = TabType.MARKET

            Case "4"c
                _tabType = TabType.STOPS

            Case "V"c
                _tabType = TabType.TRAILING_STOP

            Case "3"c
                _tabType = TabType.STOPS

            Case Else
                If (Order IsNot Nothing) AndAlso (BaseOrderType.IsContainer(Order)) Then
                    If "W"c = Order.OrderType Then
                        _tabType = TabType.OCO
                    ElseIf BaseOrderType.isStopOrder(Order.Leg1) Then
                        _tabType = TabType.STOPS

                    Else
                        _tabType = TabType.LIMIT

                    End If

                End If
        End Select

        ' All pages are removed and only the matching one is added back, so a modification cannot
        ' switch to another order kind.
        TabControlAdv1.TabPages.Clear()

        Select Case _tabType
            Case TabType.MARKET
                TabControlAdv1.TabPages.Add(TabPageMarket)
            Case TabType.LIMIT
                TabControlAdv1.TabPages.Add(TabPageLimit)
                ' Discretion can only be edited on "R"c orders. It is disabled for "F"c.
                If Order.OrderType = "F"c Then
                    LimitOrderDetailsPanel1.IsDiscretionEnabled = False
                ElseIf Order.OrderType = "R"c Then
                    LimitOrderDetailsPanel1.IsDiscretionEnabled = True
                End If
            Case TabType.STOPS
                TabControlAdv1.TabPages.Add(tabPageStop)
            Case TabType.TRAILING_STOP
                TabControlAdv1.TabPages.Add(TabPageTrailingStop)
            Case TabType.OCO
                TabControlAdv1.TabPages.Add(TabPageOCO)
        End Select

    End Sub

    ''' <summary>
    ''' Saves the trigger sides as user defaults. Empty or Nothing values are skipped, so a tab that
    ''' set only one side leaves the other default unchanged.
    ''' </summary>
    Private Shared Sub SetDefaultTriggers(ByVal buytrigger As String, ByVal selltrigger As String)
        If Not String.IsNullOrEmpty(buytrigger) Then
            WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.DefaultTriggerSideBuy, Nothing) = buytrigger
        End If
        If Not String.IsNullOrEmpty(selltrigger) Then
            WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.DefaultTriggerSideSell, Nothing) = selltrigger
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the OCO labels for the side, then prepares the current tab's panel and trigger
    ''' sides, and finally recomputes margin. The OCO labels are updated on every tab so they are
    ''' correct when that tab is opened.
    ''' </summary>
    Private Sub SetTabSpecificInfo()
        If Side = Utilities.QuickFixEngineConstants.SideType.Buy Then
            lblTakeProfitOCO.Text = My.Resources.Resources.takeprofitbuydesc
            lblTakeLossOCO.Text = My.Resources.Resources.stoporderbuydesc
        Else
            lblTakeProfitOCO.Text = My.Resources.Resources.takeprofitselldesc
            lblTakeLossOCO.Text = My.Resources.Resources.stoporderselldesc
        End If
        ' Protection panels use the trigger side for the opposite side, since they close the
        ' position. Stop entries use the trigger side for the order side itself.
        If _tabType = TabType.MARKET Then
            InitMarketOrderDetailsPanel()
        ElseIf _tabType = TabType.LIMIT Then
            LimitOrderDetailsPanel1.Theme()

            LimitOrderDetailsPanel1.ProtectionControl.InitSide(OrderFormHelper.TriggerSideFor(Utils.OppositeSide(Side)), Side)

            lblExpiresGTC.Visible = True


        ElseIf _tabType = TabType.STOPS Then
            ProtectionControlStop.InitSide(OrderFormHelper.TriggerSideFor(Utils.OppositeSide(Side)), Side)
            StopLossCtrlStop1.Enabled = True
            StopLossCtrlStop1.TriggerOn = OrderFormHelper.TriggerSideFor(Side)

            lblExpiresGTC.Visible = True

        ElseIf _tabType = TabType.TRAILING_STOP Then
            lblExpiresGTC.Visible = False
            StopLossCtrlTrailingStop.Enabled = True
            StopLossCtrlTrailingStop.StopType = Utilities.stopT.TrailingStop
            StopLossCtrlTrailingStop.TriggerOn = OrderFormHelper.TriggerSideFor(Side)
            ' Trailing-stop and OCO tabs are validated here directly. The other tabs are validated
            ' by the ReValidateForm call that TabChanged makes next.
            ValidateTrailingStop()
        ElseIf _tabType = TabType.OCO Then
            lblExpiresGTC.Visible = False
            StopLossOCOCtrl.Enabled = True
            StopLossOCOCtrl.TriggerOn = OrderFormHelper.TriggerSideFor(Side)
            ValidateOCOTab()
        End If
        ' Margin depends on the tab, see MarginParameterChanged, so it is recomputed after each
        ' tab setup.
        MarginParameterChanged()
    End Sub

    ''' <summary>
    ''' Builds the one-click buttons and the market protections for the current side. Three
    ''' quick-trade amounts are paired by position with OneClickCodes.
    ''' </summary>
    Private Sub InitMarketOrderDetailsPanel()
        Dim amounts As New List(Of Long)
        ' Each quick amount is raised to at least the lot control's minimum, so 500 with a minimum
        ' of 1000 shows as 1000.
        amounts.Add(CLng(Math.Max(ClsGlobalConfig.QuickTradeAmount(Me.Helper.Currency, 1), Me.LotCtrlAmount.Minimum)))
        amounts.Add(CLng(Math.Max(ClsGlobalConfig.QuickTradeAmount(Me.Helper.Currency, 2), Me.LotCtrlAmount.Minimum)))
        amounts.Add(CLng(Math.Max(ClsGlobalConfig.QuickTradeAmount(Me.Helper.Currency, 3), Me.LotCtrlAmount.Minimum)))

        MarketOrderDetailsPanel1.InitializeOneClickAssignments(amounts, OneClickCodes)
        MarketOrderDetailsPanel1.ProtectionControl.InitSide(OrderFormHelper.TriggerSideFor(Utils.OppositeSide(Side)), Side)
        MarketOrderDetailsPanel1.Localize(My.Resources.Resources.oneclickexecution, _formHelper.Side)
        lblExpiresGTC.Visible = False
    End Sub

    ''' <summary>
    ''' When modifying a standard stop/limit order set the order price to the contingent limit price.
    ''' </summary>
    Private Sub GetValuesForStopOrder(ByVal bo As BaseOrderType, ByVal slctrl As OurControls.StopLossCtrl, ByVal sd As Utilities.QuickFixEngineConstants.SideType)

        ' Chooses fields by the leg's runtime type. A stop-limit gets a rounded limit price, taken
        ' for side sd, and a rounded stop price. A stop-loss gets the stop price only. Any other
        ' leg takes the limit panel's rate unrounded. The control is then put into modify mode.
        If TypeOf (bo) Is Utilities.QFStopLimit Then
            bo.ReplaceLimitPrice = Math.Round(slctrl.LimitRate(sd), _formHelper.NumberOfDecimal)
            bo.ReplacedStopPrice = Math.Round(slctrl.TriggerRate, _formHelper.NumberOfDecimal)
        ElseIf TypeOf (bo) Is QFStopLoss Then
            bo.ReplacedStopPrice = Math.Round(slctrl.TriggerRate, _formHelper.NumberOfDecimal)
        Else
            bo.ReplaceLimitPrice = LimitOrderDetailsPanel1.Rate
        End If
        slctrl.ModifyMode = True
    End Sub

    ''' <summary>
    ''' Loads an entry-plus-protection order. A stop Leg1 goes into the stop control, and any other
    ''' Leg1 gives the limit rate. An order-cancels-order Leg2 gives both the stop-loss, from its
    ''' Leg2, and the take-profit, from its Leg1. A limit Leg2 gives only the take-profit, and
    ''' anything else only the stop-loss.
    ''' </summary>
    Private Sub SetEntryForIFDOrder(ByVal bo As Utilities.BaseOrderType, ByVal slCtrl1 As OurControls.StopLossCtrl, ByVal protection As OurControls.ProtectionControl)
        If Utilities.BaseOrderType.isStopOrder(bo.Leg1) Then
            slCtrl1.SetOrder(bo.Leg1)
        Else
            LimitOrderDetailsPanel1.Rate = bo.Leg1.LimitPrice
        End If
        If TypeOf (bo.Leg2) Is Utilities.QFOrderCancelOrder Then
            protection.StopLossControl.SetOrder(bo.Leg2.Leg2)
            protection.TakeProfitTriggerRate = bo.Leg2.Leg1.LimitPrice
        ElseIf TypeOf (bo.Leg2) Is Utilities.QFLimitOrder Then
            protection.TakeProfitTriggerRate = bo.Leg2.LimitPrice
        Else
            protection.StopLossControl.SetOrder(bo.Leg2)
        End If
    End Sub

    ''' <summary>
    ''' Checks the stop entry price against the helper's trigger price. It then checks the
    ''' protections against the stop trigger rate, since the protections are relative to the entry.
    ''' </summary>
    Private Sub ValidateStopTab()
        Dim triggerPrice As Double = _formHelper.GetTriggerPrice(StopLossCtrlStop1)
        _formHelper.ValidateStopPrice(StopLossCtrlStop1, triggerPrice, Side, _formHelper.Mode, False, True)
        _formHelper.ValidateIfdPart(StopLossCtrlStop1.TriggerRate, ProtectionControlStop.TakeProfitPriceControl, ProtectionControlStop.IsStopLossSelected, ProtectionControlStop.IsTakeProfitSelected, ProtectionControlStop.StopLossControl, True)

    End Sub

    ''' <summary>
    ''' The helper checks the OCO limit price against the OCO stop leg.
    ''' </summary>
    Private Sub ValidateOCOTab()
        _formHelper.ValidateComplexOrder(PriceControlOCO, StopLossOCOCtrl)
    End Sub


    ''' <summary>
    ''' Registered in validationMap and also called directly when the trailing-stop tab is prepared.
    ''' </summary>
    Private Sub ValidateTrailingStop()
        _formHelper.ValidateTrailingStop(StopLossCtrlTrailingStop, True)
    End Sub

    ''' <summary>
    ''' Checks the limit price against the opposite top-of-book rate, then the protections against
    ''' the limit rate, and finally whether discretion can be combined with the selected
    ''' protections.
    ''' </summary>
    Private Sub ValidateLimitTab()
        _formHelper.ValidateLimitPrice(LimitOrderDetailsPanel1.PriceControl, _formHelper.GetOppositeTobRate(Side), Side, True, False)
        _formHelper.ValidateIfdPart(LimitOrderDetailsPanel1.Rate, LimitOrderDetailsPanel1.ProtectionControl.TakeProfitPriceControl, LimitOrderDetailsPanel1.ProtectionControl.IsStopLossSelected, LimitOrderDetailsPanel1.ProtectionControl.IsTakeProfitSelected, LimitOrderDetailsPanel1.ProtectionControl.StopLossControl, True)
        _formHelper.ValidateCompatibleLimitOrders(LimitOrderDetailsPanel1.IsDiscretionSelected, LimitOrderDetailsPanel1.ProtectionControl.IsStopLossSelected, LimitOrderDetailsPanel1.ProtectionControl.IsTakeProfitSelected, LimitOrderDetailsPanel1.DiscretionAlerteable)
    End Sub

    ''' <summary>
    ''' Checks that take-profit and stop-loss are not inverted, only when both are selected. It then
    ''' checks whether slippage can be combined with the selected protections.
    ''' </summary>
    Private Sub ValidateMarketTab()
        _formHelper.ValidateInvertedRates(MarketOrderDetailsPanel1.ProtectionControl.TakeProfitPriceControl.Pricer, MarketOrderDetailsPanel1.ProtectionControl.StopLossControl, Utils.OppositeSide(Side), MarketOrderDetailsPanel1.ProtectionControl.IsStopLossSelected AndAlso MarketOrderDetailsPanel1.ProtectionControl.IsTakeProfitSelected)
        _formHelper.ValidateCompatibleMarketOrders(MarketOrderDetailsPanel1.SlippageSelected, MarketOrderDetailsPanel1.ProtectionControl.IsStopLossSelected, MarketOrderDetailsPanel1.ProtectionControl.IsTakeProfitSelected, MarketOrderDetailsPanel1.SlippageAlertable)
    End Sub

    ''' <summary>
    ''' Runs the current tab's validator and then refreshes the buttons. It does nothing before
    ''' FrmLoad sets _initialized.
    ''' </summary>
    Private Sub ReValidateForm()
        If Not _initialized Then Return

        ' The validators take no parameters and are stored as EventHandler delegates, so the
        ' sender and argument passed here are ignored.
        validationMap(_tabType).Invoke(Me, Nothing)
        EnableControlsIfStreamExist()
    End Sub

    ''' <summary>
    ''' The one-click buttons copy the place button's enabled state after the helper refreshes it,
    ''' so they never allow an order the place button would refuse.
    ''' </summary>
    Private Sub EnableControlsIfStreamExist()
        _formHelper.InitializeButtons()
        MarketOrderDetailsPanel1.EnableOneClick(PlaceOrderCtrl1.PlaceOrderButton.Enabled)
    End Sub

    ''' <summary>
    ''' One entry per TabType value. Adding a tab needs a matching entry here, otherwise
    ''' ReValidateForm throws.
    ''' </summary>
    Private Sub InitializeValidationMap()
        validationMap.Add(TabType.MARKET, AddressOf ValidateMarketTab)
        validationMap.Add(TabType.STOPS, AddressOf ValidateStopTab)
        validationMap.Add(TabType.LIMIT, AddressOf ValidateLimitTab)
        validationMap.Add(TabType.TRAILING_STOP, AddressOf ValidateTrailingStop)
        validationMap.Add(TabType.OCO, AddressOf ValidateOCOTab)


    End Sub

    ''' <summary>
    ''' Only market orders have margin tied to the live bid and offer. Other tabs use fixed prices.
    ''' </summary>
    Private Sub MarginParameterChanged()


        If _tabType = TabType.MARKET Then _formHelper.MarginDependentOnBidOffer = True Else _formHelper.MarginDependentOnBidOffer = False


        _formHelper.CalculateMarginInfo()

    End Sub

    ''' <summary>
    ''' Always returns Nothing, so this ticket never supplies a position id.
    ''' </summary>
    Public Function GetPositionId() As String Implements Views.IOrderFormView.GetPositionId
        Return Nothing
    End Function

    ''' <summary>
    ''' Called with the lot control's warning text. A non-empty warning adds an invalid-amount
    ''' warning tied to the lot control, and an empty one removes it. Margin is recomputed in both
    ''' cases.
    ''' </summary>
    Private Sub nudAmount_ValueChanged(ByVal warning As String)
        MarginParameterChanged()
        If Not String.IsNullOrEmpty(warning) Then
            PlaceOrderCtrl1.AddWarning(Utilities.Utils.ErrorCode.InvalidAmount, warning, LotCtrlAmount)
        Else
            PlaceOrderCtrl1.RemoveWarning(LotCtrlAmount)
        End If
    End Sub



    ''' <summary>
    ''' Runs alongside the ReValidateForm handler attached in SetHandlers. It validates the
    ''' stop-loss trigger control when the option is toggled.
    ''' </summary>
    Private Sub ckbxStopLossStop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProtectionControlStop.StopLossSelectedEvent
        Utilities.Utils.ValidateControl(ProtectionControlStop.StopLossControl.TriggerCtrl)
    End Sub


    ''' <summary>
    ''' Take-profit toggles on the stop tab reach ReValidateForm only through this Handles clause.
    ''' </summary>
    Private Sub ckbxTakeProfitStop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProtectionControlStop.TakeProfitSelectedEvent
        ReValidateForm()
    End Sub

    ''' <summary>
    ''' Allows a single defaults window per ticket. A second click brings the open one to the front.
    ''' </summary>
    Private Sub btnSetDefaults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarketOrderDetailsPanel1.SetDefaultsEvent
        If _frmDefaults Is Nothing Then
            _frmDefaults = New FrmDefaults(_formHelper, MarketOrderDetailsPanel1, _formHelper.Currency)
            _frmDefaults.Show()
            AddHandler _frmDefaults.Disposed, AddressOf SetDefaultsClosed
        Else
            _frmDefaults.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Clearing the field on Disposed lets the next click create a new window.
    ''' </summary>
    Private Sub SetDefaultsClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        _frmDefaults = Nothing
    End Sub


    ''' <summary>
    ''' The amount is taken from the button's caption and checked against the lot control before
    ''' anything is set. An invalid amount shows a message and places nothing. A valid one is
    ''' written to the lot control, and the order is placed with the event's originating string.
    ''' </summary>
    Private Sub PlaceOneClickOrderBtn_Click(ByVal sender As Object, ByVal e As OurControls.OneClickEventArgs)
        Dim btn As Nevron.UI.WinForm.Controls.NButton = sender
        Dim amt As ULong = GetOneClickAmount(btn, _formHelper.Currency)
        If Not LotCtrlAmount.ValidateAmount(amt) Then
            Utils.Msgbox(My.Resources.Resources.errormsginvalidamt & " " & amt, MsgBoxStyle.OkOnly)
            Return
        End If
        LotCtrlAmount.Amount = GetOneClickAmount(btn, _formHelper.Currency)
        _formHelper.HandlePlaceOrder(LotCtrlAmount.Amount, e.OriginatingString)
    End Sub

    ''' <summary>
    ''' Reads the number after the first space in the button caption. A caption with no space, or
    ''' one starting with a space, yields 0. The text is converted to ULong implicitly, which Option
    ''' Strict Off allows. In Tiles mode the result is scaled by the trade increment, so 5 with an
    ''' increment of 1000 gives 5000.
    ''' </summary>
    Private Shared Function GetOneClickAmount(ByRef btn As Nevron.UI.WinForm.Controls.NButton, ByVal ccy As String) As ULong
        Dim amt As ULong = 0
        Dim spaceIndex As Integer = btn.Text.IndexOf(" ")
        If spaceIndex > 0 Then
            amt = btn.Text.Substring(spaceIndex + 1)
        End If
        If ClsGlobalConfig.LotDisplayMode = Utilities.LotMode.Tiles Then
            Return amt * Utils.TradeAmountIncrement(ccy)
        End If
        Return amt
    End Function

    ''' <summary>
    ''' Makes a hidden or minimized ticket visible in its normal state and brings it to the front.
    ''' </summary>
    Public Sub ShowMe() Implements Views.IOrderFormView.ShowMe
        If Not Me.Visible Then Me.Show()
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
    End Sub


    ''' <summary>
    ''' Removes the home-currency subscription added in the constructor.
    ''' </summary>
    Private Sub frm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ClsGlobalConfig.InstrumentModelManager.UnsubscribeHomeCurrencies(_formHelper.Currency, Nothing)
    End Sub

    Public Sub CloseMe() Implements Views.IOrderFormView.CloseMe
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tells the helper's listeners the ticket is gone and detaches the market-data handler, so the
    ''' instrument model stops calling into a disposed form.
    ''' </summary>
    Private Sub DisposeOfMe(ByVal sender As Object, ByVal args As System.EventArgs) Handles Me.Disposed
        _formHelper.RaiseDisposedEvent()
        RemoveHandler _instrumentModel.MarketDataEvent, AddressOf AutoProtectMarketDataHandler
    End Sub

    ''' <summary>
    ''' Fills all captions and labels from localized resources. The one-click label shows lots or
    ''' amount according to the global lot display mode.
    ''' </summary>
    Private Sub InitializeData()
        Me.Text = My.Resources.Resources.placeorder & "..."
        TabPageMarket.Text = My.Resources.Resources.market
        Me.MarketOrderDetailsPanel1.Localize(OneClickLabelString(), Me._formHelper.Side)
        TabPageLimit.Text = My.Resources.Resources.limit
        tabPageStop.Text = My.Resources.Resources.stoptab
        Me.ProtectionControlStop.Localize()
        TabPageTrailingStop.Text = My.Resources.Resources.trailingstop
        TabPageOCO.Text = My.Resources.Resources.oco

        GroupStopLossOCO.Text = My.Resources.Resources.order2
        groupTakeProfitOCO.Text = My.Resources.Resources.order1

        lblPriceOCO1.Text = My.Resources.Resources.limitrate & ":"
        lblIfOrderExecutes.Text = My.Resources.Resources.ocoexplain
        lblExpiresGTC.Text = My.Resources.Resources.expiresGTC
    End Sub

    ''' <summary>
    ''' Appends the lots label in Tiles mode and the amount label otherwise, each in braces after
    ''' the one-click text.
    ''' </summary>
    Private Shared Function OneClickLabelString() As String
        Dim tmp As String = My.Resources.Resources.oneclickexecution
        If ClsGlobalConfig.LotDisplayMode = Utilities.LotMode.Tiles Then
            tmp &= " " & Braces(My.Resources.Resources.lots)
        Else
            tmp &= " " & Braces(My.Resources.Resources.amount)
        End If
        Return tmp
    End Function


    ''' <summary>
    ''' Keyboard trading works only when the TradeKeyboard setting is on. The typed character is
    ''' looked up in the shared action map. Unknown keys and unmapped actions do nothing.
    ''' </summary>
    Private Sub KeyPressHandler(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress

        If (WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.KEYBOARDTRADING_ENABLED) = True) Then

            Dim action As String = Nothing
            Utils.ActionFromKeyboard.TryGetValue(e.KeyChar.ToString(), action)

            If (action IsNot Nothing) Then

                Select Case action
                    ' Each Buy and Sell pair passes the same order type, so only the order type
                    ' decides which tab opens.
                    Case "Buy Market"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Buy
                        HandleKeyboardAction(Utilities.BaseOrderType.MarketOrder)


                    Case "Sell Market"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Sell
                        HandleKeyboardAction(Utilities.BaseOrderType.MarketOrder)


                    Case "Buy Limit"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Buy
                        HandleKeyboardAction(Utilities.BaseOrderType.LimitOrder)


                    Case "Sell Limit"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Sell
                        HandleKeyboardAction(Utilities.BaseOrderType.LimitOrder)


                    Case "Buy Stop"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Buy
                        HandleKeyboardAction(Utilities.BaseOrderType.StopOrder)


                    Case "Sell Stop"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Sell
                        HandleKeyboardAction(Utilities.BaseOrderType.StopOrder)


                    Case "Buy Trailing Stop"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Buy
                        HandleKeyboardAction("V"c)


                    Case "Sell Trailing Stop"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Sell
                        HandleKeyboardAction("V"c)

                    Case "Buy OCO"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Buy
                        HandleKeyboardAction("W"c)

                    Case "Sell OCO"
                        _formHelper.Side = Utilities.QuickFixEngineConstants.SideType.Sell
                        HandleKeyboardAction("W"c)

                End Select

            End If

        Else
            ' With keyboard trading off, the key is explicitly left unhandled and goes on to the
            ' focused control.
            e.Handled = False
        End If

    End Sub
    ''' <summary>
    ''' Selects the tab for the order type; callers set the helper's side first. The tab change
    ''' runs TabChanged, which prepares and validates that tab.
    ''' </summary>
    Private Sub HandleKeyboardAction(ByVal ordtype As Char)
        Select Case ordtype
            Case Utilities.BaseOrderType.MarketOrder
                TabControlAdv1.SelectedTab = TabPageMarket
            Case Utilities.BaseOrderType.LimitOrder
                TabControlAdv1.SelectedTab = TabPageLimit
            Case Utilities.BaseOrderType.StopOrder
                TabControlAdv1.SelectedTab = tabPageStop
            Case "V"c
                TabControlAdv1.SelectedTab = TabPageTrailingStop
            Case "W"c
                TabControlAdv1.SelectedTab = TabPageOCO
        End Select
    End Sub

    ''' <summary>
    ''' Forwards the order type from the helper's keyboard event, after setting the helper's side
    ''' to the event's side.
    ''' </summary>
    Private Sub KeyboardTrade(ByVal ordtype As Char, ByVal sd As Utilities.QuickFixEngineConstants.SideType)
        _formHelper.Side = sd
        HandleKeyboardAction(ordtype)
    End Sub

    ''' <summary>
    ''' Returns the header control, which shows the instrument and side.
    ''' </summary>
    Public ReadOnly Property HeaderView() As Views.IFormHeaderView Implements Views.IOrderFormView.HeaderView
        Get
            Return headerCtrl
        End Get
    End Property

    ''' <summary>
    ''' The lot control seen as ILotCtrlView. The money-manager code writes lots, amount and display
    ''' mode through it.
    ''' </summary>
    Public ReadOnly Property LotView() As Views.ILotCtrlView Implements Views.IOrderFormView.LotView
        Get
            Return LotCtrlAmount
        End Get
    End Property
    ''' <summary>
    ''' The place-order control acts as the footer. It holds the allocation group, the popup and the
    ''' buttons.
    ''' </summary>
    Public ReadOnly Property FooterView() As Views.IFormFooterView Implements Views.IOrderFormView.FooterView
        Get
            Return PlaceOrderCtrl1
        End Get
    End Property

    ''' <summary>
    ''' Enables or disables the place and one-click buttons together. When enabling, the form is
    ''' revalidated so invalid input can disable them again.
    ''' </summary>
    Private Sub EnableForm(ByVal enable As Boolean) Implements Views.IOrderFormView.EnableForm
        PlaceOrderCtrl1.Enable(enable)
        MarketOrderDetailsPanel1.EnableOneClick(enable)
        If enable Then
            ReValidateForm()
        End If
    End Sub

    ''' <summary>
    ''' The expiration control seen as IExpirationView. HandleOrder reads its type, date, seconds
    ''' and partial-fill setting.
    ''' </summary>
    Private ReadOnly Property ExpirationCtrl() As Views.IExpirationView
        Get
            Return ExpirationCtrl1
        End Get
    End Property

    ''' <summary>
    ''' Returns the market panel held in _marketView.
    ''' </summary>
    Public ReadOnly Property MarketOrder() As Views.IMarketOrderView Implements Views.IOrderFormView.MarketOrder
        Get
            Return _marketView
        End Get
    End Property


    ''' <summary>
    ''' The order kinds the ticket can build, one per tab. Market is the default value of _tabType.
    ''' </summary>
    Private Enum TabType
        MARKET
        LIMIT
        STOPS
        TRAILING_STOP
        OCO
    End Enum

    ''' <summary>
    ''' Cancelling the event stops the form from entering its default context-help mode and shows
    ''' the help window instead.
    ''' </summary>
    Private Shared Sub FrmOrderTabbed_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        e.Cancel = True
        DisplayHelpForm()
    End Sub

    ''' <summary>
    ''' F1 opens the help window only in the popup ticket style, the same flag that shows the help
    ''' button. Otherwise the request is left unhandled.
    ''' </summary>
    Private Shared Sub FrmOrderTabbed_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.TradeTicketPopup, WhiteLabelSupport.WhitelabelSection.Ticket, False) Then
            hlpevent.Handled = True
            DisplayHelpForm()
        End If
    End Sub

    ''' <summary>
    ''' Turning auto-protection on applies it once and then follows market data. Turning it off
    ''' stops the updates. While enabled, each relevant price tick reapplies the protections.
    ''' </summary>
    Private Sub MarketOrderProtectionControl_AutoProtectionChangedBy()
        If MarketOrderDetailsPanel1.ProtectionControl.AutoProtectionEnabled Then
            ApplyAutoProtectionToMarketOrderDetailsPanel()
            AddHandler _instrumentModel.MarketDataEvent, AddressOf AutoProtectMarketDataHandler
        Else
            RemoveHandler _instrumentModel.MarketDataEvent, AddressOf AutoProtectMarketDataHandler
        End If
    End Sub

    ''' <summary>
    ''' Reacts only to the price a market order would trade against. Bid updates count when selling
    ''' and offer updates when buying.
    ''' </summary>
    Private Sub AutoProtectMarketDataHandler(ByVal dtype As Utilities.DataUpdateType)
        If (dtype = DataUpdateType.NewBid AndAlso _formHelper.Header.Side = QuickFixEngineConstants.SideType.Sell) OrElse _
            (dtype = DataUpdateType.NewOffer AndAlso _formHelper.Header.Side = QuickFixEngineConstants.SideType.Buy) Then

            ApplyAutoProtectionToMarketOrderDetailsPanel()
        End If
    End Sub

    ''' <summary>
    ''' Applies the pair's auto-protection config around the live rate. A Sell uses the bid and any
    ''' other side uses the offer. The enabled check is repeated because market data can arrive
    ''' after the option was turned off.
    ''' </summary>
    Private Sub ApplyAutoProtectionToMarketOrderDetailsPanel()
        If MarketOrderDetailsPanel1.ProtectionControl.AutoProtectionEnabled Then
            ' IIf evaluates both the bid and the offer before choosing, and the result is passed
            ' on as Object.
            Dim rate As Object = IIf(_formHelper.Header.Side = QuickFixEngineConstants.SideType.Sell, _instrumentModel.Bid, _instrumentModel.Offer)
            MarketOrderDetailsPanel1.ProtectionControl.ApplyAutoProtectionConfig(_autoProtectConfig, rate, _formHelper.Side, _formHelper.Pricehelper)
        End If
    End Sub

    ''' <summary>
    ''' Limit protections are computed around the limit rate. This runs on enable changes and on
    ''' every limit data change.
    ''' </summary>
    Private Sub LimitOrderProtectionControl_AutoProtectionChanged()
        If LimitOrderDetailsPanel1.ProtectionControl.AutoProtectionEnabled Then
            LimitOrderDetailsPanel1.ProtectionControl.ApplyAutoProtectionConfig(_autoProtectConfig, LimitOrderDetailsPanel1.Rate, _formHelper.Side, _formHelper.Pricehelper)
        End If
    End Sub

    ''' <summary>
    ''' Stop protections are computed around the stop entry's trigger rate, and they follow it
    ''' because of the SomethingChangedEvent handler.
    ''' </summary>
    Private Sub StopOrderProtectionControl_AutoProtectionChanged()
        If ProtectionControlStop.AutoProtectionEnabled Then
            ProtectionControlStop.ApplyAutoProtectionConfig(_autoProtectConfig, StopLossCtrlStop1.TriggerRate, _formHelper.Side, _formHelper.Pricehelper)
        End If
    End Sub

    ''' <summary>
    ''' Opens the help window at the market-orders topic. The ids are added in order, from the
    ''' general place-order topic down to market orders.
    ''' </summary>
    Private Shared Sub DisplayHelpForm()
        Dim params As List(Of String) = New List(Of String)

        params.Add(HelpIdDefines.HID_PlacingOrders.ToString)
        params.Add(HelpIdDefines.HID_UsingTelmeTorTrader.ToString)
        params.Add(HelpIdDefines.HID_WorkingWithOrders.ToString)
        params.Add(HelpIdDefines.HID_PlacingOrders2.ToString)
        params.Add(HelpIdDefines.HID_PlacingOrders2Topic.ToString)

        ' The help form receives the topic path before it is shown, so it opens on that topic.
        ClsGlobalConfig.HelpForm.SetCshUrl(params)
        ClsGlobalConfig.HelpForm.ShowForm()
    End Sub

End Class
