' Sends market orders through ClsGlobalConfig.TradeManager after logon and watches what comes
' back. One test watches the manager's OrderUpdatedEvent. The other watches the rows added to the
' orders grid's table and the nodes of the position grid that BuildGrids set up.
Imports Utilities

Namespace Global.Processing.Tests
    ''' <summary>
    ''' Orders sent through the trade manager, and the blotters that the fills reach.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class TradeManagerTests
        Private Shared Function SendMarketOrder(pair As String, updates As List(Of String)) As BaseOrderType
            Dim order As BaseOrderType = New OrderFactory(pair, Utils.BaseCurrency(pair), QuickFixEngineConstants.SideType.Buy, 5, "T").GetMarketOrder(100000UL, Nothing, 0)
            ' The handler is never removed, so later orders' updates reach it too, and the
            ' ClientOrderId check keeps them out of this list. Each entry is the exec type
            ' followed by the order status. The test reads the list while handlers add to it,
            ' hence the lock.
            AddHandler ClsGlobalConfig.TradeManager.OrderUpdatedEvent, Sub(bo, exectype)
                                                                          If bo.ClientOrderId = order.ClientOrderId Then
                                                                              SyncLock updates
                                                                                  updates.Add(exectype & bo.OrdStatus)
                                                                              End SyncLock
                                                                          End If
                                                                      End Sub
            Assert.That(ClsGlobalConfig.TradeManager.SendOrder(order), [Is].True)
            Return order
        End Function

        <Test>
        Public Sub SentOrderIsUpdatedByItsExecutionReport()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim updates As New List(Of String)
            Dim order = SendMarketOrder("EUR/USD", updates)
            Assert.That(TestEnvironment.WaitFor(Function()
                                                    SyncLock updates
                                                        ' The wait ends on an update whose status, the
                                                        ' entry's last character, is 2; afterwards an update
                                                        ' whose exec type, its first character, is
                                                        ' PENDING_NEW must also be in the list.
                                                        Return updates.Any(Function(u) u.EndsWith("2"))
                                                    End SyncLock
                                                End Function), [Is].True)
            Assert.That(updates.Any(Function(u) u(0) = QuickFix.ExecType.PENDING_NEW), [Is].True)
        End Sub

        <Test>
        Public Sub GridManagerFillsTheOrdersAndPositionsGridsFromAnOrderAndItsFill()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim shown As New List(Of String)
            ' The grid manager bound the orders grid to a DataView. Its table gets a row per
            ' order, keyed by the orderidOrders column that NewGrid named from orderid and its
            ' suffix.
            Dim orders As DataTable = CType(TestEnvironment.OrdersGrid.DataSource, DataView).Table
            AddHandler orders.RowChanged, Sub(sender, e)
                                              If e.Action <> DataRowAction.Add Then Return
                                              SyncLock shown
                                                  shown.Add(CStr(e.Row("orderidOrders")))
                                              End SyncLock
                                          End Sub
            Dim order = SendMarketOrder("GBP/USD", New List(Of String))
            ' Waits until the fill shows as a GBP/USD position before checking that the order's
            ' row was added.
            Assert.That(TestEnvironment.WaitFor(Function() TestEnvironment.PositionGrid.Nodes.Cast(Of HierarchicalGrid.HierarchicalGridNode).Any(
                                                    Function(n) CStr(n.Cells("currencyPositionGrid").Value) = "GBP/USD")), [Is].True)
            SyncLock shown
                Assert.That(shown, Has.Member(order.ClientOrderId))
            End SyncLock
        End Sub
    End Class
End Namespace
