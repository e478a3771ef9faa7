' Tests the ticket's auto-protection. With it enabled, a market buy must go out as an if-done-OCO
' whose second leg pairs a limit with a stop. A stored config list with an entry that can't be
' read must still yield the entries after it. That test swaps the stored string and clears the
' cached manager so the next access rebuilds it, then restores both in Finally.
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
            ' Leg2 is the OCO pair: its first leg must be a limit order and its second a stop.
            Assert.That({order.Leg2.Leg1.OrderType, BaseOrderType.isStopOrder(order.Leg2.Leg2)}, [Is].EqualTo({BaseOrderType.LimitOrder, True}))
        End Sub

        ''' <summary>
        ''' The stored configs are read when the manager is first built; one that can't be read
        ''' leaves those stored after it loaded, so saving them back keeps them.
        ''' </summary>
        <Test>
        Public Sub AStoredConfigThatCantBeReadLeavesTheOnesAfterItLoaded()
            Dim field = GetType(ClsGlobalConfig).GetField("_autoProtectionConfigManager", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            Dim manager = field.GetValue(Nothing)
            Dim stored = WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.AUTO_PROTECT_CONFIGS)
            ' The middle entry, GBP/USD, has a pair and no other fields, so it can't be read;
            ' USD/JPY follows it.
            WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.AUTO_PROTECT_CONFIGS) =
                "EUR/USD, 20, 20, OPPOSITE, 10, True;GBP/USD;USD/JPY, 30, 30, OPPOSITE, 10, True"
            ' With the static field cleared, the next AutoProtectionConfigManager access builds a
            ' manager that reads the string set above.
            field.SetValue(Nothing, Nothing)
            Try
                Assert.That(ClsGlobalConfig.AutoProtectionConfigManager.GetConfig("USD/JPY").TakeProfitPips, [Is].EqualTo(30))
            Finally
                ' Restores the cached manager and the stored string even when the assert fails, so
                ' later tests see the original configs.
                field.SetValue(Nothing, manager)
                WhiteLabelSupport.WhiteLabelStringAESEncrypt(WhiteLabelSupport.DataBaseItem.AUTO_PROTECT_CONFIGS) = stored
            End Try
        End Sub
    End Class
End Namespace
