Imports System.IO
Imports System.Xml
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports Utilities
Imports Utilities.DataAccess
Imports Foundation
Imports Processing
Imports Utilities.StringFormatting

Partial Public Class FrmMain
    Inherits Utilities.BaseForm

#Region "Init Application"

    ''' <summary>
    ''' Translates the captions of docking panels, menus, toolbar tooltips, the summary labels and
    ''' the grid headers from the resource strings for the current culture. Any caption set later in
    ''' this method replaces an earlier one for the same control.
    ''' </summary>
    Private Sub InitializeStaticData()
        PanelInstrumentPanel.Text = My.Resources.Resources.instrumentpaneltext
        PanelCharts.Text = My.Resources.Resources.panelcharts
        PanelNewsHeadlines.Text = My.Resources.Resources.newsheadlines
        PanelNewsStory.Text = My.Resources.Resources.newsstory
        NDockingPanelSummary.Text = My.Resources.Resources.accountinformation

        FileToolStripMenuItem.Properties.Text = My.Resources.Resources.filemenu
        ExitToolStripMenuItem.Properties.Text = My.Resources.Resources.exititem
        ChangePasswordToolStripMenuItem.Properties.Text = My.Resources.Resources.changepassword & "..."
        CreateAlertToolStripMenuItem.Properties.Text = My.Resources.Resources.alertmanager
        NewsHeadlinesMenuItem.Properties.Text = My.Resources.Resources.newsheadlines
        newsStoryMenuItem.Properties.Text = My.Resources.Resources.newsstory
        ChartToolStripMenuItem.Properties.Text = My.Resources.Resources.chart
        ViewToolStripMenuItem.Properties.Text = My.Resources.Resources.view
        ThemesMenuItem.Properties.Text = My.Resources.Resources.themes

        positionsMenuItem.Properties.Text = My.Resources.Resources.position
        doneOrdersMenuItem.Properties.Text = My.Resources.Resources.done
        ordersMenuItem.Properties.Text = My.Resources.Resources.orders
        LeverageMenuItem.Properties.Text = My.Resources.Resources.leverage
        AlertsMenuItem.Properties.Text = My.Resources.Resources.alerts
        ClosedPositionsMenuItem.Properties.Text = My.Resources.Resources.closedpositions
        SummaryMenuItem.Properties.Text = My.Resources.Resources.summary
        AccountMenuItem.Properties.Text = My.Resources.Resources.account

        EditToolStripMenuItem.Properties.Text = My.Resources.Resources.editmenu
        PrefrencesToolStripMenuItem.Properties.Text = My.Resources.Resources.preferencesitem & "..."
        AppearanceToolStripMenuItem.Properties.Text = My.Resources.Resources.appearance & "..."

        LayoutToolStripMenuItem.Properties.Text = My.Resources.Resources.layoutmenu
        MyLayoutsToolStripMenuItem.Properties.Text = My.Resources.Resources.mylayoutitem
        LockLayoutToolStripMenuItem.Properties.Text = My.Resources.Resources.lockitem
        SaveAsToolStripMenuItem.Properties.Text = My.Resources.Resources.saveasitem & "..."

        ToolsToolStripMenuItem.Properties.Text = My.Resources.Resources.toolsmenu
        LogViewerToolStripMenuItem.Properties.Text = My.Resources.Resources.logviewer
        EnableOneClickToolStripMenuItem.Properties.Text = My.Resources.Resources.enableoneclick
        DownloadTradesToolStripMenuItem1.Properties.Text = My.Resources.Resources.downloadtrades & "..."

        ReportsToolStripMenuItem.Properties.Text = My.Resources.Resources.reports
        AccountInformationToolStripMenuItem2.Properties.Text = My.Resources.Resources.accountinformation & "..."
        CustomerStatementToolStripMenuItem3.Properties.Text = My.Resources.Resources.customerstatement & "..."
        OrdersHistoryReportToolStripMenuItem4.Properties.Text = My.Resources.Resources.orderhistoryreport & "..."
        MMClientPositionReportToolStripMenuItem5.Properties.Text = My.Resources.Resources.clientpositionreport & "..."
        MMTradeDetailReportToolStripMenuItem6.Properties.Text = My.Resources.Resources.tradedetailreport & "..."
        MMCommissionReportToolStripMenuItem7.Properties.Text = My.Resources.Resources.commissionreport & "..."

        NCommandDownloadTrades.Properties.TooltipText = My.Resources.Resources.downloadtrades
        NCommand2.Properties.TooltipText = My.Resources.Resources.accountinformation
        NCommandCustomerStatement.Properties.TooltipText = My.Resources.Resources.customerstatement
        NCommandOrdersHistory.Properties.TooltipText = My.Resources.Resources.orderhistoryreport

        DownloadHelpFileToolStripMenuItem.Properties.Text = My.Resources.Resources.downloadhelpfile

        HelpToolStripMenuItem.Properties.Text = My.Resources.Resources.helpmenu
        AboutToolStripMenuItem.Properties.Text = My.Resources.Resources.aboutitem & "..."

        VikingHelpFileToolStripMenuItem.Properties.Text = My.Resources.Resources.vikinghelpmenuitem

        NDockingPanelAccount.Text = My.Resources.Resources.account

        NDockingPaneLeverage.Text = My.Resources.Resources.leverage
        ' Called here, between the leverage and done panel captions, so it runs every time the
        ' captions are translated.
        ClsGlobalConfig.GridManager.ShowOpenOrders()

        NDockingPanelDone.Text = My.Resources.Resources.done
        NDockingPanelAlerts.Text = My.Resources.Resources.alerts

        NDockingPanelSummary.Text = My.Resources.Resources.summary

        gbxAvailableToTrade.Text = My.Resources.Resources.frmmodelaccountinformationgroupbox
        lblAccountBalance.Text = My.Resources.Resources.frmmodelaccountinformationlblcashbalance
        gbxAccountvalue.Text = My.Resources.Resources.frmmodelaccountinformationlblaccountvalue
        lblUnrealizedPL.Text = My.Resources.Resources.frmmodelaccountinformationlblunrealized
        lblAccountValue1.Text = My.Resources.Resources.frmmodelaccountinformationlblaccountvalue
        lblInfoInUSD.Text = My.Resources.Resources.infoinusd
        lblAccountValue2.Text = My.Resources.Resources.frmmodelaccountinformationlblaccountvalue
        lblUsedForMargin.Text = My.Resources.Resources.frmmodelaccountinformationlblusedformargin
        lblAvailableToTrade.Text = My.Resources.Resources.availablefortrading
        gbxAvailableToTrade.Text = My.Resources.Resources.availablefortrading

        ' Headlines columns are found by their designer names. Only the two named columns get
        ' translated headers; any other column keeps its header.
        For Each dgvHeadlinesCOlumn As DataGridViewColumn In dgvHeadlines.Columns
            If dgvHeadlinesCOlumn.Name = "DataGridViewTextBoxColumn6" Then
                dgvHeadlinesCOlumn.HeaderText = My.Resources.Resources.frmmodelrsssubjectcol
            ElseIf dgvHeadlinesCOlumn.Name = "DataGridViewTextBoxColumn4" Then
                dgvHeadlinesCOlumn.HeaderText = My.Resources.Resources.frmmodelrssdatecol
            End If
        Next

        NCmdInstrumentBrowser.Properties.TooltipText = My.Resources.Resources.frmmodelinstrumentdock
        NCmdEconomicCalendar.Properties.TooltipText = My.Resources.Resources.economicevents
        NCmdOneClick.Properties.TooltipText = My.Resources.Resources.enableoneclick
        NCmdPreferences.Properties.TooltipText = My.Resources.Resources.preferencesitem

        InstrumentBrowserMenuItem.Properties.Text = My.Resources.Resources.frmmodelinstrumentdock
        EconomicCalendarMenuItem.Properties.Text = My.Resources.Resources.economicevents
        NCommand1.Properties.Text = My.Resources.Resources.moneymanager & "..."

        PanelInstrumentGrid.Text = My.Resources.Resources.instrumentgrid

        ' Raised for the instrument grid before its column headers are set below.
        ClsGlobalConfig.AttributesModel.AttributeChanged(Utilities.WhiteLabelSupport.DataBaseItem.LANGUAGE.ToString)
        currencyinstrumentgrid.HeaderText = My.Resources.Resources.instrument
        lowinstrumentgrid.HeaderText = My.Resources.Resources.low
        bidinstrumentgrid.HeaderText = My.Resources.Resources.bid
        spreadinstrumentgrid.HeaderText = My.Resources.Resources.spread
        offerinstrumentgrid.HeaderText = My.Resources.Resources.offer
        highinstrumentgrid.HeaderText = My.Resources.Resources.high

        ' The two status bar tooltips are set only when the single-currency white-label flag is
        ' on. Otherwise they keep whatever tooltip they already had.
        If [WhiteLabelSupport].WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.SHOW_SINGLE_CURRENCY) Then
            tslAccountBalance.ToolTipText = My.Resources.Resources.infoinusd
            tsslAccountValue.ToolTipText = My.Resources.Resources.infoinusd
        End If

        tsbPriceStyle.Properties.Text = My.Resources.Resources.ohlc
        tlsTimeIncrement.Properties.TooltipText = My.Resources.Resources.xaxistimeinterval
        tsbSetChartDate.Properties.TooltipText = My.Resources.Resources.settimerange
        tsddLineSeries.Properties.TooltipText = My.Resources.Resources.linestudiestooltip

        tsbZoomIn1.Properties.TooltipText = My.Resources.Resources.zoomin
        tsbZoomOut1.Properties.TooltipText = My.Resources.Resources.zoomout
        cmdPrint.Properties.TooltipText = My.Resources.Resources.print
        sddIndicators.Properties.TooltipText = My.Resources.Resources.technicalanalysis
        btnSaveTemplate1.Properties.TooltipText = My.Resources.Resources.savetemplatetooltip
        btnLoadTemplate1.Properties.TooltipText = My.Resources.Resources.loadtemplatetooltip
        btnCancelTemplate.Properties.TooltipText = My.Resources.Resources.deletetemplatetooltip

        tlsTimeIncrement.Properties.TooltipHeading = False
        tlsTimeIncrement.Properties.TooltipText = My.Resources.Resources.timeinterval

        tsbPriceStyle.Properties.TooltipHeading = False
        tsbPriceStyle.Properties.TooltipText = My.Resources.Resources.chartstyle

        cmdPointer.Properties.TooltipHeading = False
        cmdPointer.Properties.TooltipText = My.Resources.Resources.cursortype

        ' Built from the current _usedMargin value. For example, 25 gives the translated margin
        ' label followed by ": 25%".
        tssUsedMargin.Text = My.Resources.Resources.frmmodelstatusbarmargin & ": " & _usedMargin & "%"

        ' The client selector panel is captioned only in multi-manager mode.
        If ClsGlobalConfig.Mode = UserModeType.MULTIMANAGER Then
            NDockingPanelClientSelector.Text = My.Resources.Resources.frmclientselector
        End If

        txtboxSearch.Text = My.Resources.Resources.entersearch
        EditToolStripMenuItem.Properties.Text = My.Resources.Resources.editmenu

        ButtonCloseAll.Text = My.Resources.Resources.closeallpositions

        ' Reversal must run last. Any tooltip assigned after it would be left unreversed in
        ' right-to-left cultures.
        If LocalizationUtils.CurrentCultureRightToLeft() = RightToLeft.Yes Then
            ReverseWordsInAllToolbarTooltips()
        End If

    End Sub

    ''' <summary>
    ''' Delegate with the same signature as ReceivedHubInfo, so the call can be re-posted through
    ''' Invoke.
    ''' </summary>
    Private Delegate Sub ReceivedHubInfoDel(ByVal hubbname As String)
    ''' <summary>
    ''' Runs the hub handling on the thread that owns DelegateForm. Invoke is synchronous, so a
    ''' worker-thread caller waits until the white label is loaded and the theme applied.
    ''' </summary>
    Private Sub ReceivedHubInfo(ByVal hubbname As String)
        If (ClsGlobalConfig.DelegateForm.InvokeRequired) Then
            Dim d As New ReceivedHubInfoDel(AddressOf ReceivedHubInfo)
            ClsGlobalConfig.DelegateForm.Invoke(d, hubbname)
        Else
            ' Does nothing for an empty hub name or when margin is not in use.
            If Not String.IsNullOrEmpty(hubbname) AndAlso ClsGlobalConfig.UsingMargin Then

                ' The download comes first so that LoadWhiteLabel reads the hub's files from the
                ' layout directory. In demo mode the download is skipped, but loading and theming
                ' still run on whatever is already stored there.
                If Foundation.ConfigurationService.Instance.IsDemoMode = False Then
                    [WhiteLabelSupport].DownloadWhiteLabel(hubbname, LocalStorageService.Instance.LayoutDirectoryPath)
                End If
                LoadWhiteLabel()
                ChangeFormsTheme()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Delegate used to re-enter InitApp on the UI thread.
    ''' </summary>
    Private Delegate Sub InitAppDel()
    ''' <summary>
    ''' Finishes start-up after login on the DelegateForm thread. It lays out multi-manager mode,
    ''' loads themes and grid menus, marks the configuration initialized, releases the connect
    ''' dialog and initializes the user. It then adds the configured link menus, keyboard trading
    ''' and help item visibility. Any failure re-enables login on the connect dialog.
    ''' </summary>
    Private Sub InitApp()
        Try
            If (ClsGlobalConfig.DelegateForm.InvokeRequired) Then
                Dim d As New InitAppDel(AddressOf InitApp)
                ClsGlobalConfig.DelegateForm.Invoke(d)
            Else
                ' DirectCast throws if ClientSelector is not a Client. The outer Catch then
                ' handles that as a start-up failure.
                If ClsGlobalConfig.ClientManager.ClientSelector IsNot Nothing Then
                    ClsGlobalConfig.GridManager.LoadUsers(DirectCast(ClsGlobalConfig.ClientManager.ClientSelector, Client).ManagedClients)
                End If

                ' In multi-manager mode the search box moves into the bottom panel and fills it.
                ' The positions combo and its group-by label are hidden, and the table layout is
                ' moved to the top-left corner.
                If (ClsGlobalConfig.Mode = UserModeType.MULTIMANAGER) Then
                    MMPanelBottom.Controls.Add(txtboxSearch)
                    MMPanelBottom.Visible = True
                    txtboxSearch.Dock = DockStyle.Fill
                    Me.ComboPositions.Visible = False
                    Me.NRichTextLabelGroupBy.Visible = False
                    Me.TableLayoutPanelMM.Location = New System.Drawing.Point(0, 0)

                End If

                ClsGlobalConfig.GridManager.HideGridColumns()

                ' Theme or context-menu failures are only logged, so start-up continues without
                ' them.
                Try
                    LoadThemeEntries()
                    ClsGlobalConfig.GridManager.InitializeContextMenus()
                Catch ex As Exception
                    logger.AddLine(logger.MessageType.FirmError, "Exception in frmMain/InitApp: " & ex.Message & vbNewLine & ex.StackTrace)
                End Try

                ShowConnectionStatus(ConnectionStatusType.NOT_CONNECTED)
                ' Kept so later code can reach the chart container's docking manager through
                ' dmgChartContainer.
                dmgChartContainer = _chartContainer.DockingManager

                ' Set before the connect dialog is released and InitializeUser runs, so code
                ' reached from there sees the application as initialized.
                ClsGlobalConfig.IsInitialized = True

                ' Setting DialogResult on a form shown with ShowDialog closes it, which hands
                ' control back to whoever opened the connect dialog.
                InitializeApp.o_frmConnect.DialogResult = System.Windows.Forms.DialogResult.OK
                InitializeUser()

                ' Link menus come from the applicationLinks setting in the themes section. The
                ' Nothing check on _extraMenuLinks makes them get added only on the first run of
                ' InitApp that finds the setting.
                Dim extraMenuItems As XmlNode = Utilities.Configuration.ReadSetting("applicationLinks", "themes")
                If (extraMenuItems IsNot Nothing) Then
                    If _extraMenuLinks Is Nothing Then
                        _extraMenuLinks = New Hashtable()

                        AddExtraMenuItems(extraMenuItems)
                    End If
                End If

                ChangeKeyboardTradingStatus( _
                 WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.KEYBOARDTRADING_ENABLED))


                ' Show or hide the help file menu item
                If [WhiteLabelSupport].WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.VIKING_LINKS_SHOW, WhiteLabelSupport.WhitelabelSection.METAQUOTES, False) Then
                    VikingHelpFileToolStripMenuItem.Properties.Visible = True
                Else
                    VikingHelpFileToolStripMenuItem.Properties.Visible = False
                End If
            End If

        Catch ex As Exception

            ' Lets the user retry the login, passes the error to the connection's margin exception
            ' handling, and logs it.
            InitializeApp.o_frmConnect.EnableLogin(True)
            Processing.ClsGlobalConfig.Connection.HandleMarginException(ex, String.Empty)
            logger.AddLine(logger.MessageType.FirmError, "Exception in frmMain/InitApp: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Hides report menu items and toolbar commands by user type and white-label flags. It never
    ''' makes anything visible, so items not hidden here keep their designer visibility.
    ''' </summary>
    Private Sub SetVisibilityOfReports()
        ' For any user other than a dealing desk manager, the three manager reports are always
        ' hidden. Customer statement and account information are hidden only when their
        ' white-label flags are off, and then also disabled with their toolbar buttons hidden.
        If ClsGlobalConfig.ClientManager.ActiveClient.UserType <> UserType.DealingDeskManager Then
            MMClientPositionReportToolStripMenuItem5.Properties.Visible = False

            MMTradeDetailReportToolStripMenuItem6.Properties.Visible = False

            MMCommissionReportToolStripMenuItem7.Properties.Visible = False

            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.EnableCustomerReport) = False Then
                CustomerStatementToolStripMenuItem3.Properties.Visible = False
                CustomerStatementToolStripMenuItem3.Enabled = False
                NCommandCustomerStatement.Properties.Visible = False
            End If

            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.EnableAccountInfoReport) = False Then
                AccountInformationToolStripMenuItem2.Properties.Visible = False
                AccountInformationToolStripMenuItem2.Enabled = False
                NCommand2.Properties.Visible = False
            End If
        Else
            'Toolbar Reports removed from MultiManager Mode
            Me.NCommandBarsManager1.Toolbars.Remove(Me.NDockingToolbarReports)

            'Hide Report Menu Items when not in FX Mode
            CustomerStatementToolStripMenuItem3.Properties.Visible = False
            ' Dealing desk managers lose the whole reports toolbar plus the customer statement,
            ' account information and download trades entries, whatever the white-label flags say.
            NCommandCustomerStatement.Properties.Visible = False

            AccountInformationToolStripMenuItem2.Properties.Visible = False
            NCommand2.Properties.Visible = False

            DownloadTradesToolStripMenuItem1.Properties.Visible = False
            NCommandDownloadTrades.Properties.Visible = False
        End If

        ' Show or hide Orders History report
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ENABLE_ORDERHISTORY_REPORT) = False Then
            ' Applies to every user type. With the flag off, the menu item is hidden and disabled
            ' and its toolbar command is hidden.
            OrdersHistoryReportToolStripMenuItem4.Properties.Visible = False
            OrdersHistoryReportToolStripMenuItem4.Enabled = False
            NCommandOrdersHistory.Properties.Visible = False
        End If
    End Sub

    Private Shared Function GetMenuItem(ByVal item As String) As String
        If (item.StartsWith(RESOURCEINDICATOR)) Then
            item = item.Remove(0, 1)
            item = Utils.GetResourceString(item)
        End If

        Return item
    End Function

    ''' <summary>
    ''' Decodes a Base64 image. Invalid Base64 throws FormatException. The stream is left open
    ''' because an image made with Image.FromStream needs its stream for as long as the image is
    ''' used.
    ''' </summary>
    Private Shared Function GetImage(ByVal imageStr As String) As Image
        Dim bytes As Byte() = Convert.FromBase64String(imageStr)
        Dim stream As New MemoryStream(bytes)
        Return Image.FromStream(stream)
    End Function

    Private Sub AddExtraMenuItems(ByVal extraMenuItems As XmlNode)
        Dim iter As System.Collections.IEnumerator = extraMenuItems.GetEnumerator()
        Dim subMenuItems As ArrayList = New ArrayList()
        Dim subMenu As NCommand
        Dim extraMenuItem As XmlNode
        Dim subMenuItem As XmlNode

        While iter.MoveNext()
            extraMenuItem = DirectCast(iter.Current, XmlNode)
            ' Any "image" attribute on this node turns the toolbar link button on. The button
            ' shows the decoded image, uses the menu label as its tooltip, and sends clicks to
            ' LinkClicked, which opens the node's own "link", stored under that label.
            Dim mainMenuItemStr As String = GetMenuItem(extraMenuItem.Attributes.Item(0).Value)

            Dim attributesEnumerator As Integer
            For attributesEnumerator = 0 To extraMenuItem.Attributes.Count - 1
                If extraMenuItem.Attributes.Item(attributesEnumerator).Name = "image" Then
                    cmdLinkMyWebsite.Properties.ImageInfo.Image = GetImage(extraMenuItem.Attributes.Item(attributesEnumerator).Value)
                    cmdLinkMyWebsite.Properties.TooltipText = mainMenuItemStr
                    cmdLinkMyWebsite.Properties.Visible = True
                    AddHandler cmdLinkMyWebsite.Click, AddressOf LinkClicked
                ElseIf extraMenuItem.Attributes.Item(attributesEnumerator).Name = "link" Then
                    _extraMenuLinks.Item(mainMenuItemStr) = extraMenuItem.Attributes.Item(attributesEnumerator).Value
                End If
            Next

            Dim subMenuIterator As System.Collections.IEnumerator = extraMenuItem.ChildNodes.GetEnumerator()

            ' The list is reused for every top-level node, so it is cleared before collecting this
            ' node's items.
            subMenuItems.Clear()

            While subMenuIterator.MoveNext()
                subMenuItem = DirectCast(subMenuIterator.Current, XmlNode)
                Dim link As String = String.Empty
                Dim subMenuItemStr As String = String.Empty
                ' An item with no "link" attribute is still added, with an empty link.
                Dim itemHasImage As Boolean = False
                Dim imageItem As Image = Nothing

                Dim attrEnumerator As Integer
                For attrEnumerator = 0 To subMenuItem.Attributes.Count - 1
                    If subMenuItem.Attributes.Item(attrEnumerator).Name = "link" Then
                        link = subMenuItem.Attributes.Item(attrEnumerator).Value
                    End If
                Next

                subMenuItemStr = GetMenuItem(subMenuItem.InnerText)
                Dim ourItem As New OurMenuItem(subMenuItemStr, link)

                subMenuItems.Add(ourItem)
            End While

            subMenu = Nothing
            Dim itemIndex As Integer
            ' The search starts at index 1, so the first menu command is never matched. If several
            ' commands share the label, the last one wins. With no match, a new top-level command
            ' is appended with that label.
            For itemIndex = 1 To Me.MenuStrip1.Commands.Count - 1
                Dim cmdItem As NCommand = Me.MenuStrip1.Commands(itemIndex)
                If cmdItem.Properties.Text = mainMenuItemStr Then
                    subMenu = cmdItem
                End If
            Next

            If subMenu Is Nothing Then
                subMenu = New NCommand()
                Me.MenuStrip1.Commands.Add(subMenu)
                subMenu.Properties.Text = mainMenuItemStr
            End If

            Dim ourMenuItem As OurMenuItem
            For Each ourMenuItem In subMenuItems
                Dim subMenuItem2 As New NCommand()
                subMenuItem2.Properties.Text = ourMenuItem.Command
                subMenu.Commands.Add(subMenuItem2)
                ' Links are keyed by the displayed item text. Two items with the same label
                ' therefore share whichever link was stored last.
                _extraMenuLinks.Item(ourMenuItem.Command) = ourMenuItem.Link
                AddHandler subMenuItem2.Click, AddressOf LinkClicked
            Next
        End While

    End Sub

    ''' <summary>
    ''' Opens the link stored for the clicked command through Process.Start. A command with empty
    ''' text is looked up by its tooltip instead. A missing key or a failed start is only logged.
    ''' </summary>
    Private Sub LinkClicked(ByVal sender As Object, ByVal e As CommandEventArgs)
        Try

            If String.IsNullOrEmpty(e.Command.Properties.Text) Then
                'Handling of link when it is in imageinfo
                System.Diagnostics.Process.Start(CType(_extraMenuLinks.Item(e.Command.Properties.TooltipText), String))
            Else
                System.Diagnostics.Process.Start(CType(_extraMenuLinks.Item(e.Command.Properties.Text), String))
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.FirmError, "Exception in frmMain/LinkClicked: " & ex.Message & vbNewLine & ex.StackTrace)

        End Try
    End Sub
#End Region

#Region "RSS"

    ''' <summary>
    ''' Starts the news refresh timer once; later calls do nothing while _rssTimer is set. A due
    ''' time of 0 runs OnRSSTimer at once on a thread-pool thread, then repeats at the white-label
    ''' interval in milliseconds. Keeping the timer in a field stops it from being collected.
    ''' </summary>
    Private Sub StartRSSTimers()
        If _rssTimer Is Nothing Then
            _rssTimer = New Threading.Timer(New Threading.TimerCallback(AddressOf OnRSSTimer), Nothing, 0, WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.WhiteLabelItem.CALENDAR_NEWS_POLLING_INTERVAL))
        End If
    End Sub

#End Region

#Region "Position Grid"

    ''' <summary>
    ''' Delegate matching OnPositionUpdate so the update can be re-posted through Invoke.
    ''' </summary>
    Private Delegate Sub OnPositionUpdateDel(ByVal userid As String, ByVal symbol As String, ByVal amt As Double, ByVal realized As Double, ByVal marginReq As Double, ByVal vwap As Decimal, ByVal posRealizedPLHome As Double, ByVal posUnrealizedPL As Double, ByVal posUnrealizedPLHome As Double, ByVal positionId As String, ByVal isanexecution As Boolean)
    ''' <summary>
    ''' Keeps the close-all button in step with the active client's positions after each position
    ''' update. Updates for users this client should not receive are dropped before any thread
    ''' switch.
    ''' </summary>
    Private Sub OnPositionUpdate(ByVal userid As String, ByVal symbol As String, ByVal amt As Double, ByVal realized As Double, ByVal marginReq As Double, ByVal vwap As Decimal, ByVal posRealizedPLHome As Double, ByVal posUnrealizedPL As Double, ByVal posUnrealizedPLHome As Double, ByVal positionId As String, ByVal isanexecution As Boolean)
        If ClientManager.ShouldBeReceivingPositionUpdatesFor(userid) Then
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                Dim d As New OnPositionUpdateDel(AddressOf OnPositionUpdate)
                ClsGlobalConfig.DelegateForm.Invoke(d, userid, symbol, amt, realized, marginReq, vwap, posRealizedPLHome, posUnrealizedPL, posUnrealizedPLHome, positionId, isanexecution)
            Else
                ' The button is enabled exactly when the active client has positions, and
                ' CloseAllSelected is always its opposite. For example, after the last position
                ' closes, HasPositions returns False, the button is disabled and CloseAllSelected
                ' becomes True.
                ButtonCloseAll.Enabled = InitializeApp.ActiveClient().HasPositions()
                ClsGlobalConfig.GridManager.CloseAllSelected = Not ButtonCloseAll.Enabled
            End If
        End If
    End Sub

#End Region

End Class
