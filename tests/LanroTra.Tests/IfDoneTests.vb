' Sends an if-done order through the program's trade manager on its UI thread. It then checks two
' things, both in user demo's book on the test server and in the client's own leg objects: a
' filled first leg leaves the second leg working, and cancelling the pair cancels only that leg.
' The server book is read under Trading.Lock because a timer thread ticks the market and publishes
' rates every 500 ms.
Imports Utilities
Imports Side = Utilities.QuickFixEngineConstants.SideType

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' If-done orders sent through the trade manager to the stand-in server.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class IfDoneTests
        <Test>
        Public Sub FilledFirstLegLeavesTheSecondWorkingAndCancelCancelsIt()
            Dim main = TestEnvironment.MainWindow()
            ' The buy leg's limit sits one hundredth above the USD/CHF offer, so it can fill at
            ' once. The sell take-profit sits five hundredths above and stays working. For
            ' example, an offer of 0.9000 gives limits of 0.9100 and 0.9500.
            Dim offer = CDbl(TestEnvironment.Trading.Market.Offer("USD/CHF"))
            Dim buy = New OrderFactory("USD/CHF", "USD", Side.Buy, 5, "T")
            Dim takeProfit = New OrderFactory("USD/CHF", "USD", Side.Sell, 5, "T").GetLimitOrder(100000UL, offer + 0.05)
            Dim ifDone = buy.GetIfDone(buy.GetLimitOrder(100000UL, offer + 0.01), takeProfit)
            main.Invoke(Sub() ClsGlobalConfig.TradeManager.SendOrder(ifDone))
            Dim order As TradingServer.Order = Nothing
            Assert.That(TestEnvironment.WaitFor(Function()
                                                    SyncLock TestEnvironment.Trading.Lock
                                                        ' The book lives for the whole run, so the last type
                                                        ' "X" order is this test's.
                                                        order = TestEnvironment.Trading.BookOf("demo").Orders.LastOrDefault(Function(o) o.Type = "X"c)
                                                        Return order IsNot Nothing AndAlso order.Done
                                                    End SyncLock
                                                End Function), [Is].True)
            ' These are FIX OrdStatus values: "2" is filled, "0" is new and "4" is canceled.
            Assert.That(TestEnvironment.WaitFor(Function() ifDone.Leg1.OrdStatus = "2" AndAlso ifDone.Leg2.OrdStatus = "0" AndAlso ifDone.IsOpen), [Is].True)
            ' The server order stays open on the working sell side ("2") with the full 100000
            ' left.
            Assert.That({order.IsOpen, order.ThenSide, order.Leaves}, [Is].EqualTo({True, "2"c, 100000D}))
            main.Invoke(Sub() ClsGlobalConfig.TradeManager.CancelOrder(ifDone.ClientOrderId))
            Assert.That(TestEnvironment.WaitFor(Function() ifDone.Leg2.OrdStatus = "4" AndAlso Not ifDone.IsOpen), [Is].True)
            Assert.That({order.Status, ifDone.Leg1.OrdStatus}, [Is].EqualTo({"4"c, "2"}))
        End Sub
    End Class
End Namespace
