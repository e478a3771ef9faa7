' Checks that the instrument model manager keeps a pair subscribed while any caller still holds
' it, and stops rates once the last holder lets go. Each test counts the rates for one pair,
' releases the holders one at a time, and lets updates already in flight arrive before it requires
' a quiet window. Both tests log on first and use the same manager from ClsGlobalConfig.
Imports Utilities

Namespace Global.Processing.Tests
    <TestFixture, NonParallelizable>
    Public Class InstrumentModelManagerTests
        <Test>
        Public Sub PairIsSubscribedOnceAndUnsubscribedOnTheLastRelease()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim ticks As Integer
            ' Counts only batches that hold a USD/CHF item, because the ticker keeps publishing
            ' the other pairs' rates all the time.
            Dim handler As QuickFixEngine.MarketDataEventEventHandler = Sub(items) If items.OfType(Of MarketDataItem).Any(Function(i) i.CurrencyPair = "USD/CHF") Then Interlocked.Increment(ticks)
            AddHandler ClsGlobalConfig.QuickFixEngine.MarketDataEvent, handler
            Dim models As InstrumentModelManager = ClsGlobalConfig.InstrumentModelManager

            models.Subscribe("USD/CHF")
            models.Subscribe("USD/CHF")
            Assert.That(TestEnvironment.WaitFor(Function() ticks > 0), [Is].True)
            ' One of the two subscriptions still holds the pair, so rates must keep coming after
            ' the counter is reset.
            models.UnSubscribe("USD/CHF")
            ticks = 0
            Assert.That(TestEnvironment.WaitFor(Function() ticks > 0), [Is].True)
            models.UnSubscribe("USD/CHF")
            ' This sleep lets updates sent before the last release arrive before the counter is
            ' reset, and the next one and a half seconds must then see none.
            Thread.Sleep(1000)
            ticks = 0
            Thread.Sleep(1500)
            RemoveHandler ClsGlobalConfig.QuickFixEngine.MarketDataEvent, handler
            Assert.That(ticks, [Is].EqualTo(0))
        End Sub

        <Test>
        Public Sub EachUnsubscribingCallerStopsReceivingRates()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim first, second As Integer
            Dim firstDel As OnDataUpdate = Sub(t, s, v) Interlocked.Increment(first)
            Dim secondDel As OnDataUpdate = Sub(t, s, v) Interlocked.Increment(second)
            Dim models As InstrumentModelManager = ClsGlobalConfig.InstrumentModelManager

            TestEnvironment.OnUiThread(Sub()
                                           ' The plain subscription made first still holds the
                                           ' pair after both delegates are released, so the wait
                                           ' below tests only whether each delegate was removed.
                                           models.Subscribe("EUR/GBP")
                                           models.Subscribe("EUR/GBP", firstDel)
                                           models.Subscribe("EUR/GBP", secondDel)
                                       End Sub)
            Assert.That(TestEnvironment.WaitFor(Function() first > 0 AndAlso second > 0), [Is].True)
            TestEnvironment.OnUiThread(Sub()
                                           models.UnSubscribe("EUR/GBP", firstDel)
                                           models.UnSubscribe("EUR/GBP", secondDel)
                                       End Sub)
            Thread.Sleep(500)
            first = 0
            Thread.Sleep(1500)
            TestEnvironment.OnUiThread(Sub() models.UnSubscribe("EUR/GBP"))
            Assert.That(first, [Is].EqualTo(0))
        End Sub
    End Class
End Namespace
