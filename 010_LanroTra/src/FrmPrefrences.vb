Imports System.Drawing
Imports System.Windows.Forms
Imports Utilities
Imports OurControls
Imports System.Diagnostics
Imports TradeBaseClasses
Imports Processing


Partial Public Class FrmPrefrences
    Inherits BaseForm

    Const MaxNotificationInterval As ULong = 1000000UL
    ''' <summary>
    ''' Shared, so subscribers attach to the class rather than to one instance and stay attached
    ''' after the form is closed and recreated by ShowMe. ApplyChanges raises it after
    ''' LanguageCtrl1.Apply() has run.
    ''' </summary>
    Public Shared Shadows Event LanguageChanged()
    ''' <summary>
    ''' Raised by ApplyChanges only when the economic-calendar checkbox differs from the stored
    ''' value it replaces, so listeners are not refreshed when nothing changed.
    ''' </summary>
    Public Shared Shadows Event UpdateEcoCalInNewsSummary()
    ''' <summary>
    ''' At most one trade-alert window per preferences form. TradeAlertClosed resets it to
    ''' Nothing, so the next click on the email button builds a new one.
    ''' </summary>
    Private _frmTradeAlert As Processing.frmTradeAlert
    ''' <summary>
    ''' Captured in Load from the active client. It is read again by the email-notification
    ''' button, whose visibility Load ties to this client's UserDetails.
    ''' </summary>
    Private _client As Processing.Client

    ''' <summary>
    ''' Single instance behind ShowMe. FormClosed sets it back to Nothing, so the next ShowMe
    ''' builds a fresh form that re-reads every stored setting.
    ''' </summary>
    Private Shared _frm As FrmPrefrences

    ''' <summary>
    ''' Set on the first visit to the Order Forms tab. After that, TabChanged no longer
    ''' overwrites the user's expiry edits with the stored defaults.
    ''' </summary>
    Private _expirationinitialized As Boolean

    ''' <summary>
    ''' Private, so ShowMe is the only way to create the form. InitializeComponent must run
    ''' first because every later step touches designer controls.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
        InitializeStaticData()
        ' Must follow InitializeStaticData. That method clears and refills checkedListBox1,
        ' which would lose any check marks set before it.
        SetItemsNotifiedFor()
        Me.CheckBoxDoNotAutomaticallyClose.Checked = True
        ' GroupBoxNotify is still disabled here (the designer sets Enabled = False), so the
        ' CheckedChanged handler does nothing. The interval controls take their enabled state
        ' from the stored flag instead.
        SetAutomaticClosing(WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.NOTIFY_DO_NOT_AUTO_CLOSE))
        Me.nudInterval.Value = WhiteLabelSupport.WhiteLabelUInteger(WhiteLabelSupport.DataBaseItem.NOTIFICATION_INTERVAL)
        ' Currencies use an empty currency code, the same empty key that Load and ApplyChanges
        ' use with DefaultTradeAmount. The metals use the base currency of their USD pairs.
        InitializeLot(Me.lotDefaultOneClickAmt, "")
        InitializeLot(Me.lotDefaultOneClickAmtAG, Utils.BaseCurrency("XAG/USD"))
        InitializeLot(Me.lotDefaultOneClickAmtAU, Utils.BaseCurrency("XAU/USD"))

    End Sub
    ''' <summary>
    ''' Prepares a lot control for its instrument. Currency is set before Minimum because the
    ''' minimum trade size is looked up for that currency. Amount starts at 0 and is replaced in
    ''' Load by the stored default.
    ''' </summary>
    Private Sub InitializeLot(ByVal ctrl As Views.ILotCtrlView, ByVal ccy As String)

        ctrl.LotDisplayMode = ClsGlobalConfig.LotDisplayMode
        ctrl.Initialized = True
        ctrl.Currency = ccy
        ctrl.Maximum = OrderExecutionModels.OrderModel.LotsMaximum
        ctrl.EnforceMinimum = True
        ctrl.Minimum = Utils.MinimumTradeSize(ccy)
        ctrl.Amount = 0UL

    End Sub
    ''' <summary>
    ''' The argument means "do not close automatically". When it is True the interval has no
    ''' effect, so its label and spinner are disabled.
    ''' </summary>
    Private Sub SetAutomaticClosing(ByVal t_enabled As Boolean)

        lblNotifyInterval.Enabled = Not t_enabled
        nudInterval.Enabled = Not t_enabled

    End Sub
    ''' <summary>
    ''' Replaces the designer captions with localised resource strings and loads the stored
    ''' discretion value.
    ''' </summary>
    Private Sub InitializeStaticData()

        cbxSound.Text = My.Resources.Resources.enablesound
        NGroupBoxTradingAmounts.Text = [String].Concat(My.Resources.Resources.defaultoneclickamt, ":")
        NGroupBoxDefaultParms.Text = My.Resources.Resources.defaultorderparameters
        lblCurrencies.Text = My.Resources.Resources.currencies
        lblOuncesAU.Text = My.Resources.Resources.ounces
        lblOuncesAG.Text = My.Resources.Resources.ounces
        btnOk.Text = My.Resources.Resources.ok
        btnCancel.Text = My.Resources.Resources.cancel
        Me.tabGeneral.Text = My.Resources.Resources.tabgeneral
        Me.tabPageLanguage.Text = My.Resources.Resources.tablanguage
        Me.tabCharting.Text = My.Resources.Resources.charting
        Me.tabNotifications.Text = My.Resources.Resources.notifications
        Me.tabOrderForms.Text = My.Resources.Resources.taborderforms
        Me.lblNotify.Text = My.Resources.Resources.notifymefor
        Me.lblNotifyInterval.Text = My.Resources.Resources.closeafter
        Me.Text = My.Resources.Resources.preferencesitem
        ' The notification items are re-added as plain resource strings. Index 0 is filled, 1
        ' is cancelled and 2 is partial fills. GetNotificationValue and SetItemsNotifiedFor
        ' depend on these positions, and GetNotificationValue also matches the partial-fill
        ' text.
        Me.checkedListBox1.Items.Clear()
        Me.checkedListBox1.Items.AddRange(New Object() {My.Resources.Resources.filledorders, My.Resources.Resources.cancelledorders, My.Resources.Resources.partialfilledorders})
        Me.GroupBoxNotify.Text = My.Resources.Resources.automaticallyclosenotify
        Me.CheckBoxDoNotAutomaticallyClose.Text = My.Resources.Resources.donotautomaticallyclose
        Me.lblShow.Text = [String].Concat(My.Resources.Resources.show, ":")
        ' Chart items are replaced in place, keeping the designer order. GetObjectsToDraw and
        ' Load map each index to a fixed display bit, so the order must not change.
        CheckedListBoxCharts.Items(0) = New Nevron.UI.WinForm.Controls.NListBoxItem(My.Resources.Resources.showbidoffer)
        CheckedListBoxCharts.Items(1) = New Nevron.UI.WinForm.Controls.NListBoxItem(My.Resources.Resources.showexecutions)
        CheckedListBoxCharts.Items(2) = New Nevron.UI.WinForm.Controls.NListBoxItem(My.Resources.Resources.averagerate)
        CheckedListBoxCharts.Items(3) = New Nevron.UI.WinForm.Controls.NListBoxItem(My.Resources.Resources.showopenorders)
        CheckedListBoxCharts.Items(4) = New Nevron.UI.WinForm.Controls.NListBoxItem(My.Resources.Resources.endofdaymarker)
        btnApply.Text = My.Resources.Resources.apply
        btnEmailNotification.Text = My.Resources.Resources.emailnotification
        lblGold.Text = My.Resources.Resources.gold
        lblSilver.Text = My.Resources.Resources.silver
        NCheckBoxClearDisplay.Text = My.Resources.Resources.cleardisplayatrollover
        NCheckBoxEcoCalInNewsSummary.Text = My.Resources.Resources.econnewsoption
        lblTakeLoss.Text = My.Resources.Resources.takelosspips
        lblTakeProfit.Text = My.Resources.Resources.takeprofitpips
        lblMarketSlippageWarning.Text = My.Resources.Resources.marketslippagewarningoneclick
        lblDefaultNumPips.Text = My.Resources.Resources.defaultnumpips
        Label1.Text = My.Resources.Resources.protectordercomparisonmetric
        Me.lblDiscretion.Text = My.Resources.Resources.defaultdiscretionarypips

        With Me.nudDiscretion
            ' The stored double is converted to Decimal for the spinner, which shows one
            ' decimal place.
            .Value = CDec(WhiteLabelSupport.WhiteLabelDouble(WhiteLabelSupport.DataBaseItem.DEFAULT_DISCRETIONARY_PIPS))
        End With

        Me.NRadioButtonVWAP.Text = My.Resources.Resources.positionVwap
        Me.NRadioButtonMarket.Text = My.Resources.Resources.marketRate
    End Sub

    ''' <summary>
    ''' Creates and shows the dialog modelessly the first time, and only brings it forward on
    ''' later calls. The Charting tab is selected after Show because Show runs Load, which
    ''' selects the General tab. Selecting earlier would be overwritten.
    ''' </summary>
    Public Shared Sub ShowMe(Optional ByVal fromChart As Boolean = False)

        If _frm Is Nothing Then
            _frm = New FrmPrefrences
            _frm.Show()
        Else
            _frm.BringToFront()
        End If
        If fromChart Then
            ' The tab handlers ignore their arguments, so passing Nothing is enough.
            _frm.ChartingTab_Click(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Closes without calling ApplyChanges. Values already saved by an earlier Apply click stay
    ''' saved.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copies every control value into the stored white-label settings and into
    ''' ClsGlobalConfig. It then asks the managers to pick up the changes. Shared by OK and
    ''' Apply, so it runs on each click and must tolerate repeated calls.
    ''' </summary>
    Private Sub ApplyChanges()

        'Setting values from General settings form.
        WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.ClearDisplayAtRollover) = Me.NCheckBoxClearDisplay.Checked
        Dim origValue As Boolean
        ' The old value is read before the write so the comparison below can detect a real
        ' change.
        origValue = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.ECOCALINNEWS)
        WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.ECOCALINNEWS) = Me.NCheckBoxEcoCalInNewsSummary.Checked

        If origValue <> Me.NCheckBoxEcoCalInNewsSummary.Checked Then
            RaiseEvent UpdateEcoCalInNewsSummary()
        End If
        WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.SOUND) = Me.cbxSound.Checked
        If Me.cbxSound.Checked Then
            WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.SOUND) = True
        Else
            WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.SOUND) = False
        End If

        'Apply language and culture information from Language Ctrl
        If Me.tbcOrderForms.TabPages.Contains(tabPageLanguage) Then
            LanguageCtrl1.Apply()
            RaiseEvent LanguageChanged()
        End If


        'Setting vals from OrderForm setings
        WhiteLabelSupport.WhiteLabelUInteger(WhiteLabelSupport.DataBaseItem.NOTIFY_FOR) = CUShort(GetNotificationValue(checkedListBox1))

        ' Caps the interval at the configured maximum before it is stored, so the saved value
        ' and the spinner agree.
        If nudInterval.Value > ClsGlobalConfig.MaxPositiveNotificationInterval Then
            nudInterval.Value = ClsGlobalConfig.MaxPositiveNotificationInterval
        End If
        WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.NOTIFY_DO_NOT_AUTO_CLOSE) = CheckBoxDoNotAutomaticallyClose.Checked()
        WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.NOTIFICATION_INTERVAL) = nudInterval.Value
        Dim ni As New Utilities.NotifyInfo
        ' When notifications should stay open, they are kept for the largest allowed interval.
        ' Otherwise the spinner value is used. For example, with the box unchecked and 5 in
        ' the spinner, keepAroundFor becomes 5.
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.NOTIFY_DO_NOT_AUTO_CLOSE) Then
            ni.keepAroundFor = ClsGlobalConfig.MaxPositiveNotificationInterval
        Else
            ni.keepAroundFor = nudInterval.Value
        End If
        ' Re-reads the bitmask that was just stored, so NotificationInfo matches what was
        ' saved.
        ni.value = WhiteLabelSupport.WhiteLabelUInteger(WhiteLabelSupport.DataBaseItem.NOTIFY_FOR)
        ClsGlobalConfig.NotificationInfo = ni
        ClsGlobalConfig.ChartObjectsToDisplay = GetObjectsToDraw()
        ' Runs after ChartObjectsToDisplay is updated so chart registration follows the new
        ' bitmask.
        ClsGlobalConfig.TradeDisplayManager.ChangeChartObjectRegistration()
        'Applying default expiration settings.
        If Me._expirationinitialized Then
            ClsGlobalConfig.DefaultExpirationType = OurControls.ExpirationCtrl.GetExpiryText(Me.ExpirationCtrl1.ExpirationType)
            ClsGlobalConfig.DefaultExpirationSeconds = Me.ExpirationCtrl1.ExpirationSeconds()
        End If
        ClsGlobalConfig.PartialFillsSelectedSetting = Me.ExpirationCtrl1.AllowPartialFills
        'Applying default trade amount settings.
        Dim lot As ULong = lotDefaultOneClickAmt.Value
        ' In millions/thousands display mode, an amount at or above lotCtrl.FloatingLotLimit
        ' is replaced with lotCtrl.FloatingLotMinValue before it is saved. Other modes keep
        ' the value as entered.
        If ClsGlobalConfig.LotDisplayMode = Utilities.LotMode.MillionsThousands Then
            If CDec(lot) >= lotCtrl.FloatingLotLimit Then
                lot = lotCtrl.FloatingLotMinValue
            End If
        End If

        ClsGlobalConfig.DefaultTradeAmount("") = lot
        ClsGlobalConfig.DefaultTradeAmount("XAG") = lotDefaultOneClickAmtAG.Value
        ClsGlobalConfig.DefaultTradeAmount("XAU") = lotDefaultOneClickAmtAU.Value
        ' Called once, after all three amounts are stored, so the instrument models see a
        ' consistent set.
        ClsGlobalConfig.InstrumentModelManager.ChangeDefaultTradeAmounts()

        'Applying market slippage

        Me.MarketSlippageCtrl1.ApplyChanges()
        ClsGlobalConfig.InstrumentModelManager.ChangeMarketSlippage()

        WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.TAKELOSS_PIPS) = nudTakeLoss.Value
        WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.TAKEPROFIT_PIPS) = nudTakeProfit.Value
        ' The two radio buttons form a pair. True means protect distances are relative to the
        ' market rate, and False means relative to the position VWAP.
        WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.PROTECT_RELATIVE_TO_MARKET) = NRadioButtonMarket.Checked
        WhiteLabelSupport.WhiteLabelDouble(WhiteLabelSupport.DataBaseItem.DEFAULT_DISCRETIONARY_PIPS) = nudDiscretion.Value

        ' The control is only shown when the white-label flag allows auto-protection. When
        ' hidden, the stored auto-protect setting is left unchanged.
        If EnableAutoProtectionCtrl.Visible Then
            ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled = EnableAutoProtectionCtrl.EnabledCheckboxChecked
            WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.AUTO_PROTECT_IS_ENABLED) = ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled
            ClsGlobalConfig.PerisistAutoProtectionManager()
        End If

    End Sub

    ''' <summary>
    ''' Builds the chart-overlay bitmask from the five checkboxes. Bid/offer is 16, executions
    ''' 8, average rate 2, open orders 4 and end-of-day markers 64. For example, bid/offer plus
    ''' end-of-day gives 16 Or 64 = 80. Load decodes this mask through the Displayer functions.
    ''' </summary>
    Private Function GetObjectsToDraw() As UInt32
        Dim retVal As UInt32 = 0UI
        If Me.CheckedListBoxCharts.Items(0).Checked = True Then
            retVal = retVal Or 16UI
        End If
        If Me.CheckedListBoxCharts.Items(1).Checked = True Then
            retVal = retVal Or 8UI
        End If
        If Me.CheckedListBoxCharts.Items(2).Checked = True Then
            retVal = retVal Or 2UI
        End If
        If Me.CheckedListBoxCharts.Items(3).Checked = True Then
            retVal = retVal Or 4UI
        End If
        If Me.CheckedListBoxCharts.Items(4).Checked = True Then
            retVal = retVal Or 64UI
        End If
        Return retVal
    End Function

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ApplyChanges()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clearing the singleton lets ShowMe create a new form next time instead of touching a
    ''' disposed one.
    ''' </summary>
    Private Sub FrmPrefrences_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        _frm = Nothing
    End Sub

    ''' <summary>
    ''' Wired up in Load. It loads the stored default expiry into ExpirationCtrl1 on the first
    ''' selection of the Order Forms tab only.
    ''' </summary>
    Private Sub TabChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.tbcOrderForms.SelectedTab Is Me.tabOrderForms AndAlso Not Me._expirationinitialized Then
            Me._expirationinitialized = True

            Me.ExpirationCtrl1.ExpirationType = OurControls.ExpirationCtrl.GetExpiryType(ClsGlobalConfig.DefaultExpirationType())
            Me.ExpirationCtrl1.ExpirationSeconds = ClsGlobalConfig.DefaultExpirationSeconds
        End If
    End Sub
    Private Sub frmPrefrences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' All runtime setup is skipped when the host process is the Visual Studio IDE
        ' (devenv.exe), as happens when the designer loads the form. This keeps configuration
        ' lookups out of design time.
        If (System.IO.Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName).ToLower <> "devenv.exe") Then
            cbxSound.Checked = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.SOUND)
            If Not ClsGlobalConfig.CalendarFlag Then Me.NCheckBoxEcoCalInNewsSummary.Visible = False
            Me.MarketSlippageCtrl1.Visible = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ENABLE_MARKET_SLIPPAGE)
            Me.lblMarketSlippageWarning.Visible = Me.MarketSlippageCtrl1.Visible
            Me.lblSetMaxSlippage.Visible = Me.MarketSlippageCtrl1.Visible

            Me.NCheckBoxEcoCalInNewsSummary.Checked = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.ECOCALINNEWS)
            ' Replaces the designer maximum of 500,000,000 with the configured limit that
            ' ApplyChanges also enforces.
            nudInterval.Maximum = ClsGlobalConfig.MaxPositiveNotificationInterval
            ' AutoSize is turned off first so the fixed width of 62 set below is kept.
            lotDefaultOneClickAmt.LotCtrl.AutoSize = False
            lotDefaultOneClickAmtAG.LotCtrl.AutoSize = False
            lotDefaultOneClickAmtAU.LotCtrl.AutoSize = False
            lotDefaultOneClickAmtAU.LotCtrl.Width = 62
            lotDefaultOneClickAmtAG.LotCtrl.Width = 62
            lotDefaultOneClickAmt.LotCtrl.Width = 62
            ' A failure while loading stored amounts is ignored. Any control not reached keeps
            ' the 0 set by InitializeLot.
            Try
                lotDefaultOneClickAmt.Value = ClsGlobalConfig.DefaultTradeAmount("")
                lotDefaultOneClickAmtAU.Value = ClsGlobalConfig.DefaultTradeAmount("XAU")
                lotDefaultOneClickAmtAG.Value = ClsGlobalConfig.DefaultTradeAmount("XAG")
            Catch ex As Exception
            End Try

            Me.ExpirationCtrl1.AllowPartialFills = ClsGlobalConfig.PartialFillsSelectedSetting

            ' Attached only now, so the tab changes made during designer setup do not load
            ' expiry defaults.
            AddHandler Me.tbcOrderForms.SelectedTabChanged, AddressOf Me.TabChanged
            ' From here on, the do-not-close checkbox handler is active.
            Me.GroupBoxNotify.Enabled = True
            ' Decodes the same bitmask that GetObjectsToDraw produces, one checkbox per
            ' overlay.
            Dim objectsToDraw As UInt32 = ClsGlobalConfig.ChartObjectsToDisplay
            CheckedListBoxCharts.Items(0).Checked = TradeBaseClasses.Displayer.DisplayBidOffer(objectsToDraw)
            CheckedListBoxCharts.Items(1).Checked = TradeBaseClasses.Displayer.DisplayExecutions(objectsToDraw)
            CheckedListBoxCharts.Items(2).Checked = TradeBaseClasses.Displayer.DisplayVWAP(objectsToDraw)
            CheckedListBoxCharts.Items(3).Checked = TradeBaseClasses.Displayer.DisplayOpenLimitOrders(objectsToDraw)
            CheckedListBoxCharts.Items(4).Checked = TradeBaseClasses.Displayer.DisplayEODMarkers(objectsToDraw)
            ' Without localisation support, the language page is removed from the tabs before
            ' General is selected as the starting tab.
            If Not WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.LocalisationSupport) Then
                Me.tbcOrderForms.TabPages.Remove(tabPageLanguage)
            End If
            Me.tbcOrderForms.SelectedTab = Me.tabGeneral()

            _client = ClsGlobalConfig.ClientManager.ActiveClient
            If (ClsGlobalConfig.UsingMargin) Then
                ' The email button only becomes visible when margin trading is on and
                ' UserDetails exists. The button's handler relies on that.
                If Not _client.UserDetails Is Nothing Then
                    Me.btnEmailNotification.Visible = _client.UserDetails.notificationEnabled
                End If
            End If

            'We should apply language changes
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.LocalisationSupport) Then
                Me.NMenuBar1.Visible = True

                ' Invisible commands on the hidden menu bar give Alt+I, J, K, L and M
                ' shortcuts to the Charting, Notifications, General, Language and Order Forms
                ' tabs. They are added only when localisation support is enabled.
                Dim command As New Nevron.UI.WinForm.Controls.NCommandProperties()
                command.Visible = False
                command.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(Keys.I, Keys.Alt)
                AddHandler Me.NMenuBar1.Commands(Me.NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(command))).Click, AddressOf Me.ChartingTab_Click
                command.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(Keys.J, Keys.Alt)
                AddHandler Me.NMenuBar1.Commands(Me.NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(command))).Click, AddressOf Me.NotificationsTab_Click
                command.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(Keys.K, Keys.Alt)
                AddHandler Me.NMenuBar1.Commands(Me.NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(command))).Click, AddressOf Me.GeneralTab_Click
                command.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(Keys.L, Keys.Alt)
                AddHandler Me.NMenuBar1.Commands(Me.NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(command))).Click, AddressOf Me.LanguageTab_Click
                command.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(Keys.M, Keys.Alt)
                AddHandler Me.NMenuBar1.Commands(Me.NMenuBar1.Commands.Add(New Nevron.UI.WinForm.Controls.NCommand(command))).Click, AddressOf Me.OrderFormsTab_Click
            End If

            ' The menu bar is shrunk to 1×1 so it takes no visible space while its command
            ' shortcuts stay in place.
            Me.NMenuBar1.MaximumSize = New System.Drawing.Size(1, 1)
            Me.NCommandBarsManager1.AllowCustomize = False
            ' Gold and silver rows are hidden for clients without those instruments.
            ' ApplyChanges still writes their amounts.
            If Not ClsGlobalConfig.ClientManager.ActiveClient.HasGold Then
                Me.lotDefaultOneClickAmtAU.Visible = False
                Me.lblOuncesAU.Visible = False
                Me.lblGold.Visible = False
            End If
            If Not ClsGlobalConfig.ClientManager.ActiveClient.HasSilver Then
                Me.lotDefaultOneClickAmtAG.Visible = False
                Me.lblOuncesAG.Visible = False
                Me.lblSilver.Visible = False
            End If

            Me.NCheckBoxClearDisplay.Checked = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.ClearDisplayAtRollover)
            ' This is the final visibility rule for the calendar checkbox: it needs both news
            ' enabled and the calendar flag.
            Me.NCheckBoxEcoCalInNewsSummary.Visible = If(ClsGlobalConfig.NewsEnabled AndAlso ClsGlobalConfig.CalendarFlag, True, False)

            Me.nudTakeLoss.Value = WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.TAKELOSS_PIPS)
            Me.nudTakeProfit.Value = WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.TAKEPROFIT_PIPS)
            Me.NRadioButtonMarket.Checked = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.PROTECT_RELATIVE_TO_MARKET)

            ' EnableAutoProtectionCtrl.Visible here decides whether ApplyChanges saves the
            ' auto-protect setting.
            Me.EnableAutoProtectionCtrl.Visible = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_TO_USE_AUTO_PROTECT)
            Me.EnableAutoProtectionCtrl.EnabledCheckboxChecked = ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled

        End If

    End Sub

    ''' <summary>
    ''' The tab-selection handlers are used by the Alt shortcuts and by ShowMe. Their arguments
    ''' are never read.
    ''' </summary>
    Private Sub ChartingTab_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        Me.tbcOrderForms.SelectedTab = tabCharting
    End Sub
    Private Sub NotificationsTab_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        Me.tbcOrderForms.SelectedTab = tabNotifications
    End Sub
    Private Sub GeneralTab_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        Me.tbcOrderForms.SelectedTab = tabGeneral
    End Sub
    Private Sub LanguageTab_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        Me.tbcOrderForms.SelectedTab = tabPageLanguage
    End Sub
    Private Sub OrderFormsTab_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        Me.tbcOrderForms.SelectedTab = tabOrderForms
    End Sub
    ''' <summary>
    ''' Encodes the notification choices as bits: filled 1, cancelled 4, partial fills 8. For
    ''' example, all three checked gives 1 + 4 + 8 = 13. The bits are distinct, so adding them
    ''' gives the same result as Or.
    ''' </summary>
    Private Function GetNotificationValue(ByRef cbl As Nevron.UI.WinForm.Controls.NListBox) As UInt16

        Dim t_result As UInt16 = 0

        If cbl.Items(0).Checked = True Then
            t_result = CUShort(2 ^ CInt(0))
        End If
        If cbl.Items(1).Checked = True Then
            t_result = t_result + CUShort(2 ^ CInt(2))
        End If
        ' Partial fills count only when the list holds the partial-fill resource string added
        ' by InitializeStaticData.
        If cbl.Items.Contains(My.Resources.Resources.partialfilledorders) AndAlso cbl.Items(2).Checked = True Then
            t_result = t_result + CUShort(2 ^ CInt(3))
        End If
        Return t_result
    End Function
    ''' <summary>
    ''' Inverse of GetNotificationValue: each of bits 1, 4 and 8 of the stored mask checks items
    ''' 0, 1 and 2. For example, a stored 5 checks filled and cancelled only. All other bits are
    ''' ignored.
    ''' </summary>
    Public Sub SetItemsNotifiedFor()
        Dim power As Integer = CInt(2 ^ 0)
        Dim Val As Boolean = ((CULng(WhiteLabelSupport.WhiteLabelUInteger(WhiteLabelSupport.DataBaseItem.NOTIFY_FOR)) And power) = power)
        checkedListBox1.Items(0).Checked = Val

        power = CInt(2 ^ 2)
        Val = ((CULng(WhiteLabelSupport.WhiteLabelUInteger(WhiteLabelSupport.DataBaseItem.NOTIFY_FOR)) And power) = power)
        checkedListBox1.Items(1).Checked = Val

        power = CInt(2 ^ 3)
        Val = ((CULng(WhiteLabelSupport.WhiteLabelUInteger(WhiteLabelSupport.DataBaseItem.NOTIFY_FOR)) And power) = power)
        checkedListBox1.Items(2).Checked = Val
    End Sub


    Private Sub CheckBoxAutomaticallyClose_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxDoNotAutomaticallyClose.CheckedChanged
        ' During construction GroupBoxNotify is still disabled, so this handler only changes
        ' the interval controls after Load enables the group.
        If GroupBoxNotify.Enabled Then SetAutomaticClosing(Me.CheckBoxDoNotAutomaticallyClose.Checked)
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ApplyChanges()
    End Sub
    ''' <summary>
    ''' Opens a single trade-alert window, or raises the existing one. In both cases its contact
    ''' fields are refreshed from _client and the pending updated values are cleared.
    ''' </summary>
    Private Sub NButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEmailNotification.Click

        If _frmTradeAlert Is Nothing Then
            _frmTradeAlert = New Processing.frmTradeAlert
            AddHandler _frmTradeAlert.FormClosed, AddressOf Me.TradeAlertClosed
            _frmTradeAlert.Show()
        Else
            _frmTradeAlert.BringToFront()
        End If
        _frmTradeAlert.Email = Me._client.UserDetails.notificationEmail
        _frmTradeAlert.UpdatedEmail = String.Empty
        _frmTradeAlert.UpdatedMobile = String.Empty
        _frmTradeAlert.Mobile = Me._client.UserDetails.notificationSmsNo
        _frmTradeAlert.UserID = Me._client.UserDetails.userID

    End Sub
    ''' <summary>
    ''' Lets the next email-button click create a new alert window.
    ''' </summary>
    Private Sub TradeAlertClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        _frmTradeAlert = Nothing
    End Sub

    ''' <summary>
    ''' Opens the auto-protect configuration modally. Its result is not read here.
    ''' </summary>
    Private Sub EnableAutoProtectionCtrl1_ConfigureButtonClick() Handles EnableAutoProtectionCtrl.ConfigureButtonClick

        Dim protectForm As New OurForms.frmConfigureAutoProtect
        protectForm.ShowDialog()

    End Sub
End Class
