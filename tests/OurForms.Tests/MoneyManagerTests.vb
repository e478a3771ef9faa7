Imports OurForms
Imports TradeBaseClasses
Imports Nevron.UI.WinForm.Controls
Imports Side = Utilities.QuickFixEngineConstants.SideType

Namespace Global.Processing.Tests.Tickets
    ''' <summary>
    ''' The money manager's client window and an order placed for its group, in the fixture that is
    ''' logged on as the stand-in's manager.
    ''' </summary>
    Partial Public Class AllocationTests

        ''' <summary>
        ''' The window's group, Default, holds no account yet: every client of the manager is listed
        ''' among the omitted ones.
        ''' </summary>
        <Test>
        Public Sub TheDefaultGroupListsTheClientsThatItLeavesOut()
            Dim control As ClientAllocationCtrl = Nothing
            Dim form As New Form()
            TestEnvironment.OnUiThread(Sub()
                                           MoneyManagerService.Instance.GetAllocationGroup("Default").Clear()
                                           control = New ClientAllocationCtrl With {.Dock = DockStyle.Fill, .AllocationGroup = "Default"}
                                           form.Controls.Add(control)
                                           form.Show()
                                       End Sub)
            Dim omitted = TicketTests.Find(Of NDataGridView)(control, "omittedUsersGrid")
            Dim accounts As New List(Of String)
            TestEnvironment.OnUiThread(Sub() accounts = omitted.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("accountomittedUsersGrid").Value)).ToList())
            Assert.That(control.AllocationGroup, [Is].EqualTo("Default"))
            Assert.That(accounts, [Is].EquivalentTo({"client1", "client2", "client3"}))
            Dim presenter = GetType(ClientAllocationCtrl).GetField("_presenter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(control)
            TestEnvironment.OnUiThread(AddressOf form.Close)
            ' The closed window's presenter no longer takes the account updates.
            Dim updates = CType(GetType(ClientManager).GetField("UpdateAccountEventEvent", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(ClsGlobalConfig.ClientManager), [Delegate])
            Assert.That(updates.GetInvocationList().Select(Function(d) d.Target), Has.No.Member(presenter))
        End Sub

        ''' <summary>
        ''' A ticket's order for the group is split by the group's shares; each account holds its part
        ''' as a position, and the manager their sum.
        ''' </summary>
        <Test>
        Public Sub TheGroupsOrderGivesEachAccountItsShare()
            If ClsGlobalConfig.ViewFactory Is Nothing Then ClsGlobalConfig.ViewFactory = New ViewFactory()
            Dim clients = ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients
            Dim amount = Function(c As Client) If(c.PositionTracker.GetPositions("EUR/USD"), New Dictionary(Of String, positionItem)).Values.Sum(Function(p) p.Amount)
            Dim before = clients.Keys.ToDictionary(Function(id) id, Function(id) amount(CType(clients(id), Client)))
            TestEnvironment.OnUiThread(Sub()
                                           Dim group = MoneyManagerService.Instance.GetAllocationGroup("Default")
                                           group.Type = Processing.MoneyManager.AllocationType.Balance
                                           group.Allocations = New Dictionary(Of String, Decimal) From {{"client1", 0.5D}, {"client2", 0.3D}, {"client3", 0.2D}}
                                           group.Save()
                                       End Sub)
            Dim form = TicketTests.Open("EUR/USD", Side.Buy, Utilities.ModeType.Trade)
            TestEnvironment.OnUiThread(Sub()
                                           TicketTests.Find(Of OurControls.lotCtrl)(form, "LotCtrlAmount").Amount = 100000UL
                                           TicketTests.Find(Of OurControls.PlaceOrderCtrl)(form, "PlaceOrderCtrl1").PlaceOrderButton.PerformClick()
                                       End Sub)
            Dim added = Function() clients.Keys.ToDictionary(Function(id) id, Function(id) amount(CType(clients(id), Client)) - before(id))
            TestEnvironment.WaitFor(Function() added().Values.Sum() = 100000)
            Assert.That(added(), [Is].EquivalentTo(New Dictionary(Of String, Double) From {{"client1", 50000}, {"client2", 30000}, {"client3", 20000}}))
            Assert.That(amount(ClsGlobalConfig.ClientManager.ActiveClient), [Is].EqualTo(before.Values.Sum() + 100000))
        End Sub

        ''' <summary>
        ''' Two orders for the group in one pair: the manager's margin for the pair stays the sum of
        ''' its accounts' margins, each account's second trade adding only its change.
        ''' </summary>
        <Test>
        Public Sub TheManagersMarginStaysTheSumOfItsAccountsOnASecondOrderInAHeldPair()
            If ClsGlobalConfig.ViewFactory Is Nothing Then ClsGlobalConfig.ViewFactory = New ViewFactory()
            Dim manager As Client = ClsGlobalConfig.ClientManager.ActiveClient
            Dim held = Function(c As Client) If(c.PositionTracker.GetPositions("GBP/USD"), New Dictionary(Of String, positionItem)).Values
            Dim accounts = Function(f As Func(Of positionItem, Double)) manager.ManagedClients.Values.Cast(Of Client).Sum(Function(c) held(c).Sum(f))
            TestEnvironment.OnUiThread(Sub()
                                           Dim group = MoneyManagerService.Instance.GetAllocationGroup("Default")
                                           group.Type = Processing.MoneyManager.AllocationType.Balance
                                           group.Allocations = New Dictionary(Of String, Decimal) From {{"client1", 0.5D}, {"client2", 0.3D}, {"client3", 0.2D}}
                                           group.Save()
                                       End Sub)
            Dim start = accounts(Function(p) p.Amount)
            For Each n In {1, 2}
                Dim form = TicketTests.Open("GBP/USD", Side.Buy, Utilities.ModeType.Trade)
                TestEnvironment.OnUiThread(Sub()
                                               TicketTests.Find(Of OurControls.lotCtrl)(form, "LotCtrlAmount").Amount = 100000UL
                                               TicketTests.Find(Of OurControls.PlaceOrderCtrl)(form, "PlaceOrderCtrl1").PlaceOrderButton.PerformClick()
                                           End Sub)
                Assert.That(TestEnvironment.WaitFor(Function() accounts(Function(p) p.Amount) = start + n * 100000), [Is].True)
            Next
            ' Read on the UI thread, which books the positions, as soon as the second trade is held.
            Dim margins As Tuple(Of Double, Double) = Nothing
            TestEnvironment.OnUiThread(Sub() margins = Tuple.Create(held(manager).Sum(Function(p) p.MarginRequirement), accounts(Function(p) p.MarginRequirement)))
            Assert.That(margins.Item2, [Is].GreaterThan(0))
            Assert.That(margins.Item1, [Is].EqualTo(margins.Item2).Within(1).Percent)
        End Sub
    End Class
End Namespace
