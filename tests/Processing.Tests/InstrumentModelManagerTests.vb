Imports Utilities

Namespace Global.Processing.Tests
    <TestFixture, NonParallelizable>
    Public Class InstrumentModelManagerTests
        <Test>
        Public Sub PairIsSubscribedOnceAndUnsubscribedOnTheLastRelease()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim ticks As Integer
            Dim handler As QuickFixEngine.MarketDataEventEventHandler = Sub(items) If items.OfType(Of MarketDataItem).Any(Function(i) i.CurrencyPair = "USD/CHF") Then Interlocked.Increment(ticks)
            AddHandler ClsGlobalConfig.QuickFixEngine.MarketDataEvent, handler
            Dim models As InstrumentModelManager = ClsGlobalConfig.InstrumentModelManager

            models.Subscribe("USD/CHF")
            models.Subscribe("USD/CHF")
            Assert.That(TestEnvironment.WaitFor(Function() ticks > 0), [Is].True)
            models.UnSubscribe("USD/CHF")
            ticks = 0
            Assert.That(TestEnvironment.WaitFor(Function() ticks > 0), [Is].True)
            models.UnSubscribe("USD/CHF")
            Thread.Sleep(1000)
            ticks = 0
            Thread.Sleep(1500)
            RemoveHandler ClsGlobalConfig.QuickFixEngine.MarketDataEvent, handler
            Assert.That(ticks, [Is].EqualTo(0))
        End Sub
    End Class
End Namespace
