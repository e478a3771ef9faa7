Imports OurControls
Imports Side = Utilities.QuickFixEngineConstants.SideType

Namespace Global.Processing.Tests.Tickets
    ''' <summary>
    ''' The numbered allocation groups and an order that names no account, in the fixture that is
    ''' logged on as the stand-in's manager.
    ''' </summary>
    Partial Public Class AllocationTests

        ''' <summary>
        ''' A split saved under group 1 is kept in the user properties that the server sends, so it
        ''' loads back as saved.
        ''' </summary>
        <Test>
        Public Sub ASplitSavedUnderGroup1LoadsBack()
            Dim split As New Dictionary(Of String, Decimal) From {{"client1", 0.6D}, {"client3", 0.4D}}
            TestEnvironment.OnUiThread(Sub()
                                           Dim group = MoneyManagerService.Instance.GetAllocationGroup("Allocation group 1")
                                           group.Type = Processing.MoneyManager.AllocationType.Balance
                                           group.Allocations = split
                                           group.Save()
                                       End Sub)
            Dim loaded = MoneyManagerService.Instance.GetAllocationGroup("Allocation group 1")
            Assert.That(loaded.Allocations, [Is].EquivalentTo(split))
            Assert.That(loaded.Type, [Is].EqualTo(Processing.MoneyManager.AllocationType.Balance))
        End Sub

        ''' <summary>
        ''' The ticket's order under a group that holds no account comes back rejected with the
        ''' server's reason, which the client shows as a rejected order's.
        ''' </summary>
        <Test>
        Public Sub AnOrderThatNamesNoAccountIsRejectedWithItsReason()
            TicketTests.Start()
            Dim reasons As New List(Of String)
            Dim rejected As ClsTradeManager.OrderUpdatedEventEventHandler = Sub(bo, exectype)
                                                                                 If bo.OrdStatus = "8" Then
                                                                                     SyncLock reasons
                                                                                         reasons.Add(bo.OrdStatusString)
                                                                                     End SyncLock
                                                                                 End If
                                                                             End Sub
            AddHandler ClsGlobalConfig.TradeManager.OrderUpdatedEvent, rejected
            Dim form = TicketTests.Open("USD/CHF", Side.Buy, Utilities.ModeType.Trade)
            TestEnvironment.OnUiThread(Sub()
                                           MoneyManagerService.Instance.GetAllocationGroup("Default").Clear()
                                           TicketTests.Find(Of PlaceOrderCtrl)(form, "PlaceOrderCtrl1").AllocationGroup = "Default"
                                           TicketTests.Find(Of PlaceOrderCtrl)(form, "PlaceOrderCtrl1").PlaceOrderButton.PerformClick()
                                       End Sub)
            Dim got = TestEnvironment.WaitFor(Function()
                                                  SyncLock reasons
                                                      Return reasons.Count > 0
                                                  End SyncLock
                                              End Function)
            RemoveHandler ClsGlobalConfig.TradeManager.OrderUpdatedEvent, rejected
            Assert.That(got, [Is].True)
            Assert.That(reasons(0), Does.StartWith("No allocation"))
        End Sub

        ''' <summary>
        ''' A share too small for the four places that are stored is saved as none, and the group
        ''' still loads with its other shares.
        ''' </summary>
        <Test>
        Public Sub ASplitWithATinyShareSavedUnderGroup1LoadsBack()
            TestEnvironment.OnUiThread(Sub()
                                           Dim group = MoneyManagerService.Instance.GetAllocationGroup("Allocation group 1")
                                           group.Allocations = New Dictionary(Of String, Decimal) From {{"client1", 0.6D}, {"client3", 0.00001D}}
                                           group.Save()
                                       End Sub)
            Dim loaded = MoneyManagerService.Instance.GetAllocationGroup("Allocation group 1")
            Assert.That(loaded.Allocations("client1"), [Is].EqualTo(0.6D))
        End Sub
    End Class
End Namespace
