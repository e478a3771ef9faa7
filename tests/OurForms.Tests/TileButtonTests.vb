' Checks that a mouse click on a rate tile's Buy or Sell button opens a new ticket on that side.
' The test builds the main window's tile panel, adds the EUR/USD tile through its presenter, and
' sends each button raw left-button messages. It shares the logon and global wiring of TicketTests
' through Start, and runs non-parallel for the same shared state.
Imports OurForms
Imports Utilities
Imports Side = Utilities.QuickFixEngineConstants.SideType
Imports T = Processing.Tests.Tickets.TicketTests

Namespace Global.Processing.Tests.Tickets
    ''' <summary>
    ''' A rate tile's Buy and Sell buttons, clicked with the mouse.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class TileButtonTests
        <OneTimeSetUp>
        Public Sub LogOn()
            T.Start()
        End Sub

        <Test>
        Public Sub BuyAndSellButtonsOpenTheTicketOnTheirSide()
            Dim m = T.Model("EUR/USD")
            Dim tile As CurrencyCtrl = Nothing
            TestEnvironment.OnUiThread(Sub()
                                           ' Trade mode and the EUR default amount are set on the
                                           ' UI thread before the tile is created and added.
                                           ClsGlobalConfig.TradeMode = ModeType.Trade
                                           ClsGlobalConfig.DefaultTradeAmount("EUR") = 100000UL
                                           Dim container As New InstrumentContainerCtrl(New Nevron.UI.WinForm.Controls.NUIPanel())
                                           ClsGlobalConfig.InstrumentContainerPresenter.AddTile("EUR/USD")
                                           tile = CType(container.Find("EUR/USD"), CurrencyCtrl)
                                       End Sub)
            Assert.That(TestEnvironment.WaitFor(Function() tile.BuyButton.Enabled AndAlso tile.SellButton.Enabled), [Is].True)
            For Each click In {Tuple.Create(tile.BuyButton, Side.Buy), Tuple.Create(tile.SellButton, Side.Sell)}
                ' The ticket active before each click is kept, so the assertion can tell a newly
                ' opened ticket from the one before.
                Dim before = m.ActiveOrderForm
                ' The messages that the window system sends for a left click in the button.
                TestEnvironment.OnUiThread(Sub()
                                               ' WndProc is protected, so it is reached by
                                               ' reflection; feeding the messages through it runs
                                               ' the button's own mouse handling instead of
                                               ' PerformClick.
                                               Dim wndProc = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                               ' wParam 1 marks the left button as down; lParam
                                               ' packs x in its low word and y in its high word,
                                               ' here (3, 3) inside the button.
                                               wndProc.Invoke(click.Item1, {Message.Create(click.Item1.Handle, &H201, New IntPtr(1), New IntPtr(&H30003))})
                                               wndProc.Invoke(click.Item1, {Message.Create(click.Item1.Handle, &H202, IntPtr.Zero, New IntPtr(&H30003))})
                                           End Sub)
                Dim ticket = m.ActiveOrderForm
                Assert.That(ticket, [Is].Not.Null.And.Not.SameAs(before))
                Assert.That(ticket.Side, [Is].EqualTo(click.Item2))
                ' Each ticket is closed before the next pass, so the Sell click is checked against
                ' a fresh state.
                TestEnvironment.OnUiThread(Sub() ticket.CloseMe())
            Next
            TestEnvironment.OnUiThread(Sub() tile.Dispose())
        End Sub
    End Class
End Namespace
