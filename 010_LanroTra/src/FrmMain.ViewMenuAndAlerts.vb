Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports Nevron.UI.WinForm.Layout
Imports Utilities
Imports Processing
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Nevron.UI.WinForm.Dialog
Imports System.IO
Imports Models.TableModels
Imports Models
Imports DbData
Imports TraderResources = LanroTra.My.Resources
Imports System.Math
Imports Processing.BusinessEntities

Partial Public Class FrmMain
    Inherits BaseForm

    ''' <summary>
    ''' Reads the configured default size name, steps it one size up or down and applies the result
    ''' to the price panels, then persists user settings. The step starts from
    ''' ClsGlobalConfig.DefaultCurrencySize on every call. For example, a stored "medium" with sym
    ''' "+" applies large, and with "-" applies small.
    ''' </summary>
    Private Shared Sub SetCurrencyPanelSize(ByVal sym As String)
        ' Enum.Parse is called without the ignore-case flag, so the stored text must match a
        ' DisplaySize member name exactly, including case; any other text throws ArgumentException
        ' before anything is resized.
        Dim defaultCurrencyPanelSize As DisplaySize = CType([Enum].Parse(GetType(DisplaySize), ClsGlobalConfig.DefaultCurrencySize), DisplaySize)

        defaultCurrencyPanelSize = GetNextCurrPanelSize(sym, defaultCurrencyPanelSize)

        ' The presenter resizes the panels first; the settings are saved only after the new size
        ' has been applied.
        ClsGlobalConfig.InstrumentContainerPresenter.ChangeSize(defaultCurrencyPanelSize)

        ' Writes user-scoped My.Settings values to the user's configuration file so they remain
        ' after a restart.
        My.Settings.Save()
    End Sub

    'if the user pushes +, the enum value is incremented,
    'if they push - the value is decremented
    Private Shared Function GetNextCurrPanelSize(ByVal sym As String, ByVal cSize As DisplaySize) As DisplaySize
        ' Only the exact string "+" grows the size; "-", an empty string, Nothing or any other
        ' text takes the shrinking branch. If cSize is not one of the four named members, no Case
        ' matches and the function falls through, returning the enum's zero value.
        If sym = "+" Then
            Select Case cSize
                Case DisplaySize.small
                    Return DisplaySize.medium
                Case DisplaySize.medium
                    Return DisplaySize.large
                Case DisplaySize.large
                    Return DisplaySize.EXTRALARGE
                ' The top end is clamped: "+" on xLarge returns xLarge again, so repeated presses
                ' stop at the largest size.
                Case DisplaySize.EXTRALARGE
                    Return DisplaySize.EXTRALARGE
            End Select
        Else
            ' Shrinking mirrors growing. For example, large gives medium and medium gives small.
            Select Case cSize
                Case DisplaySize.EXTRALARGE
                    Return DisplaySize.large
                Case DisplaySize.large
                    Return DisplaySize.medium
                Case DisplaySize.medium
                    Return DisplaySize.small
                ' The bottom end is clamped: "-" on small returns small.
                Case DisplaySize.small
                    Return DisplaySize.small
            End Select
        End If
    End Function

#Region "Legacy Stuff"

    ''' <summary>
    ''' Keeps one calendar window in _frmEcoCalendar. A visible instance is brought forward. If the
    ''' instance was never created, or was hidden or closed (a closed form reports Visible = False),
    ''' a new one is built around the shared wbrCalendar browser control.
    ''' </summary>
    Private Sub EconomicCalendarMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles EconomicCalendarMenuItem.Click
        If Not _frmEcoCalendar Is Nothing Then
            If _frmEcoCalendar.Visible = True Then
                _frmEcoCalendar.BringToFront()
            Else
                ' A hidden instance is replaced rather than shown again. The field then points
                ' only at the new window.
                _frmEcoCalendar = New FrmEcoCalendar(wbrCalendar)
                _frmEcoCalendar.Show()
            End If
        Else
            _frmEcoCalendar = New FrmEcoCalendar(wbrCalendar)
            _frmEcoCalendar.Show()
        End If
    End Sub

    ''' <summary>
    ''' Same single-instance pattern as the calendar. The presenter is attached before Show, so it
    ''' is already set when the form's Load event runs during Show.
    ''' </summary>
    Private Sub InstrumentBrowserMenuItem_Click(ByVal sender As Object, _
        ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles InstrumentBrowserMenuItem.Click
        If (_frmInstrumentBrowser IsNot Nothing) Then
            If _frmInstrumentBrowser.Visible = True Then
                _frmInstrumentBrowser.BringToFront()
            Else
                _frmInstrumentBrowser = New OurForms.FrmInstrumentBrowser
                _frmInstrumentBrowser.Presenter = New InstrumentBrowserPresenter(_frmInstrumentBrowser)
                _frmInstrumentBrowser.Show()
            End If
        Else
            _frmInstrumentBrowser = New OurForms.FrmInstrumentBrowser
            _frmInstrumentBrowser.Presenter = New InstrumentBrowserPresenter(_frmInstrumentBrowser)
            _frmInstrumentBrowser.Show()
        End If
    End Sub

    ''' <summary>
    ''' Toolbar counterpart of the Instrument Browser menu item. Both handlers write the same
    ''' _frmInstrumentBrowser field, so clicking either one while a browser is visible brings that
    ''' same window forward instead of opening a second.
    ''' </summary>
    Private Sub NCmdInstrumentBrowser_Click(ByVal sender As Object, _
        ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NCmdInstrumentBrowser.Click
        If (_frmInstrumentBrowser IsNot Nothing) Then
            If _frmInstrumentBrowser.Visible = True Then
                _frmInstrumentBrowser.BringToFront()
            Else
                _frmInstrumentBrowser = New OurForms.FrmInstrumentBrowser
                _frmInstrumentBrowser.Presenter = New InstrumentBrowserPresenter(_frmInstrumentBrowser)
                _frmInstrumentBrowser.Show()
            End If
        Else
            _frmInstrumentBrowser = New OurForms.FrmInstrumentBrowser
            _frmInstrumentBrowser.Presenter = New InstrumentBrowserPresenter(_frmInstrumentBrowser)
            _frmInstrumentBrowser.Show()
        End If
    End Sub

    ''' <summary>
    ''' Toolbar counterpart of the Economic Calendar menu item, sharing _frmEcoCalendar with it, so
    ''' both entry points reuse or replace the same window.
    ''' </summary>
    Private Sub NCmdEconomicCalendar_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NCmdEconomicCalendar.Click
        If Not _frmEcoCalendar Is Nothing Then
            If _frmEcoCalendar.Visible = True Then
                _frmEcoCalendar.BringToFront()
            Else
                _frmEcoCalendar = New FrmEcoCalendar(wbrCalendar)
                _frmEcoCalendar.Show()
            End If
        Else
            _frmEcoCalendar = New FrmEcoCalendar(wbrCalendar)
            _frmEcoCalendar.Show()
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the preferences menu handler, passing Nothing for both sender and e, so that
    ''' handler must not read either argument.
    ''' </summary>
    Private Sub NCmdPreferences_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NCmdPreferences.Click
        PrefrencesToolStripMenuItem_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Forwards to EnableOneClick with Nothing for sender and e, the same way the preferences
    ''' command forwards its click.
    ''' </summary>
    Private Sub NCmdOneClick_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NCmdOneClick.Click
        EnableOneClick(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Scrolls the story by moving the browser control inside its panel. For example, a bar value
    ''' of 40 puts the browser's top at Y = -40, and X is kept as it was.
    ''' </summary>
    Private Sub wbrNvScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.ScrollBarEventArgs) Handles wbrNvScrollBar1.ValueChanged
        wbrNewsSummary.Location = New System.Drawing.Point(wbrNewsSummary.Location.X, -e.ScrollBar.Value)
    End Sub

    ''' <summary>
    ''' Horizontal counterpart: a bar value of 25 places the browser's left edge at X = -25 and
    ''' keeps the current Y.
    ''' </summary>
    Private Sub wbrNhScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.ScrollBarEventArgs) Handles wbrNhScrollBar1.ValueChanged
        wbrNewsSummary.Location = New System.Drawing.Point(-e.ScrollBar.Value, wbrNewsSummary.Location.Y)
    End Sub

    ''' <summary>
    ''' Adds each wheel delta into _wheelPos and scrolls one step per whole notch, carrying any
    ''' remainder to the next event. This lets fine-grained wheels that report small deltas add up
    ''' to a full notch. A positive delta, meaning the wheel was rolled away from the user, scrolls
    ''' toward the top.
    ''' </summary>
    Private Sub PanelNewsStory_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelNewsStory.MouseWheel
        _wheelPos += e.Delta

        ' The loop handles several notches in one event. For example, with SmallChange 10, a delta
        ' of 240 makes two calls to ScrollLine(-14), and the bar value drops by 28.
        While _wheelPos >= WHEEL_DELTA
            ScrollLine(-(wbrNvScrollBar1.SmallChange + 4))
            _wheelPos -= WHEEL_DELTA
        End While

        ' Rolling the wheel toward the user gives a negative delta, which scrolls down by the same
        ' SmallChange + 4 step per notch. The remainder is carried toward zero.
        While _wheelPos <= -WHEEL_DELTA
            ScrollLine(wbrNvScrollBar1.SmallChange + 4)
            _wheelPos += WHEEL_DELTA
        End While
    End Sub

    ''' <summary>
    ''' Clamps the new bar value into Minimum..Maximum so the assignment never goes out of range.
    ''' For example, with Value 5, Minimum 0 and a step of -14, the result is 0 instead of -9.
    ''' </summary>
    Private Sub ScrollLine(ByVal numLines As Integer)
        wbrNvScrollBar1.Value = Math.Max(wbrNvScrollBar1.Minimum, _
            Math.Min(wbrNvScrollBar1.Maximum, wbrNvScrollBar1.Value + numLines))
    End Sub

#End Region

    ''' <summary>
    ''' Passes the session userID of the current ClientSelector to ClientManager.SwitchUsers. The
    ''' DirectCast throws InvalidCastException if ClientSelector is not a Client.
    ''' </summary>
    Private Sub btnLogClientSelectorOnOff_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogClientSelectorOnOff.Click
        ' here we temporarily log the user off
        ' first step is change the user to a default
        ' second log all positions, alerts, charts etc out
        ClsGlobalConfig.ClientManager.SwitchUsers(DirectCast(ClsGlobalConfig.ClientManager.ClientSelector, Client).Session.userID)
    End Sub

    ''' <summary>
    ''' Recalculates the story scroll ranges only once the loaded document's body has HTML.
    ''' DocumentCompleted can fire once per frame, so SetScrollBarSettings may run more than once
    ''' for a single story.
    ''' </summary>
    Private Sub wbrNewsSummary_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbrNewsSummary.DocumentCompleted
        'If the news story is not blank get the scroll bar settings
        Dim b = DirectCast(sender, WebBrowser)
        If Not (b.Document.Body.InnerHtml Is Nothing) Then
            SetScrollBarSettings()
        End If

    End Sub

#Region "Alerts & Hotkeys"


    ''' <summary>
    ''' Called on any thread. The mode is read first. If DelegateForm needs marshalling, the method
    ''' invokes itself on that form's thread and then exits, and the re-entered call reads the mode
    ''' again and applies it. Invoke blocks the calling thread until the UI thread has finished.
    ''' </summary>
    Private Shared Sub SetTradeMode()
        Dim tm As TradingMode
        tm = ClsGlobalConfig.ClientManager.ActiveClient.TradingMode
        If Not ClsGlobalConfig.DelegateForm Is Nothing Then
            If ClsGlobalConfig.DelegateForm.InvokeRequired Then
                Dim d As New SetTradingModeDelegate(AddressOf SetTradeMode)
                ClsGlobalConfig.DelegateForm.Invoke(d)
                Exit Sub
            End If
        End If
        ' Only Settlement is pushed to TradeDisplayManager; every other mode leaves the display
        ' untouched.
        If tm = Utilities.TradingMode.Settlement Then
            ClsGlobalConfig.TradeDisplayManager.SetTradingMode(Utilities.TradingMode.Settlement)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the stored recently used chart study list. All rows are deleted first, then each
    ''' name from FrequentlyUsedList is added with the current local time. Deleting first keeps a
    ''' repeated save from duplicating rows.
    ''' </summary>
    Private Shared Sub SaveRecentlyUsed()
        Dim sTAName As String
        WhiteLabelSupport.o_dbaccess.DeleteAllRecentlyUsedTAFromDB()
        For Each sTAName In ClsGlobalConfig.ChartContainer.FrequentlyUsedList.GetFreqUsedList
            WhiteLabelSupport.o_dbaccess.AddRecentlyUsedTAToDB(sTAName, Now)
        Next
    End Sub

    ''' <summary>
    ''' Rewrites the alert table from the in-memory AlertManager: every row is deleted, then each
    ''' alert is added. Any exception is logged with its stack trace and not rethrown, so the caller
    ''' carries on.
    ''' </summary>
    Private Sub SaveAlerts()
        Dim oAlert As Alert
        Try
            'remove all alerts from DB
            WhiteLabelSupport.o_dbaccess.DeleteAllAlertsFromDB()
            'Add all current alerts into DB 
            For Each oAlert In ClsGlobalConfig.AlertManager.Alerts
                ' The database takes flags as integers: sound on is stored as 1, off as 0.
                ' AddAlertsFromDB treats only 1 as sound on.
                Dim i As Int32

                If oAlert.SoundWhenAlerted = True Then
                    i = 1
                Else
                    i = 0
                End If

                Dim s As Int32
                ' Only Alert.StatusType.Active is stored as 1; every other status is stored as 0.
                ' The stored value comes back through AddAlertsFromDB as the grid's enabled flag.
                If oAlert.Status = Alert.StatusType.Active Then
                    s = 1
                Else
                    s = 0
                End If

                WhiteLabelSupport.o_dbaccess.AddAlertToDB(oAlert.Name, oAlert.Op, oAlert.AlertAtValue, oAlert.BuySell, oAlert.Currency, i, s)
            Next oAlert

        Catch ex As Exception
            logger.AddLine(logger.MessageType.ViewableByAll, "Exception in frmMain/SaveAlerts: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Reverses SaveAlerts. It enumerates the DB_alerts set of the Entity Framework context, which
    ''' queries the database, and rebuilds each alert through AlertManager, then shows it through
    ''' GridManager. If an exception occurs, loading stops at that row and it is logged; alerts
    ''' added before it remain.
    ''' </summary>
    Private Sub AddAlertsFromDB()
        Try
            Using alerts As IEnumerator(Of DbData.DB_alerts) = WhiteLabelSupport.o_dbaccess.DbContext.DB_alerts.GetEnumerator()
            Dim theAlert As DbData.DB_alerts
            Dim oAlert As Alert

            While alerts.MoveNext()
                theAlert = alerts.Current
                oAlert = ClsGlobalConfig.AlertManager.AddAlert(theAlert.currency, theAlert.buysell, theAlert.op, theAlert.value)
                ' Only a stored 1 turns sound on; 0 or any other number leaves it off, which
                ' matches the 1/0 encoding written by SaveAlerts.
                If theAlert.soundenabled = 1 Then
                    oAlert.SoundWhenAlerted = True
                Else
                    oAlert.SoundWhenAlerted = False
                End If

                ' The stored enabled integer is passed to the grid unchanged, so an alert saved as
                ' Active arrives as 1.
                ClsGlobalConfig.GridManager.AddAlert(oAlert, theAlert.enabled)
            End While
            End Using
        Catch ex As Exception
            logger.AddLine(logger.MessageType.ViewableByAll, "Exception in frmMain/AddAlertsFromDB: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Assigns shortcuts only when the white-label ENABLE_HOTKEYS setting is true. Ctrl+letter goes
    ''' on existing menu commands and Ctrl+End on Exit. Alt+letter goes on hidden commands added
    ''' under the Help menu that switch the trading tabs. Each call appends another set of hidden
    ''' commands and handlers, so calling it once keeps one handler per Alt shortcut.
    ''' </summary>
    Private Sub EnableHotKeys()
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ENABLE_HOTKEYS, "") Then
            ' These only apply if hotkeys turned on by WL. Otherwise they only apply due to OneClick buy/sell.
            ' ctrl-A---Z.
            'File
            Me.ExitToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.End, Keys.Control)

            'View
            Me.AppearanceToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.A, Keys.Control)

            'Window
            Me.AboutToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.B, Keys.Control)
            Me.ChartToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.C, Keys.Control)
            Me.DownloadTradesToolStripMenuItem1.Properties.Shortcut = New NShortcut(Keys.D, Keys.Control)
            Me.EconomicCalendarMenuItem.Properties.Shortcut = New NShortcut(Keys.E, Keys.Control)
            Me.LockLayoutToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.F, Keys.Control)
            Me.SaveToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.G, Keys.Control)
            Me.DownloadHelpFileToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.H, Keys.Control)
            Me.InstrumentBrowserMenuItem.Properties.Shortcut = New NShortcut(Keys.I, Keys.Control)
            Me.SaveAsToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.J, Keys.Control)
            Me.DeleteToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.K, Keys.Control)
            Me.AccountInformationToolStripMenuItem2.Properties.Shortcut = New NShortcut(Keys.M, Keys.Control)
            Me.newsStoryMenuItem.Properties.Shortcut = New NShortcut(Keys.N, Keys.Control)
            Me.EnableOneClickToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.O, Keys.Control)
            Me.ChangePasswordToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.P, Keys.Control)
            Me.PrefrencesToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.R, Keys.Control)
            Me.CustomerStatementToolStripMenuItem3.Properties.Shortcut = New NShortcut(Keys.S, Keys.Control)
            Me.CreateAlertToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.T, Keys.Control)
            Me.LogViewerToolStripMenuItem.Properties.Shortcut = New NShortcut(Keys.V, Keys.Control)
            Me.NewsHeadlinesMenuItem.Properties.Shortcut = New NShortcut(Keys.W, Keys.Control)

            ' These need to be done as code. enter after actual component command!!!!!
            'Tabs
            Dim newItem As New NCommandProperties
            ' The tab commands are not visible, so they add no visible entries to the Help menu.
            ' The same properties object is passed to each new NCommand, and the shortcut is
            ' reassigned before each Add.
            newItem.Visible = False

            newItem.Shortcut = New NShortcut(Keys.A, Keys.Alt)
            ' Commands.Add returns the index of the new command; that index fetches the command
            ' back so the Click handler can be attached to it.
            AddHandler Me.HelpToolStripMenuItem.Commands(Me.HelpToolStripMenuItem.Commands.Add(New NCommand(newItem))).Click, AddressOf PositionTab_Click
            newItem.Shortcut = New NShortcut(Keys.B, Keys.Alt)
            AddHandler Me.HelpToolStripMenuItem.Commands(Me.HelpToolStripMenuItem.Commands.Add(New NCommand(newItem))).Click, AddressOf OrdersTab_Click
            newItem.Shortcut = New NShortcut(Keys.C, Keys.Alt)
            AddHandler Me.HelpToolStripMenuItem.Commands(Me.HelpToolStripMenuItem.Commands.Add(New NCommand(newItem))).Click, AddressOf DoneTab_Click
            newItem.Shortcut = New NShortcut(Keys.D, Keys.Alt)
            AddHandler Me.HelpToolStripMenuItem.Commands(Me.HelpToolStripMenuItem.Commands.Add(New NCommand(newItem))).Click, AddressOf LeverageTab_Click
            newItem.Shortcut = New NShortcut(Keys.E, Keys.Alt)
            AddHandler Me.HelpToolStripMenuItem.Commands(Me.HelpToolStripMenuItem.Commands.Add(New NCommand(newItem))).Click, AddressOf AccountTab_Click
            newItem.Shortcut = New NShortcut(Keys.F, Keys.Alt)
            AddHandler Me.HelpToolStripMenuItem.Commands(Me.HelpToolStripMenuItem.Commands.Add(New NCommand(newItem))).Click, AddressOf ClosedPositionTab_Click
            newItem.Shortcut = New NShortcut(Keys.G, Keys.Alt)
            AddHandler Me.HelpToolStripMenuItem.Commands(Me.HelpToolStripMenuItem.Commands.Add(New NCommand(newItem))).Click, AddressOf SummaryTab_Click
            newItem.Shortcut = New NShortcut(Keys.H, Keys.Alt)
            AddHandler Me.HelpToolStripMenuItem.Commands(Me.HelpToolStripMenuItem.Commands.Add(New NCommand(newItem))).Click, AddressOf AlertsTab_Click
            newItem.Shortcut = New NShortcut(Keys.M, Keys.Alt)
            AddHandler Me.HelpToolStripMenuItem.Commands(Me.HelpToolStripMenuItem.Commands.Add(New NCommand(newItem))).Click, AddressOf MoneyManagerTab_Click

        End If

    End Sub

    ''' <summary>
    ''' Server callback that may arrive off the UI thread. When DelegateForm needs marshalling, the
    ''' same arguments are re-invoked on its thread. Only AccountSummary and Leverage notifications
    ''' refresh the margin tooltip; all others are ignored.
    ''' </summary>
    Private Sub ReceivedPartyDetails(ByVal partyid As String, ByVal notificationType As PartyDetailsType)
        If (ClsGlobalConfig.DelegateForm IsNot Nothing) AndAlso (ClsGlobalConfig.DelegateForm.InvokeRequired) Then
            Dim d As New ReceivedPartyDetailsDel(AddressOf ReceivedPartyDetails)
            ClsGlobalConfig.DelegateForm.Invoke(d, partyid, notificationType)
        Else
            If notificationType = PartyDetailsType.AccountSummary OrElse _
               notificationType = PartyDetailsType.Leverage Then
                SetMarginToolTip()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same marshalling pattern as ReceivedPartyDetails. The tooltip is refreshed only when
    ''' alertType is '1' and the type is AccountSummary or Leverage; every other combination does
    ''' nothing.
    ''' </summary>
    Private Sub ReceivedServerNotification(ByVal userid As String, ByVal alertType As Char, ByVal notificationType As QuickFixEngineConstants.notificationTypes, ByVal headerText As String, ByVal bodyText As String)
        If (ClsGlobalConfig.DelegateForm IsNot Nothing) AndAlso (ClsGlobalConfig.DelegateForm.InvokeRequired) Then
            Dim d As New ReceivedMarginNotificationEventDelegate(AddressOf ReceivedServerNotification)
            ClsGlobalConfig.DelegateForm.Invoke(d, userid, alertType, notificationType, headerText, bodyText)
        Else
            If alertType = QuickFixEngineConstants.marginAlertType Then  ' margin notification
                If notificationType = QuickFixEngineConstants.notificationTypes.AccountSummary OrElse _
                   notificationType = QuickFixEngineConstants.notificationTypes.Leverage Then
                    SetMarginToolTip()
                End If
            End If
        End If
    End Sub

#End Region

#Region "Changing layouts"

    ''' <summary>
    ''' Builds a new list on every call holding the nine trading grid panels in a fixed order. The
    ''' chart and news panels are not part of it.
    ''' </summary>
    Public Function GetNonLegacyPanels() As List(Of NDockingPanel)
        Dim list As New List(Of NDockingPanel)
        list.Add(NDockingPanelPosition)
        list.Add(NDockingPanelClosedPosition)
        list.Add(NDockingPanelSummary)
        list.Add(NDockingPanelOrders)
        list.Add(NDockingPanelDone)
        list.Add(NDockingPaneLeverage)
        list.Add(NDockingPanelAccount)
        list.Add(NDockingPanelAlerts)
        list.Add(NDockingPanelMoneyManager)
        Return list
    End Function

    ''' <summary>
    ''' Toggles the menu check first, then makes the panel follow it. Showing a panel whose docking
    ''' is locked unlocks it, displays it if it is auto-hidden or not visible, then locks it again.
    ''' For example, a hidden locked panel gets unlock, Display, lock. Clearing the check closes the
    ''' panel. Both casts throw if the panel is not an NCaptionPanel.
    ''' </summary>
    Private Sub PanelVisibilityChange(ByRef panel As NDockingPanel, ByRef menuitem As NCommand)
        menuitem.Checked = Not menuitem.Checked ' toggle menu item checked state (do this first so banner popups have correct info)

        If menuitem.Checked Then
            Dim wasLocked As Boolean = False
            If Not panel.Permissions.AllowDock Then
                Utils.UnlockPanel(panel)
                wasLocked = True
            End If

            If panel.DockState = DockState.AutoHide OrElse Not panel.Visible Then
                ' display cancels hide
                panel.ParentZone = Nothing
                CType(panel, NCaptionPanel).Display()
            End If

            If wasLocked Then
                Utils.LockPanel(panel)
            End If
        Else
            CType(panel, NCaptionPanel).Close()
        End If
    End Sub

#Region "View Menu Items Clicks for Panels"
    ''' <summary>
    ''' Each View menu handler pairs one panel with its own menu item, so the check mark and the
    ''' panel state change together.
    ''' </summary>
    Private Sub SummaryMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles SummaryMenuItem.Click
        PanelVisibilityChange(NDockingPanelSummary, SummaryMenuItem)
    End Sub

    Private Sub LeverageMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles LeverageMenuItem.Click
        PanelVisibilityChange(NDockingPaneLeverage, LeverageMenuItem)
    End Sub

    Private Sub PositionsMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles positionsMenuItem.Click
        PanelVisibilityChange(NDockingPanelPosition, positionsMenuItem)
    End Sub

    Private Sub OrdersMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles ordersMenuItem.Click
        PanelVisibilityChange(NDockingPanelOrders, ordersMenuItem)
    End Sub

    Private Sub AccountMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles AccountMenuItem.Click
        PanelVisibilityChange(NDockingPanelAccount, AccountMenuItem)
    End Sub

    Private Sub DoneOrdersMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles doneOrdersMenuItem.Click
        PanelVisibilityChange(NDockingPanelDone, doneOrdersMenuItem)
    End Sub

    Private Sub ClosedPositionsMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles ClosedPositionsMenuItem.Click
        PanelVisibilityChange(NDockingPanelClosedPosition, ClosedPositionsMenuItem)
    End Sub

    Private Sub AlertsMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles AlertsMenuItem.Click
        PanelVisibilityChange(NDockingPanelAlerts, AlertsMenuItem)
    End Sub

    ''' <summary>
    ''' The news story and headline panels use the same toggle as the trading grid panels, although
    ''' they are not in GetNonLegacyPanels.
    ''' </summary>
    Private Sub newsStoryMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles newsStoryMenuItem.Click
        PanelVisibilityChange(PanelNewsStory, newsStoryMenuItem)
    End Sub

    Private Sub NewsHeadlinesMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NewsHeadlinesMenuItem.Click
        PanelVisibilityChange(PanelNewsHeadlines, NewsHeadlinesMenuItem)
    End Sub

    ''' <summary>
    ''' Chart panel version of the toggle with two differences. After Display the panel is always
    ''' locked, even if it was unlocked before. The chart toolbar is enabled only when at least one
    ''' chart is open; for example, a Count of 0 disables it.
    ''' </summary>
    Private Sub ChartToolStripMenuItem_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles ChartToolStripMenuItem.Click
        Dim p As NDockingPanel
        ChartToolStripMenuItem.Checked = Not ChartToolStripMenuItem.Checked ' toggle menu item checked state (do this first so banner popups have correct info)

        If ChartToolStripMenuItem.Checked Then
            If Not PanelCharts.Permissions.AllowDock Then
                ' Works through the local p and writes it back to PanelCharts, so the field ends
                ' up with whatever reference Utils leaves in p.
                p = PanelCharts
                Utils.UnlockPanel(p)
                PanelCharts = p
            End If

            DirectCast(PanelCharts, Nevron.UI.WinForm.Docking.NCaptionPanel).Display()

            p = PanelCharts
            Utils.LockPanel(p)
            PanelCharts = p
            ClsGlobalConfig.ChartContainer.ToolBarEnabled = ClsGlobalConfig.ChartContainer.Charts.Count > 0
        Else
            DirectCast(PanelCharts, Nevron.UI.WinForm.Docking.NCaptionPanel).Close()
        End If
    End Sub

#End Region

#End Region

#Region "Money Manager Reports"

#Region "ShowReportClick"

    ''' <summary>
    ''' Uses the same reuse pattern as the other windows, one field per report type. AccountID is
    ''' copied from the active client only when a window is created, so a visible report brought
    ''' forward keeps the account it was opened with.
    ''' </summary>
    Private Sub MMClientPositionReportToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles MMClientPositionReportToolStripMenuItem5.Click
        If Not _mmClientPositionRpt Is Nothing Then
            If _mmClientPositionRpt.Visible = True Then
                _mmClientPositionRpt.BringToFront()
            Else
                _mmClientPositionRpt = New FrmReports(UILib.MmReportType.MmClientPosition)
                _mmClientPositionRpt.AccountID = InitializeApp.ActiveClient.AccountDetails.accountID
                _mmClientPositionRpt.Show()
            End If
        Else
            _mmClientPositionRpt = New FrmReports(UILib.MmReportType.MmClientPosition)
            _mmClientPositionRpt.AccountID = InitializeApp.ActiveClient.AccountDetails.accountID
            _mmClientPositionRpt.Show()
        End If
    End Sub

    ''' <summary>
    ''' Trade detail report: same single-instance pattern and the same creation-time AccountID as
    ''' the client position report.
    ''' </summary>
    Private Sub MMTradeDetailReportToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles MMTradeDetailReportToolStripMenuItem6.Click
        If Not _mmTradeDetailRpt Is Nothing Then
            If _mmTradeDetailRpt.Visible = True Then
                _mmTradeDetailRpt.BringToFront()
            Else
                _mmTradeDetailRpt = New FrmReports(UILib.MmReportType.MmTradeDetail)
                _mmTradeDetailRpt.AccountID = InitializeApp.ActiveClient.AccountDetails.accountID
                _mmTradeDetailRpt.Show()
            End If
        Else
            _mmTradeDetailRpt = New FrmReports(UILib.MmReportType.MmTradeDetail)
            _mmTradeDetailRpt.AccountID = InitializeApp.ActiveClient.AccountDetails.accountID
            _mmTradeDetailRpt.Show()
        End If
    End Sub
    ''' <summary>
    ''' Commission report: same pattern, stored in _mmCommissionRpt.
    ''' </summary>
    Private Sub MMCommissionReportToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles MMCommissionReportToolStripMenuItem7.Click
        If Not _mmCommissionRpt Is Nothing Then
            If _mmCommissionRpt.Visible = True Then
                _mmCommissionRpt.BringToFront()
            Else
                _mmCommissionRpt = New FrmReports(UILib.MmReportType.MmCommission)
                _mmCommissionRpt.AccountID = InitializeApp.ActiveClient.AccountDetails.accountID
                _mmCommissionRpt.Show()
            End If
        Else
            _mmCommissionRpt = New FrmReports(UILib.MmReportType.MmCommission)
            _mmCommissionRpt.AccountID = InitializeApp.ActiveClient.AccountDetails.accountID
            _mmCommissionRpt.Show()
        End If
    End Sub

#End Region

#End Region

#Region "Position window groupings"

    ''' <summary>
    ''' Regroups by the PositionGroupBy that the selected item carries in its Tag. With no
    ''' selection, CInt(Nothing) gives 0, so the enum's zero value is used.
    ''' </summary>
    Private Sub ComboPositions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboPositions.SelectedIndexChanged
        ClsGlobalConfig.GridManager.ChangePositionGroupBy(CType(CInt(TryCast(ComboPositions.SelectedItem, NListBoxItem)?.Tag), PositionGroupBy))
    End Sub

#End Region

#Region "One click buy and sell"
    ''' <summary>
    ''' Sets the toolbar check, icon and tooltip to match the state. The tooltip names the action
    ''' the next click performs. KeyPreview lets the form's key handlers see keystrokes before the
    ''' focused control. The flag is then stored under the white-label KEYBOARDTRADING_ENABLED item.
    ''' </summary>
    Private Sub ChangeKeyboardTradingStatus(ByVal enabled As Boolean)
        NCommandKeyBoard.Checked = enabled
        If Not enabled Then
            Me.KeyPreview = False
            NCommandKeyBoard.Properties.ImageInfo.Image = TraderResources.keyboardoff
            NCommandKeyBoard.Properties.TooltipText = "Enable Keyboard Trading"
        Else
            Me.KeyPreview = True
            NCommandKeyBoard.Properties.ImageInfo.Image = TraderResources.keyboardon
            NCommandKeyBoard.Properties.TooltipText = "Disable Keyboard Trading"
        End If

        WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.KEYBOARDTRADING_ENABLED) = enabled
    End Sub

    ''' <summary>
    ''' Reads the stored KEYBOARDTRADING_ENABLED flag and passes its negation on. For example, a
    ''' stored True passes False and turns keyboard trading off.
    ''' </summary>
    Private Sub NCommandKeyBoard_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NCommandKeyBoard.Click
        ChangeKeyboardTradingStatus(Not WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.KEYBOARDTRADING_ENABLED))
    End Sub

#End Region


End Class
