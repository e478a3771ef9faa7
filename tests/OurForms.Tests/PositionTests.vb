' Tests the close and protect forms for a held position. OpenPosition buys 100,000 of a pair by a
' market order sent straight through the trade manager, waits until the tracker holds a position,
' and returns its id for opening the forms. The close test expects a good-till-cancel market sell
' of the form's amount whose client order id ends in C. The protect cases expect a stop, a limit
' or, with both boxes ticked, an order-cancels-order pair, each with an id ending in P. Another
' test checks that a close view is refused for an id the tracker doesn't hold.
Imports OurForms
Imports OurControls
Imports Utilities
Imports TradeBaseClasses
Imports Side = Utilities.QuickFixEngineConstants.SideType
Imports T = Processing.Tests.Tickets.TicketTests

Namespace Global.Processing.Tests.Tickets
    ''' <summary>
    ''' Closing and protecting a position bought on the stand-in server, through the forms that a
    ''' position row opens. Each test has a pair of its own, so no open protect order of another
    ''' test asks for a confirmation.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class PositionTests
        <OneTimeSetUp>
        Public Sub LogOn()
            T.Start()
        End Sub

        ''' <summary>
        ''' Buys 100,000 of the pair and returns the id of the position that the fill opens.
        ''' </summary>
        Private Shared Function OpenPosition(pair As String) As String
            T.Model(pair)
            Dim tracker = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker
            TestEnvironment.OnUiThread(Sub() ClsGlobalConfig.TradeManager.SendOrder(New OrderFactory(pair, Utils.BaseCurrency(pair), Side.Buy, 5, "T").GetMarketOrder(100000UL, Nothing, 0)))
            ' GetPositions can return Nothing for the pair, so it is checked before Count.
            Assert.That(TestEnvironment.WaitFor(Function() tracker.GetPositions(pair) IsNot Nothing AndAlso tracker.GetPositions(pair).Count > 0), [Is].True)
            ' Returns the id of the first position the tracker holds for the pair.
            Return tracker.GetPositions(pair).Keys.First()
        End Function

        <Test>
        Public Sub ClosePositionSendsAMarketOrderMarkedC()
            Dim form = T.Open("USD/CHF", Side.Sell, ModeType.CLOSETRADE, OpenPosition("USD/CHF"))
            Assert.That(form, [Is].InstanceOf(Of FrmClosePosition))
            Dim amount As ULong
            ' The amount is read from the form's lot control inside Place's callback, so the
            ' order's size is compared with what the form shows.
            Dim order = T.Place(form, Sub() amount = T.Find(Of lotCtrl)(form, "LotCtrl1").Amount)
            Assert.That(order.OrderType, [Is].EqualTo(BaseOrderType.MarketOrder))
            ' A close of the bought position goes out as a sell of that amount, good till
            ' cancelled.
            Assert.That({order.Size, order.Side, order.WhenToExpire}, [Is].EqualTo({amount, Side.Sell, QF_TIF_GoodTillCancel}))
            StringAssert.EndsWith("C", order.ClientOrderId)
        End Sub

        <Test>
        Public Sub CloseFormForAnIdTheTrackerDoesNotHoldIsNotBuilt()
            Dim id As String = OpenPosition("USD/CHF")
            Dim pricer = T.Model("USD/CHF").GetPriceHelper(Side.Sell)
            Dim failure As Exception = Nothing
            TestEnvironment.OnUiThread(Sub()
                                           Try
                                               ' Appending "0" gives an id the tracker doesn't
                                               ' hold; the exception is caught on the UI thread and
                                               ' checked on the test thread.
                                               ClsGlobalConfig.ViewFactory.CreateView(Utils.CLOSEFORM, New ArrayList From {pricer, "USD/CHF", id & "0", New Dictionary(Of String, positionItem), Side.Sell})
                                           Catch ex As Exception
                                               failure = ex
                                           End Try
                                       End Sub)
            Assert.That(failure, [Is].InstanceOf(Of KeyNotFoundException))
        End Sub

        ''' <summary>
        ''' The cases cover a stop alone, a limit alone and both together.
        ''' </summary>
        <TestCase("AUD/USD", True, False), TestCase("USD/CAD", False, True), TestCase("EUR/GBP", True, True)>
        Public Sub ProtectPositionSendsAStopALimitOrAnOcoMarkedP(pair As String, stopLoss As Boolean, takeProfit As Boolean)
            Dim form = T.Open(pair, Side.Sell, ModeType.PROTECTIONTRADE, OpenPosition(pair))
            Assert.That(form, [Is].InstanceOf(Of FrmProtectPosition))
            Dim trigger, limit As Decimal
            Dim order = T.Place(form, Sub()
                                          T.Find(Of CheckBox)(form, "checkBoxStopLoss").Checked = stopLoss
                                          T.Find(Of CheckBox)(form, "checkBoxTakeProfit").Checked = takeProfit
                                          ' Trigger and limit are read after the boxes are set, so
                                          ' they are the rates on the form when it places the
                                          ' order.
                                          trigger = T.Find(Of StopLossCtrl)(form, "StopLossCtrlTL").Triggerrate
                                          limit = T.Find(Of PriceControl)(form, "PriceControl1").Value
                                      End Sub)
            StringAssert.EndsWith("P", order.ClientOrderId)
            If stopLoss AndAlso takeProfit Then
                ' With both boxes ticked, Leg1 must carry the limit rate and Leg2 the stop rate,
                ' each compared as a Double.
                Assert.That(order, [Is].InstanceOf(Of QFOrderCancelOrder))
                Assert.That({order.Leg1.LimitPrice, order.Leg2.StopPrice}, [Is].EqualTo({CDbl(limit), CDbl(trigger)}))
            ElseIf stopLoss Then
                Assert.That({BaseOrderType.isStopOrder(order), order.StopPrice}, [Is].EqualTo({True, CDbl(trigger)}))
            Else
                Assert.That({order.OrderType, order.LimitPrice}, [Is].EqualTo({BaseOrderType.LimitOrder, CDbl(limit)}))
            End If
        End Sub
    End Class
End Namespace
