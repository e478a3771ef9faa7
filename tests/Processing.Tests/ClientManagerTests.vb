' Checks the client that logon builds from the accounts answer, and how an allocation group's
' entries become an order's allocations and size.
Namespace Global.Processing.Tests
    <TestFixture, NonParallelizable>
    Public Class ClientManagerTests
        <Test>
        Public Sub AccountsAnswerBuildsTheActiveClient()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim client As Client = ClsGlobalConfig.ClientManager.ActiveClient
            Assert.That(client, [Is].InstanceOf(Of ActiveClient))
            Assert.That(client.Session.userID, [Is].EqualTo("demo"))
            Assert.That(client.HomeCurrency, [Is].EqualTo("USD"))
            Assert.That(client.PositionTracker.AccountBalance, [Is].EqualTo(100000D))
            Assert.That(client.AvailableCurrencies.Keys, Has.Member("EUR/USD"))
        End Sub

        ''' <summary>
        ''' A lot group that still lists an account this user doesn't have, whose entry is the tail
        ''' of a known one's, gives that account no lots and drops only its entry from the group.
        ''' </summary>
        <Test>
        Public Sub ALotGroupLeavesOutAnUnknownAccountAndKeepsTheOthersWhole()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim group = Utilities.Utils.GetAllocationGroup(Utilities.My.Resources.AllocationGroup1)
            ' The group's type, lot size and entries are written to the white-label strings first,
            ' so the result depends only on these values.
            Utilities.WhiteLabelSupport.WhiteLabelString(group.type) = Utilities.MoneyManager.AllocationType.Additional_Open_Orders.ToString
            Utilities.WhiteLabelSupport.WhiteLabelString(group.lotsize) = "1000"
            ' "mo" is the tail of "demo" and no account of its own; with a lot size of 1000, demo
            ' gets 2 × 1000 = 2000, which also becomes the order's size.
            Utilities.WhiteLabelSupport.WhiteLabelString(group.allocation) = "demo=2;mo=2"
            Dim order As Utilities.BaseOrderType = New Utilities.OrderFactory("EUR/USD", "EUR", Utilities.QuickFixEngineConstants.SideType.Buy, 5, "T").GetMarketOrder(100000UL, Nothing, 0)
            ClsGlobalConfig.ClientManager.SetAllocationString(Utilities.My.Resources.AllocationGroup1, order)
            Assert.That(order.Allocations, [Is].EqualTo("demo=2000"))
            Assert.That(order.Size, [Is].EqualTo(2000UL))
            Assert.That(Utilities.WhiteLabelSupport.WhiteLabelString(group.allocation), [Is].EqualTo("demo=2"))
        End Sub
    End Class
End Namespace
