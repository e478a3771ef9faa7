Namespace Global.Utilities.Tests
    ''' <summary>
    ''' The FIX client against the stand-in trading server: logon, prices, an order and a cancel.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class QuickFixEngineTests
        Private _engine As QuickFixEngine
        Private _ticket As String
        ''' <summary>
        ''' Collects the reports of all tests for the whole fixture; it is locked because the engine
        ''' raises the event on its own thread.
        ''' </summary>
        Private ReadOnly _reports As New List(Of ExecutionReport)

        <OneTimeSetUp>
        Public Sub LogOn()
            _engine = QuickFixEngine.GetInstance()
            ' The session ticket arrives after logon, so its arrival is what LogOn waits for.
            AddHandler _engine.ReceivedSessionTicketEvent, Sub(ticket) _ticket = ticket
            AddHandler _engine.ExecutionReportEvent, Sub(er, fromUser, message)
                                                         SyncLock _reports
                                                             _reports.Add(er)
                                                         End SyncLock
                                                     End Sub
            _engine.RunningDirectory = AppDomain.CurrentDomain.BaseDirectory
            _engine.Password = "demo123"
            ' The target STANDIN and FixPort match the FIX server that TestEnvironment started.
            _engine.Start("demo", "STANDIN", "127.0.0.1", TestEnvironment.FixPort.ToString(), False, "")
            ' The wait's result is not asserted here; LogOnRaisesTheSessionTicket fails if the
            ' ticket never came.
            TestEnvironment.WaitFor(Function() _ticket IsNot Nothing)
        End Sub

        ''' <summary>
        ''' Returns Nothing after WaitFor's ten seconds. Reports are never removed, so one that
        ''' arrived earlier still matches.
        ''' </summary>
        Private Function ReportFor(clientOrderId As String, ordStatus As String) As ExecutionReport
            Dim report As ExecutionReport = Nothing
            TestEnvironment.WaitFor(Function()
                                        SyncLock _reports
                                            ' OrdStatus codes are the FIX ones: "0" New, "2"
                                            ' Filled, "4" Canceled, "8" Rejected.
                                            report = _reports.FirstOrDefault(Function(r) r.Order IsNot Nothing AndAlso r.Order.ClientOrderId = clientOrderId AndAlso r.Order.OrdStatus = ordStatus)
                                        End SyncLock
                                        Return report IsNot Nothing
                                    End Function)
            Return report
        End Function

        <Test>
        Public Sub LogOnRaisesTheSessionTicket()
            Assert.That(_ticket, [Is].Not.Empty)
            Assert.That(_engine.IsLoggedOn, [Is].True)
        End Sub

        <Test>
        Public Sub SubscribedPairRaisesMarketData()
            Dim items As New List(Of MarketDataItem)
            ' Held in a variable so the same delegate can be removed afterwards.
            Dim handler As QuickFixEngine.MarketDataEventEventHandler = Sub(list)
                                                                            SyncLock items
                                                                                items.AddRange(list.OfType(Of MarketDataItem))
                                                                            End SyncLock
                                                                        End Sub
            AddHandler _engine.MarketDataEvent, handler
            _engine.Subscribe("EUR/USD", MarketLevel.TopOfBook)
            Assert.That(TestEnvironment.WaitFor(Function()
                                                    SyncLock items
                                                        ' A quote with either side above zero counts; rates
                                                        ' come from the environment's 200 ms ticker.
                                                        Return items.Any(Function(i) i.CurrencyPair = "EUR/USD" AndAlso (i.Bid > 0 OrElse i.Offer > 0))
                                                    End SyncLock
                                                End Function), [Is].True)
            RemoveHandler _engine.MarketDataEvent, handler
        End Sub

        <Test>
        Public Sub MarketOrderGoesOutAsNewOrderSingleAndComesBackFilled()
            Dim factory As New OrderFactory("EUR/USD", "EUR", QuickFixEngineConstants.SideType.Buy, 5, "T")
            ' No slippage and a price of 0 give a plain market order, sent as OrdType "C".
            Dim order As QFMarketOrder = factory.GetMarketOrder(100000UL, Nothing, 0)
            _engine.NewOrder(order)

            Dim message As QuickFix.Message = order.QFMessage
            ' Tag 35 is MsgType, and "D" is FIX NewOrderSingle; Side "1" is Buy.
            Assert.That(message.getHeader().getField(35), [Is].EqualTo("D"))
            Assert.That(message.getField(QuickFix.Symbol.FIELD), [Is].EqualTo("EUR/USD"))
            Assert.That(message.getField(QuickFix.Side.FIELD), [Is].EqualTo("1"))
            Assert.That(message.getField(QuickFix.OrdType.FIELD), [Is].EqualTo("C"))
            ' The quantity is compared as a number, so how the string is formatted does not
            ' matter.
            Assert.That(CDbl(message.getField(QuickFix.OrderQty.FIELD)), [Is].EqualTo(100000))
            Assert.That(ReportFor(order.ClientOrderId, "2"), [Is].Not.Null)
        End Sub

        <Test>
        Public Sub CancelledLimitOrderIsReportedCancelled()
            Dim factory As New OrderFactory("EUR/USD", "EUR", QuickFixEngineConstants.SideType.Buy, 5, "T")
            Dim order As QFLimitOrder = factory.GetLimitOrder(100000UL, 0.5)
            _engine.NewOrder(order)
            ' The cancel needs the order to be resting, so the test waits for the New report ("0")
            ' and takes its CXOrderID.
            Dim accepted As ExecutionReport = ReportFor(order.ClientOrderId, "0")
            Assert.That(accepted, [Is].Not.Null)

            ' A cancel names both the client order id and the server's order id from the accepted
            ' report.
            _engine.CancelOrder(order.ClientOrderId, accepted.Order.CXOrderID)
            Assert.That(ReportFor(order.ClientOrderId, "4"), [Is].Not.Null)
        End Sub

        ''' <summary>
        ''' A reject whose optional reason code (tag 103) is left out still reaches the listeners.
        ''' </summary>
        <Test>
        Public Sub RejectWithoutAReasonCodeIsReported()
            Dim reject As New QuickFix.Message()
            ' Header tag 35 = "8" makes this an ExecutionReport; tag 56 is the TargetCompID.
            reject.getHeader().setField(35, "8")
            reject.getHeader().setField(56, "demo")
            reject.getHeader().setField(52, "20261218-10:00:00")
            ' Tags 150 and 39 = 8 mark it rejected, and tag 11 carries the client order id
            ' NOREASON1 that ReportFor looks for; tag 103 is absent.
            For Each field In {"37=NR1", "11=NOREASON1", "17=E1", "150=8", "39=8", "55=EUR/USD", "54=1", "38=100000", "40=F", "44=1.1", "59=1", "14=0", "151=0", "6=0", "60=20261218-10:00:00", "58=Order rejected"}
                Dim pair = field.Split("="c)
                reject.setField(CInt(pair(0)), pair(1))
            Next
            ' The session id is FIX.4.4 from demo to STANDIN, the same pair that LogOn used.
            _engine.fromApp(reject, New QuickFix.SessionID("FIX.4.4", "demo", "STANDIN", ""))
            Dim report As ExecutionReport = ReportFor("NOREASON1", "8")
            Assert.That(report, [Is].Not.Null)
            ' The text from tag 58 is surfaced as OrdStatusString.
            Assert.That(report.Order.OrdStatusString, [Is].EqualTo("Order rejected"))
        End Sub

        ''' <summary>
        ''' The booked amount is the TOT group's quantity, also when another group comes first.
        ''' </summary>
        <Test>
        Public Sub PositionReportTakesTheTotalGroup()
            ' Nullable, so a missing event leaves Nothing and the assert fails, rather than
            ' reading as 0.
            Dim amount As Double? = Nothing
            Dim handler As QuickFixEngine.ReceivedPositionUpdateEventEventHandler = Sub(account, symbol, qty, realized, marginReq, vwap, realizedHome, unrealized, unrealizedHome, positionId, isAnExecution) amount = qty
            Dim report As New QuickFix.Message()
            ' 35 = AP is a FIX 4.4 PositionReport; tag 55 is the symbol and tag 1 the account.
            report.getHeader().setField(35, "AP")
            For Each field In {"721=P1", "263=1", "55=EUR/USD", "730=1.1", "1=demo", "753=0"}
                Dim pair = field.Split("="c)
                report.setField(CInt(pair(0)), pair(1))
            Next
            ' The first group has PosType (703) "SD" and LongQty (704) 100000; it must not be the
            ' one booked.
            Dim startOfDay As New QuickFix44.PositionReport.NoPositions()
            startOfDay.setField(703, "SD")
            startOfDay.setField(704, "100000")
            report.addGroup(startOfDay)
            ' The TOT group has only ShortQty (705) 250000, so the expected signed amount is 0 -
            ' 250000 = -250000.
            Dim total As New QuickFix44.PositionReport.NoPositions()
            total.setField(703, "TOT")
            total.setField(705, "250000")
            report.addGroup(total)

            ' The handler is attached only around fromApp, so the test relies on the event being
            ' raised before fromApp returns.
            AddHandler _engine.ReceivedPositionUpdateEvent, handler
            _engine.fromApp(report, New QuickFix.SessionID("FIX.4.4", "demo", "STANDIN", ""))
            RemoveHandler _engine.ReceivedPositionUpdateEvent, handler
            Assert.That(amount, [Is].EqualTo(-250000))
        End Sub
    End Class
End Namespace
