Imports LanroTra.TradeBaseClasses
Imports LanroTra.Utilities
Imports Foundation
Imports Foundation.Threads
Imports System.IO
Imports System.ComponentModel.Design
Imports System.Environment
Imports LanroTra.OurControls
Imports LanroTra.Views
Imports OurForms
Imports LanroTra.Processing
Imports Nevron.UI.WinForm.Docking
Imports LanroTra.Models
Imports Processing

Partial Public Class FrmMain
    Inherits BaseForm

    Private WithEvents _frmEcoCalendar As FrmEcoCalendar = Nothing
    Private ReadOnly MaxPlugins As Integer = 10
    Private _lastMarginUpdate As DateTime = Now.AddSeconds(-10)

    Private _forcingClose As Boolean = False
    Private _wheelPos As Integer = 0
    ReadOnly wbrCalendar As New WebBrowser
    ReadOnly _updateMarginInfoLabelsTask As New LimitedFrequencyTask(Sub() UpdateMarginInfoLabels(_currencyFormatPattern, _currentUserMarginInfo), 500)
    Private _layoutLoaded As Boolean = False
    Private _write As Boolean = False

    Private WithEvents _layoutMgr As LayoutManager

    ''' <summary>
    ''' Runs before normal key dispatch. When the branding enables keyboard shortcuts, arrow keys
    ''' are routed by the active panel and F1 to F6 jump to panels and focus their grids. When
    ''' shortcuts are off, only F1 is handled, and it opens help only if VIKING_IS_HELP_ENABLED is set; that
    ''' setting defaults to False. With shortcuts on, F1 never opens help. The key is always passed
    ''' on to the base class afterwards, so grids still get their normal arrow-key handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If WhiteLabelBoolean(DataBaseItem.KEYBOARDTRADING_ENABLED) Then
            Select Case keyData
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                    ' The instrument tile panel sends arrows to the shared presenter, while grid
                    ' panels only reselect their grid so the base call can move the row.
                    If dmgMain.ActivePanel Is PanelInstrumentPanel Then
                        Processing.ClsGlobalConfig.InstrumentContainerPresenter.HandleKeyPress(keyData)
                    ElseIf dmgMain.ActivePanel Is PanelInstrumentGrid Then
                        SelectGrid(instrumentgrid)
                    ElseIf dmgMain.ActivePanel Is NDockingPanelPosition Then
                        SelectGrid(PositionGrid)
                    ElseIf dmgMain.ActivePanel Is NDockingPanelOrders Then
                        SelectGrid(OrdersGrid)
                    End If
                Case Keys.F1
                    PanelInstrumentPanel.Select()
                Case Keys.F2
                    NDockingPanelPosition.Select()
                    PositionGrid.Focus()
                Case Keys.F3
                    NDockingPanelOrders.Select()
                    OrdersGrid.Focus()
                Case Keys.F4
                    NDockingPanelDone.Select()
                    DoneGrid.Focus()
                Case Keys.F5
                    NDockingPanelAccount.Select()
                Case Keys.F6
                    PanelInstrumentGrid.Select()
                    instrumentgrid.Focus()
            End Select
        ElseIf keyData = Keys.F1 AndAlso WhiteLabelBoolean(WhiteLabelItem.VIKING_IS_HELP_ENABLED, WhitelabelSection.applicationWL, False) Then
            DisplayVikingHelp()
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Turns single typed characters into trading actions through the Utils.ActionFromKeyboard map.
    ''' The action text chooses the order type, side and mode passed to KeyboardTrade.
    ''' </summary>
    Private Sub KeyPressDown(ByVal sender As Object, ByVal args As KeyPressEventArgs) Handles Me.KeyPress
        Dim action As String = String.Empty
        ' When the character is not mapped, TryGetValue resets action to Nothing. The String.Empty
        ' start value is therefore lost, and the check below skips unmapped keys.
        Utilities.Utils.ActionFromKeyboard.TryGetValue(CStr(args.KeyChar), action)
        If action IsNot Nothing Then
            Select Case action
                Case "Buy Market"
                    KeyboardTrade(Utilities.BaseOrderType.MarketOrder, Utilities.QuickFixEngineConstants.SideType.Buy, Utilities.ModeType.Trade)
                Case "Sell Market"
                    KeyboardTrade(Utilities.BaseOrderType.MarketOrder, Utilities.QuickFixEngineConstants.SideType.Sell, Utilities.ModeType.Trade)
                Case "Buy Limit"
                    KeyboardTrade(Utilities.BaseOrderType.LimitOrder, Utilities.QuickFixEngineConstants.SideType.Buy, Utilities.ModeType.Trade)
                Case "Sell Limit"
                    KeyboardTrade(Utilities.BaseOrderType.LimitOrder, Utilities.QuickFixEngineConstants.SideType.Sell, Utilities.ModeType.Trade)
                Case "Buy Stop"
                    KeyboardTrade(Utilities.BaseOrderType.StopOrder, Utilities.QuickFixEngineConstants.SideType.Buy, Utilities.ModeType.Trade)
                Case "Sell Stop"
                    KeyboardTrade(Utilities.BaseOrderType.StopOrder, Utilities.QuickFixEngineConstants.SideType.Sell, Utilities.ModeType.Trade)
                Case "Buy Trailing Stop"
                    KeyboardTrade(Utilities.BaseOrderType.TRAILING_ORDER_TYPE, Utilities.QuickFixEngineConstants.SideType.Buy, Utilities.ModeType.Trade)
                Case "Sell Trailing Stop"
                    KeyboardTrade(Utilities.BaseOrderType.TRAILING_ORDER_TYPE, Utilities.QuickFixEngineConstants.SideType.Sell, Utilities.ModeType.Trade)
                Case "Buy OCO"
                    KeyboardTrade(Utilities.BaseOrderType.OCO_ORDER_TYPE, Utilities.QuickFixEngineConstants.SideType.Buy, Utilities.ModeType.Trade)
                Case "Sell OCO"
                    KeyboardTrade(Utilities.BaseOrderType.OCO_ORDER_TYPE, Utilities.QuickFixEngineConstants.SideType.Sell, Utilities.ModeType.Trade)
                ' A close is sent as a Sell market order in ClosePosition mode; the mode, not the
                ' side, marks it as a close.
                Case "Close Position"
                    KeyboardTrade(Utilities.BaseOrderType.MarketOrder, Utilities.QuickFixEngineConstants.SideType.Sell, Utilities.ModeType.ClosePosition)
                Case "Protect Position"
                    KeyboardTrade(Utilities.BaseOrderType.OCO_ORDER_TYPE, Utilities.QuickFixEngineConstants.SideType.Sell, Utilities.ModeType.ProtectPosition)
                ' Cancel works only while the orders panel is active, so the keystroke can target
                ' the order selected there. In any other panel it does nothing.
                Case "Cancel an order"
                    If dmgMain.ActivePanel Is NDockingPanelOrders Then
                        KeyboardTrade(" "c, Utilities.QuickFixEngineConstants.SideType.Undisclosed, Utilities.ModeType.Cancel)
                    End If
                Case "Modify an order"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Wires the shared chart container and instrument container into this form and subscribes to
    ''' connection, client, FIX engine and preferences events. It then prepares grids, presenters
    ''' and docking commands. The order matters: _chartContainer must be assigned before
    ''' UnregisterShortTabbing uses its DockingManager, and the grids must exist before the news
    ''' presenter takes dgvHeadlines.
    ''' </summary>
    Public Sub New()

        '  This call is required by the Windows Form Designer.
        InitializeComponent()
        ' These styles paint the whole form in one double-buffered pass and repaint on every
        ' resize, so the docked panels don't flicker.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        RightToLeft = Windows.Forms.RightToLeft.No

        Processing.ClsGlobalConfig.ChartContainer.RightToLeft = Windows.Forms.RightToLeft.No
        _chartContainer = Processing.ClsGlobalConfig.ChartContainer
        ' ChartResized handles both this container's Resize and the form's own Resize, so resizing
        ' either one marks the layout as changed.
        AddHandler _chartContainer.Resize, AddressOf Me.ChartResized
        _chartContainer.Dock = Windows.Forms.DockStyle.Fill
        PanelCharts.Controls.Add(_chartContainer)
        _instrumentContainer = New InstrumentContainerCtrl(pnlCurrencies)
        AddHandler _instrumentContainer.InstrumentContainerSizeChanged, AddressOf Me.InstrumentPanelSizeChanged
        ' The nested With blocks are independent. ClientManager events are wired inside the
        ' Connection block, but they do not depend on it.
        With Processing.ClsGlobalConfig.Connection
            With Processing.ClsGlobalConfig.ClientManager
                AddHandler .SwitchingUserEvent, AddressOf Me.SwitchingUser
                AddHandler .NewUserLoggedOnEvent, AddressOf Me.NewClientSelected
            End With
            ' InitApp runs once the sessions report they are logged in. This constructor does not
            ' start the application itself.
            AddHandler .SessionsLoggedInEvent, AddressOf Me.InitApp
            AddHandler .ConnectionError, AddressOf Me.ConnectionError
            AddHandler .QuickFixDisconnectedEvent, AddressOf Me.QuickFixDisconnected
            AddHandler .ReceivedStockQuote, AddressOf Me.ProcessStockQuote
            AddHandler .ReceivedHubInfoEvent, AddressOf Me.ReceivedHubInfo

        End With
        AddHandler FrmPrefrences.LanguageChanged, AddressOf Me.ChangeLanguage
        AddHandler FrmPrefrences.UpdateEcoCalInNewsSummary, AddressOf Me.UpdateEcoCalInNewsSummary
        AddHandler Processing.ClsGlobalConfig.QuickFixEngine.FixLogOnAndTradeSsnOpenEvent, AddressOf Me.OnFixLogonAndTradeSsnOpen
        AddHandler Processing.ClsGlobalConfig.QuickFixEngine.ReceivedServerNotificationEvent, AddressOf Me.ReceivedServerNotification
        AddHandler Processing.ClsGlobalConfig.QuickFixEngine.PartyDetailsEvent, AddressOf Me.ReceivedPartyDetails
        AddHandler Processing.ClsGlobalConfig.QuickFixEngine.PasswordResetRequiredEvent, AddressOf Me.PasswordReset

        ' Add any initialization after the InitializeComponent() call.
        Dim p As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess
        ' Raises the whole process to High priority. Where the system refuses it (a user may not
        ' raise priority on Linux), the window opens at normal priority.
        Try
            p.PriorityClass = ProcessPriorityClass.High
        Catch ex As System.ComponentModel.Win32Exception
            logger.AddLine(logger.MessageType.Application, "frmMain: process priority not raised: " & ex.Message)
        End Try

        _pluginIdx = 0
        ' VB array bounds are inclusive, so MaxPlugins = 10 creates 11 slots, indexed 0 to 10.
        ' _pluginIdx starts at slot 0.
        _plugInstance = New TraderPlugIn(MaxPlugins) {}
        _frmSaveTemplate = Nothing
        _frmLogViewer = Nothing
        _frmChangePassword = Nothing
        _frmInstrumentAttributes = Nothing
        ' Route unhandled UI-thread and AppDomain exceptions to the logger.
        AddHandler Application.ThreadException, AddressOf logger.UnHandledThreadException
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf logger.UnHandledException
        Processing.ClsGlobalConfig.RemoveTempFiles()
        ' Stores the same instance that was read from the global at the start of the constructor
        ' back into it.
        Processing.ClsGlobalConfig.ChartContainer = _chartContainer
        _layoutMgr = New LayoutManager(Me)
        InitializeGrids()
        _newsGridPreseneter = New NewsGridPresenter(dgvHeadlines)
        _calendarPresenter = New CalendarPresenter(wbrCalendar)
        instrumentgrid.BorderStyle = BorderStyle.None
        instrumentgrid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        AddHandler Shown, AddressOf FormShown
        ' Removes the docking framework's built-in keyboard commands from both docking managers so
        ' they do not compete with the form's own shortcuts.
        UnregisterShortTabbing()
        _cm = New ContextMenuStrip()
        accountgrid.Visible = False
        lblLogo.BringToFront()

    End Sub

    'track the latest plugin created 


    ''' <summary>
    ''' Set to Nothing in the constructor, while they are ReadOnly, so their only value is Nothing.
    ''' </summary>
    Private _removeOrder As Boolean
    Private _lastCancelledOrderId As String

    ''' <summary>
    ''' Unregisters commands 0 to 7 from the main docking manager and, in the same order, from the
    ''' chart container's docking manager. GetCommandById is called on each manager, so both must
    ''' already exist.
    ''' </summary>
    Private Sub UnregisterShortTabbing()
        Dim command As NDockingFrameworkCommand = dmgMain.Commander.GetCommandById(7)
        dmgMain.Commander.UnregisterCommand(command)
        command = dmgMain.Commander.GetCommandById(5)
        dmgMain.Commander.UnregisterCommand(command)
        command = dmgMain.Commander.GetCommandById(6)
        dmgMain.Commander.UnregisterCommand(command)
        command = dmgMain.Commander.GetCommandById(4)
        dmgMain.Commander.UnregisterCommand(command)
        command = dmgMain.Commander.GetCommandById(0)
        dmgMain.Commander.UnregisterCommand(command)
        command = dmgMain.Commander.GetCommandById(2)
        dmgMain.Commander.UnregisterCommand(command)
        command = dmgMain.Commander.GetCommandById(1)
        dmgMain.Commander.UnregisterCommand(command)
        command = dmgMain.Commander.GetCommandById(3)
        dmgMain.Commander.UnregisterCommand(command)
        command = _chartContainer.DockingManager.Commander.GetCommandById(7)
        _chartContainer.DockingManager.Commander.UnregisterCommand(command)
        command = _chartContainer.DockingManager.Commander.GetCommandById(5)
        _chartContainer.DockingManager.Commander.UnregisterCommand(command)
        command = _chartContainer.DockingManager.Commander.GetCommandById(6)
        _chartContainer.DockingManager.Commander.UnregisterCommand(command)
        command = _chartContainer.DockingManager.Commander.GetCommandById(4)
        _chartContainer.DockingManager.Commander.UnregisterCommand(command)
        command = _chartContainer.DockingManager.Commander.GetCommandById(0)
        _chartContainer.DockingManager.Commander.UnregisterCommand(command)
        command = _chartContainer.DockingManager.Commander.GetCommandById(2)
        _chartContainer.DockingManager.Commander.UnregisterCommand(command)
        command = _chartContainer.DockingManager.Commander.GetCommandById(1)
        _chartContainer.DockingManager.Commander.UnregisterCommand(command)
        command = _chartContainer.DockingManager.Commander.GetCommandById(3)
        _chartContainer.DockingManager.Commander.UnregisterCommand(command)
    End Sub

    ''' <summary>
    ''' Setting this also enables or disables usergrid, so the grid always matches the flag.
    ''' </summary>
    Private Property ClientSelectorEnabled As Boolean
        Get
            Return _clientSelectorEnabled
        End Get
        Set(ByVal value As Boolean)
            _clientSelectorEnabled = value
            usergrid.Enabled = value
        End Set
    End Property

    Public Property LayoutLoaded As Boolean
        Get
            Return _layoutLoaded
        End Get
        Set(ByVal value As Boolean)
            _layoutLoaded = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the connection form only if it is hidden, then always re-enables its login controls.
    ''' That makes it safe to call again while the form is open.
    ''' </summary>
    Public Sub EnableLoginForm()
        If Not InitializeApp.o_frmConnect.Visible Then
            InitializeApp.o_frmConnect.Show()
        End If
        InitializeApp.o_frmConnect.EnableLogin(True)
    End Sub

    ''' <summary>
    ''' Change(-1, -1) stops the timer from firing again before the reference is dropped. With the
    ''' null check, calling this twice is harmless.
    ''' </summary>
    Private Sub StopRSSTimers()
        If _rssTimer IsNot Nothing Then
            _rssTimer.Change(-1, -1)
        End If
        _rssTimer = Nothing
    End Sub

    ''' <summary>
    ''' Periodic callback that asks the server for margin info, and also for stock quotes when the
    ''' branding enables them. Shared, so it reads everything from ClsGlobalConfig and not from form
    ''' state. Accounts without margin make no requests at all.
    ''' </summary>
    Private Shared Sub OnRSSTimer(ByVal state As Object)
        Dim conn As Processing.Connection = Processing.ClsGlobalConfig.Connection
        If Not Processing.ClsGlobalConfig.UsingMargin Then
            Return
        End If
        If conn IsNot Nothing Then
            conn.MakeWebRequest(Utilities.WebRequests.MarginInfo, Nothing)
            If WhiteLabelBoolean(WhiteLabelItem.ENABLE_STOCK_QUOTES, "") Then
                conn.MakeWebRequest(Utilities.WebRequests.StockQuotes, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only marks the layout as dirty; saving happens later through the layout manager.
    ''' </summary>
    Private Sub ChartResized(ByVal sender As Object, ByVal args As EventArgs) Handles Me.Resize
        SetLayoutChanged()
    End Sub

    ''' <summary>
    ''' Without margin, every status strip panel after index 0 is removed. The loop always removes
    ''' index 1, because the list shifts left after each removal. For example, with 4 panels the
    ''' loop runs 3 times and only panel 0 is left. The account and leverage panels are closed too.
    ''' </summary>
    Private Sub ConfigureMarginInfo()
        If Not Processing.ClsGlobalConfig.UsingMargin Then
            For i As Integer = 1 To StatusStrip1.Panels.Count - 1
                StatusStrip1.Panels.RemoveAt(1)
            Next
            NDockingPanelAccount.Close()
            NDockingPaneLeverage.Close()
        End If
        tssUsedMargin.Visible = Processing.ClsGlobalConfig.UsingMargin
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when there are open orders, the app is initialized and the close
    ''' is not forced; answering No cancels the close. An exception during that check is logged, and
    ''' closing goes on.
    ''' </summary>
    Private Sub frmModel_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            StopRSSTimers()
            If Processing.ClsGlobalConfig.TradeManager.IsOpenOrders() AndAlso Processing.ClsGlobalConfig.IsInitialized AndAlso Not _forcingClose AndAlso Utilities.Utils.MsgboxWait(My.Resources.Resources.openorderswarning, MsgBoxStyle.YesNo, My.Resources.Resources.openorderstitle, "", DataBaseItem.None, False) = DialogResult.No Then
                e.Cancel = True
                Return
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Application, "Exception in frmMain/FormClosing: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
        ' From here the shutdown has no way back. It stops logging and data feeds, logs out,
        ' disconnects FIX and saves grids, alerts, recent items and layouts. It then ends the
        ' process itself.
        logger.AddLine(logger.MessageType.Application, "Application Closing. Reason: " & CStr(e.CloseReason))
        logger.StopLogging()
        Processing.ClsGlobalConfig.InstrumentModelManager.Shutdown()
        Processing.ClsGlobalConfig.ClientManager.RemoveAllClients()
        TradeBaseClasses.DataSource.StopRequestQueue()
        Processing.ClsGlobalConfig.Connection.MakeWebRequest(Utilities.WebRequests.Logout, False)
        Processing.ClsGlobalConfig.QuickFixEngine.Disconnect("Application Closing", True)
        Processing.ClsGlobalConfig.GridManager.SaveGrids()
        SaveAlerts()
        SaveRecentlyUsed()
        ' Layouts are not saved during a Windows shutdown; _forcingClose is passed on to
        ' SaveLayouts.
        If _layoutMgr IsNot Nothing AndAlso e.CloseReason <> CloseReason.WindowsShutDown Then
            _layoutMgr.SaveLayouts(_forcingClose)
        End If
        ' A minimized window leaves the stored size unchanged. Maximized stores the marker;
        ' otherwise width and height are joined, for example 1280 by 800 becomes "1280,800".
        If WindowState <> FormWindowState.Minimized Then
            If WindowState = FormWindowState.Maximized Then
                WhiteLabelString(DataBaseItem.ApplicationSize, Nothing) = WINDOWSTATE_MAXIMIZED
            Else
                WhiteLabelString(DataBaseItem.ApplicationSize, Nothing) = CStr(Width) & "," & CStr(Height)
            End If
        End If
        WhiteLabelSupport.o_dbaccess.CloseDbContext()
        ' Closing is cancelled because Environment.Exit ends the process right away with exit code
        ' 1. The normal form close never finishes, and no code after Exit runs.
        Dispose()
        e.Cancel = True
        Environment.Exit(1)
    End Sub

    ''' <summary>
    ''' Reloads the branding and applies its window title, logo and icon in one step.
    ''' </summary>
    Private Sub WhitelabelChange(ByVal logo As String, ByVal newIcon As String)
        LoadWhiteLabel()
        Text = WhiteLabelString(ThemeItem.APPLICATION_NAME, WhitelabelSection.applicationWL, "")
        DisplayLogo(logo)
        Icon = Utilities.Utils.RetreiveWLIcon(newIcon)
    End Sub

    ''' <summary>
    ''' Loads the logo only if the file exists, but lays out whatever image the label already holds,
    ''' so an earlier logo stays when the path is missing. The label is right-aligned, 8 pixels from
    ''' the edge. For example, a 1200-pixel-wide client area and a 150-pixel logo give Left = 1042.
    ''' </summary>
    Private Sub DisplayLogo(ByVal logo As String)
        If File.Exists(logo) Then
            lblLogo.Item.Image = Image.FromFile(logo)
        End If
        If lblLogo.Item.Image IsNot Nothing Then
            ' Replaces the image loaded from the file with a new Bitmap built from it.
            Dim oldImage As Image = lblLogo.Item.Image
            Dim logoBitmap As New Bitmap(oldImage)
            lblLogo.Item.Image = logoBitmap
            oldImage.Dispose()
            lblLogo.Item.ImageSize = New Nevron.GraphicsCore.NSize(logoBitmap.Width, logoBitmap.Height)
            lblLogo.Left = ClientSize.Width - logoBitmap.Width - 3 - 5
            ' The header height adds up the menu strip, the reports toolbar and their vertical
            ' margins. A logo shorter than the header is centered in it: header 60, logo 40 gives
            ' Top = 10. A taller logo keeps its current Top.
            Dim headerHeight As Integer = MenuStrip1.Height + NDockingToolbarReports.Height + MenuStrip1.Margin.Bottom + NDockingToolbarReports.Margin.Top + MenuStrip1.Margin.Top + NDockingToolbarReports.Margin.Bottom
            If headerHeight > logoBitmap.Height Then
                lblLogo.Top = (headerHeight - logoBitmap.Height) \ 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' AllowHide is changed only while Editable is True, and Editable is always left False
    ''' afterwards.
    ''' </summary>
    Private Shared Sub ChangePanelsAttributes(ByVal panel As NDockingPanel, ByVal allowhide As Boolean)
        panel.Permissions.Editable = True
        panel.Permissions.AllowHide = allowhide
        panel.Permissions.Editable = False
    End Sub

    ''' <summary>
    ''' Adjusts the loaded layout to the active client and branding: it closes or hides panels and
    ''' menu items the account may not use. The client selector can never be hidden. The method ends
    ''' by syncing the menu check marks and saving the resulting views, which ViewChanged compares
    ''' against.
    ''' </summary>
    Public Sub LayoutChanged(ByVal layoutName As String)
        ChangePanelsAttributes(NDockingPanelClientSelector, False)

        Processing.ClsGlobalConfig.InstrumentModelManager.ViewChartChecked = ChartToolStripMenuItem.Checked
        ShowInstrumentGrid()
        SetCalendarVisibility()
        ' Summary and closed-position panels apply only to portfolio trading, so other modes lose
        ' both the panels and their View menu entries.
        If Not Processing.ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = Utilities.TradingMode.PORTFOLIOTRADING Then
            NDockingPanelSummary.Close()
            NDockingPanelClosedPosition.Close()
            ViewToolStripMenuItem.Commands.Remove(SummaryMenuItem)
            ViewToolStripMenuItem.Commands.Remove(ClosedPositionsMenuItem)
        End If
        If Not WhiteLabelBoolean(WhiteLabelItem.ENABLE_STOCK_QUOTES) Then
            pnlStockQuotes.Visible = False
            PanelStockQuotePanel.Close()
        End If
        If Not Processing.ClsGlobalConfig.NewsEnabled Then
            newsStoryMenuItem.Properties.Visible = False
            NewsHeadlinesMenuItem.Properties.Visible = False
            PanelNewsStory.Close()
            PanelNewsHeadlines.Close()
        End If
        If Not WhiteLabelBoolean(WhiteLabelItem.ALLOW_CHANGE_PASSWORD) Then
            ChangePasswordToolStripMenuItem.Properties.Visible = False
        End If
        ButtonCloseAll.Visible = WhiteLabelBoolean(WhiteLabelItem.IS_CLOSE_ALL_POSITIONS_ENABLED)
        ' Demo users get no leverage panel but always get the money manager, and it cannot be
        ' hidden. If it is hidden and undocked, it is docked into the positions panel's zone.
        ' Other users lose the money manager and start on positions.
        If Processing.ClsGlobalConfig.ClientManager.ActiveClient.UserType = Utilities.UserType.DemoUser Then
            LeverageMenuItem.Properties.Visible = False
            NDockingPaneLeverage.Close()
            NDockingPanelMoneyManager.Permissions.AllowHide = False
            If _
                NDockingPanelMoneyManager.DockState = Nevron.UI.WinForm.Docking.DockState.Hidden And _
                NDockingPanelMoneyManager.ParentZone Is Nothing Then
                NDockingPanelMoneyManager.PerformDock(NDockingPanelPosition.ParentZone)
                NDockingPanelMoneyManager.Show()
            End If
            NDockingPanelMoneyManager.Select()
        Else
            NDockingPanelMoneyManager.Close()
            NDockingPanelPosition.Select()
        End If
        ' White-label demo accounts are view-only. Trading, chart, order and preference entry
        ' points are hidden, grids are set read-only and a position snapshot is requested. Alerts
        ' may be disabled here and again below, which is harmless.
        If Processing.ClsGlobalConfig.ClientManager.ActiveClient.UserType = Utilities.UserType.WhitelabelDemoUser Then
            ButtonCloseAll.Visible = False
            NCmdInstrumentBrowser.Properties.Visible = False
            PanelInstrumentPanel.Close()
            PanelInstrumentGrid.Close()
            DisableAlerts()
            PanelCharts.Close()
            ChartToolStripMenuItem.Properties.Visible = False
            ordersMenuItem.Properties.Visible = False
            NDockingPanelOrders.Close()
            ChartToolbar.Visible = False
            NCmdOneClick.Properties.Visible = False
            EnableOneClickToolStripMenuItem.Properties.Visible = False
            InstrumentBrowserMenuItem.Properties.Visible = False
            NCmdPreferences.Properties.Visible = False
            EditToolStripMenuItem.Properties.Visible = False
            OrdersHistoryReportToolStripMenuItem4.Properties.Visible = False
            NCommandOrdersHistory.Properties.Visible = False
            Processing.ClsGlobalConfig.GridManager.SetViewOnly()
            Processing.ClsGlobalConfig.ClientManager.ActiveClient.MakePositionSnapShotRequest()
        End If
        If Not Processing.ClsGlobalConfig.EnableAlerts Then
            DisableAlerts()
        End If
        ' Must run after all the Close calls above, so the menu checks show the final panel
        ' states.
        SynchronisePanelVisibilityMenuItemCheckedState()
        _defaultViews = GetViews()
    End Sub

    Private Sub SynchronisePanelVisibilityMenuItemCheckedState()
        ' Each View menu item is checked unless its panel's dock state is Hidden.
        newsStoryMenuItem.Checked = Not PanelNewsStory.DockState = DockState.Hidden
        NewsHeadlinesMenuItem.Checked = Not PanelNewsHeadlines.DockState = DockState.Hidden
        ChartToolStripMenuItem.Checked = Not PanelCharts.DockState = DockState.Hidden
        SummaryMenuItem.Checked = Not NDockingPanelSummary.DockState = DockState.Hidden
        doneOrdersMenuItem.Checked = Not NDockingPanelDone.DockState = DockState.Hidden
        AlertsMenuItem.Checked = Not NDockingPanelAlerts.DockState = DockState.Hidden
        LeverageMenuItem.Checked = Not NDockingPaneLeverage.DockState = DockState.Hidden
        AccountMenuItem.Checked = Not NDockingPanelAccount.DockState = DockState.Hidden
        ordersMenuItem.Checked = Not NDockingPanelOrders.DockState = DockState.Hidden
        positionsMenuItem.Checked = Not NDockingPanelPosition.DockState = DockState.Hidden
        ClosedPositionsMenuItem.Checked = Not NDockingPanelClosedPosition.DockState = DockState.Hidden

    End Sub

    ''' <summary>
    ''' Hides the alert panel and both of its menu entries together, so none of the alert UI stays
    ''' reachable.
    ''' </summary>
    Private Sub DisableAlerts()
        CreateAlertToolStripMenuItem.Properties.Visible = False
        NDockingPanelAlerts.Close()
        AlertsMenuItem.Properties.Visible = False
    End Sub

    ''' <summary>
    ''' Compares the current views with the snapshot taken at the end of LayoutChanged. It returns
    ''' True once the user has changed the layout since it was applied.
    ''' </summary>
    Public Function ViewChanged() As Boolean
        Return Not _defaultViews = GetViews()
    End Function
End Class
