' Checks the forms and controls the view factory builds by name, the execution notice and its
' timer, and a click in a tile's full book. FilledOrder sends a market order through the trade
' manager and waits for its fill, so the notice has an execution to show. Views are built on the
' UI thread and disposed or closed at the end, since program state is shared through
' TicketTests.Start.
Imports OurForms
Imports OurControls
Imports Utilities
Imports TradeBaseClasses
Imports Views
Imports Side = Utilities.QuickFixEngineConstants.SideType
Imports T = Processing.Tests.Tickets.TicketTests

Namespace Global.Processing.Tests.Tickets
    ''' <summary>
    ''' The views that the program asks the view factory for: the tickets, the notice of an
    ''' execution, the rate tile with its full book, and the help window.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class ViewTests
        <OneTimeSetUp>
        Public Sub LogOn()
            T.Start()
        End Sub

        ''' <summary>
        ''' Buys 100,000 of the pair and returns the order once the server reports it filled.
        ''' </summary>
        Private Shared Function FilledOrder(pair As String) As BaseOrderType
            ' Called only for its wait on a live quote; the returned model is not used here.
            T.Model(pair)
            ' The order is built with OrderFactory and sent directly, so no ticket form is opened.
            Dim order As BaseOrderType = New OrderFactory(pair, Utils.BaseCurrency(pair), Side.Buy, 5, "T").GetMarketOrder(100000UL, Nothing, 0)
            TestEnvironment.OnUiThread(Sub() ClsGlobalConfig.TradeManager.SendOrder(order))
            ' The wait's result is asserted, so an order that never reaches status "2" fails here
            ' rather than in the caller.
            Assert.That(TestEnvironment.WaitFor(Function() order.OrdStatus = "2"), [Is].True)
            Return order
        End Function

        <Test>
        Public Sub ViewFactoryMakesEachViewByItsName()
            Dim m = T.Model("EUR/JPY")
            Dim order = FilledOrder("EUR/JPY")
            Dim factory = ClsGlobalConfig.ViewFactory
            TestEnvironment.OnUiThread(
                Sub()
                    ' One buy-side price helper is shared by the three ticket views, each of which
                    ' gets its own positional argument list.
                    Dim pricer = m.GetPriceHelper(Side.Buy)
                    ' The three ticket views come back wrapped in an OrderFormHelper, so their
                    ' form is taken from MyInterface; the other three names return the view
                    ' itself.
                    Dim views As New List(Of Object) From {
                        CType(factory.CreateView(Utils.MAINORDERFORM, New ArrayList From {pricer, "EUR/JPY", ModeType.Trade}), OrderFormHelper).MyInterface,
                        CType(factory.CreateView(Utils.CLOSEFORM, New ArrayList From {pricer, "EUR/JPY", "", New Dictionary(Of String, positionItem), Side.Sell}), OrderFormHelper).MyInterface,
                        CType(factory.CreateView(Utils.PROTECTFORM, New ArrayList From {pricer, "EUR/JPY", ""}), OrderFormHelper).MyInterface,
                        factory.CreateView(Utils.NOTIFYFORM, New ArrayList From {order, 5UL}),
                        factory.CreateView(Utils.CURRENCYCTRL, New ArrayList From {"EUR/JPY", 3, InstrumentType.Currency, "$", False}),
                        factory.CreateView(Utils.HELPFORM, New ArrayList From {""})}
                    Assert.That(views.Select(Function(v) v.GetType()),
                                [Is].EqualTo({GetType(FrmOrderTabbed), GetType(FrmClosePosition), GetType(FrmProtectPosition), GetType(NotifyForm), GetType(CurrencyCtrl), GetType(frmHelp)}))
                    ' An unknown name yields Nothing rather than an exception.
                    Assert.That(factory.CreateView("nosuchview", New ArrayList), [Is].Null)
                    ' All six views are disposed on the UI thread so none outlives the test; the
                    ' loop's cast requires each to implement IDisposable.
                    For Each v As IDisposable In views
                        v.Dispose()
                    Next
                End Sub)
        End Sub

        <Test>
        Public Sub NoticeShowsAnExecutionAndClosesOnItsTimer()
            Dim order = FilledOrder("USD/JPY")
            Dim notice As INotifier = Nothing
            Dim closed As Boolean
            TestEnvironment.OnUiThread(
                Sub()
                    ' The last argument is 1 here, against 5 in the factory test, and the notice
                    ' is then expected to raise CloseMe by itself.
                    notice = CType(ClsGlobalConfig.ViewFactory.CreateView(Utils.NOTIFYFORM, New ArrayList From {order, 1UL}), INotifier)
                    ' The handler hides the notice and records whether it is hidden, so closed
                    ' turns True only after CloseMe fired and HideMe took effect.
                    AddHandler notice.CloseMe, Sub(ByRef sender As INotifier)
                                                   sender.HideMe()
                                                   closed = sender.IsHidden()
                                               End Sub
                    notice.ShowMe()
                    Dim details = T.Find(Of notifyControl)(CType(notice, Form), "NotifyControl1")
                    ' Title and labels must show the order's exchange id, the fill's execution id
                    ' and the pair; the rate label is only checked to be non-empty.
                    Assert.That({CType(notice, Form).Text, details.lblIDVal.Item.Text, details.lblExecutionIDVal.Item.Text, details.lblCCYVal.Item.Text},
                                [Is].EqualTo({"Order filled", order.CXOrderID, order.CurrentFill.ExecId, "USD/JPY"}))
                    Assert.That(details.lblRateVal.Item.Text, [Is].Not.Empty)
                End Sub)
            ' Checked right after showing, so a notice that closes at once fails; the following
            ' wait then shows that it does close later.
            Assert.That(closed, [Is].False)
            Assert.That(TestEnvironment.WaitFor(Function() closed), [Is].True)
        End Sub

        <Test>
        Public Sub FullBookClickOpensATicketAtTheRowsRate()
            Dim m = T.Model("EUR/JPY")
            Dim tile As CurrencyCtrl = Nothing
            Dim request As Tuple(Of Double, ULong, Side) = Nothing
            TestEnvironment.OnUiThread(
                Sub()
                    ' The user's default amount for the pair, and the main window's tile panel, to
                    ' which its presenter adds the pair's tile.
                    ClsGlobalConfig.DefaultTradeAmount("EUR") = 100000UL
                    Dim container As New InstrumentContainerCtrl(New Nevron.UI.WinForm.Controls.NUIPanel())
                    ClsGlobalConfig.InstrumentContainerPresenter.AddTile("EUR/JPY")
                    tile = CType(container.Find("EUR/JPY"), CurrencyCtrl)
                    ' The handler records what the tile asks for, so it can be compared with the
                    ' clicked row.
                    AddHandler tile.FullBookOrderEvent, Sub(rate, amount, sd) request = Tuple.Create(rate, amount, sd)
                    ' Switches the tile to its full book, whose bid grid is then waited on for
                    ' rows.
                    tile.ChangeMarketDepth()
                End Sub)
            Dim grid = T.Find(Of DataGridView)(tile.FullBookControl, "NGridBid")
            Assert.That(TestEnvironment.WaitFor(Function() grid.RowCount > 0), [Is].True)
            Dim bid As Double, qty As ULong
            TestEnvironment.OnUiThread(
                Sub()
                    ' The rate as the row holds it when clicked; the live rates move on.
                    Dim row = CType(grid.Rows(0).DataBoundItem, DataRowView)
                    bid = CDbl(row("bid"))
                    ' The quantity is converted through Double to ULong, the amount type the
                    ' tile's event carries.
                    qty = CULng(CDbl(row("qtybid")))
                    ' OnCellClick is protected, so it is invoked by reflection for column 1 of row
                    ' 0 of the bid grid.
                    GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(1, 0)})
                End Sub)
            ' A click in the bid grid must ask for a Sell at that row's bid and quantity.
            Assert.That(request, [Is].EqualTo(Tuple.Create(bid, qty, Side.Sell)))
            Dim ticket = m.ActiveOrderForm
            ' The ticket the click opened carries the row's bid as its price and the Sell side.
            Assert.That({ticket.Price, ticket.Side}, [Is].EqualTo({bid, Side.Sell}))
            TestEnvironment.OnUiThread(Sub()
                                           ticket.CloseMe()
                                           tile.Dispose()
                                       End Sub)
        End Sub
    End Class
End Namespace
