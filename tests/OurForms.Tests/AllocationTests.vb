' Tests the money manager's allocation control with the manager logged on in place of demo for the
' whole fixture. The one-time setup logs on, builds the account grid that account updates fill,
' saves the trade mode and switches user; the teardown switches back and restores the mode. The
' test saves a group weighted by balance and reads the shares from the control's grid. It then
' reads them again under PAMM by equity, and once more after a manual entry is applied.
Imports OurForms
Imports Utilities
Imports Nevron.UI.WinForm.Controls

Namespace Global.Processing.Tests.Tickets
    ''' <summary>
    ''' The money manager's allocation control, with the stand-in's money manager logged on in place
    ''' of demo, whose logon comes back afterwards. The manager's accounts hold 50000, 30000 and
    ''' 20000.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class AllocationTests
        ''' <summary>
        ''' Read before the user switch and written back in the teardown, so later fixtures run in
        ''' the mode this fixture found.
        ''' </summary>
        Private _mode As UserModeType

        <OneTimeSetUp>
        Public Sub LogOnAsManager()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            ' The main form's account grid, which a money manager's account updates fill.
            TestEnvironment.OnUiThread(Sub() ClsGlobalConfig.GridManager.BuildAccountGrid(New NDataGridView()))
            _mode = ClsGlobalConfig.Mode
            LogOnAs("manager", "manager123")
        End Sub

        <OneTimeTearDown>
        Public Sub LogOnAsDemo()
            LogOnAs("demo", "demo123")
            ClsGlobalConfig.Mode = _mode
        End Sub

        ''' <summary>
        ''' Ends the FIX session and drops the clients, as a logout does, then logs the user on.
        ''' </summary>
        Private Shared Sub LogOnAs(user As String, password As String)
            ' Disconnects and waits until the engine reports it is logged off, so the new logon
            ' starts its own session instead of overlapping the old one.
            ClsGlobalConfig.QuickFixEngine.Disconnect("user change", True)
            Assert.That(TestEnvironment.WaitFor(Function() Not ClsGlobalConfig.QuickFixEngine.IsLoggedOn), [Is].True)
            ' Drops the previous user's clients, so ManagedClients afterwards holds only the new
            ' user's accounts.
            ClsGlobalConfig.ClientManager.ClearClients()
            ' The session is replaced with only userID set; the password goes on the connection
            ' before LogOnUnitTest, which is given the message for a failed logon.
            Connection.Session = New session With {.userID = user}
            ClsGlobalConfig.Connection.Password = password
            Assert.That(ClsGlobalConfig.Connection.LogOnUnitTest("Logon as " & user & " failed"), [Is].True)
        End Sub

        ''' <summary>
        ''' The group saved with its three accounts by balance loads split by balance; under PAMM,
        ''' equity splits it again; the manual entry applied gives each account the same share.
        ''' </summary>
        <Test>
        Public Sub SplitsTheAllocationByBalanceEquityOrManualEntry()
            Dim clients = ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients
            Assert.That(clients.Keys, [Is].EquivalentTo({"client1", "client2", "client3"}))
            ' The split by balance needs each account's details, so the control is built only once
            ' every managed client has them.
            Assert.That(TestEnvironment.WaitFor(Function() clients.Values.All(Function(c) DirectCast(c, Processing.Client).AccountDetails IsNot Nothing)), [Is].True)
            Dim control As ClientAllocationCtrl = Nothing
            Dim form As New Form()
            TestEnvironment.OnUiThread(Sub()
                                           control = New ClientAllocationCtrl With {.Dock = DockStyle.Fill}
                                           Dim group = MoneyManagerService.Instance.GetAllocationGroup(control.GetGroupList()(0))
                                           group.Type = Processing.MoneyManager.AllocationType.Balance
                                           ' Every account is saved with weight 1, yet under
                                           ' Balance the grid shows 0.5, 0.3 and 0.2: balances of
                                           ' 50000, 30000 and 20000 over their total of 100000.
                                           group.Allocations = clients.Keys.ToDictionary(Function(id) id, Function(id) 1D)
                                           group.Save()
                                           form.Controls.Add(control)
                                           form.Show()
                                       End Sub)
            Dim grid = TicketTests.Find(Of NDataGridView)(control, "usergrid")
            ' Reads the grid afresh on the UI thread at each call, keyed by account; ToDictionary
            ' throws on a duplicate account row.
            Dim shares = Function() As Dictionary(Of String, Decimal)
                             Dim found As Dictionary(Of String, Decimal) = Nothing
                             TestEnvironment.OnUiThread(Sub() found = grid.Rows.Cast(Of DataGridViewRow).ToDictionary(
                                 Function(r) CStr(r.Cells("accountusergrid").Value), Function(r) CDec(r.Cells("amountusergrid").Value)))
                             Return found
                         End Function
            Dim byValue As New Dictionary(Of String, Decimal) From {{"client1", 0.5D}, {"client2", 0.3D}, {"client3", 0.2D}}
            Assert.That(shares(), [Is].EquivalentTo(byValue))

            TestEnvironment.OnUiThread(Sub()
                                           TicketTests.Find(Of NRadioButton)(control, "rdbPAMM").PerformClick()
                                           TicketTests.Find(Of NRadioButton)(control, "rdbEquity").Checked = True
                                       End Sub)
            ' The same figures are expected under equity, so the accounts' equity must stand in
            ' the same ratio as their balances.
            Assert.That(shares(), [Is].EquivalentTo(byValue))

            TestEnvironment.OnUiThread(Sub()
                                           TicketTests.Find(Of NRadioButton)(control, "rdbManual").Checked = True
                                           ' Setting the entry alone changes no row; the Apply
                                           ' click writes 0.25 to every account, which the assert
                                           ' below checks.
                                           TicketTests.Find(Of NNumericUpDown)(control, "nudManualAllocationEntry").Value = 0.25D
                                           TicketTests.Find(Of NButton)(control, "MMButtonApply").PerformClick()
                                       End Sub)
            Assert.That(shares().Values, [Is].All.EqualTo(0.25D))
            TestEnvironment.OnUiThread(AddressOf form.Close)
        End Sub
    End Class
End Namespace
