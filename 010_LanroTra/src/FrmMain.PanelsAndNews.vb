' Keeps the main trading window's docking panels, menus and status bar in step with the session.
' Panel close and visibility events update the matching menu check marks, and dock, float and
' auto-hide events flag the saved layout as changed. Connection, login and margin changes update
' the status bar, and a reconnect or a newly selected client resets balances to zero and reloads
' user state. Calls arriving from other threads are re-invoked through
' ClsGlobalConfig.DelegateForm. The headlines grid feeds ViewNewsStory, which shows a story in the
' embedded browser panel with its own scrollbars, or in the system browser on a double click. Each
' report window is held in a field and reused while it is still visible.
Imports Processing
Imports Utilities
Imports Views
Imports Models
Imports DbData
Imports System.Math
Imports OurControls
Imports OurForms

Imports Nevron.UI.WinForm.Docking
Imports Nevron.UI
Imports Nevron.UI.WinForm.Controls
Imports Microsoft.Win32

Partial Public Class FrmMain
    Inherits Utilities.BaseForm

    Private Sub ShowInstrumentGrid()

        ' The grid is placed in the instrument panel's zone only when it has no parent zone yet
        ' and its dock state equals the value 8; otherwise its current placement is kept.
        If (PanelInstrumentGrid.ParentZone Is Nothing AndAlso
            PanelInstrumentGrid.DockState = CType(8, DockState)) Then
            PanelInstrumentGrid.ParentZone = PanelInstrumentPanel.ParentZone
        End If

        'cant let the user shuffle panels
        'after setting the parentzone 
        'we must lift permissions to false
        'because we activated the editable true first
        PanelInstrumentGrid.Permissions.Editable = True
        PanelInstrumentGrid.Permissions.AllowHide = False
        PanelInstrumentGrid.Permissions.Editable = False
        ' When the white-label setting turns the grid off, the panel is made editable again before
        ' Close and is left editable afterwards.
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ShowInstrumentGrid, "") = False Then
            PanelInstrumentGrid.Permissions.Editable = True
            PanelInstrumentGrid.Close()
        End If
    End Sub

    Private Sub SetCalendarVisibility()

        ' The menu entry and the toolbar command both follow CalendarFlag, so turning it off hides
        ' the calendar in both places.
        EconomicCalendarMenuItem.Properties.Visible = ClsGlobalConfig.CalendarFlag
        EconomicCalendarMenuItem.Enabled = ClsGlobalConfig.CalendarFlag
        NCmdEconomicCalendar.Properties.Visible = ClsGlobalConfig.CalendarFlag

        If String.IsNullOrEmpty(WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.CopyrightUrl, "")) Then

            If (ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.Market_Maker) Then

                For Each command As NCommand In NDockingToolbar1.Commands

                    If command.Properties.Visible Then
                        Exit Sub

                    End If

                Next
                NDockingToolbar1.Visible = False

            End If
        End If
    End Sub

    Private Sub SwitchingUser(ByVal newuser As String)
        ' The client selector is disabled, and any open money-manager window is closed, because
        ' that window shows the previous user's allocations.
        ClientSelectorEnabled = False
        If _clientManager IsNot Nothing AndAlso Not _clientManager.IsDisposed Then
            _clientManager.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the money-manager window (the client allocations of an advisor), or brings the open one
    ''' to the front. Switching users closes it.
    ''' </summary>
    Private Sub NCommand1_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles NCommand1.Click
        ' A form that was shown and then closed is disposed but still held in the field, so
        ' IsDisposed decides whether a new window is needed.
        If _clientManager IsNot Nothing AndAlso Not _clientManager.IsDisposed Then
            _clientManager.BringToFront()
        Else
            _clientManager = New frmClientManager
            _clientManager.Show()
        End If
    End Sub

    Private Sub NewClientSelected()

        ' When called from another thread, this re-invokes itself on the DelegateForm thread and
        ' does nothing else on the calling thread.
        If ClsGlobalConfig.DelegateForm.InvokeRequired Then

            Dim d As New NewClientSelectedDel(AddressOf NewClientSelected)
            ClsGlobalConfig.DelegateForm.Invoke(d)
        Else

            ' Old balances and the trade display are cleared first, then open orders are shown,
            ' and InitializeUser runs last so it starts from the emptied state.
            ClearCollections()
            ClsGlobalConfig.TradeDisplayManager.ClearDisplay(False)
            ClsGlobalConfig.GridManager.ShowOpenOrders()
            InitializeUser()
        End If
    End Sub

    Private Sub EnableChangePassword()

        ' Sub-users cannot change the password, so the menu item is disabled for them and enabled
        ' for every other user level.
        If ClsGlobalConfig.ClientManager.ActiveClient.UserLevel = Processing.Client.UserLevelType.Subuser Then
            ChangePasswordToolStripMenuItem.Enabled = False
            Exit Sub

        End If
        ChangePasswordToolStripMenuItem.Enabled = True
    End Sub

    Private Sub ChangeLanguage()

        ' The connection and FIX engine threads get the new UI culture before the static data and
        ' status texts are rebuilt, so text they produce afterwards uses the new language too.
        ClsGlobalConfig.Connection.ConsumerProducerCulture = My.Application.UICulture
        ClsGlobalConfig.QuickFixEngine.QFThreadUICulture = My.Application.UICulture
        InitializeStaticData()
        ShowConnectionStatusText()
        UpdateMarginStatusInfo()
        _layoutMgr.ChangeLanguage()

        ' Only visible report windows are relanguaged; a hidden one is replaced by a new instance
        ' when its menu command is next used.
        If _dt IsNot Nothing AndAlso _dt.Visible Then
            _dt.ChangeLanguage()
        End If
        If _accountInfo IsNot Nothing AndAlso _accountInfo.Visible Then
            _accountInfo.ChangeLanguage()
        End If
        If _custStat IsNot Nothing AndAlso _custStat.Visible Then
            _custStat.ChangeLanguage()
        End If

        If _frmEcoCalendar IsNot Nothing AndAlso _frmEcoCalendar.Visible = True Then _frmEcoCalendar.changeLanguage()

    End Sub

    ''' <summary>
    ''' Follows the preference that shows the economic calendar in the news story panel: the
    ''' calendar page is copied there when it is set, and the panel is cleared when it is not.
    ''' </summary>
    Private Sub UpdateEcoCalInNewsSummary()
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.ECOCALINNEWS) Then
            wbrNewsSummary.DocumentText = wbrCalendar.DocumentText
        Else
            ' Navigating to about:blank empties the news panel when the calendar preference is
            ' off.
            wbrNewsSummary.Navigate("about:blank")
        End If
    End Sub

    Private Sub ShowConnectionStatusText()

        ' The FIX_STACK setting picks the environment label: Live, Beta and Demo map to resource
        ' strings, and any other value is cut to its first three characters, so "Staging" becomes
        ' "Sta". Values shorter than three characters, and Nothing, are used as they are.
        Dim connection As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.FIX_STACK, Nothing)
        Dim connText As String = Nothing

        ' Calling Equals on the literal keeps these comparisons valid when connection is Nothing.
        If "Live".Equals(connection) Then

            connText = My.Resources.production
        ElseIf "Beta".Equals(connection) Then

            connText = My.Resources.beta
        ElseIf "Demo".Equals(connection) Then
            connText = My.Resources.demo
        Else
            connText = If(connection Is Nothing OrElse connection.Length < 3, connection, connection.Substring(0, 3))

        End If

        Select Case _connectStatus

            Case ConnectionStatusType.LoggedIn

                tssConnectionStatus.Text = My.Resources.loggedin & "-" & connText
            Case ConnectionStatusType.LoggedOf

                tssConnectionStatus.Text = My.Resources.loggedout

            Case ConnectionStatusType.ConnectionLost

                tssConnectionStatus.Text = My.Resources.connectionlost
            Case ConnectionStatusType.LostWebService

                ' A lost web service does not replace the reconnecting text, so a reconnect in
                ' progress stays on display.
                If tssConnectionStatus.Text <> My.Resources.reconnecting Then tssConnectionStatus.Text = My.Resources.lostwebservice

            Case ConnectionStatusType.ReConnecting

                tssConnectionStatus.Text = My.Resources.reconnecting

        End Select

    End Sub

    Private Sub ShowConnectionStatus(ByVal status As ConnectionStatusType)

        ' The status is stored before ShowConnectionStatusText runs, because that method reads
        ' _connectStatus, not the argument.
        _connectStatus = status
        ShowConnectionStatusText()

        Select Case status

            Case ConnectionStatusType.LoggedIn

                tssProgressLabel.Icon = My.Resources.environment_ok
                ChangePasswordToolStripMenuItem.Enabled = True

            Case ConnectionStatusType.LoggedOf

                tssProgressLabel.Icon = My.Resources.environment_error

            ' During a reconnect, password changes are disabled, the client selector is hidden,
            ' and balances are reset to zero. If the app never finished initializing, the login
            ' form is enabled again and a login error is logged.
            Case ConnectionStatusType.ReConnecting
                ChangePasswordToolStripMenuItem.Enabled = False
                tssProgressLabel.Icon = My.Resources.environment_warning
                lblLoggedOnUser.Text = String.Empty
                TableLayoutPanelClientSelector.Visible = False
                ClearCollections()

                If ClsGlobalConfig.IsInitialized = False Then

                    InitializeApp.o_frmConnect.EnableLogin(True)
                    Foundation.Logger.AddLine(Foundation.Logger.MessageType.INIT_ERROR, My.Resources.fixloginerror)

                End If
        End Select

    End Sub


    Private Shared Sub PanelFloated(ByVal sender As Object, ByVal e As PanelEventArgs) Handles dmgMain.AfterPanelFloat

        ' A floated panel's form is moved back inside the screen bounds, so a panel floated past
        ' the edge stays reachable.
        Dim r As Rectangle = Foundation.LayoutUtil.AdjustBoundsToWithinScreenBounds(e.Panel.ContainerPanel.FindForm.DesktopBounds)

        e.Panel.ContainerPanel.FindForm.SetDesktopBounds(r.X, r.Y, r.Width, r.Height)

    End Sub

    ''' <summary>
    ''' Float events also reach PanelFloated, so floating a panel both clamps it to the screen and
    ''' flags the layout.
    ''' </summary>
    Private Sub PanelHidden(ByVal sender As Object, ByVal arg As PanelEventArgs) Handles dmgMain.AfterPanelFloat,
dmgMain.AfterPanelAutoHide, dmgMain.AfterPanelDock
        SetLayoutChanged()
    End Sub


    Private Sub SetLayoutChanged()

        ' Dock events are flagged only after the layout has loaded, while the form is active and
        ' not disposing, so events raised before the layout loads or while another window is
        ' active do not mark it changed.
        If _layoutLoaded AndAlso _layoutMgr IsNot Nothing AndAlso Not Disposing AndAlso Me.IsActive Then
            _layoutMgr.Changed = True
        End If

    End Sub

    Private Shared Sub ViewNewsInBrowser(ByVal text As String, ByVal isurl As Boolean)

        Dim key As Microsoft.Win32.RegistryKey = Registry.ClassesRoot
        Dim myProcess As System.Diagnostics.Process
        Dim fileName As String = Foundation.Utils.RemoveInvalidDirChars(LocalStorageService.Instance.LocalStorageDirectory & "\tempHtml.html")
        myProcess = New System.Diagnostics.Process()

        myProcess.EnableRaisingEvents = False
        ' The browser is started only when the registry has an HTTP open command; if the key is
        ' missing, nothing is opened.
        key = key.OpenSubKey("HTTP\shell\open\command")

        Try

            If key IsNot Nothing Then

                ' A URL is passed directly as the file to start. HTML text is written to
                ' tempHtml.html in local storage, overwriting the previous story, and that file is
                ' started instead.
                If isurl Then
                    myProcess.StartInfo.FileName = text
                Else
                    System.IO.File.WriteAllText(fileName, text)
                    myProcess.StartInfo.FileName = fileName
                End If

                myProcess.Start()

            End If
        Catch ex As Exception
            ' Failures are logged and not rethrown, and the Finally block always closes the key
            ' and disposes the process object.
            Foundation.Logger.AddLine(Foundation.Logger.MessageType.CONSOLE, "Exception in frmMain/ViewNewsInBrowser: " & ex.Message & vbCrLf & ex.StackTrace)
        Finally
            If key IsNot Nothing Then key.Close()
            myProcess.Dispose()
        End Try


    End Sub

    Private Sub InstrumentPanelSizeChanged()
        SetLayoutChanged()

    End Sub

    Private Sub ClearCollections()

        ' The last margin update is set to ten seconds before now rather than to the current time.
        _lastMarginUpdate = Now.AddSeconds(-10)

        Dim currencySymbol As Char = (InitializeApp.ActiveClient()).HomeCurrencySymbol

        ClsGlobalConfig.InstrumentModelManager.OnLogOff()

        ' Concatenating the Char with "0.00" gives values such as "$0.00" in the client's home
        ' currency.
        tslAccountBalance.Text = currencySymbol + "0.00"
        lblMarginUnrealizedPL.Text = currencySymbol + "0.00"
        lblMarginAccountBalance.Text = currencySymbol + "0.00"

        lblMarginAccountValue.Text = currencySymbol + "0.00"
        lblMarginAccountValue2.Text = currencySymbol + "0.00"
        lblUsedForMarginVal.Text = currencySymbol + "0.00"
        lblMarginAvailableToTrade.Text = currencySymbol + "0.00"
        tsslAccountValue.Text = currencySymbol + "0.00"
        _usedMargin = 0

        NStatusBarPanelAvailable.Text = My.Resources.availablefortrading + ": 0.00"
    End Sub

    Private Shared Sub DownloadHelpFileToolStripMenuItem_Click(sender As Object, e As CommandEventArgs) Handles DownloadHelpFileToolStripMenuItem.Click
        WhiteLabelSupport.DownloadHelpFile(LocalStorageService.Instance.LocalStorageDirectory)
    End Sub

    Private Sub SetClientSelectorInfo()

        ' The selector panel and the on-behalf-of label appear only for sub-users; the label shows
        ' the session's userID.
        TableLayoutPanelClientSelector.Visible = (InitializeApp.ActiveClient().UserLevel = Processing.Client.UserLevelType.Subuser)
        TableLayoutPanelClientSelector.BringToFront()

        If InitializeApp.ActiveClient().UserLevel = Processing.Client.UserLevelType.Subuser Then
            lblLoggedOnUser.Text = My.Resources.onbehalfof & ":  " & ClsGlobalConfig.ClientManager.ActiveClient.Session.userID
        End If

    End Sub

    Private Sub dgvHeadlines_CellDoubleClick(sender As Object, e As EventArgs) Handles dgvHeadlines.CellDoubleClick

        If DirectCast(e, DataGridViewCellEventArgs).RowIndex >= 0 Then
            ' The flag is set only for this one call, so ViewNewsStory sends the story to the
            ' system browser, and single clicks keep using the embedded panel.
            _viewNewsInBrowser = True


            ViewNewsStory()
            _viewNewsInBrowser = False
        End If

    End Sub

    Private Sub NewsGridSorted(sender As Object, e As EventArgs) Handles dgvHeadlines.Sorted

        ' Sorting can change the selected row, so the row whose first cell matches the item last
        ' opened in ViewNewsStory is selected again. If no row matches, the selection is left as
        ' the grid set it.
        For Each row As DataGridViewRow In dgvHeadlines.Rows
            If CType(row.Cells(0).Value, String) = _dgSelectedItem Then
                dgvHeadlines.ClearSelection()
                row.Selected = True
                Exit For
            End If
        Next
    End Sub

    Private Sub dgvHeadlines_CellClick(sender As Object, e As EventArgs) Handles dgvHeadlines.CellClick

        If DirectCast(e, DataGridViewCellEventArgs).RowIndex >= 0 Then ViewNewsStory()


    End Sub

    Private Sub ViewNewsStory()

        ' Nothing is shown unless a cell is selected, the selected cell is not in the header row,
        ' and there is a current cell.
        If dgvHeadlines.SelectedCells.Count = 0 Then Exit Sub

        If dgvHeadlines.SelectedCells(0).RowIndex < 0 Then Exit Sub

        If dgvHeadlines.CurrentCell Is Nothing Then Exit Sub

        Dim htmlImageText As String
        Dim whiteLabeledBackGroundImage As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.NEWS_BACKGROUND_IMAGE, WhiteLabelSupport.WhitelabelSection.Theme, "")
        ' The themed background image is looked up in local storage and kept only if the file
        ' exists; otherwise backgroundimage becomes Nothing and the plain template is used.
        Dim backgroundimage As String = System.IO.Path.Combine(Foundation.Utils.RemoveInvalidDirChars(LocalStorageService.Instance.LocalStorageDirectory), Foundation.Utils.RemoveInvalidFileChars(whiteLabeledBackGroundImage))
        backgroundimage = IIf(System.IO.File.Exists(backgroundimage), backgroundimage, Nothing)

        Dim htmlText As String = Nothing

        htmlImageText = "<meta http-equiv=""content-type"" content=""text/html;charset=utf-8"">"
        ' The first cell of the selected row is saved so that NewsGridSorted can select the same
        ' story again after a sort.
        _dgSelectedItem = CStr(dgvHeadlines.SelectedRows(0).Cells(0).Value)

        ' Column 4 holds the header, which may be a URL, and column 3 holds the article text.
        Dim header As String = CStr(dgvHeadlines.Item(4, dgvHeadlines.SelectedCells(0).RowIndex).Value).Trim()
        Dim article As String = CStr(dgvHeadlines.Item(3, dgvHeadlines.SelectedCells(0).RowIndex).Value).Trim()

        Dim isUrl As Boolean

        Try
            isUrl = header.StartsWith("http://") OrElse header.StartsWith("https://")

        Catch ex As Exception
            isUrl = False

        End Try

        ' For text stories, the HTML shows the article, then two line breaks, then the header. The
        ' optional background is centered, is not repeated, and its path is escaped as a file URI.
        If isUrl = False Then

            htmlImageText += article & "<br /><br />"
            htmlImageText += header

            If Not String.IsNullOrEmpty(backgroundimage) Then
                htmlText = "<html><body><style type=""text/css"">body {background: url(""file:\\\" _
                   & System.Uri.EscapeDataString(backgroundimage) _
                   & """) 50% 50% no-repeat;}</style><font size=""2"" face=""Microsoft Sans Serif"">" _
              & htmlImageText _
              & "</font></body></html>"

            Else
                htmlText = "<html><body><font size=""2"" face=""Microsoft Sans Serif"">" _
              & htmlImageText & "</font></body></html>"

            End If
        Else
            ' A URL header becomes the whole result, so the browser or panel opens the link
            ' itself.
            htmlText = header
        End If

        If _viewNewsInBrowser Then
            ViewNewsInBrowser(htmlText, isUrl)
        Else
            ' The embedded browser is first emptied and resized to the visible panel, and both
            ' scrollbars go back to 0, so the sizes used in SetScrollBarSettings start fresh for
            ' each story.
            wbrNewsSummary.Document.Body.InnerHtml = Nothing
            wbrNewsSummary.Width = wbrPanel1.Width
            wbrNewsSummary.Height = wbrPanel1.Height
            wbrNhScrollBar1.Value = 0
            wbrNvScrollBar1.Value = 0
            If isUrl Then
                wbrNewsSummary.Navigate(htmlText)
            Else
                wbrNewsSummary.Document.Body.InnerHtml = htmlText
                ' Scrollbars are recalculated only for HTML stories; a navigated URL keeps the
                ' panel-sized browser.
                SetScrollBarSettings()
            End If

        End If

    End Sub

    Private Sub SetScrollBarSettings()

        'set the panel height to the client area height
        If wbrNewsSummary.Height < wbrNewsSummary.Document.Body.ScrollRectangle.Height Then
            wbrNewsSummary.Height = wbrNewsSummary.Document.Body.ScrollRectangle.Height
        End If

        ' The scrollbar maximum is the part of the content that doesn't fit. For example, content
        ' 900 high in a panel 600 high gives a maximum of 300 and an enabled bar; content that
        ' fits gives 0 and a disabled bar.
        wbrNvScrollBar1.Maximum = wbrNewsSummary.Height - wbrPanel1.Height
        wbrNvScrollBar1.Enabled = wbrNvScrollBar1.Maximum > 0

        'set the panel width to the client area Width
        If wbrNewsSummary.Width < wbrNewsSummary.Document.Body.ScrollRectangle.Width Then
            wbrNewsSummary.Width = wbrNewsSummary.Document.Body.ScrollRectangle.Width
        End If

        ' When the horizontal overflow is 0, the horizontal bar is hidden and the inner panel may
        ' take the outer panel's full height. Otherwise the inner panel is kept at most 2 pixels
        ' plus the bar height shorter than the outer panel: a 500-high outer panel and a 17-high
        ' bar give at most 481.
        wbrNhScrollBar1.Maximum = wbrNewsSummary.Width - wbrPanel1.Width

        'hscroll visibilty
        If wbrNhScrollBar1.Maximum = 0 Then
            wbrNhScrollBar1.Visible = False

            'when newssummary is contained to one page
            If wbrPanel1.Height < wbrPanel2.Height Then wbrPanel1.Height = wbrPanel2.Height
        Else
            wbrNhScrollBar1.Visible = True

            'when newssummary is contained to many pages
            If wbrPanel1.Height > wbrPanel2.Height - wbrNhScrollBar1.Height - 2 Then wbrPanel1.Height = wbrPanel2.Height - wbrNhScrollBar1.Height - 2

        End If


    End Sub


    Private Sub PanelClosing(ByVal sender As Object, ByVal e As PanelEventArgs) Handles PanelNewsStory.Closed,
        PanelNewsHeadlines.Closed, PanelCharts.Closed, NDockingPanelDone.Closed, NDockingPanelOrders.Closed,
        NDockingPanelPosition.Closed, NDockingPaneLeverage.Closed, NDockingPanelAlerts.Closed, NDockingPanelClosedPosition.Closed,
         NDockingPanelSummary.Closed, NDockingPanelAccount.Closed

        ' A closed panel always unchecks its menu item.
        HandlePanelDockStateChange(sender, False)

    End Sub
    Private Sub PanelVisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PanelNewsStory.VisibleChanged,
        PanelNewsHeadlines.VisibleChanged, PanelCharts.VisibleChanged, NDockingPanelDone.VisibleChanged, NDockingPanelOrders.VisibleChanged,
        NDockingPanelPosition.VisibleChanged, NDockingPaneLeverage.VisibleChanged, NDockingPanelAlerts.VisibleChanged, NDockingPanelClosedPosition.VisibleChanged,
        NDockingPanelSummary.VisibleChanged, NDockingPanelAccount.VisibleChanged

        ' Any visibility change passes True, so only the Closed handler above unchecks a menu
        ' item.
        HandlePanelDockStateChange(sender, True)

    End Sub
    Private Sub HandleChartActivated()

        ' The chart toolbar is initialized only while the chart view is checked.
        If ChartToolStripMenuItem.Checked = True Then

            ClsGlobalConfig.ChartContainer.InitializeToolBar()

        End If
    End Sub
    Private Function GetViews() As UInt32
        ' Each checked view adds its own flag value, with news story as 1 and headlines as 4. With
        ' only those two checked the result is 5, since Convert.ToUInt16 turns True into 1 and
        ' False into 0.
        Dim views As UInt32 = 0

        views += Convert.ToUInt16(newsStoryMenuItem.Checked) * 1UI
        views += Convert.ToUInt16(NewsHeadlinesMenuItem.Checked) * 4UI
        views += Convert.ToUInt16(ChartToolStripMenuItem.Checked) * CHART_PANEL
        views += Convert.ToUInt16(AccountMenuItem.Checked) * ACCOUNT_INFO_PANEL
        views += Convert.ToUInt16(positionsMenuItem.Checked) * POSITIONS_PANEL
        views += Convert.ToUInt16(doneOrdersMenuItem.Checked) * DONE_ORDERS_PANEL
        views += Convert.ToUInt16(AlertsMenuItem.Checked) * ALERTS_PANEL
        views += Convert.ToUInt16(ordersMenuItem.Checked) * ORDERS_PANEL
        views += Convert.ToUInt16(ClosedPositionsMenuItem.Checked) * CLOSED_POSITIONS_PANEL
        views += Convert.ToUInt16(SummaryMenuItem.Checked) * SUMMARY_PANEL

        Return views
    End Function
    Private Sub HandlePanelDockStateChange(sender As Object, isvisible As Boolean)

        If sender Is PanelNewsStory Then
            newsStoryMenuItem.Checked = isvisible
        ElseIf sender Is PanelNewsHeadlines Then
            NewsHeadlinesMenuItem.Checked = isvisible
        ElseIf sender Is PanelCharts Then
            ' The chart panel also enables or disables the chart toolbar, and passes its checked
            ' state on to the instrument model manager. A sender that matches no listed panel
            ' changes nothing.
            ChartToolStripMenuItem.Checked = isvisible
            ClsGlobalConfig.ChartContainer.ToolBarEnabled = isvisible
            ClsGlobalConfig.InstrumentModelManager.ViewChartChecked = ChartToolStripMenuItem.Checked

        ElseIf sender Is NDockingPanelPosition Then

            positionsMenuItem.Checked = isvisible
        ElseIf sender Is NDockingPanelOrders Then
            ordersMenuItem.Checked = isvisible
        ElseIf sender Is NDockingPanelAccount Then
            AccountMenuItem.Checked = isvisible
        ElseIf sender Is NDockingPanelAlerts Then
            AlertsMenuItem.Checked = isvisible
        ElseIf sender Is NDockingPaneLeverage Then
            LeverageMenuItem.Checked = isvisible
        ElseIf sender Is NDockingPanelClosedPosition Then
            ClosedPositionsMenuItem.Checked = isvisible
        ElseIf sender Is NDockingPanelDone Then
            doneOrdersMenuItem.Checked = isvisible

        ElseIf sender Is NDockingPanelSummary Then
            SummaryMenuItem.Checked = isvisible
        End If
    End Sub


    Private Sub DownloadTradesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As CommandEventArgs) Handles DownloadTradesToolStripMenuItem1.Click,
        NCommandDownloadTrades.Click
        ' Each report kind keeps one window in a field. It is brought to the front only while
        ' visible; a hidden or closed one is replaced by a new FrmReports of that kind.
        If _dt IsNot Nothing AndAlso _dt.Visible Then
            _dt.BringToFront()

        Else
            _dt = New FrmReports(Foundation.StmtType.DownloadTrades)
            _dt.Show()
        End If
    End Sub
    Private Sub AccountInformationToolStripMenuItem_Click2(ByVal sender As System.Object, ByVal e As CommandEventArgs) Handles AccountInformationToolStripMenuItem.Click,
        AccountInformationToolStripMenuItem2.Click, NCommand2.Click
        If _accountInfo IsNot Nothing AndAlso _accountInfo.Visible Then
            _accountInfo.BringToFront()

        Else
            ' The account and statement reports are given the active client's account ID before
            ' Show; the download-trades report is not.
            _accountInfo = New FrmReports(Foundation.StmtType.AccountInfo)
            _accountInfo.AccountID = InitializeApp.ActiveClient().AccountDetails.accountID
            _accountInfo.Show()
        End If
    End Sub
    Private Sub CustomerStatementToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As CommandEventArgs) Handles CustomerStatementToolStripMenuItem3.Click,
        NCommandCustomerStatement.Click
        If _custStat IsNot Nothing AndAlso _custStat.Visible Then
            _custStat.BringToFront()

        Else
            _custStat = New FrmReports(Foundation.StmtType.CustStatement)
            _custStat.AccountID = InitializeApp.ActiveClient().AccountDetails.accountID
            _custStat.Show()
        End If
    End Sub
    Private Sub OrdersHistoryReportToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As CommandEventArgs) Handles OrdersHistoryReportToolStripMenuItem4.Click,
        NCommandOrdersHistory.Click
        If _orderHistoryRpt IsNot Nothing AndAlso _orderHistoryRpt.Visible Then
            _orderHistoryRpt.BringToFront()

        Else
            _orderHistoryRpt = New FrmReports(Foundation.StmtType.OrdersHistory)
            _orderHistoryRpt.AccountID = InitializeApp.ActiveClient().AccountDetails.accountID
            _orderHistoryRpt.Show()
        End If
    End Sub

    Private Sub SetMarginToolTip()

        ' Each active threshold adds a 25-pixel band, so the tooltip image is 0, 25 or 50 pixels
        ' high. A height of 0 means no bitmap or Graphics is created.
        Dim buttonImageHeight As Integer = Nothing
        Dim liquidateNow As Boolean

        Dim liquidToolTipRectangleF As New Rectangle

        liquidToolTipRectangleF.X = 0
        liquidToolTipRectangleF.Y = 5
        liquidToolTipRectangleF.Width = 10

        Dim pTr As TradeBaseClasses.PositionTracker = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker

        ' A threshold counts as active when its percent differs from -1000.
        If -1000 <> pTr.LiquidatePercent Then
            buttonImageHeight = 25
            liquidateNow = True
        End If

        Dim selloutNow As Boolean
        If -1000 <> pTr.SelloutPercent Then
            buttonImageHeight += 25
            selloutNow = True
        End If

        Dim bitmap As Bitmap = Nothing
        Dim g As Graphics = Nothing
        If buttonImageHeight > 0 Then

            'Create graphic element to mark button
            bitmap = New Bitmap(14, buttonImageHeight, Imaging.PixelFormat.Format32bppArgb)
            g = Graphics.FromImage(bitmap)

        End If

        ' The percents are shown as their complement: a LiquidatePercent of 0.25 gives 75 in the
        ' message.
        Dim liquidatePer As Double = (1 - pTr.LiquidatePercent) * 100
        Dim selloutPer As Double = (1 - pTr.SelloutPercent) * 100

        Dim brush As SolidBrush
        Dim labelText As String = String.Empty

        'When Liquidation occurs
        If liquidateNow Then
            brush = New SolidBrush(Utilities.Utils.MarginLiquidateColorBG)

            labelText = String.Format(My.Resources.liquidateOnly, liquidatePer) & "<br/>"

            liquidToolTipRectangleF.Height = 25
            g.FillRectangle(brush, liquidToolTipRectangleF)
            brush.Dispose()
        End If

        'When Sell out occurs
        If selloutNow Then


            ' The sellout band is drawn below the previous band's rectangle, and its line is added
            ' to any liquidation text. When neither threshold is active, _selloutInfo ends up
            ' empty.
            labelText = String.Format(labelText & My.Resources.sellout & " " & My.Resources.willoccur & " {0}%", selloutPer) & "<br/>"
            liquidToolTipRectangleF.X = 0
            liquidToolTipRectangleF.Y = liquidToolTipRectangleF.Height + liquidToolTipRectangleF.Y
            liquidToolTipRectangleF.Height += 25
            brush = New SolidBrush(Utilities.Utils.MarginSelloutColorBG)
            g.FillRectangle(brush, liquidToolTipRectangleF)
            brush.Dispose()
        End If

        _selloutInfo = labelText

        If g IsNot Nothing Then g.Dispose()
        ' The new image is set before the old one is disposed, and the old one is disposed only if
        ' it is a different object. The image size uses half the bitmap height, so 50 pixels
        ' becomes 25.
        Dim oldImage As Image = NTooltip1.Content.Image
        NTooltip1.Content.Image = bitmap
        If oldImage IsNot Nothing AndAlso oldImage IsNot bitmap Then oldImage.Dispose()
        NTooltip1.Content.ImageSize = New Nevron.GraphicsCore.NSize(liquidToolTipRectangleF.Width, buttonImageHeight \ 2)
        NTooltip1.Content.ImageTextRelation = CType(2, ImageTextRelation)

    End Sub


    Private Sub AccountInformationToolStripMenuItem_Click(sender As Object, e As CommandEventArgs) Handles AccountInformationToolStripMenuItem.Click

        ' AccountInformationToolStripMenuItem.Click is also handled by
        ' AccountInformationToolStripMenuItem_Click2, so one click both opens the account report
        ' and toggles this check mark.
        AccountInformationToolStripMenuItem.Checked = Not AccountInformationToolStripMenuItem.Checked

    End Sub

    Private Shared Sub CreateAlertToolStripMenuItem_Click(sender As Object, e As CommandEventArgs) Handles CreateAlertToolStripMenuItem.Click
        ClsGlobalConfig.AlertManager.ShowAlertForm()
    End Sub

    Private Sub AddChartHolderIcons()

        Dim cdr As New CustomDockingRenderer

        ' Every call adds another click handler and four more caption buttons, and makes a
        ' CustomDockingRenderer the docking manager's renderer.
        AddHandler PanelCharts.CaptionButtonClicked, AddressOf GridCaptionButtonClick
        PanelCharts.Caption.Buttons.Add(New NCaptionButton(DockCommands.WindowsTileDropDown))
        PanelCharts.Caption.Buttons.Add(New NCaptionButton(DockCommands.WindowsArrangeHorizontal))
        PanelCharts.Caption.Buttons.Add(New NCaptionButton(DockCommands.WindowsArrangeVertical))
        PanelCharts.Caption.Buttons.Add(New NCaptionButton(DockCommands.WindowsCascade))

        dmgMain.Renderer = cdr

    End Sub

    Private Sub AddIntrumentPanelIcons()

        ' The caption buttons shrink or enlarge the instrument panel through
        ' InstrumentPanelCaptionButtonClick; each call adds another handler and two more buttons.
        AddHandler PanelInstrumentPanel.CaptionButtonClicked, AddressOf InstrumentPanelCaptionButtonClick
        PanelInstrumentPanel.Caption.Buttons.Add(New NCaptionButton(DockCommands.ReduceMDIInstrumentPanelSize))
        PanelInstrumentPanel.Caption.Buttons.Add(New NCaptionButton(DockCommands.IncreaseMDIInstrumentPanelSize))

    End Sub

    Private Sub OnForceLogout(s As String)
        ' The forcing-close flag is set before the disposal check and before the call is
        ' marshaled, so it is set even when the form is already closing.
        _forcingClose = True
        If Me.Disposing Or Me.IsDisposed Then Return

        If ClsGlobalConfig.DelegateForm.InvokeRequired Then

            Dim d As New forceLogoutEventDelegate(AddressOf OnForceLogout)
            ClsGlobalConfig.DelegateForm.Invoke(d, New Object() {s})

        Else
            ' The message box is chosen by code substrings, checked in this order: EC1, then EC2
            ' or the expired-session text, then LEC4. Any other reason closes the form without a
            ' message.
            If s.Contains("EC1") Then
                MessageBox.Show(My.Resources.replacedbynewsession,
                            My.Resources.sessionclosing, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf s.Contains("EC2") OrElse s.Contains("expiredInvalidSessioncurrenex") Then
                MessageBox.Show(My.Resources.sessiontimedout,
                            My.Resources.sessionclosing, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf s.Contains("LEC4") Then
                MessageBox.Show(My.Resources.fixreconnectlimitreached,
                        My.Resources.sessionclosing, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


            Me.Close()

        End If


    End Sub

    Private Sub GridCaptionButtonClick(sender As Object, e As CaptionEventArgs)

        ' Only IDs from WindowsTileDropDown through WindowsCascade are accepted, and the clicked
        ' ID becomes the chart container's alignment, so these DockCommands values must stay
        ' contiguous.
        If e.ClickedID >= DockCommands.WindowsTileDropDown AndAlso e.ClickedID <= DockCommands.WindowsCascade Then

            _chartContainer.Alignment = e.ClickedID

        End If

    End Sub

    Private Shared Sub InstrumentPanelCaptionButtonClick(sender As Object, e As CaptionEventArgs)
        ' The reduce button passes "-" and the increase button passes "+" to SetCurrencyPanelSize;
        ' any other caption button is ignored.
        Select Case e.ClickedID
            Case DockCommands.ReduceMDIInstrumentPanelSize
                SetCurrencyPanelSize("-")

            Case DockCommands.IncreaseMDIInstrumentPanelSize
                SetCurrencyPanelSize("+")
        End Select


    End Sub



End Class
