' Trades from the logged-on main window and checks each result both in the program's grids and in
' the demo book that the test trading server keeps. The private helpers carry the steps. Trade
' sends a market order and waits until the program holds a position. WaitForRow polls a grid until
' a row matches. ClickCell raises a cell's click without waiting for it. Place sets up a ticket
' and presses its place button once it is enabled, and Answer sets the result of the message
' window that appeared. The tests run in their Order and share the one main window and book, and
' every read of the book holds the server's lock.
Imports OurControls
Imports OurForms
Imports Utilities
Imports Side = Utilities.QuickFixEngineConstants.SideType
Imports G = Processing.ClsDisplayGridManager

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' Trading from the main window's grids, tickets and keys against the stand-in server.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class TradingTests
        ''' <summary>
        ''' Fetched once for the class; Open and the fill lookup read it only inside
        ''' TestEnvironment.Trading.Lock.
        ''' </summary>
        Private Shared ReadOnly Book As TradingServer.Book = TestEnvironment.Trading.BookOf("demo")
        Private _main As FrmMain

        <OneTimeSetUp>
        Public Sub LogOn()
            ' Logged on once for the whole fixture; every test and helper works on this window.
            _main = TestEnvironment.MainWindow()
        End Sub

        <Test, Order(1)>
        Public Sub PositionRowsProtectAndCloseButtonsOpenTheirFormsAndTheCloseFormClosesThePosition()
            ' Trade returns only once the position tracker holds a non-zero amount, so the
            ' position row is on its way.
            Trade("USD/JPY", Side.Buy)
            Dim grid As DataGridView = ClsGlobalConfig.GridManager.PositionGrid
            Dim row = WaitForRow(grid, G._CURRENCY, "USD/JPY")
            ClickCell(grid, G._PROTECTPOSITION, row)
            ' The protect form only has to open; it is closed without placing anything.
            Dim protect = TestEnvironment.WaitForForm(Of FrmProtectPosition)()
            protect.Invoke(Sub() protect.Close())
            ClickCell(grid, G._CLOSEPOSITION, row)
            ' The close form is placed unchanged, so it closes the whole position.
            Place(TestEnvironment.WaitForForm(Of FrmClosePosition)())
            ' Zero in the program's own tracker means the close went through and was booked.
            Assert.That(TestEnvironment.WaitFor(Function() Amount("USD/JPY") = 0), [Is].True)
        End Sub

        <Test, Order(2)>
        Public Sub OrderRowOpensItsOrderToModifyAndItsCancelCellCancelsIt()
            ' A sell limit for 100000 at 2.0, sent on the main window's thread; its row in the
            ' orders grid is then found by pair.
            _main.Invoke(Sub() ClsGlobalConfig.TradeManager.SendOrder(New OrderFactory("GBP/USD", "GBP", Side.Sell, 5, "T").GetLimitOrder(100000UL, 2.0)))
            Dim grid = TestEnvironment.Member(Of DataGridView)(_main, "OrdersGrid")
            ' A double click on the order id cell opens the order in a ticket for modifying.
            ClickCell(grid, G._ORDERID, WaitForRow(grid, G._CURRENCY, "GBP/USD"), True)
            Dim ticket = TestEnvironment.WaitForForm(Of FrmOrderTabbed)()
            Dim limit As LimitOrderDetailsPanel = Nothing
            ' The wait lasts until the ticket has loaded the order: its limit panel exists and
            ' shows the rate 2.0. The panel is kept in limit for the change below.
            Assert.That(TestEnvironment.WaitFor(Function() CBool(ticket.Invoke(Function()
                                                                                   limit = ticket.Controls.Find("LimitOrderDetailsPanel1", True).OfType(Of LimitOrderDetailsPanel).FirstOrDefault()
                                                                                   Return limit IsNot Nothing AndAlso limit.Rate = 2D
                                                                               End Function))), [Is].True)
            ' The rate is raised to 2.1 before placing, so the book then holds an open GBP/USD
            ' order at 2.1 rather than 2.0.
            Place(ticket, Sub() limit.Rate = 2.1D)
            Assert.That(TestEnvironment.WaitFor(Function() Open("GBP/USD").Any(Function(o) o.Price = 2.1D)), [Is].True)
            ' A snapshot of the open windows, so that Answer picks only the message window that
            ' the cancel opens.
            Dim before = TestEnvironment.OpenForms()
            ClickCell(grid, G._CANCEL, WaitForRow(grid, G._CURRENCY, "GBP/USD"))
            ' OK confirms the cancel question; the book then holds no open GBP/USD order.
            Answer(before, DialogResult.OK)
            Assert.That(TestEnvironment.WaitFor(Function() Not Open("GBP/USD").Any()), [Is].True)
        End Sub

        <Test, Order(3)>
        Public Sub TrailingStopTabPlacesAStopThatTrailsByItsPips()
            ' Subscribe returns an untyped model; the wait for a bid makes sure the ticket has a
            ' rate to validate against.
            Dim model = CType(ClsGlobalConfig.InstrumentModelManager.Subscribe("EUR/GBP"), InstrumentModel)
            TestEnvironment.WaitFor(Function() model.Bid > 0)
            Dim ticket As Form = Nothing
            ' GetOrderForm builds the ticket's helper, ShowMe shows it, and the form itself is the
            ' helper's interface.
            _main.Invoke(Sub()
                             Dim helper = model.GetOrderForm(Side.Sell, "EUR/GBP", 100000UL, ModeType.Trade)
                             helper.ShowMe()
                             ticket = CType(helper.MyInterface, Form)
                         End Sub)
            Place(ticket, Sub()
                              ' Selecting the trailing stop tab makes the place button send a
                              ' trailing stop.
                              CType(TestEnvironment.Find(ticket, "TabControlAdv1"), TabControl).SelectedTab = CType(TestEnvironment.Find(ticket, "TabPageTrailingStop"), TabPage)
                              ' A trigger of 10 pips on EUR/GBP, with a pip of 0.0001, reaches the
                              ' book as an order of type "V" trailing by 10 × 0.0001 = 0.001.
                              CType(TestEnvironment.Find(ticket, "StopLossCtrlTrailingStop"), StopLossCtrl).ForceSetTriggerRate(10)
                          End Sub)
            Assert.That(TestEnvironment.WaitFor(Function() Open("EUR/GBP").Any(Function(o) o.Type = "V"c AndAlso o.TrailBy = 0.001D)), [Is].True)
        End Sub

        <Test, Order(4)>
        Public Sub FillShowsTheCommissionItWasChargedInTheDoneGrid()
            Trade("USD/CAD", Side.Buy)
            Dim fill As TradingServer.Fill
            ' The last USD/CAD fill is the one just traded; it is read under the lock while the
            ' server may still be adding fills.
            SyncLock TestEnvironment.Trading.Lock
                fill = Book.Fills.Last(Function(f) f.Pair = "USD/CAD")
            End SyncLock
            Dim grid = TestEnvironment.Member(Of DataGridView)(_main, "DoneGrid")
            ' The fill's trade id finds the row; cell names are the column name followed by the
            ' grid's name.
            Dim row = WaitForRow(grid, G._ID, fill.TradeId)
            ' The wait lasts until the server has charged a commission and the done grid shows
            ' that same amount.
            Assert.That(TestEnvironment.WaitFor(Function() fill.Commission > 0 AndAlso CDec(row.Cells("commission" & grid.Name).Value) = fill.Commission), [Is].True)
        End Sub

        <Test, Order(6)>
        Public Sub KeysWindowDefaultsLetALetterOpenTheTicketOfTheActiveTile()
            TestEnvironment.Click(_main, "NCommandKeyBoard")
            ' The keyboard trading window is opened and its defaults are restored and saved with
            ' OK, so the letter M is mapped as the defaults map it.
            Dim keys = TestEnvironment.Click(_main, "NCommandKeyboardTrading", "frmKeyboardTrading")
            keys.Invoke(Sub()
                            CType(TestEnvironment.Find(keys, "NButtonRestore"), Button).PerformClick()
                            CType(TestEnvironment.Find(keys, "NButtonOK"), Button).PerformClick()
                        End Sub)
            AddTile("AUD/USD")
            Dim before = TestEnvironment.OpenForms()
            _main.Invoke(Sub()
                             ' The tile is made the active panel, and the docking manager's
                             ' non-public Activate brings the instrument panel forward. Only then
                             ' does the key typed on the main window reach the tile.
                             ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel = "AUD/USD"
                             Dim docking = TestEnvironment.Member(Of Nevron.UI.WinForm.Docking.NDockManager)(_main, "dmgMain")
                             docking.GetType().GetMethod("Activate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(docking, {TestEnvironment.Member(Of Object)(_main, "PanelInstrumentPanel")})
                             ' A key press of M is raised through the non-public OnKeyPress; the
                             ' defaults turn it into a buy ticket for the active tile.
                             GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(_main, {New KeyPressEventArgs("M"c)})
                         End Sub)
            ' The snapshot taken before the key press makes WaitForForm return only the newly
            ' opened ticket.
            Dim ticket = TestEnvironment.WaitForForm(Of FrmOrderTabbed)(before)
            Assert.That({ticket.Helper.Currency, ticket.Helper.Side}, [Is].EqualTo({"AUD/USD", Side.Buy}))
            ticket.Invoke(Sub() ticket.Close())
            ' The keyboard command is clicked again, as it was at the start of the test.
            TestEnvironment.Click(_main, "NCommandKeyBoard")
        End Sub

        <Test, Order(7)>
        Public Sub CloseAllPositionsClosesEveryPositionAndCancelsTheOrders()
            ' A sell gives Close All an open position to close.
            Trade("AUD/USD", Side.Sell)
            Dim closeAll = TestEnvironment.Member(Of Button)(_main, "ButtonCloseAll")
            Assert.That(TestEnvironment.WaitFor(Function() closeAll.Enabled), [Is].True)
            Dim before = TestEnvironment.OpenForms()
            ' BeginInvoke, because the click shows a modal confirmation, and Invoke would not
            ' return until it was answered.
            _main.BeginInvoke(Sub() closeAll.PerformClick())
            Answer(before, DialogResult.Yes)
            ' The program's own count of positions, read on the main window's thread, has to reach
            ' 0.
            Assert.That(TestEnvironment.WaitFor(Function() CInt(_main.Invoke(Function() ClsGlobalConfig.ClientManager.ActiveClient.NumberOfPositions())) = 0), [Is].True)
            SyncLock TestEnvironment.Trading.Lock
                ' In the book every position has to be flat, and no order may be left open,
                ' including ones that earlier tests left.
                Assert.That(Book.Positions.Values.All(Function(p) p.Qty = 0) AndAlso Not Book.Orders.Any(Function(o) o.IsOpen), [Is].True)
            End SyncLock
        End Sub

        Private Sub Trade(pair As String, side As Side)
            ' A market order for 100000, with the base currency taken from the pair, for example
            ' "AUD" for AUD/USD.
            _main.Invoke(Sub() ClsGlobalConfig.TradeManager.SendOrder(New OrderFactory(pair, Utils.BaseCurrency(pair), side, 5, "T").GetMarketOrder(100000UL, Nothing, 0)))
            Assert.That(TestEnvironment.WaitFor(Function() Amount(pair) <> 0), [Is].True)
        End Sub

        ''' <summary>
        ''' The open position in the pair as the program keeps it: a net position's id is its pair.
        ''' </summary>
        Private Shared Function Amount(pair As String) As Double
            ' The pair is passed both as the position id and as the pair.
            Return ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.GetOpenPositionAmount(pair, pair)
        End Function

        Private Shared Function Open(pair As String) As List(Of TradingServer.Order)
            SyncLock TestEnvironment.Trading.Lock
                ' Copied to a list inside the lock, so that callers go through it after the lock
                ' is released.
                Return Book.Orders.Where(Function(o) o.IsOpen AndAlso o.Pair = pair).ToList()
            End SyncLock
        End Function

        Private Function AddTile(pair As String) As CurrencyCtrl
            Dim tile As CurrencyCtrl = Nothing
            _main.Invoke(Sub()
                             ClsGlobalConfig.InstrumentContainerPresenter.AddTile(pair)
                             ' The new tile is found by searching all the main window's controls
                             ' for a CurrencyCtrl showing the pair.
                             tile = Tiles(_main).First(Function(t) t.CurrencyPair = pair)
                         End Sub)
            Return tile
        End Function

        Private Shared Function Tiles(parent As Control) As IEnumerable(Of CurrencyCtrl)
            ' A CurrencyCtrl is returned as it is, without searching its children; any other
            ' control is searched in depth.
            Return parent.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is CurrencyCtrl, {CType(c, CurrencyCtrl)}, Tiles(c)))
        End Function

        Private Shared Function WaitForRow(grid As DataGridView, column As String, value As String) As DataGridViewRow
            Dim row As DataGridViewRow = Nothing
            TestEnvironment.WaitFor(Function()
                                        ' Rows are read on the grid's thread, and Convert.ToString
                                        ' turns an empty cell into an empty string, so it never
                                        ' matches.
                                        grid.Invoke(Sub() row = grid.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) value.Equals(Convert.ToString(r.Cells(column & grid.Name).Value))))
                                        Return row IsNot Nothing
                                    End Function)
            ' If the wait runs out before a match, row is Nothing.
            Return row
        End Function

        ''' <summary>
        ''' A click in the row's cell as the grid raises it, or a double click; not waited for, as
        ''' it may open a modal message.
        ''' </summary>
        Private Shared Sub ClickCell(grid As DataGridView, column As String, row As DataGridViewRow, Optional twice As Boolean = False)
            grid.BeginInvoke(Sub()
                                 Dim cell = row.Cells(column & grid.Name)
                                 ' The clicked cell is made current first, so handlers that read
                                 ' the current row see this one.
                                 grid.CurrentCell = cell
                                 ' The non-public OnCellContentClick or OnCellDoubleClick raises
                                 ' the same event that a mouse click would.
                                 Dim raise = GetType(DataGridView).GetMethod(If(twice, "OnCellDoubleClick", "OnCellContentClick"), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                 raise.Invoke(grid, {New DataGridViewCellEventArgs(cell.ColumnIndex, row.Index)})
                             End Sub)
        End Sub

        Private Shared Sub Answer(before As Form(), result As DialogResult)
            Dim message = TestEnvironment.WaitForForm(Of frmMessage)(before)
            ' Setting DialogResult on the modal message closes it and gives that result to the
            ' code that showed it.
            message.Invoke(Sub() message.DialogResult = result)
        End Sub

        ''' <summary>
        ''' Runs the setting on the ticket's thread and clicks its place button.
        ''' </summary>
        Private Shared Sub Place(ticket As Form, Optional setUp As Action = Nothing)
            Dim place As Button = Nothing
            ticket.Invoke(Sub()
                              If setUp IsNot Nothing Then setUp()
                              ' The place button is taken on the ticket's thread, after the set-up
                              ' has run.
                              place = CType(TestEnvironment.Find(ticket, "PlaceOrderCtrl1"), PlaceOrderCtrl).PlaceOrderButton
                          End Sub)
            ' The ticket enables its place button once it has validated its values against the rates.
            TestEnvironment.WaitFor(Function() CBool(ticket.Invoke(Function() place.Enabled)))
            ' The click also runs on the ticket's thread, once the wait has seen the button
            ' enabled.
            ticket.Invoke(Sub() place.PerformClick())
        End Sub
    End Class
End Namespace
