' Checks one-click trading from a rate tile. With trade mode OneClick and a default EUR amount, a
' left click sent to the tile's Buy button must raise the open EUR/JPY amount without opening an
' order form. The mode and protection switches are set back, and the tile is disposed, at the end.
Imports OurForms
Imports Utilities
Imports T = Processing.Tests.Tickets.TicketTests

Namespace Global.Processing.Tests.Tickets
    ''' <summary>
    ''' One-click mode: a rate tile's Buy button trades at once, with no ticket.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class OneClickTests
        <OneTimeSetUp>
        Public Sub LogOn()
            T.Start()
        End Sub

        <Test>
        Public Sub TileBuyButtonBuysAtOnce()
            Dim m = T.Model("EUR/JPY")
            Dim tracker = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker
            ' Taken before the click and later compared with a strictly greater amount, so a
            ' position already held in the pair cannot pass the check.
            Dim before As Double = tracker.GetOpenPositionAmount("EUR/JPY", "EUR/JPY")
            Dim tile As CurrencyCtrl = Nothing
            TestEnvironment.OnUiThread(Sub()
                                           ClsGlobalConfig.TradeMode = ModeType.OneClick
                                           ' Auto-protection off, as the preferences switch it: its if-done legs are no order the stand-in takes.
                                           ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled = False
                                           ' One-click amount for pairs based in EUR, so the click
                                           ' has a size to trade.
                                           ClsGlobalConfig.DefaultTradeAmount("EUR") = 100000UL
                                           Dim container As New InstrumentContainerCtrl(New Nevron.UI.WinForm.Controls.NUIPanel())
                                           ClsGlobalConfig.InstrumentContainerPresenter.AddTile("EUR/JPY")
                                           tile = CType(container.Find("EUR/JPY"), CurrencyCtrl)
                                       End Sub)
            ' Fails the test if the tile's Buy button never becomes enabled within the wait.
            Assert.That(TestEnvironment.WaitFor(Function() tile.BuyButton.Enabled), [Is].True)
            ' The messages that the window system sends for a left click in the button.
            TestEnvironment.OnUiThread(Sub()
                                           ' WndProc is not public, so reflection delivers the
                                           ' messages straight to the button, with no real mouse.
                                           Dim wndProc = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                           ' Press, then release, with the same position in both,
                                           ' so the release falls where the press did.
                                           wndProc.Invoke(tile.BuyButton, {Message.Create(tile.BuyButton.Handle, &H201, New IntPtr(1), New IntPtr(&H30003))})
                                           wndProc.Invoke(tile.BuyButton, {Message.Create(tile.BuyButton.Handle, &H202, IntPtr.Zero, New IntPtr(&H30003))})
                                       End Sub)
            Assert.That(TestEnvironment.WaitFor(Function() tracker.GetOpenPositionAmount("EUR/JPY", "EUR/JPY") > before), [Is].True)
            ' The pair's model holds no order form, so the trade went out without a ticket.
            Assert.That(m.ActiveOrderForm, [Is].Null)
            TestEnvironment.OnUiThread(Sub()
                                           ClsGlobalConfig.TradeMode = ModeType.Trade
                                           ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled = True
                                           tile.Dispose()
                                       End Sub)
        End Sub
    End Class
End Namespace
