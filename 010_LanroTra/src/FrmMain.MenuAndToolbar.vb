Imports System.Text
Imports Nevron.UI.WinForm.Controls
Imports DbData
Imports TradeBaseClasses
Imports Utilities
Imports Utilities.WhiteLabelSupport
Imports Utilities.Utils
Imports Processing
Imports Foundation
Imports OurForms

Partial Public Class FrmMain
    Inherits BaseForm
#Region "Menu Item Processing"
    ''' <summary>
    ''' Web trader mode shows the one-click command as a plain label with no drop-down and no arrow.
    ''' Every other mode shows it as a button whose arrow follows the image state and which never
    ''' opens a drop-down.
    ''' </summary>
    Private Sub SetOneClickButton()
        If ClsGlobalConfig.Mode = UserModeType.Type_WebTrader Then
            ' mode buttons
            NCmdOneClick.Properties.DropDownBehavior = DropDownBehavior.None
            NCmdOneClick.Properties.ShowArrowStyle = ShowArrowStyle.Never
            NCmdOneClick.Properties.Style = CommandStyle.Label
        Else
            NCmdOneClick.Properties.DropDownBehavior = DropDownBehavior.NeverOpenDropDown
            NCmdOneClick.Properties.ShowArrowStyle = ShowArrowStyle.ImageStateDependent
            NCmdOneClick.Properties.Style = CommandStyle.Button
        End If
    End Sub
    ''' <summary>
    ''' Show the about box
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles AboutToolStripMenuItem.Click
        ' Single-instance pattern: the field holds the open about box, and AboutClosed sets it
        ' back to Nothing. A later click then builds a new form instead of touching a disposed
        ' one.
        If _frmAbout Is Nothing Then
            _frmAbout = New frmAbout
            _frmAbout.Show()
            AddHandler _frmAbout.FormClosed, AddressOf AboutClosed
        Else
            _frmAbout.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Same single-instance pattern as the about box, using _frmKeyBoardTrading and
    ''' KeyBoardTradingClosed.
    ''' </summary>
    Private Sub NCommandKeyboardTrading_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NCommandKeyboardTrading.Click
        If _frmKeyBoardTrading Is Nothing Then
            _frmKeyBoardTrading = New frmKeyboardTrading
            _frmKeyBoardTrading.Show()
            AddHandler _frmKeyBoardTrading.FormClosed, AddressOf KeyBoardTradingClosed
        Else
            _frmKeyBoardTrading.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Don't let the user keep two or more keyboard trading forms open; so that when it closes, set
    ''' the variable to nothing
    ''' </summary>
    ''' <param name="sender">Not used</param>
    ''' <param name="e">Not Used</param>
    Private Sub KeyBoardTradingClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        _frmKeyBoardTrading = Nothing
    End Sub


    ''' <summary>
    ''' Don't let the user keep two or more aboutboxes open; so that when it closes, set
    ''' the variable to nothing
    ''' </summary>
    ''' <param name="sender">Not used</param>
    ''' <param name="e">Not Used</param>
    Private Sub AboutClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        _frmAbout = Nothing
    End Sub


    ''' <summary>
    ''' Load a template that user selected on either menubar selection or toolbar selection
    ''' </summary>
    ''' <remarks>Attached to the menu item's 'Click' method</remarks>
    Private Sub LoadTemplates_DropDownItemClicked(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        ' The Tag holds the description string that AddLoadTemplateCommand stored. That string is
        ' what gets applied as the active chart's Template.
        If e.Command.Properties.Tag IsNot Nothing Then
            ClsGlobalConfig.ChartContainer.ActiveChart.Template = e.Command.Properties.Tag.ToString()
        Else
            logger.AddLine(logger.MessageType.Type_Error, "LoadTemplate: Empty template")
        End If
    End Sub

    ''' <summary>
    ''' Allow the user to load a template selection from a context menu (toolstrip version)
    ''' </summary>
    ''' <remarks>
    ''' Attached to the context menu's 'Click' method
    ''' </remarks>
    Private Shared Sub LoadTemplates_DropDownItemClicked_context(ByVal sender As Object, ByVal e As EventArgs)
        ' Context-menu twin of the toolbar handler: the sender's Tag, which holds the description,
        ' becomes the active chart's Template.
        If sender IsNot Nothing Then
            ClsGlobalConfig.ChartContainer.ActiveChart.Template = (CType(sender, ToolStripMenuItem)).Tag.ToString
        Else
            logger.AddLine(logger.MessageType.Type_Error, "LoadTemplate: Empty template")
        End If
    End Sub

    ''' <summary>
    ''' Called through TemplateSavedEvent of the save form. If a toolbar command already has this
    ''' template's text, only its Tag and that of the context-menu entry are replaced. Otherwise
    ''' new toolbar and context-menu entries are added.
    ''' </summary>
    Private Sub TemplateSaved(ByVal template As String, ByVal description As String)
        ' update existing ctrl if already exists , otherwise build separate ctrl
        For Each item As NCommand In btnLoadTemplate1.Commands
            If item.Properties.Text = template Then
                item.Properties.Text = template
                item.Properties.Tag = description
                _ctxLoadTemplate.DropDownItems(template).Tag = description
                Exit Sub
            End If
        Next

        AddLoadTemplateCommand(template, description)
    End Sub

    Private Sub TemplateDeleted(ByVal name As String)
        ' Context-menu items are looked up by Name, which AddLoadTemplateCommand set to the
        ' template name. Toolbar commands are matched by their text below.
        _ctxLoadTemplate.DropDownItems.Remove(_ctxLoadTemplate.DropDownItems(name))
        Dim indx As Integer = -1
        For i As Integer = 0 To btnLoadTemplate1.Commands.Count - 1
            If btnLoadTemplate1.Commands(i).Properties.Text = name Then
                indx = i
                Exit For
            End If
        Next
        ' An index of -1 means no toolbar command had this name, so nothing is removed.
        If indx >= 0 Then
            btnLoadTemplate1.Commands.RemoveAt(indx)
        End If

        ' Once the context menu has no templates left, the toolbar drop-down stops opening.
        ' AddLoadTemplateCommand turns it back on when a template is added.
        If _ctxLoadTemplate.DropDownItems.Count = 0 Then

            btnLoadTemplate1.Properties.DropDownBehavior = DropDownBehavior.NeverOpenDropDown
        End If
    End Sub

    ''' <summary>
    ''' Each template gets two entries that are kept in step, a toolbar NCommand and a context-menu
    ''' item. Both carry the name as text and the description as Tag. Adding any entry forces the
    ''' toolbar drop-down to open.
    ''' </summary>
    Private Sub AddLoadTemplateCommand(ByVal name As String, ByVal description As String)
        btnLoadTemplate1.Properties.DropDownBehavior = DropDownBehavior.AlwaysOpenDropDown
        ' toolbar version
        Dim cmd As New NCommand
        AddHandler cmd.Click, AddressOf LoadTemplates_DropDownItemClicked
        cmd.Properties.Text = name
        cmd.Properties.Tag = description
        btnLoadTemplate1.Commands.Add(cmd)

        ' context menu version
        Dim tsItem As New ToolStripMenuItem(name)
        AddHandler tsItem.Click, AddressOf LoadTemplates_DropDownItemClicked_context
        tsItem.Tag = description
        tsItem.Name = name
        _ctxLoadTemplate.DropDownItems.Add(tsItem)
    End Sub


    ''' <summary>
    ''' Load in the layout templates
    ''' </summary>
    Public Sub LoadTemplates()
        ' Only the toolbar commands are cleared before the list is rebuilt from the templates
        ' table.
        btnLoadTemplate1.Commands.Clear()
        ' ToList runs the query at once, so every stored template row is read before any command
        ' is built.
        Dim templateList As IList(Of DB_templates) = WhiteLabelSupport.o_dbaccess.DbContext.DB_templates.ToList()
        For Each template As DB_templates In templateList
            ' Rows with a null or empty name are skipped here and also in LoadTemplateForm.
            If Not String.IsNullOrEmpty(template.name) Then
                AddLoadTemplateCommand(template.name, template.description)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Show the form that will allow user to save a template.
    ''' </summary>
    ''' <param name="sender">Not used</param>
    ''' <param name="e">Not used</param>
    Private Sub SaveTemplates_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles btnSaveTemplate1.Click
        ' LoadTemplateForm creates the form or brings it to the front. Only then are the mode and
        ' title set, so the title set inside LoadTemplateForm is always replaced here.
        LoadTemplateForm()
        _frmSaveTemplate.SubmitMode = OurControls.Saver.mode.SAVE
        _frmSaveTemplate.Text = My.Resources.savetemplatetooltip
    End Sub

    ''' <summary>
    ''' Show the form that will allow user to delete a template.
    ''' </summary>
    ''' <param name="sender">Not used</param>
    ''' <param name="e">Not used</param>
    Private Sub DeleteTemplates_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelTemplate.Click
        ' Same sequence as saving, but the shared form is switched to delete mode. One
        ' frmSaveTemplate instance serves both modes.
        LoadTemplateForm()
        _frmSaveTemplate.SubmitMode = OurControls.Saver.mode.DELETE
        _frmSaveTemplate.Text = My.Resources.deletetemplatetooltip
    End Sub


    Private Sub SaveTemplates_ContextClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The context-menu wrappers pass Nothing because the target handlers never read their
        ' arguments.
        SaveTemplates_Click(Nothing, Nothing)
    End Sub


    Private Sub DeleteTemplates_ContextClick(ByVal sender As Object, ByVal e As EventArgs)
        DeleteTemplates_Click(Nothing, Nothing)
    End Sub

    Private Sub LoadTemplateForm()
        ' The save/delete form is created once. Its closed, saved and deleted events are wired at
        ' creation, so TemplateSaved and TemplateDeleted keep both template menus in step with
        ' what the form does.
        If _frmSaveTemplate Is Nothing Then
            _frmSaveTemplate = New frmSaveTemplate
            _frmSaveTemplate.Text = My.Resources.savetemplatetooltip
            _frmSaveTemplate.Show()
            AddHandler _frmSaveTemplate.FormClosed, AddressOf SaveTemplatesClosed
            AddHandler _frmSaveTemplate.TemplateSavedEvent, AddressOf TemplateSaved

            AddHandler _frmSaveTemplate.TemplateDeletedEvent, AddressOf TemplateDeleted
        Else
            _frmSaveTemplate.BringToFront()
        End If
        ' Runs on every call, for a new or an existing form, and adds each non-empty template name
        ' from the database to the form.
        Dim templateList As IList(Of DB_templates) = WhiteLabelSupport.o_dbaccess.DbContext.DB_templates.ToList()
        For Each template As DB_templates In templateList
            If Not String.IsNullOrEmpty(template.name) Then
                _frmSaveTemplate.AddItem(template.name)
            End If
        Next

    End Sub


#End Region


#Region "Toolbar"
    ''' <summary>
    ''' Called when one of the combo menu items is clicked; used to 
    ''' lock/unlock panels, activate VS style docking hints
    ''' </summary>
    Private Sub locklayout_DropDownItemClicked_context(ByVal sender As Object, ByVal e As EventArgs) Handles LockLayoutToolStripMenuItem.Click
        ' The result depends only on the ImmovablePanels white-label flag, not on the current
        ' check state. A set flag unlocks the layout; an unset flag locks it.
        If WhiteLabelBoolean(DataBaseItem.LAYOUTS_LOCKED) Then
            ChangeDockingProperties(False)
        Else
            ChangeDockingProperties(True)
        End If
    End Sub

    ''' <summary>
    ''' Applies one lock value to both the docking layout manager and the chart container. The menu
    ''' check is then copied from the layout manager so the two agree.
    ''' </summary>
    Private Sub ChangeDockingProperties(ByVal lock As Boolean)
        _layoutMgr.Locked = lock
        ClsGlobalConfig.ChartContainer.Locked = lock
        LockLayoutToolStripMenuItem.Checked = _layoutMgr.Locked
    End Sub

    Public Property LayoutLocked() As Boolean
        Get
            ' The getter reports the menu check state. The setter changes the check and the
            ' client-selector panel but not _layoutMgr.
            Return LockLayoutToolStripMenuItem.Checked
        End Get
        Set(ByVal value As Boolean)
            LockLayoutToolStripMenuItem.Checked = value
            ' set lock on all panels
            ChangePanelsAttributes(NDockingPanelClientSelector, False)
        End Set
    End Property

    Private Property ThemeName() As String
        Get
            Return (WhiteLabelSupport.ThemeName)
        End Get
        Set(ByVal value As String)
            ' Stores the new theme in memory and also persists it as the white-label SkinName
            ' value.
            WhiteLabelSupport.ThemeName = value
            WhiteLabelString(WhiteLabelSupport.DataBaseItem.THEME, Nothing) = value
        End Set
    End Property


    ''' <summary>
    ''' Rebuilds the ticker table from scratch. There is one row per comma-separated symbol in the
    ''' Stocks white-label string, then one extra blank row. For example, "A,B" gives two managed
    ''' rows plus the blank one.
    ''' </summary>
    Private Sub LoadStocks()
        Try
            TableLayoutPanel3.Controls.Clear()
            TableLayoutPanel3.RowStyles.Clear()
            Dim stocks As String = WhiteLabelSupport.WhiteLabelString(Utilities.WhiteLabelSupport.WhiteLabelItem.Stocks, "")

            Dim sa As String() = stocks.Split(","c)
            Dim stockItem As StockItem

            For Each s As String In sa
                ' AddStockItem registers the symbol with the manager. That lets ProcessStockQuote
                ' find the item later by its symbol.
                stockItem = ClsGlobalConfig.StockItemMgr.AddStockItem(s)
                TableLayoutPanel3.RowStyles.Add(New RowStyle)
                TableLayoutPanel3.Controls.Add(stockItem.StockCtrl)
                stockItem.StockCtrl.Dock = DockStyle.Fill
            Next

            ' The trailing blank item is created directly rather than through the manager. Its ID
            ' equals the manager's Count at this point, the next index after the loaded symbols.
            stockItem = New StockItem
            stockItem.ID = ClsGlobalConfig.StockItemMgr.Count
            stockItem.Symbol = ""

            TableLayoutPanel3.RowStyles.Add(New RowStyle)
            TableLayoutPanel3.Controls.Add(stockItem.StockCtrl)
            stockItem.StockCtrl.Dock = DockStyle.Fill
        Catch ex As Exception
            ' A failure partway through is only logged, so the table may hold just the rows added
            ' before the exception.
            logger.AddLine(logger.MessageType.Type_Error, "Exception in frmMain/LoadStocks: " _
                           + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Process incoming stock quote report
    ''' </summary>
    ''' <param name="stockDict">containing data</param>
    Private Sub ProcessStockQuote(ByVal stockDict As Dictionary(Of String, IList(Of String)))
        ' Handle Invokes
        If InvokeRequired Then
            ' Quotes can arrive off the UI thread. BeginInvoke re-queues this call onto the UI
            ' thread without blocking the caller, and the early return stops the rest from running
            ' on the wrong thread.
            Dim deleg As New ReceivedStockQuoteDel(AddressOf ProcessStockQuote)
            BeginInvoke(deleg, New Object() {stockDict})
            Return
        End If

        ' Each value list is positional: 0 = price, 1 = change, 2 = percent change, 3 = name, so
        ' it must hold at least four entries. Symbols the manager does not know are ignored.
        For Each item As KeyValuePair(Of String, IList(Of String)) In stockDict
            Dim stp As StockItem = ClsGlobalConfig.StockItemMgr.GetStockItem(item.Key)
            If stp IsNot Nothing Then
                stp.Price = item.Value(0)
                stp.Change = item.Value(1)
                stp.PercentChange = item.Value(2)
                stp.StockName = item.Value(3)
            End If
        Next
    End Sub

#End Region

    Public Sub InitializeGrids()

        ' Handlers are attached before any grid is built. After that, each grid is bound to its
        ' docking panel.
        ClsGlobalConfig.GridManager.AddEventHandlers()

        ClsGlobalConfig.GridManager.BuildTradeDisplay(Me.OrdersGrid, Me.NDockingPanelOrders)
        ClsGlobalConfig.GridManager.BuildPositionDisplay(Me.PositionGrid, Me.NDockingPanelPosition)
        ClsGlobalConfig.GridManager.BuildClosedPositionsDisplay(Me.ClosedPositionGrid, Me.NDockingPanelClosedPosition)
        ClsGlobalConfig.GridManager.BuildSummaryDisplay(Me.summaryGrid, Me.NDockingPanelSummary)
        ClsGlobalConfig.GridManager.BuildUsersDisplay(Me.NDockingPanelClientSelector, Me.usergrid)
        ClsGlobalConfig.GridManager.BuildAlertDisplay(Me.alertGrid, Me.NDockingPanelAlerts)
        ClsGlobalConfig.GridManager.BuildDoneTradesDisplay(Me.DoneGrid)
        ' The leverage grid is built only when margin trading is on.
        If ClsGlobalConfig.UsingMargin Then
            ClsGlobalConfig.GridManager.BuildLeverageDisplay(Me.LeverageGrid)
        End If
        ClsGlobalConfig.GridManager.BuildAccountGrid(Me.accountgrid)
        _instrumentGridCtrl = New InstrumentGridCtrl(instrumentgrid)
    End Sub


    ''' <summary>
    ''' Negative availability is clamped to 0. When leveraged, the amount is scaled by the active
    ''' client's DefaultMarginRatio. For example, available 1000 with ratio 50 gives 50000, and
    ''' available -50 gives 0. Every call in this class passes False.
    ''' </summary>
    Private Shared Function AvailableForTrading(ByVal leveraged As Boolean, ByVal mi As MarginInfo) As Double
        Dim pt As PositionTracker = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker
        Dim available As Double = IIf(mi.available > 0, mi.available, 0)
        If leveraged Then
            available = available * pt.DefaultMarginRatio
        End If
        Return available
    End Function


    Private Sub UpdateStatusToolBar(ByVal user As Client, ByVal formattedvalue As String)
        Dim mi As MarginInfo = user.MarginInfo
        ' Money values use the currency pattern from AccountInformationChanged, which is the home
        ' currency symbol followed by that currency's formatter.
        tsslAccountValue.Text = My.Resources.frmmodelaccountinformationlblaccountvalue + ": " + _
                                    Format(mi.accountValue, formattedvalue)

        ' _usedMargin is already a whole percent, worked out in AccountInformationChanged.
        tssUsedMargin.Text = My.Resources.frmmodelstatusbarmargin + ": " + CStr(_usedMargin) + "%"

        tslAccountBalance.Text = My.Resources.frmmodelaccountinformationlblcashbalance + ":  " + _
                             Format(mi.accountBalance, formattedvalue)

        NStatusBarPanelAvailable.Text = My.Resources.availablefortrading + ": " + _
                                   Format(AvailableForTrading(False, mi), formattedvalue)

        ' set colors based upon alerts
        Dim newbgcolor As Color = Color.Transparent
        Dim newforecolor As Color = tsslAccountValue.ForeColor
        ' -1000 marks a level as not set, so that check is skipped. Each threshold is (1 -
        ' percent) * 100. For example, AlertPercent 0.3 gives 70, so a used margin of 75 turns on
        ' the alert colours.
        If user.PositionTracker.AlertPercent <> -1000.0# Then
            If _usedMargin >= (1 - user.PositionTracker.AlertPercent) * 100.0# Then
                newbgcolor = Utils.MarginAlertColorBG
                newforecolor = Utils.MarginAlertColorFG
            End If
        End If
        ' The checks run alert, then liquidate, then sellout. A later level that is met overwrites
        ' the colours of an earlier one.
        If user.PositionTracker.LiquidatePercent <> -1000.0# Then
            If _usedMargin >= (1 - user.PositionTracker.LiquidatePercent) * 100.0# Then
                newbgcolor = Utils.MarginLiquidateColorBG
                newforecolor = Utils.MarginLiquidateColorFG
            End If
        End If
        If user.PositionTracker.SelloutPercent <> -1000.0# Then
            If _usedMargin >= (1 - user.PositionTracker.SelloutPercent) * 100.0# Then
                newbgcolor = Utils.MarginSelloutColorBG
                newforecolor = Utils.MarginSelloutColorFG
            End If
        End If


            ' With no level met, the margin panel gets a transparent background and the account
            ' value's foreground colour.
            tssUsedMargin.BackColor = newbgcolor
            tssUsedMargin.ForeColor = newforecolor
    End Sub


    ''' <summary>
    ''' Process account information change - recalculate margin ratio
    ''' </summary>
    ''' <param name="forceupdate">Force the update</param>
    Private Sub AccountInformationChanged(ByVal forceupdate As Boolean, ByVal user As Client)
        ' Handle Invokes
        If InvokeRequired Then
            ' Invoke is synchronous, so the calling thread waits until the update has run on the
            ' UI thread.
            Dim d As New AccountInfoChangedDel(AddressOf AccountInformationChanged)
            Invoke(d, New Object() {forceupdate, user})
            Return
        End If

        ' Non-forced updates are throttled to one per second. A call within one second of the last
        ' accepted one is dropped. Forced calls always run and do not move the timestamp.
        If (Not forceupdate) Then
            If (Now < _lastMarginUpdate.AddSeconds(DISPLAY_THROTTLE_TIME)) Then
                Return
            End If
            _lastMarginUpdate = Now
        End If

        Dim usingmargin As Boolean = ClsGlobalConfig.UsingMargin

        _currentUserMarginInfo = user.MarginInfo
        Dim symbol As Char = user.HomeCurrencySymbol
        _currencyFormatPattern = symbol & GetFormatterForCurrency(user.HomeCurrency)

        ' Used margin is worked out as (1 - UsedMarginRatio) * 100, rounded half away from zero to
        ' a whole number. For example, a ratio of 0.255 gives 74.5, which rounds to 75.
        _usedMargin = Math.Round((1 - user.UsedMarginRatio) * 100, 0, MidpointRounding.AwayFromZero)

        ' When the logged-in client is an admin, the update for this user is passed to the client
        ' manager. The status bar changes only when the updated user is an admin too. Non-admin
        ' sessions refresh only when margin is in use.
        If (ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.Type_Admin) _
       Then

            ClsGlobalConfig.ClientManager.SendAccountUpdate(user)
            If (user.UserType = UserType.Type_Admin) Then
                UpdateStatusToolBar(user, _currencyFormatPattern)
            End If
        ElseIf usingmargin Then

            _updateMarginInfoLabelsTask.Execute()
            ' A ratio above 1 would give a negative percent, for example 1.2 gives -20, so in this
            ' branch the value is pinned to 100.
            If user.UsedMarginRatio > 1 Then
                _usedMargin = 100.0
            End If

            ' tell plugin that margin info changed
            For i As Integer = 0 To _pluginIdx - 1
                _plugInstance(i).SetMarginInfo(_currentUserMarginInfo)
            Next
            UpdateStatusToolBar(user, _currencyFormatPattern)
        End If

    End Sub


    Private Function UpdateMarginInfoLabels(ByVal currencyFormatPattern As String, ByVal info As MarginInfo) As Boolean

        If (lblMarginUnrealizedPL.InvokeRequired) Then
            ' Off the UI thread, the same call is queued on the label's thread with the same
            ' arguments, and True is returned at once. The labels then update later.
            lblMarginUnrealizedPL.BeginInvoke(New d(Of Boolean)(Function() UpdateMarginInfoLabels(currencyFormatPattern, info)))
            Return True
        End If

        ' The account value is written to two labels.
        lblMarginUnrealizedPL.Text = Format(info.unrealized, currencyFormatPattern)
        lblMarginAccountBalance.Text = Format(info.accountBalance, currencyFormatPattern)
        lblMarginAccountValue.Text = Format(info.accountValue, currencyFormatPattern)
        lblMarginAccountValue2.Text = Format(info.accountValue, currencyFormatPattern)
        lblUsedForMarginVal.Text = Format(info.used, currencyFormatPattern)
        ' Uses the unleveraged available amount, the same as the status bar figure.
        lblMarginAvailableToTrade.Text = Format(AvailableForTrading(False, info), currencyFormatPattern)
        Return True
    End Function

    Private Sub StatusBarMousedOver(ByVal sender As Object, ByVal args As EventArgs) Handles StatusStrip1.MouseEnter
        ' An already visible tooltip is left alone.
        If (NTooltip1.Visible) Then Return

        ' The mouse's screen X minus the form's left edge is tested against the used-margin
        ' panel's bounds. For example, a form at 100 and a mouse at 400 give 300, which lies
        ' inside a panel spanning 250 to 330, so the tooltip is built.
        Dim x As Integer = Me.Location.X
        Dim relloc As Integer = Control.MousePosition.X - x
        If (relloc < tssUsedMargin.Bounds.X) Then Return
        If (relloc > tssUsedMargin.Bounds.X + tssUsedMargin.Width) Then Return

        Dim sb As New StringBuilder
        ' The heading shows the used-margin percent. The body is the stored sellout text followed
        ' by the footer resource.
        sb.Append(String.Format(My.Resources.marginused, _usedMargin))
        sb.Append(Environment.NewLine)

        NTooltip1.SetTooltip(StatusStrip1)
        NTooltip1.Heading.Text = sb.ToString
        NTooltip1.Content.Text = _selloutInfo + My.Resources.okfooter

    End Sub


    Private Sub UpdateMarginStatusInfo()
        Dim accountID As String = InitializeApp.ActiveClient().Session.userID
        tslAccountID.Text = My.Resources.frmmodelstatusbaraccount + " " + accountID

        ' The last logon time is shown only when the engine has recorded one, with a GMT suffix.
        ' Otherwise the panel is blanked.
        If ClsGlobalConfig.QuickFixEngine.LastLogon.HasValue Then
            NStatusBarPanelLastLogon.Text = My.Resources.lastlogon + ": " + _
                                                    CStr(ClsGlobalConfig.QuickFixEngine.LastLogon) + " GMT"
        Else
            NStatusBarPanelLastLogon.Text = ""
        End If

        SetMarginToolTip()

    End Sub
    Public Function GetStartupPath() As String
        Return (Application.StartupPath)
    End Function


    ''' <summary>
    ''' Process signon and setup display
    ''' </summary>
    Private Sub OnFixLogonAndTradeSsnOpen()
        ' The disclaimer must be accepted before the connection's logon handling runs.
        ' ShowDisclaimer invokes synchronously, so this thread waits for the user's answer.
        ShowDisclaimer()
        ClsGlobalConfig.Connection.OnFixLogonAndTradeSsnOpen()
    End Sub

    ''' <summary>
    ''' Show the disclaimer box and then terminate if the user cancels; note that we
    ''' need to invoke this if it is from a QF engine signon; this thread is not likely
    ''' the GUI thread.
    ''' </summary>
    Private Sub ShowDisclaimer()
        ' Logon callbacks can arrive on an engine thread. Invoke moves the dialog to the delegate
        ' form's UI thread and blocks the caller until it closes.
        If (ClsGlobalConfig.DelegateForm.InvokeRequired) Then

            Dim d As New ShowDisclaimerDel(AddressOf ShowDisclaimer)
            ClsGlobalConfig.DelegateForm.Invoke(d)
            Return
        End If

        ' The disclaimer is looked up for the current UI culture, with en-US as the fallback when
        ' that text is empty.
        _disclaimer = WhiteLabelSupport.WhiteLabelString(My.Application.UICulture.Name, Utilities.WhiteLabelSupport.WhitelabelSection.disclaimerWL)
        If String.IsNullOrEmpty(_disclaimer) AndAlso _
            (Not My.Application.UICulture.Name.Equals("en-US")) Then
            _disclaimer = WhiteLabelSupport.WhiteLabelString("en-US", WhitelabelSection.disclaimerWL)
        End If
        ' Shown at most once per session and only when a text exists. Cancel closes the window and
        ' exits the application; OK sets the shown flag.
        If (Not _disclaimerShown) AndAlso (Not String.IsNullOrEmpty(_disclaimer)) Then
            If (MsgboxWait(My.Resources.disclaimerBody, vbSystemModal, My.Resources.disclaimer, _disclaimer) = DialogResult.Cancel) Then
                Me.Close()
                Application.Exit()
            Else
                _disclaimerShown = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The instrument comes from whichever docking panel is active: the instrument panel, position
    ''' grid, instrument grid or orders grid. A grid counts only with exactly one selected row. Only
    ''' the position grid also provides an id for the order form.
    ''' </summary>
    Private Sub KeyboardTrade(ByVal ordtype As Char, ByVal sd As QuickFixEngineConstants.SideType, Optional ByVal mode As ModeType = ModeType.Order)
        Dim cur As String = String.Empty, id As String = String.Empty
        Try
            If Me.dmgMain.ActivePanel Is PanelInstrumentPanel Then
                ' instruments
                If ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel IsNot Nothing Then
                    cur = ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel
                End If
            ElseIf Me.dmgMain.ActivePanel Is NDockingPanelPosition Then
                ' position
                If Me.PositionGrid.SelectedRows.Count = 1 Then
                    ' Grid cell keys are built by joining a column prefix from
                    ' ClsDisplayGridManager with a grid name.
                    cur = CType(PositionGrid.SelectedRows(0).Cells(ClsDisplayGridManager._CURRENCY + _PositionGrid.Name).Value, String)
                    id = CType(PositionGrid.SelectedRows(0).Cells(ClsDisplayGridManager._ID + _PositionGrid.Name).Value, String)
                End If
            ElseIf Me.dmgMain.ActivePanel Is PanelInstrumentGrid Then
                ' instruments
                If Me.instrumentgrid.SelectedRows.Count = 1 Then
                    cur = CType(instrumentgrid.SelectedRows(0).Cells(ClsDisplayGridManager._CURRENCY + instrumentgrid.Name).Value, String)
                End If
            ElseIf Me.dmgMain.ActivePanel Is NDockingPanelOrders Then
                ' orders
                If Me.OrdersGrid.SelectedRows.Count = 1 Then
                    ' Cancelling is handled only here, from the orders grid. After a confirm
                    ' prompt, the order is cancelled by its order id and row id. The method then
                    ' returns whether or not the user confirmed.
                    If mode = ModeType.CancelOrder Then
                        Dim idd As String = CType(OrdersGrid.SelectedRows(0).Cells(ClsDisplayGridManager._ID + "Orders").Value, String)
                        Dim ordid As String = CType(OrdersGrid.SelectedRows(0).Cells(ClsDisplayGridManager._ORDERID + "Orders").Value, String)
                        Dim ret As DialogResult = MsgboxWait(My.Resources.cancelorderprompt, MsgBoxStyle.OkCancel, My.Resources.cancelorder)
                        If ret = DialogResult.OK Then
                            ClsGlobalConfig.TradeManager.CancelOrder(ordid, idd)
                        End If
                        Return
                    Else
                        cur = CType(OrdersGrid.SelectedRows(0).Cells(ClsDisplayGridManager._CURRENCY + OrdersGrid.Name).Value, String)
                    End If
                End If
            End If
            ' Without a resolved instrument nothing happens.
            If Not String.IsNullOrEmpty(cur) Then
                Dim currencyModel As Processing.InstrumentModel = CType(ClsGlobalConfig.InstrumentModelManager.GetCurrency(cur), Processing.InstrumentModel)
                ' An order form that is already open for the instrument receives the keystroke.
                ' Otherwise a new form is built with the instrument's default amount and the
                ' requested mode, then shown.
                If (currencyModel.ActiveOrderForm IsNot Nothing) Then
                    currencyModel.ActiveOrderForm.KeyboardTrade(ordtype, sd)
                Else
                    Dim ordform As OrderFormHelper
                    Dim defaultamt As ULong = ClsGlobalConfig.InstrumentContainerPresenter.GetDefaultAmount(cur)
                    ordform = currencyModel.GetOrderForm(sd, id, defaultamt, mode)
                    ordform.ShowMe()
                End If
            End If
        Catch ex As Exception
            ' Any failure, such as a missing column or an unknown currency, is logged instead of
            ' being raised.
            logger.AddLine(logger.MessageType.Type_Error, "Exception in frmMain/keyboardtrade: " _
                           + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub

    Private Shared Sub HandleKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Return is marked handled. Every other key is left unhandled so normal processing goes
        ' on.
        If e.KeyCode = Keys.Return Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Shared Sub SelectGrid(ByVal g As DataGridView)
        ' An unselected grid with rows gets its first row selected before focusing. An empty grid
        ' is only focused.
        If g.SelectedRows.Count = 0 AndAlso g.Rows.Count > 0 Then
            g.Rows(0).Selected = True
        End If
        g.Focus()
    End Sub


End Class
