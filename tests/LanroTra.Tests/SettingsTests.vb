' Checks, in the running program, what the theme and the demo account's settings switch on,
' starting from the logged-on main window that TestEnvironment.MainWindow hands back. Controls are
' reached by field name through TestEnvironment.Member, and windows are opened by menu name
' through TestEnvironment.Click. Any read or change of a shown window's controls goes through
' Invoke on that window. The appearance test saves a colour that the program keeps after the test
' ends. The quote test points the shared connection at a local proxy and takes it off again in
' Finally.
Imports System.Drawing
Imports Nevron.UI.WinForm.Controls
Imports Utilities

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' What the shipped theme file and the demo account's user properties switch on: readable grid
    ''' rows, the features offered, the appearance window's save, the stock quotes.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class SettingsTests
        <Test>
        Public Sub GridsAreReadableAndTheFeaturesAreOffered()
            ' The language control sits on the login window that TestEnvironment.Connect returns,
            ' not on the main window.
            Assert.That(TestEnvironment.Member(Of OurControls.LanguageCtrl)(TestEnvironment.Connect, "LanguageCtrl1").NumberOfSupportedLanguages, [Is].EqualTo(2))
            Dim main As FrmMain = TestEnvironment.MainWindow()
            Dim style = TestEnvironment.Member(Of DataGridView)(main, "OrdersGrid").RowsDefaultCellStyle
            ' An alpha of 255 means a fully opaque colour; Color.Empty or Transparent would give 0
            ' and leave the rows' text or background unseen.
            Assert.That({style.ForeColor.A, style.BackColor.A, style.SelectionForeColor.A}, [Is].All.EqualTo(255))
            ' Each name is also passed as the assertion message, so a failure tells which command
            ' was hidden.
            For Each command As String In {"ChangePasswordToolStripMenuItem", "CreateAlertToolStripMenuItem", "VikingHelpFileToolStripMenuItem"}
                Assert.That(TestEnvironment.Member(Of NCommand)(main, command).Properties.Visible, [Is].True, command)
            Next
            ' Alerts need both the global switch and the white-label auto-protect permission;
            ' either one off fails this check.
            Assert.That(ClsGlobalConfig.EnableAlerts AndAlso WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_TO_USE_AUTO_PROTECT), [Is].True)
            Dim appearance As Form = TestEnvironment.Click(main, "AppearanceToolStripMenuItem", "FrmInstrumentAttributes")
            ' Invoke returns Object, so CInt unboxes the tab count, which was read on the
            ' appearance window's thread.
            Dim tabs As Integer = CInt(appearance.Invoke(Function() TestEnvironment.Member(Of NTabControl)(appearance, "TabControl1").TabPages.Count))
            ' The window is closed before the assertion, so a wrong count does not leave it open
            ' for the next test.
            appearance.Invoke(Sub() appearance.Close())
            Assert.That(tabs, [Is].EqualTo(5))
            ' The theme's layout list makes the default layout no custom one (not offered to delete).
            Assert.That(TestEnvironment.Member(Of LayoutManager)(main, "_layoutMgr").IsDefaultFile("[Default]"), [Is].True)
            ' A tile's menu starts with the new-chart entry while fewer charts than the theme's maximum are open.
            main.Invoke(Sub()
                            Dim menu As New ContextMenuStrip
                            ClsGlobalConfig.TradeDisplayManager.PopulateChartContextMenu(menu)
                            ' One entry per open chart plus the new-chart entry at the top: with
                            ' two charts open, the menu holds three items.
                            Assert.That(menu.Items.Count, [Is].EqualTo(ClsGlobalConfig.ChartContainer.Charts.Count + 1))
                        End Sub)
        End Sub

        <Test>
        Public Sub AppearanceWindowSavesAndShowsTheChangeWhenReopened()
            Dim main As FrmMain = TestEnvironment.MainWindow()
            ' The colour is taken as the window's colour dialog hands it over: onto the button's palette.
            Dim appearance As Form = TestEnvironment.Click(main, "AppearanceToolStripMenuItem", "FrmInstrumentAttributes")
            appearance.Invoke(Sub()
                                  ' The palette's Control colour becomes the button's BackColor,
                                  ' which is what the window reads when it applies.
                                  TestEnvironment.Member(Of NButton)(appearance, "btnBlotterBackGroundEven").ApplyPalette(New NUIPalette With {.Control = Color.LightYellow})
                                  ' Apply saves the colour; the window is then closed, so the next
                                  ' Click builds a new one.
                                  TestEnvironment.Member(Of NButton)(appearance, "btnApply").PerformClick()
                                  appearance.Close()
                              End Sub)
            appearance = TestEnvironment.Click(main, "AppearanceToolStripMenuItem", "FrmInstrumentAttributes")
            ' The reopened window loads its colours from the saved settings, so a match proves the
            ' save and not the old button.
            Dim shown As Color = CType(appearance.Invoke(Function() TestEnvironment.Member(Of NButton)(appearance, "btnBlotterBackGroundEven").BackColor), Color)
            appearance.Invoke(Sub() appearance.Close())
            ' ToArgb compares the values, since a named colour and the same colour read back as
            ' ARGB are not equal as Color values.
            Assert.That(shown.ToArgb(), [Is].EqualTo(Color.LightYellow.ToArgb()))
            ' The even-row blotter colour is also applied to the orders grid's alternating rows.
            Assert.That(TestEnvironment.Member(Of DataGridView)(main, "OrdersGrid").AlternatingRowsDefaultCellStyle.BackColor.ToArgb(), [Is].EqualTo(Color.LightYellow.ToArgb()))
        End Sub

        <Test>
        Public Sub StockQuotesComeThroughTheProxyServerSetting()
            TestEnvironment.MainWindow()
            ' A free port keeps the proxy from clashing with a listener that is already running.
            Dim port As Integer = TestEnvironment.FreePort()
            Dim proxy As New TradingServer.QuoteProxy(TestEnvironment.Trading, "127.0.0.1", port)
            proxy.Start()
            Try
                ClsGlobalConfig.Connection.SetProxy("127.0.0.1:" & port, "", "")
                ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.StockQuotes)
                Dim quote As StockItem = ClsGlobalConfig.StockItemMgr.GetStockItem("EUR/USD")
                ' Val gives 0 for a price that has not arrived yet, so waiting for a value above 0
                ' waits for the quote to come through the proxy.
                Assert.That(TestEnvironment.WaitFor(Function() Val(quote.Price) > 0), [Is].True)
                ' The tolerance takes up rounding between the displayed price and the server's
                ' mid: 1.0850 against a mid of 1.08505 passes.
                Assert.That(CDec(Val(quote.Price)), [Is].EqualTo(TestEnvironment.Trading.Market.Mid("EUR/USD")).Within(0.001D))
            Finally
                ' Done in Finally so that later tests reach the server directly, even when an
                ' assertion above fails.
                ClsGlobalConfig.Connection.RemoveProxy()
                proxy.Stop()
            End Try
        End Sub
    End Class
End Namespace
