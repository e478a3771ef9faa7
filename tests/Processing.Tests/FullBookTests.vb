Imports Utilities

Namespace Global.Processing.Tests
    <TestFixture, NonParallelizable>
    Public Class FullBookTests
        ''' <summary>
        ''' The rates of the pair's full book, bids then offers, read on the UI thread that fills it.
        ''' </summary>
        Private Shared Function Rates(model As InstrumentModel) As Decimal()
            Dim result As Decimal() = Nothing
            TestEnvironment.OnUiThread(Sub() result = model.DataStorage.FullBook.BidViewByRate.Cast(Of DataRowView)().Select(Function(r) CDec(r("bid"))).Concat(
                                           model.DataStorage.FullBook.OfferViewByRate.Cast(Of DataRowView)().Select(Function(r) CDec(r("offer")))).ToArray())
            Return result
        End Function

        <Test>
        Public Sub DemoGetsAFullBookOfItsDepthASideThatMoves()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            ' demo's user properties give the depth shown, and with it the full book.
            Assert.That({Utils.MaximumDepthShown, ClsGlobalConfig.MarketDepth}, [Is].EqualTo({5, MarketLevel.FullBook}))
            Dim model = CType(ClsGlobalConfig.InstrumentModelManager.Subscribe("USD/CAD"), InstrumentModel)
            Assert.That(TestEnvironment.WaitFor(Function() Rates(model).Length = 10), [Is].True)
            Dim first = Rates(model)
            Assert.That(first(0), [Is].EqualTo(model.Bid))
            Assert.That(TestEnvironment.WaitFor(Function() Not Rates(model).SequenceEqual(first)), [Is].True)
            Assert.That(Rates(model).Length, [Is].EqualTo(10))
            ClsGlobalConfig.InstrumentModelManager.UnSubscribe("USD/CAD")
        End Sub
    End Class
End Namespace
