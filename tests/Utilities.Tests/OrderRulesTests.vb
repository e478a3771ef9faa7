' Checks pip arithmetic in PriceHelper and the orders OrderFactory builds, using only in-memory
' objects. PriceHelper is built from a side, a bid/offer and a pip size of 0.0001, and moves rates
' by pip counts. OrderFactory is built for EUR/USD buys; its rounding and the order-type letters
' it sets are compared with fixed expected values.
Namespace Global.Utilities.Tests
    ''' <summary>
    ''' Price arithmetic in pips and the order types, rounding and letters that OrderFactory gives.
    ''' </summary>
    <TestFixture>
    Public Class OrderRulesTests
        Private Const Buy As QuickFixEngineConstants.SideType = QuickFixEngineConstants.SideType.Buy
        Private Const Sell As QuickFixEngineConstants.SideType = QuickFixEngineConstants.SideType.Sell

        <Test>
        Public Sub PriceHelperMovesRatesByPips()
            Dim helper As New PriceHelper(Buy, 1.3, 1.3002, 0.0001, 4, 5, CurrencyPairInformationRoundingMethod.None)
            ' 5 pips of 0.0001 is 0.0005: a Buy adds it (1.3035), and a Sell takes it away
            ' (1.3025).
            Assert.That(helper.GetStopLimitPrice(Buy, 1.303, 5), [Is].EqualTo(1.3035).Within(0.0000001))
            Assert.That(helper.GetStopLimitPrice(Sell, 1.303, 5), [Is].EqualTo(1.3025).Within(0.0000001))
            ' An unset pip offset gives no stop-limit price, only 0.
            Assert.That(helper.GetStopLimitPrice(Buy, 1.303, Utils.UNSET_VALUE), [Is].EqualTo(0))
            ' Limit rates move the other way: 10 pips = 0.001 is added for Sell (1.301) and taken
            ' away for Buy (1.299).
            Assert.That(helper.CalculateLimitRate(1.3, 10, Sell), [Is].EqualTo(1.301).Within(0.0000001))
            Assert.That(helper.CalculateLimitRate(1.3, 10, Buy), [Is].EqualTo(1.299).Within(0.0000001))
            ' Pips to rate and back must give the same pip count.
            Assert.That(helper.GetOffsetPips(helper.GetOffsetRate(3)), [Is].EqualTo(3).Within(0.0000001))
        End Sub

        <Test>
        Public Sub OrderFactoryRoundsAndPicksTheOrderTypeLetters()
            Dim factory As New OrderFactory("EUR/USD", "EUR", Buy, 4, "T")
            Dim limit As QFLimitOrder = factory.GetLimitOrder(1000UL, 1.234567)
            ' 1.234567 is rounded to 1.2346, the four places given to the factory.
            Assert.That(limit.LimitPrice, [Is].EqualTo(1.2346).Within(0.0000001))
            Assert.That(limit.OrderType, [Is].EqualTo("F"c))
            Assert.That(factory.GetStopLossOrder(1000UL, 1.2).OrderType, [Is].EqualTo("3"c))
            Assert.That(factory.GetStopLimitOrder(1000UL, 1.2, 1.19, stopT.StopLimit).OrderType, [Is].EqualTo("4"c))
            Assert.That(factory.GetStopLimitOrder(1000UL, 1.2, 1.19, stopT.TrailingStop).OrderType, [Is].EqualTo("V"c))
            Assert.That(factory.GetMarketOrder(1000UL, Nothing, 1.3).OrderType, [Is].EqualTo("C"c))

            ' Slippage of 0.0005 on a Buy at 1.3 sets a limit price of 1.3005 and changes the type
            ' letter from the plain market order's.
            Dim slipped As QFMarketOrder = factory.GetMarketOrder(1000UL, 0.0005, 1.3)
            Assert.That(slipped.OrderType, [Is].EqualTo("T"c))
            Assert.That(slipped.LimitPrice, [Is].EqualTo(1.3005).Within(0.0000001))

            Dim takeProfit As QFLimitOrder = factory.GetLimitOrder(1000UL, 1.4)
            Dim stopLoss As QFStopLoss = factory.GetStopLossOrder(1000UL, 1.2)
            Assert.That(factory.GetComplexOrder(takeProfit, stopLoss).OrderType, [Is].EqualTo("W"c))
            ' A first leg with only a stop loss gets one letter; adding a second limit leg gets
            ' another, and the trader name is put on Leg1.
            Assert.That(factory.JoinLegs(factory.GetLimitOrder(1000UL, 1.3), Nothing, stopLoss, UserType.Trading_User, "demo").OrderType, [Is].EqualTo("X"c))
            Dim both As QFBaseOrderType = factory.JoinLegs(factory.GetLimitOrder(1000UL, 1.3), factory.GetLimitOrder(1000UL, 1.4), factory.GetStopLossOrder(1000UL, 1.2), UserType.TAKER, "demo")
            Assert.That(both.OrderType, [Is].EqualTo("Y"c))
            Assert.That(both.Leg1.trader, [Is].EqualTo("demo"))
        End Sub
    End Class
End Namespace
