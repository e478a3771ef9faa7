Imports Nevron.Presentation.WinForm
Imports Nevron.UI
Imports Nevron.UI.WinForm.Controls
Imports System.Windows.Forms
Imports System.Diagnostics
Imports Foundation
Imports Foundation.Utils
Imports Processing
Imports Processing.ClsGlobalConfig
Imports DbData
Imports DbData.dbAccess
Imports Utilities
Imports Utilities.Utils
Imports Utilities.WhiteLabelSupport
Imports LanroTra.My.Resources
Partial Public Class FrmMain
    Inherits BaseForm
#Region "Events"

    ''' <summary>
    ''' Initializes a new "session" for the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeUser()
        ' Removing the handler before adding it keeps exactly one subscription, so calling
        ' InitializeUser again for a new session does not make AccountInformationChanged run twice
        ' for each account update.
        With ClsGlobalConfig.ClientManager.ActiveClient
            RemoveHandler .AccountInfoUpdatedEvent, AddressOf AccountInformationChanged
            AddHandler .AccountInfoUpdatedEvent, AddressOf AccountInformationChanged
        End With
        ' The trade table is emptied before ClientManager.InitializeUser runs, so rows from the
        ' previous session cannot mix with the new user's trades.
        GridManager.ClearTradeTable()
        ClsGlobalConfig.ClientManager.InitializeUser()
        ' The same remove-then-add pattern as above keeps OnPositionUpdate subscribed only once,
        ' however many times a session is started.
        RemoveHandler ClsGlobalConfig.QuickFixEngine.ReceivedPositionUpdateEvent, AddressOf OnPositionUpdate
        AddHandler ClsGlobalConfig.QuickFixEngine.ReceivedPositionUpdateEvent, AddressOf OnPositionUpdate

        'TabView is not needed in One Click Close
        If OneClickClose Then
            ' One-click-close clients get resetTabview(False); the other branch passes True only
            ' when multiple tab views are not allowed, and otherwise leaves the tab view as it is.
            resetTabview(False)
        Else
            If ClsGlobalConfig.ClientManager.ActiveClient.AllowMultipleTabViews = False Then
                resetTabview(True)
            End If
        End If
        ' Selector clients and cloned clients get no reports toolbar and no margin request. Their
        ' status bar is filled directly from the home currency symbol followed by the formatter
        ' text for that currency.
        If TypeOf ClsGlobalConfig.ClientManager.ActiveClient Is ClientSelector OrElse
            ClsGlobalConfig.ClientManager.ActiveClient.IsClone Then
            Me.NDockingToolbarReports.Enabled = False
            Dim str As String = ClsGlobalConfig.ClientManager.ActiveClient.HomeCurrencySymbol & Utilities.Utils.GetFormatterForCurrency(ClsGlobalConfig.ClientManager.ActiveClient.HomeCurrency)
            UpdateStatusToolBar(ClsGlobalConfig.ClientManager.ActiveClient, str)
        Else
            Me.NDockingToolbarReports.Enabled = True
            ' Margin clients ask for a trade summary and then push the current account values into
            ' the form at once, instead of waiting for the next AccountInfoUpdatedEvent.
            If UsingMargin Then
                InitializeApp.RequestTradeSummary()
                AccountInformationChanged(True, ClsGlobalConfig.ClientManager.ActiveClient)
            End If
        End If
        ' Selector info is refreshed and the selector is enabled on every session start.
        ' QuickFixDisconnected turns the selector off again.
        SetClientSelectorInfo()
        ClientSelectorEnabled = True
        UpdateMarginStatusInfo()
        ' Stocks load only when the white-label flag is set. The empty second argument is passed
        ' unchanged to WhiteLabelBoolean.
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelItem.ENABLE_STOCK_QUOTES, "") Then LoadStocks()
        GridManager.UpdateLeverageTable(False) ' update the leverage table
        'Allow ( or disable) change password
        EnableChangePassword()
        'Get trading mode
        SetTradeMode()
        'Show or hide the reports
        SetVisibilityOfReports()
        ' The account-ID-only layout moves the account grid into the account panel, filling it,
        ' and hides the funds and value boxes. It also turns the one-click command into a panel
        ' with a drop-down arrow that lists the four allocation groups.
        If ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.AccountIDOnly Then
            ' Show the account information grid
            Me.accountgrid.Visible = True
            Me.accountgrid.Dock = DockStyle.Fill
            Me.NuiPanelAccount.Controls.Add(accountgrid)
            'hide the availablefunds frame and the account panel 
            Me.gbxAvailableToTrade.Visible = False
            Me.gbxAccountvalue.Visible = False
            Me.ComboPositions.Visible = True
            Me.NRichTextLabelGroupBy.Visible = True
            ClsGlobalConfig.ClientManager.ActiveClient.ProcessAccountInfoChanges(True)
            NCmdOneClickDefault.Properties.Text = Resources.AllocationDefaultGroup
            NCmdOneClickGroup1.Properties.Text = Resources.AllocationGroup1
            NCmdOneClickGroup2.Properties.Text = Resources.AllocationGroup2
            NCmdOneClickGroup3.Properties.Text = Resources.AllocationGroup3
            NCmdOneClick.Properties.Style = CommandStyle.Panel
            NCmdOneClick.Properties.DropDownBehavior = DropDownBehavior.ArrowOnly
            NCmdOneClick.Properties.ShowArrowStyle = ShowArrowStyle.Normal
            ' The positions combo box is filled last, after it has been made visible.
            LoadComboPositionsBox() 'fill combo position box
        ElseIf ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.QueryOnly Then
            ' Hide the positions panel
            UIPanelMMPostions.Visible = False

        Else
            'dont show Oneclick
            NCmdOneClick.Properties.Text = String.Empty
            Me.ComboPositions.Visible = False
            Me.NRichTextLabelGroupBy.Visible = False
            Me.accountgrid.Visible = False
            Me.gbxAvailableToTrade.Visible = True
            Me.gbxAccountvalue.Visible = True
            NCmdOneClick.Properties.DropDownBehavior = DropDownBehavior.PopupMenuOnly
            NCmdOneClick.Properties.ShowArrowStyle = ShowArrowStyle.DontShow
            NCmdOneClick.Properties.Style = CommandStyle.ImageAndText
        End If
        ' Show lblInfoInUSD for USD clients when the white label allows it
        If (ClsGlobalConfig.InstrumentModelManager.HomeCurrency.Equals("USD") AndAlso WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelItem.ENABLE_USD_EQUIVALENT_WARNING, "")) AndAlso ClsGlobalConfig.ClientManager.ActiveClient.UserType <> UserType.AccountIDOnly Then
            lblInfoInUSD.Visible = True
        Else
            lblInfoInUSD.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Turns the docking manager's tab view of the panels on or off.
    ''' </summary>
    Private Sub resetTabview(ByVal tabbed As Boolean)
        dmgMain.DocumentStyle.DocumentViewEnabled = tabbed
    End Sub
    ''' <summary>
    ''' The theme menu is cleared and detached on every call, then rebuilt from the configured theme
    ''' names. It is put back at position 0 of the View menu only when there are at least two
    ''' themes, so with zero or one theme the menu stays hidden.
    ''' </summary>
    Private Sub LoadThemeEntries()
        ThemesMenuItem.Commands.Clear()
        ViewToolStripMenuItem.Commands.Remove(ThemesMenuItem)
        Dim themeList As List(Of String) = Configuration.GetThemeNames()
        ' A saved theme name that is no longer configured falls back to "Default" before the items
        ' are built. This lets the check in AddSubMenuItem mark a valid entry.
        If Not Configuration.GetThemeNames().Contains(ThemeName) Then
            ThemeName = "Default"
        End If
        If themeList.Count > 1 Then
            For Each tName As String In themeList
                AddSubMenuItem(tName)
            Next
            ViewToolStripMenuItem.Commands.Insert(0, ThemesMenuItem)
        End If
    End Sub

    Private Sub AddSubMenuItem(ByVal s As String)
        Dim newItem As New NCommand
        ' In debug mode each new item gets Ctrl plus a key code equal to 48 plus the number of
        ' items already present. The first theme gets 48 and the second 49. The check runs before
        ' Add, so at most ten items, with codes 48 to 57, get a shortcut.
        If ConfigurationService.Instance.IsDebugMode AndAlso ThemesMenuItem.Commands.Count <= 9 Then
            newItem.Properties.Shortcut = New NShortcut(ThemesMenuItem.Commands.Count + Keys.D0, Keys.Control)
        End If
        newItem.Properties.Text = s
        ThemesMenuItem.Commands.Add(newItem)
        AddHandler newItem.Click, AddressOf OnThemeItemClick
        ' Only the item whose text equals the current ThemeName starts checked. Theme entries are
        ' matched by their display text.
        If s = ThemeName Then
            newItem.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' The white-label palette goes onto both the main form and the separate chart container, along
    ''' with each one's docking manager. The DirectCast needs ChartContainer to be a BaseForm, and
    ''' throws InvalidCastException otherwise.
    ''' </summary>
    Private Sub ChangeFormsTheme()
        Me.FormPalette = WhiteLabelSupport.Palette
        Me.dmgMain.ApplyPalette(WhiteLabelSupport.Palette)
        DirectCast(Processing.ClsGlobalConfig.ChartContainer, BaseForm).FormPalette = WhiteLabelSupport.Palette
        Processing.ClsGlobalConfig.ChartContainer.DockingManager.ApplyPalette(WhiteLabelSupport.Palette)
    End Sub


    ''' <summary>
    ''' Every theme item is unchecked first, so only the clicked one stays checked. The menu then
    ''' behaves like a radio group.
    ''' </summary>
    Private Sub OnThemeItemClick(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        For Each c As NCommand In ThemesMenuItem.Commands
            c.Checked = False
        Next
        Dim cmd As NCommand = CType(sender, NCommand)
        cmd.Checked = True
        ' ThemeName is set from the clicked item's text before ChangeFormsTheme runs. Anything
        ' that reads it while the palette is applied sees the new name.
        ThemeName = cmd.Properties.Text
        ChangeFormsTheme()
        ' The attribute-changed notification is raised again so that views listening to it refresh
        ' under the new theme.
        AttributesModel.AttributeChanged(DataBaseItem.THEME.ToString)
    End Sub

    Public Overrides Sub LoadWhiteLabel()
        DisplayLogo(LocalStorageService.Instance.LogoPath)
        DownloadHelpFileToolStripMenuItem.Properties.Visible = Not WhiteLabelString(ThemeItem.HELP_FILE_NAME, WhitelabelSection.applicationWL) = String.Empty
        DownloadHelpFileToolStripMenuItem.Enabled = DownloadHelpFileToolStripMenuItem.Properties.Visible
        AttributesModel.AttributeChanged(DataBaseItem.THEME.ToString)

        ' The closed-position and cancelled-order grids take their cell colours straight from the
        ' palette, so they follow the white label along with the rest of the form.
        ClosedPositionGrid.DefaultCellStyle.BackColor = WhiteLabelSupport.Palette.ControlLight
        ClosedPositionGrid.DefaultCellStyle.ForeColor = WhiteLabelSupport.Palette.ControlText
        cancelOrders.DefaultCellStyle.BackColor = WhiteLabelSupport.Palette.ControlLight
        cancelOrders.DefaultCellStyle.ForeColor = WhiteLabelSupport.Palette.ControlText
    End Sub
    ''' <summary>
    ''' This signature matches ConnectionError, so the method can queue itself on the UI thread
    ''' through DelegateForm.Invoke.
    ''' </summary>
    Private Delegate Sub ConnectionErrorDel(ByVal msg As String, ByVal errorDetail As String)
    ' Handles the error event of the connection object
    Private Sub ConnectionError(ByVal msg As String, ByVal errorDetail As String)
        ' When called off the UI thread, the method re-invokes itself there. Invoke waits until
        ' that call finishes. On the UI thread, the detail is mapped to an error resource.
        ' Password problems open the change-password form, session errors are passed to the
        ' connection, and general errors update the login form or the status bar. Only
        ' account-disabled and invalid-credential errors reach the message box at the end.
        Try
            Dim conn As Connection = ClsGlobalConfig.Connection
            If DelegateForm.InvokeRequired Then
                Dim d As New ConnectionErrorDel(AddressOf ConnectionError)
                DelegateForm.Invoke(d, New Object() {msg, errorDetail})
            Else
                ' The exact text "connection lost" only updates the status bar. No resource lookup
                ' and no message box follow.
                If msg = "connection lost" Then
                    ShowConnectionStatus(ConnectionStatusType.ConnectionLost)
                    Exit Sub
                End If
                Dim errorResource As String = Utilities.Utils.GetErrorResource(errorDetail)
                ' An expired password opens the password form only for non-selector clients. A
                ' warning opens it for every client. In both cases userInitiated is False, so a
                ' successful change logs on again.
                If errorResource = Resources.passwordexpired Then
                    If TypeOf ClsGlobalConfig.ClientManager.ActiveClient Is ClientSelector = False Then
                        ChangePassword(errorResource, False)
                    End If
                    Exit Sub
                ElseIf errorResource = Resources.passwordwarning Then
                    ChangePassword(errorResource, False)
                    Exit Sub
                ElseIf errorDetail = Resources.unabletochangepassword Then
                    errorResource = errorDetail
                End If
                If errorResource = Resources.accountdisabled Then
                    msg = Resources.accountdisabled
                ElseIf errorResource = Resources.invalidusernameorpassword Then
                    msg = Resources.invalidusernameorpassword
                ElseIf errorResource = Resources.accountdisabled Then
                    msg = Resources.accountdisabled
                ElseIf Utilities.Utils.BadSession(errorDetail) Then ' hide the session type errors                     
                    ClsGlobalConfig.Connection.HandleInvalidSessionError()
                    Exit Sub
                ElseIf errorDetail.Contains("expiredInvalidSessioncurrenex") Then
                    OnForceLogout(errorDetail)
                    Exit Sub
                Else
                    ' With the login form open, the error is shown on that form and login is
                    ' enabled again so the user can retry. Once logged in, only the status bar
                    ' changes. Both paths log the detail and exit.
                    If InitializeApp.o_frmConnect.Visible Then
                        ' AndAlso binds tighter than OrElse, so this matches either the proxy
                        ' resource, or a detail that contains both "407" and "HTTP".
                        If errorResource = Resources.proxyconfigerr OrElse errorDetail.Contains("407") AndAlso errorDetail.Contains("HTTP") Then
                            conn.SetStatus(Resources.proxyconfigerr)
                        Else
                            conn.SetStatus(Resources.unabletoconnect)
                        End If
                        InitializeApp.o_frmConnect.ErrorOccured(errorDetail)
                        EnableLoginForm()
                        logger.AddLine(logger.MessageType.Excep_connectionerror, "Connection Error: " & errorDetail)
                    Else
                        ShowConnectionStatus(ConnectionStatusType.ConnectionError)
                        logger.AddLine(logger.MessageType.Excep_connectionerror, "Connection Error: " & errorDetail)
                    End If
                    Exit Sub
                End If

                ' Only credential failures get here. The engine is disconnected only when the app
                ' is initialized and the login form is still showing.
                If IsInitialized AndAlso InitializeApp.o_frmConnect.Visible Then
                    ClsGlobalConfig.QuickFixEngine.Disconnect("Connection error", True)
                End If

                conn.SetStatus("")
                If InitializeApp.o_frmConnect.Visible Then EnableLoginForm()
                If errorResource IsNot Nothing Then msg = errorResource
                ' The box shows the mapped resource text, with the login error resource as its
                ' title.
                MessageBox.Show(msg, Resources.loginerror, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End If
        Catch ex As Exception
            ' Any exception here is logged and swallowed, so an error event can never crash the UI
            ' thread.
            logger.AddLine(logger.MessageType.Excep_connectionerror, "Exception in frmMain/ConnectionError: " & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    Private Delegate Sub QuickFixDisconnectedDel(ByRef conn As Connection)

    ''' <summary>
    ''' Like ConnectionError, the method moves itself onto the UI thread first. It then marks the
    ''' connection as disconnected. For margin clients it resets the account ID, margin and balance
    ''' displays to zero values and updates the leverage table with True.
    ''' </summary>
    Public Sub QuickFixDisconnected(ByRef conn As Connection)
        If DelegateForm.InvokeRequired Then
            Dim d As New QuickFixDisconnectedDel(AddressOf QuickFixDisconnected)
            DelegateForm.Invoke(d, New Object() {conn})
        Else
            ShowConnectionStatus(ConnectionStatusType.Disconnected)
            If UsingMargin Then
                tslAccountID.Text = Resources.frmmodelstatusbaraccount
                lblUsedForMarginVal.Text = "$0.00"
                tslAccountBalance.Text = Resources.frmmodelaccountinformationlblcashbalance & ":  " & "$0.00"
                GridManager.UpdateLeverageTable(True)
            End If
            ' The client selector is turned off until InitializeUser turns it back on for the next
            ' session.
            ClientSelectorEnabled = False

        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ChangePasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles ChangePasswordToolStripMenuItem.Click
        ' The menu path passes userInitiated True, so finishing the change updates only the stored
        ' password and does not log on again.
        ChangePassword(userInitiated:=True)
    End Sub

    Private Sub PasswordReset()
        ' The password change is forced with the literal reason "password expired". Because it is
        ' not user initiated, a successful change triggers LogOn.
        ChangePassword("password expired", False)
    End Sub


    Private Delegate Sub ChangePasswordDel(ByVal reason As String, ByVal userInitiated As Boolean)

    ''' <summary>
    ''' Only one change-password form exists at a time. The first call creates it with the
    ''' connection's current password and the reason, and wires its events. Later calls bring the
    ''' existing form to the front and highlight the warning when the reason is the password-warning
    ''' resource.
    ''' </summary>
    Public Sub ChangePassword(Optional ByVal reason As String = Nothing, Optional ByVal userInitiated As Boolean = True)
        If DelegateForm.InvokeRequired Then
            Dim d As New ChangePasswordDel(AddressOf ChangePassword)
            DelegateForm.Invoke(d, New Object() {reason, userInitiated})
        Else
            ' This flag is overwritten on every call, even when the form is already open.
            ' OnPasswordChange reads it to decide whether to log on again.
            _passwordExpired = Not userInitiated
            If _frmChangePassword Is Nothing Then
                With ClsGlobalConfig.Connection
                    Dim accountPassword As String = .Password
                    _frmChangePassword = New FrmChangePassword(accountPassword, reason)
                    _frmChangePassword.Show()
                    ' Removing each handler before adding it keeps exactly one subscription to the
                    ' password events and the close event.
                    RemoveHandler _frmChangePassword.PasswordChange, AddressOf OnPasswordChange
                    AddHandler _frmChangePassword.PasswordChange, AddressOf OnPasswordChange
                    RemoveHandler _frmChangePassword.FormClosed, AddressOf CloseChangePasswordForm
                    AddHandler _frmChangePassword.FormClosed, AddressOf CloseChangePasswordForm
                    RemoveHandler _frmChangePassword.PasswordChangeFailed, AddressOf OnPasswordChangeFailed
                    AddHandler _frmChangePassword.PasswordChangeFailed, AddressOf OnPasswordChangeFailed
                End With

            Else
                _frmChangePassword.BringToFront()
                If reason IsNot Nothing AndAlso reason.Equals(Resources.passwordwarning) Then
                    _frmChangePassword.HighlightWarning()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The connection keeps the new password in every case. A forced change clears the flag and
    ''' logs on with the new password. A user-initiated change only stores it.
    ''' </summary>
    Private Sub OnPasswordChange(ByVal newPassword As String)
        Dim conn As Connection = ClsGlobalConfig.Connection
        conn.Password = newPassword
        If _passwordExpired Then
            _passwordExpired = False
            conn.LogOn()
        End If
    End Sub


    ''' <summary>
    ''' The engine is disconnected first. The failure is then sent through ConnectionError, with the
    ''' reason as the error detail, so it follows the same mapping and display rules as any other
    ''' connection error.
    ''' </summary>
    Private Sub OnPasswordChangeFailed(ByVal reason As String)
        'disconnect and show error message
        ClsGlobalConfig.QuickFixEngine.Disconnect("Password change failed", True)
        ConnectionError("Password change failed", reason)
    End Sub

    ''' <summary>
    ''' The menu opens preferences with False and the context-menu handler below uses True. ShowMe
    ''' receives that flag unchanged.
    ''' </summary>
    Private Sub PrefrencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles PrefrencesToolStripMenuItem.Click
        FrmPrefrences.ShowMe(False)
    End Sub

    Private Sub PrefrencesToolStripMenuItem_ContextMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FrmPrefrences.ShowMe(True)
    End Sub

    '*************************************************************************************
    '*************************************************************************************
    ' Form Closed event for the save template form - to clean up when being closed
    '*************************************************************************************
    Private Sub SaveTemplatesClosed(ByVal sender As Object,
                       ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Clearing the field lets the next request create a new save-template form instead of
        ' touching a disposed one.
        _frmSaveTemplate = Nothing

    End Sub

    Private Sub InstrumentAttributesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles AppearanceToolStripMenuItem.Click
        If _frmInstrumentAttributes Is Nothing Then
            ' If _frmInstrumentAttributes is NOThing then this is the firtst time that we are showing it, so
            ' create a new instance of it.
            _frmInstrumentAttributes = New FrmInstrumentAttributes
            _frmInstrumentAttributes.Show()
            ' Appearance changes made in this form reach the main window through WhitelabelChange.
            ' The handler is added once, when the form is created.
            AddHandler _frmInstrumentAttributes.WhiteLabelChangeEvent, AddressOf WhitelabelChange
            ' Add a handler for when the form is closed
            AddHandler _frmInstrumentAttributes.FormClosed, AddressOf CloseInstrumentAttributesForm
        Else
            ' If _frmInstrumentAttributes was NOT Nothing that means that the 
            ' form is already loaded but possibly it is minimized or behind 
            ' another form. BringToFront will make it show 
            ' and make sure it comes into the foreground.
            _frmInstrumentAttributes.BringToFront()
        End If
    End Sub

    Private Sub LogViewerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles LogViewerToolStripMenuItem.Click
        ' Check to see if this form is already created
        If _frmLogViewer Is Nothing Then
            ' If _frmLogViewer is NOThing then this is the firtst time that we are showing it, so
            ' create a new instance of it.
            _frmLogViewer = New FrmLogViewer()
            ' Like the other tool windows, the log viewer is kept as a single instance in a field.
            ' CloseLogViewer clears that field when the window closes.
            _frmLogViewer.Show()

            ' Add a handler for when the form is closed
            AddHandler _frmLogViewer.FormClosed, AddressOf CloseLogViewer
        Else
            ' If _frmLogViewer was NOT Nothing that means that the 
            ' form is already loaded but possibly it is minimized or behind 
            ' another form. BringToFront will make it show 
            _frmLogViewer.BringToFront()
        End If
    End Sub

    Private Sub CloseLogViewer(ByVal sender As Object,
                      ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' With the field cleared, the next menu click builds a new log viewer.
        _frmLogViewer = Nothing
    End Sub

    Private Sub CloseChangePasswordForm(ByVal sender As Object,
                        ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' If the password form closes without OK while the login screen is visible, the connection
        ' status is erased and login is enabled again so the user can retry.
        If InitializeApp.o_frmConnect IsNot Nothing AndAlso
            InitializeApp.o_frmConnect.Visible Then
            ' The DialogResult is read before the field is cleared at the end of this method.
            Dim result = _frmChangePassword.DialogResult
            If result <> DialogResult.OK Then
                InitializeApp.o_frmConnect.EraseConnectionStatus()
                InitializeApp.o_frmConnect.EnableLogin(True)
            End If
        End If
        ' Clearing the field lets the next ChangePassword call create a new form instead of
        ' bringing a closed one to the front.
        _frmChangePassword = Nothing
    End Sub

    Private Sub CloseInstrumentAttributesForm(ByVal sender As Object,
                        ByVal e As System.Windows.Forms.FormClosedEventArgs)
        _frmInstrumentAttributes = Nothing
    End Sub

    ''' <summary>
    ''' Amounts are only ever raised to the general minimum, never lowered. For example, a minimum
    ''' of 10000 and a default of 5000 sets the default to 10000 and returns True. The three
    ''' quick-trade slots are checked the same way, and the result is True if any of the four values
    ''' changed.
    ''' </summary>
    Private Function DefaultTradeAmountsChanged() As Boolean
        Dim changed As Boolean
        If DefaultTradeAmount("") < MinimumTradeSize("") Then
            DefaultTradeAmount("") = MinimumTradeSize("")
            changed = True
        End If
        If QuickTradeAmount("", 1) < MinimumTradeSize("") Then
            QuickTradeAmount("", 1) = MinimumTradeSize("")
            changed = True
        End If
        If QuickTradeAmount("", 2) < MinimumTradeSize("") Then
            QuickTradeAmount("", 2) = MinimumTradeSize("")
            changed = True
        End If
        If QuickTradeAmount("", 3) < MinimumTradeSize("") Then
            QuickTradeAmount("", 3) = MinimumTradeSize("")
            changed = True
        End If
        Return changed
    End Function

    Public Sub FormShown(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Plugins are initialized first, in index order, from 0 to _pluginIdx minus 1.
        For idx As Integer = 0 To _pluginIdx - 1
            _plugInstance(idx).Initialize()
        Next
        WriteToConsole("load3.3:", _write)

        Dim defaultTradeAmountChanged As Boolean = DefaultTradeAmountsChanged()

        ' Gold and silver defaults are checked only for clients that trade those metals, against
        ' their own minimum sizes.
        Dim goldAmountChanged As Boolean
        If ClsGlobalConfig.ClientManager.ActiveClient.HasGold Then
            If DefaultTradeAmount("XAU") < MinimumTradeSize("XAU") Then
                DefaultTradeAmount("XAU") = MinimumTradeSize("XAU")
                goldAmountChanged = True
            End If
        End If

        Dim silverAmountChanged As Boolean
        If ClsGlobalConfig.ClientManager.ActiveClient.HasSilver Then
            If DefaultTradeAmount("XAG") < MinimumTradeSize("XAG") Then
                DefaultTradeAmount("XAG") = MinimumTradeSize("XAG")
                silverAmountChanged = True
            End If
        End If
        _layoutMgr.Load()
        _layoutMgr.SetTitle()
        ChangeDockingProperties(WhiteLabelBoolean(DataBaseItem.LAYOUTS_LOCKED))
        LoadTemplates()
        WriteToConsole("load4:", _write)
        SetApplicationSize()
        StartRSSTimers()
        ApplyPalette(Me, dmgMain)
        ' Loaded is set before the position grid refresh and the one-click setup below run.
        Loaded = True
        GridManager.RefreshGrids("tabPosition", True)
        ' The notice is built as list items, one per corrected amount, each ending in its new
        ' minimum. A corrected gold default of 1 would add an item whose text ends in " 1".
        Dim amountChangedMsg As String = String.Empty
        If defaultTradeAmountChanged Then
            amountChangedMsg = "<li>" & Resources.defaultcurrencyamountchanged & " " &
                MinimumTradeSize("") & "</li>"
        End If

        If goldAmountChanged Then
            amountChangedMsg &= "<li>" & Resources.defaultgoldamountchanged & " " &
            MinimumTradeSize("XAU") & "</li>"
        End If

        If silverAmountChanged Then
            amountChangedMsg &= "<li>" & Resources.defaultsilveramountchanged & " " &
            MinimumTradeSize("XAG") & "</li>"
        End If

        ' A session that starts in one-click mode restores it. Account-ID-only users get the
        ' allocation group saved in the database. Any saved value that is not the default group,
        ' group 1 or group 2 text, including an empty one, selects group 3.
        If TradeMode = ModeType.OneClickMode Then
            SetOneClickButton()
            If ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.AccountIDOnly Then    'Comboboxes displays 4 toolbar buttons as options (first 4 indexes of enumerations)
                Dim oneClickOption As String = GetSettingFromDB(WhiteLabelItem.OneClickAllocationGroupName.ToString)
                If oneClickOption = Resources.AllocationDefaultGroup Then
                    OneClickOptionSelected(NCmdOneClickDefault, Nothing)
                ElseIf oneClickOption = Resources.AllocationGroup1 Then
                    OneClickOptionSelected(NCmdOneClickGroup1, Nothing)
                ElseIf oneClickOption = Resources.AllocationGroup2 Then
                    OneClickOptionSelected(NCmdOneClickGroup2, Nothing)
                Else
                    OneClickOptionSelected(NCmdOneClickGroup3, Nothing)
                End If

            Else
                ' EnableOneClick toggles the mode based on the menu item's checked state, so this
                ' turns one-click on only when the item is still unchecked.
                EnableOneClickMode(Nothing)
            End If
        End If

        If Not String.IsNullOrEmpty(amountChangedMsg) Then
            ' The notice appears only when at least one amount was raised, after the layout and
            ' trade mode have been set up.
            Utilities.Utils.Msgbox(amountChangedMsg, MsgBoxStyle.OkOnly, Resources.defaulttradeamountchanged, "", WhiteLabelSupport.DataBaseItem.None)
        End If
    End Sub
    ''' <summary>
    ''' The Object parameter is not used. The method moves itself onto the UI thread and then runs
    ''' the same toggle as the menu click, with no sender or arguments.
    ''' </summary>
    Private Sub EnableOneClickMode(ByVal state As Object)

        If DelegateForm.InvokeRequired Then
            Dim d As New EnableOneClickModeDel(AddressOf EnableOneClickMode)
            DelegateForm.Invoke(d, New Object() {state})
        Else
            EnableOneClick(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' One handler both enables and disables one-click mode. The menu item's checked state decides
    ''' the branch. Either way, the trade mode, the presenter flag, the button check and the tooltip
    ''' change together.
    ''' </summary>
    Private Sub EnableOneClick(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles EnableOneClickToolStripMenuItem.Click

        SetOneClickButton()
        If (Not EnableOneClickToolStripMenuItem.Checked) Then
            logger.AddLineToActivity(logger.MessageType.Success_oneclick, "One Click Mode selected.")
            EnableOneClickToolStripMenuItem.Checked = True
            Me.NCmdOneClick.Checked = True
            TradeMode = ModeType.OneClickMode
            InstrumentContainerPresenter.OneClickMode = True
            ' This is True only for account-ID-only users, and it is passed through to MsgboxWait.
            Dim accountIdOnly As Boolean = (ClsGlobalConfig.ClientManager.ActiveClient.UserType = UserType.AccountIDOnly)
            ' Single-hedge trading mode shows a different closing text in the confirmation. The
            ' other arguments are the same in both calls.
            If (ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.CurrencyPairAndSingleHedge) Then
                MsgboxWait(Resources.oneclickenabledmessage, MsgBoxStyle.OkOnly, Resources.oneclickenabledtitle, Resources.oneclickenabledclosedtextSH, WhiteLabelSupport.DataBaseItem.ShowOneClickEnabled, accountIdOnly)
            Else
                MsgboxWait(Resources.oneclickenabledmessage, MsgBoxStyle.OkOnly, Resources.oneclickenabledtitle, Resources.oneclickenabledclosedtext, WhiteLabelSupport.DataBaseItem.ShowOneClickEnabled, accountIdOnly)
            End If
            Me.NCmdOneClick.Properties.TooltipText = Resources.disableoneclick
        Else
            ' Turning one-click off also clears OneClickClose. Enabling never sets it.
            OneClickClose = False
            logger.AddLineToActivity(logger.MessageType.Success_oneclick, "One Click Mode unselected.")
            EnableOneClickToolStripMenuItem.Checked = False
            Me.NCmdOneClick.Checked = False
            TradeMode = ModeType.OrderTicketMode
            InstrumentContainerPresenter.OneClickMode = False
            Me.NCmdOneClick.Properties.TooltipText = Resources.enableoneclick
        End If

        ' Position rows are restyled in both branches, so the grid reflects the new trade mode.
        GridManager.UpdatePositionRowStyle()
    End Sub

#End Region

End Class
