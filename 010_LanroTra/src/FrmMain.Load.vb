Imports DbData
Imports Foundation
Imports HierarchicalGrid
Imports Nevron.Presentation
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports OurControls
Imports OurForms
Imports Processing
Imports Utilities


Partial Public Class FrmMain
    Inherits BaseForm


#Region "menu tab events"
    ''' <summary>
    ''' Each menu tab handler only calls Select on one docking panel to bring it to the front; a new
    ''' tab needs a panel field and a handler like these.
    ''' </summary>
    Private Sub PositionTab_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        NDockingPanelPosition.Select()
    End Sub
    Private Sub OrdersTab_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        NDockingPanelOrders.Select()
    End Sub
    Private Sub DoneTab_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        NDockingPanelDone.Select()
    End Sub
    Private Sub LeverageTab_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        NDockingPaneLeverage.Select()
    End Sub

    Private Sub AccountTab_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        NDockingPanelAccount.Select()
    End Sub

    Private Sub ClosedPositionTab_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        NDockingPanelClosedPosition.Select()
    End Sub

    Private Sub SummaryTab_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        NDockingPanelSummary.Select()
    End Sub

    Private Sub AlertsTab_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        NDockingPanelAlerts.Select()
    End Sub

    Private Sub MoneyManagerTab_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        NDockingPanelMoneyManager.Select()
    End Sub
#End Region
#Region "Variables used by form file"
    ''' <summary>
    ''' The chart's right-click menu. BuildContextMenu fills it and then hands it to the shared
    ''' chart container, so it must already exist when that method runs.
    ''' </summary>
    Private WithEvents _cm As ContextMenuStrip

#End Region

#Region "Form Load stuf"
    ''' <summary>
    ''' The steps run in a fixed order inside a single Try. A failure at any step is only logged,
    ''' and every later step is skipped, which can leave menus, toolbars, handlers and the context
    ''' menu partly set up.
    ''' </summary>
    Private Sub frmModel_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Foundation.Utils.WriteToConsole("load1:", _write)
            ' The connect form is closed first, as soon as the main form starts loading.
            InitializeApp.o_frmConnect.Close()
            ' The white label generator and server info commands show only in debug mode; the
            ' second copies the first's visibility.
            WhiteLabelGeneratorItem.Properties.Visible = ConfigurationService.Instance.IsDebugMode
            ServerInfoMenuItem.Properties.Visible = WhiteLabelGeneratorItem.Properties.Visible

            EnableHotKeys()

            AddChartHolderIcons()

            AddIntrumentPanelIcons()

            ' Gives the news summary browser an empty page before any news content is shown.
            wbrNewsSummary.Navigate("about:blank")

            Foundation.Utils.WriteToConsole("load2:", _write)
            ConfigureMarginInfo()

            'QuickFixEngine callback for forcing a logout.  Add all callbacks here because they require the main form to exist. 
            ' when running a framework app, the callbacks for logout can be handled mechanically 
            ' so a forceLogout is more of a big-loud, final message.  Yes, this must be handled by main form
            ' so it can call the logout method. Event is thrown by Framework.
            AddHandler Processing.ClsGlobalConfig.QuickFixEngine.FixForceLogOff, AddressOf OnForceLogout
            ' here is the callback for mass orders to be canceled to help reliability of system
            AddHandler Processing.ClsGlobalConfig.QuickFixEngine.ReceivedOrderMassCancelReport, AddressOf OnOrderMassCancelReport

            'conditional display of news/econ calendar
            If Processing.ClsGlobalConfig.UsingMargin = False Then
                ' Without margin, news, reports and the economic calendar are removed from both
                ' the menu and the toolbar, and the news panels are hidden, so no route to them is
                ' left.
                newsStoryMenuItem.Properties.Visible = False
                NewsHeadlinesMenuItem.Properties.Visible = False
                MenuStrip1.Commands.Remove(ReportsToolStripMenuItem)
                NCommandBarsManager1.Toolbars.Remove(NDockingToolbarReports)
                ToolsToolStripMenuItem.Commands.Remove(EconomicCalendarMenuItem)
                NDockingToolbar1.Commands.Remove(NCmdEconomicCalendar)
                PanelNewsHeadlines.Visible = False
                PanelNewsStory.Visible = False
            End If

            ChangeFormsTheme()

            ' Pending window messages are processed here mid-load. Other event handlers can
            ' therefore run before static data, the context menu and the later handlers are set
            ' up.
            Application.DoEvents()
            ' Monitor mode is kept as it is; any other mode is forced to Trade.
            If Processing.ClsGlobalConfig.TradeMode <> ModeType.Monitor Then
                Processing.ClsGlobalConfig.TradeMode = ModeType.Trade 'set to trade mode by default
            End If


            InitializeStaticData()

            BuildContextMenu()

            Foundation.Utils.WriteToConsole("load3:", _write)

            Foundation.Utils.WriteToConsole("load3.1:", _write)
            wbrNewsSummary.ScrollBarsEnabled = False

            ' A RowIndex of 1 puts the reports, chart and extra-items toolbars on the second
            ' toolbar row.
            NDockingToolbarReports.RowIndex = 1 'bring to second line

            ChartToolbar.RowIndex = 1

            NDockingToolbarExtraItems.RowIndex = 1

            ' The shared TradeDisplayManager receives the extra-items toolbar, so code outside
            ' this form can reach it.
            Processing.ClsGlobalConfig.TradeDisplayManager.ExtraItemsToolBar = NDockingToolbarExtraItems

            ChangePanelsAttributes(NDockingPanelClientSelector, False)

            Foundation.Utils.WriteToConsole("load3.2:", _write)

            ' LoadStocks runs whenever the shared StockSymbolsModified event is raised.
            AddHandler Processing.StockItem.StockSymbolsModified, AddressOf Me.LoadStocks

            Foundation.Utils.WriteToConsole("load3.25:", _write)
            AddAlertsFromDB()

            ' Both cultures are logged with ForceConsole, so they are written during every load.
            logger.AddLine(logger.MessageType.ForceConsole, "Computer Culture= " & Threading.Thread.CurrentThread.CurrentCulture.Name)
            logger.AddLine(logger.MessageType.ForceConsole, "UI Culture= " & My.Application.UICulture.Name)

            ' The chart toolbar is initialized before the activation handler is attached.
            _chartContainer.InitializeToolBar()

            AddHandler _chartContainer.ChartActivatedEvent, AddressOf Me.HandleChartActivated

            ' The keyboard trading keys show only while keyboard trading is on (KEYBOARDTRADING_ENABLED).
            NCommandKeyboardTrading.Properties.Visible = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.KEYBOARDTRADING_ENABLED)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.ForceConsole, "Exception in frmMain/load: " & ex.Message & ControlChars.NewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' The list always holds Pair at index 0 and User at index 1.
    ''' </summary>
    Private Sub LoadComboPositionsBox()
        'Load position display by information
        ComboPositions.Items.Clear()
        Dim DBTilePosition As PositionGroupBy = PositionGroupBy.Pair


        ' If the stored POSITION_GROUPBY value cannot be read or converted, the empty Catch keeps the
        ' Pair default.
        Try
            DBTilePosition = CType(WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.POSITION_GROUPBY), PositionGroupBy)
        Catch
        End Try

        ' A stored value that is neither Pair nor User leaves this at 0, so Pair is selected. For
        ' example, a stored value equal to User selects index 1.
        Dim DBTilePositionIndex As Integer = 0

        Dim iX As Integer = ComboPositions.Items.Add(New NListBoxItem(My.Resources.currencypair))
        ComboPositions.Items(iX).Tag = PositionGroupBy.Pair
        If DBTilePosition = PositionGroupBy.Pair Then
            DBTilePositionIndex = iX
        End If
        iX = ComboPositions.Items.Add(New NListBoxItem(My.Resources.user))
        ComboPositions.Items(iX).Tag = PositionGroupBy.User
        If DBTilePosition = PositionGroupBy.User Then
            DBTilePositionIndex = iX
        End If

        ' put in the tile information based on the data in the DB
        ComboPositions.SelectedIndex = DBTilePositionIndex

    End Sub
    ''' <summary>
    ''' Each toolbar command's tooltip text becomes the label of a new menu item, and the chart
    ''' container links that command to its item. An Add with "-" creates a separator, so the menu
    ''' opens with one.
    ''' </summary>
    Private Sub BuildContextMenu()

        _cm.Items.Add("-")
        _chartContainer.AddPriceStyles(tsbPriceStyle, _cm.Items.Add(tsbPriceStyle.Properties.TooltipText))
        ' Arguments are evaluated left to right, so the time increment item is added before the
        ' set-date item and appears above it.
        _chartContainer.AddTimeFunctions(tsbSetChartDate, tlsTimeIncrement, _
                _cm.Items.Add(tlsTimeIncrement.Properties.TooltipText), _
                _cm.Items.Add(tsbSetChartDate.Properties.TooltipText))
        ' GetRecentlyUsedList is called once here, not passed as a delegate. The indicators list
        ' is therefore a snapshot taken when the menu is built.
        _chartContainer.AddLineStudies(sddIndicators, _cm.Items.Add(sddIndicators.Properties.TooltipText), GetRecentlyUsedList)
        _chartContainer.AddDrawTools(tsddLineSeries, _cm.Items.Add(tsddLineSeries.Properties.TooltipText))
        _cm.Items.Add("-")
        _chartContainer.ZoomCommands(tsbZoomIn1, tsbZoomOut1, _cm.Items.Add(tsbZoomIn1.Properties.TooltipText), _
                                    _cm.Items.Add(tsbZoomOut1.Properties.TooltipText))
        _cm.Items.Add("-")
        ' Only the save and delete template items get click handlers in this method. Their images
        ' are set after the handlers are attached.
        _ctxSaveTemplate = _cm.Items.Add(btnSaveTemplate1.Properties.TooltipText)
        _ctxLoadTemplate = _cm.Items.Add(btnLoadTemplate1.Properties.TooltipText)
        _ctxDeleteTemplate = _cm.Items.Add(btnCancelTemplate.Properties.TooltipText)
        AddHandler _ctxSaveTemplate.Click, AddressOf SaveTemplates_ContextClick
        AddHandler _ctxDeleteTemplate.Click, AddressOf DeleteTemplates_ContextClick
        _ctxSaveTemplate.Image = My.Resources.floppy_disk_edit16
        _ctxDeleteTemplate.Image = My.Resources.floppy_disk_delete16
        _ctxLoadTemplate.Image = My.Resources.floppy_disk_into
        _chartContainer.TemplateCommands(btnSaveTemplate1, btnLoadTemplate1, btnCancelTemplate)

        _cm.Items.Add("-")
        _chartContainer.AddCursorStyles(cmdPointer, _cm.Items.Add(cmdPointer.Properties.TooltipText))
        _cm.Items.Add("-")
        ' Preferences has no toolbar command, so its menu item is created and wired directly.
        Dim prefItem As New System.Windows.Forms.ToolStripMenuItem(My.Resources.preferencesitem)
        AddHandler prefItem.Click, AddressOf PrefrencesToolStripMenuItem_ContextMenu_Click
        _cm.Items.Add(prefItem)
        _cm.Items.Add("-")
        _chartContainer.AddPrinting(cmdPrint, _cm.Items.Add(cmdPrint.Properties.TooltipText))

        ' The finished menu is set as the chart context menu on the container held in the global
        ' config.
        ClsGlobalConfig.ChartContainer.ChartContextMenuStrip = _cm


    End Sub
    ''' <summary>
    ''' Collects the drawing name of every recently used row and reverses the list, so the last row
    ''' read comes first. For example, rows A, B, C give C, B, A.
    ''' </summary>
    Private Shared Function GetRecentlyUsedList() As ArrayList
        Dim sList As New ArrayList
        For Each line As DB_recentlyUsedTA In WhiteLabelSupport.o_dbaccess.DbContext.DB_recentlyUsedTA
            sList.Add(line.drawingname)
        Next
        sList.Reverse()
        Return sList
    End Function

    ''' <summary>
    ''' A stored value of "Maximized" maximizes the window. Otherwise the value is split, and
    ''' exactly two parts become width and height. For example, parts "1024" and "768" give a 1024
    ''' by 768 window.
    ''' </summary>
    Private Sub SetApplicationSize()
        'Size the application to user's saved window layout value or default in WhiteLabelMaker
        Dim whiteLabelWindowState As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.ApplicationSize, Nothing)

        Try
            If whiteLabelWindowState = WINDOWSTATE_MAXIMIZED Then
                Me.WindowState = FormWindowState.Maximized
            Else
                ' Any other part count leaves the size unchanged. Non-numeric parts make CInt
                ' throw, and the catch keeps the current size.
                Dim s As String() = Foundation.Utils.Split(whiteLabelWindowState)
                If s.Length = 2 Then Me.Size = New System.Drawing.Size(CInt(s(0)), CInt(s(1)))

            End If
        Catch ex As Exception
            'Revert to Nevron default size
        End Try
    End Sub
    ''' <summary>
    ''' The menu bar is skipped, so only tooltips on the other toolbars are reversed.
    ''' </summary>
    Private Sub ReverseWordsInAllToolbarTooltips()

        For Each toolbar As NDockingToolbar In NCommandBarsManager1.Toolbars
            If TypeOf toolbar Is NMenuBar Then Continue For
            ReverseWordsInToolbarTooltips(toolbar.Commands)
        Next
    End Sub

    ''' <summary>
    ''' Each tooltip is replaced in place. Only commands directly in the given collection are
    ''' visited, not any nested ones.
    ''' </summary>
    Private Shared Sub ReverseWordsInToolbarTooltips(ByRef commands As NCommandCollection)
        For Each command As NCommand In commands
            command.Properties.TooltipText = LocalizationUtils.ReverseWords(command.Properties.TooltipText)
        Next
    End Sub
#End Region

End Class
