' Drives the program's order tickets end to end on its UI thread: each test opens a ticket for a
' pair through the instrument model, sets or reads its controls, clicks place, and checks the
' order the trade manager received. Start logs on and, on its first call only, wires the view
' factory, market depth and a handler that records each order reported as PENDING_NEW into the
' shared Sent list; the other fixtures here call Start too, so they share that wiring and list.
' Place notes the list's count before clicking and waits for an entry past that count, so each
' call picks out its own order. The fixtures run non-parallel because the list, the config and the
' UI thread are global.
Imports OurForms
Imports OurControls
Imports Utilities
Imports TradeBaseClasses
Imports Side = Utilities.QuickFixEngineConstants.SideType

Namespace Global.Processing.Tests.Tickets
    ''' <summary>
    ''' The order tickets, opened the way a rate tile or a position row opens them, and the orders
    ''' they hand to the trade manager.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class TicketTests
        ''' <summary>
        ''' Orders the trade manager reported as pending new, in arrival order. It is written by the
        ''' OrderUpdatedEvent handler and read by Place, and both lock on the list itself. It only
        ''' grows, so callers compare counts or skip past an earlier count rather than clearing it.
        ''' </summary>
        Private Shared ReadOnly Sent As New List(Of BaseOrderType)

        ''' <summary>
        ''' Set by the first Start, so the global wiring and the handler are added once per run.
        ''' Without it, each fixture's setup would add another handler and every order would land in
        ''' Sent once per handler.
        ''' </summary>
        Private Shared _started As Boolean

        ''' <summary>
        ''' Logs on once per run and joins what the program's start joins: the view factory and the
        ''' log of exceptions on the UI thread; and here, a list of the orders that reach the trade
        ''' manager.
        ''' </summary>
        Public Shared Sub Start()
            ' Logon is asserted on every call, before the guard, so each fixture fails at setup if
            ' the session is not up, even when the wiring is already done.
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            If _started Then Return
            _started = True
            ClsGlobalConfig.ViewFactory = New ViewFactory()
            ' A depth of five shown, so the instruments keep their full book, as the user setting
            ' MAX_DEPTH_SHOWN gives it.
            Utils.MaximumDepthShown = 5
            ClsGlobalConfig.MarketDepth = MarketLevel.FullBook
            AddHandler Application.ThreadException, AddressOf Foundation.logger.UnHandledThreadException
            AddHandler ClsGlobalConfig.TradeManager.OrderUpdatedEvent,
                Sub(bo, exectype)
                    ' Only PENDING_NEW updates are kept; other exec types reported for the same
                    ' order are ignored, so one placed order adds one entry.
                    If exectype = QuickFix.ExecType.PENDING_NEW Then
                        SyncLock Sent
                            Sent.Add(bo)
                        End SyncLock
                    End If
                End Sub
        End Sub

        <OneTimeSetUp>
        Public Sub LogOn()
            Start()
            ' Auto-protection off, as the preferences switch it: these tickets place their orders bare.
            TestEnvironment.OnUiThread(Sub() ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled = False)
        End Sub

        ''' <summary>
        ''' Subscribes to the pair and blocks until both bid and offer are above zero, so tickets
        ''' and tiles built from it start from a live quote; the result of WaitFor is not checked
        ''' here.
        ''' </summary>
        Public Shared Function Model(pair As String) As InstrumentModel
            Dim m = CType(ClsGlobalConfig.InstrumentModelManager.Subscribe(pair), InstrumentModel)
            TestEnvironment.WaitFor(Function() m.Bid > 0 AndAlso m.Offer > 0)
            Return m
        End Function

        ''' <summary>
        ''' Opens and shows the pair's ticket on the program's UI thread.
        ''' </summary>
        Public Shared Function Open(pair As String, sd As Side, mode As ModeType, Optional positionId As String = Nothing) As Form
            Dim m = Model(pair)
            Dim form As Form = Nothing
            TestEnvironment.OnUiThread(Sub()
                                           ' The ticket is built, shown and captured inside the
                                           ' UI-thread call. When given, positionId replaces the
                                           ' pair as the helper's id argument, as a position row
                                           ' passes it, and the amount starts at 100,000.
                                           Dim helper = m.GetOrderForm(sd, If(positionId, pair), 100000UL, mode)
                                           helper.ShowMe()
                                           form = CType(helper.MyInterface, Form)
                                       End Sub)
            Return form
        End Function

        Public Shared Function Find(Of T As Control)(parent As Control, name As String) As T
            ' Searches all descendants by control name and takes the first match. A missing name
            ' throws from First rather than returning Nothing, and a control of another type
            ' throws from the cast.
            Return CType(parent.Controls.Find(name, True).First(), T)
        End Function

        ''' <summary>
        ''' Runs the setting on the UI thread, clicks the ticket's place button and returns the order
        ''' that reached the trade manager, or Nothing.
        ''' </summary>
        Public Shared Function Place(form As Form, Optional setUp As Action = Nothing) As BaseOrderType
            Dim before As Integer
            ' Counting under the same lock the handler uses marks where this call's order will
            ' appear; with 3 orders already in Sent, for example, the wait looks at index 3
            ' onward.
            SyncLock Sent
                before = Sent.Count
            End SyncLock
            TestEnvironment.OnUiThread(Sub()
                                           ' The setup runs on the UI thread just before the
                                           ' click, so it can set controls and capture their
                                           ' values for the caller's assertions.
                                           If setUp IsNot Nothing Then setUp()
                                           Find(Of PlaceOrderCtrl)(form, "PlaceOrderCtrl1").PlaceOrderButton.PerformClick()
                                       End Sub)
            Dim order As BaseOrderType = Nothing
            ' Polls for the first entry past the earlier count. If none arrives, order stays
            ' Nothing and the caller's assertions on it fail.
            TestEnvironment.WaitFor(Function()
                                        SyncLock Sent
                                            order = Sent.Skip(before).FirstOrDefault()
                                        End SyncLock
                                        Return order IsNot Nothing
                                    End Function)
            Return order
        End Function

        ''' <summary>
        ''' Selects a ticket tab by its page name; the tests choose the limit, stop or OCO tab this
        ''' way before placing.
        ''' </summary>
        Private Shared Sub SelectTab(form As Form, page As String)
            Dim tabs = Find(Of TabControl)(form, "TabControlAdv1")
            tabs.SelectedTab = Find(Of TabPage)(form, page)
        End Sub

        <Test>
        Public Sub TicketPlacesAMarketOrderForTheAmountItShows()
            Dim form = Open("EUR/USD", Side.Buy, ModeType.Trade)
            ' The amount is changed to 250,000 from the 100,000 that Open started with, so the
            ' check on Size shows that the order carries what the control shows, not the opening
            ' amount.
            Dim order = Place(form, Sub() Find(Of lotCtrl)(form, "LotCtrlAmount").Amount = 250000UL)
            Assert.That(order.OrderType, [Is].EqualTo(BaseOrderType.MarketOrder))
            Assert.That({order.Size, order.Side}, [Is].EqualTo({250000UL, Side.Buy}))
            StringAssert.EndsWith("A", order.ClientOrderId)
            ' In trade mode the ticket is expected to close itself after a market order, so the
            ' test waits for the form to be disposed.
            Assert.That(TestEnvironment.WaitFor(Function() form.IsDisposed), [Is].True)
        End Sub

        <Test>
        Public Sub TicketPlacesALimitOrderAtItsRateUntilTheDateItShows()
            Dim form = Open("EUR/USD", Side.Sell, ModeType.Order)
            ' The expiry is set three days ahead so it is a future date; only the Date part of
            ' DateToExpire is compared with it.
            Dim rate As Decimal, amount As ULong, expires As Date = Date.Today.AddDays(3)
            Dim order = Place(form, Sub()
                                        SelectTab(form, "TabPageLimit")
                                        ' Amount and rate are read from the tab's controls as they
                                        ' stand, not set, so the order must match the ticket's own
                                        ' starting values, whatever they are.
                                        amount = Find(Of lotCtrl)(form, "LotCtrlAmount").Amount
                                        rate = Find(Of LimitOrderDetailsPanel)(form, "LimitOrderDetailsPanel1").Rate
                                        Dim expiry = Find(Of ExpirationCtrl)(form, "ExpirationCtrl1")
                                        expiry.ExpirationType = ExpiryType.GoodTillDate
                                        expiry.ExpirationDate = expires
                                    End Sub)
            Assert.That(order.OrderType, [Is].EqualTo(BaseOrderType.LimitOrder))
            ' LimitPrice is a Double while the panel's Rate is a Decimal, hence the CDbl before
            ' comparing.
            Assert.That({order.Size, order.LimitPrice, order.Side}, [Is].EqualTo({amount, CDbl(rate), Side.Sell}))
            Assert.That({order.WhenToExpire, order.DateToExpire.Date}, [Is].EqualTo({"6"c, expires}))
        End Sub

        <Test>
        Public Sub TicketPlacesAStopAtItsTriggerRate()
            Dim form = Open("GBP/USD", Side.Buy, ModeType.Trade)
            Dim trigger As Decimal, amount As ULong
            Dim order = Place(form, Sub()
                                        SelectTab(form, "tabPageStop")
                                        amount = Find(Of lotCtrl)(form, "LotCtrlAmount").Amount
                                        trigger = Find(Of StopLossCtrl)(form, "StopLossCtrlStop1").Triggerrate
                                    End Sub)
            ' isStopOrder is checked instead of a single OrderType, so whichever stop kind the
            ' ticket builds passes.
            Assert.That(BaseOrderType.isStopOrder(order), [Is].True)
            Assert.That({order.Size, order.StopPrice}, [Is].EqualTo({amount, CDbl(trigger)}))
        End Sub

        <Test>
        Public Sub TicketPlacesAnOcoOfItsLimitAndStopLegs()
            Dim form = Open("EUR/USD", Side.Buy, ModeType.Trade)
            Dim limit, trigger As Decimal, amount As ULong
            Dim order = Place(form, Sub()
                                        SelectTab(form, "TabPageOCO")
                                        amount = Find(Of lotCtrl)(form, "LotCtrlAmount").Amount
                                        limit = Find(Of PriceControl)(form, "PriceControlOCO").Value
                                        trigger = Find(Of StopLossCtrl)(form, "StopLossOCOCtrl").Triggerrate
                                    End Sub)
            Assert.That(order, [Is].InstanceOf(Of QFOrderCancelOrder))
            ' The OCO arrives as one order: its first leg carries the amount and limit rate, and
            ' its second leg carries the stop trigger, all read from the OCO tab's controls.
            Assert.That({order.Leg1.Size, order.Leg1.LimitPrice, order.Leg2.StopPrice}, [Is].EqualTo({amount, CDbl(limit), CDbl(trigger)}))
        End Sub

        <Test>
        Public Sub KeyboardSellOnAnOpenTicketPlacesASellOrder()
            Dim form = Open("EUR/USD", Side.Buy, ModeType.Trade)
            ' The model's active ticket is taken before the key is sent, so the keyboard call goes
            ' to the ticket Open just showed.
            Dim ticket = Model("EUR/USD").ActiveOrderForm
            ' As the main window hands the Sell Market key to the instrument's open ticket.
            Dim order = Place(form, Sub() ticket.KeyboardTrade(BaseOrderType.MarketOrder, Side.Sell))
            ' The ticket was opened on the buy side, so a sell order shows that the key's side
            ' overrides the ticket's.
            Assert.That(order.OrderType, [Is].EqualTo(BaseOrderType.MarketOrder))
            Assert.That(order.Side, [Is].EqualTo(Side.Sell))
        End Sub

        <Test>
        Public Sub TicketRefusesAnEmptyAmount()
            Dim form = Open("EUR/USD", Side.Buy, ModeType.Trade)
            ' The count is taken before the attempt and must be unchanged at the end, since
            ' neither the emptied box nor the click may send an order.
            Dim count As Integer = Sent.Count
            TestEnvironment.OnUiThread(Sub()
                                           ' As the user empties the amount box.
                                           Find(Of lotCtrl)(form, "LotCtrlAmount").AmountCtrl.Controls.OfType(Of TextBox)().First().Text = ""
                                           Dim place = Find(Of PlaceOrderCtrl)(form, "PlaceOrderCtrl1").PlaceOrderButton
                                           Assert.That(place.Enabled, [Is].False)
                                           ' The disabled button is still clicked, to show that
                                           ' PerformClick on it neither places an order nor closes
                                           ' the form.
                                           place.PerformClick()
                                           Assert.That(form.IsDisposed, [Is].False)
                                           ' Closed here because no order closed it, so the ticket
                                           ' does not stay open for later tests.
                                           form.Close()
                                       End Sub)
            Assert.That(Sent.Count, [Is].EqualTo(count))
        End Sub

        <Test>
        Public Sub SetDefaultsPutsAnAmountOverTwoBillionOnTheOneClickButton()
            Dim form = Open("EUR/USD", Side.Buy, ModeType.Trade)
            ' The pair's first one-click amount is saved and restored in Finally, because the
            ' defaults dialog changes a setting that every later ticket reads.
            Dim before As ULong = ClsGlobalConfig.QuickTradeAmount("EUR/USD", 1)
            Dim captions As New List(Of String)
            Try
                TestEnvironment.OnUiThread(Sub()
                                               Find(Of Button)(form, "btnSetDefaults").PerformClick()
                                               ' The defaults dialog is found as the first
                                               ' FrmDefaults among the open forms once its button
                                               ' has been clicked.
                                               Dim defaults = Application.OpenForms.OfType(Of FrmDefaults)().First()
                                               ' 3,000,000,000 is above Integer.MaxValue
                                               ' (2,147,483,647), so the setting and captions must
                                               ' carry it in a wider type.
                                               Find(Of lotCtrl)(defaults, "LotCtrl1").Amount = 3000000000UL
                                               Find(Of Button)(defaults, "btnApplyDefault").PerformClick()
                                               captions.Add(Find(Of Button)(form, "btnOneClickAmt1").Text)
                                               form.Close()
                                           End Sub)
                ' A ticket opened afterwards starts with the new amount.
                Dim again = Open("EUR/USD", Side.Buy, ModeType.Trade)
                TestEnvironment.OnUiThread(Sub()
                                               captions.Add(Find(Of Button)(again, "btnOneClickAmt1").Text)
                                               again.Close()
                                           End Sub)
            Finally
                ClsGlobalConfig.QuickTradeAmount("EUR/USD", 1) = before
            End Try
            ' Both captions must end with 3,000,000,000 group-formatted by the current culture:
            ' the first from the ticket that set the default, the second from a newly opened
            ' ticket.
            Assert.That(captions, [Has].Count.EqualTo(2).And.All.EndsWith(3000000000L.ToString("#,##0")))
        End Sub
    End Class
End Namespace
