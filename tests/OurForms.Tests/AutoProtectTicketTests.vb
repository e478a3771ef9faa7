Imports Utilities
Imports Side = Utilities.QuickFixEngineConstants.SideType
Imports T = Processing.Tests.Tickets.TicketTests

Namespace Global.Processing.Tests.Tickets
    ''' <summary>
    ''' The ticket's auto-protection, which the account's white-label item AddUIPanel permits.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class AutoProtectTicketTests
        <OneTimeSetUp>
        Public Sub LogOn()
            T.Start()
        End Sub

        <Test>
        Public Sub TicketMarketOrderGoesOutWithItsProtection()
            TestEnvironment.OnUiThread(Sub() ClsGlobalConfig.AutoProtectionConfigManager.IsEnabled = True)
            Dim order = T.Place(T.Open("EUR/USD", Side.Buy, ModeType.Trade))
            Assert.That(order, [Is].InstanceOf(Of QFIfDoneOCO))
            Assert.That(order.Leg1.OrderType, [Is].EqualTo(BaseOrderType.MarketOrder))
            Assert.That({order.Leg2.Leg1.OrderType, BaseOrderType.isStopOrder(order.Leg2.Leg2)}, [Is].EqualTo({BaseOrderType.LimitOrder, True}))
        End Sub
    End Class
End Namespace
