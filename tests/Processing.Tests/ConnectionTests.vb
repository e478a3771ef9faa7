Imports Utilities

Namespace Global.Processing.Tests
    ''' <summary>
    ''' Logon to the FIX and web sides of the stand-in server, and the web-request dispatch.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class ConnectionTests
        <Test>
        Public Sub LogOnRaisesSessionsLoggedInOnceBothSidesAreDone()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Assert.That(ClsGlobalConfig.Connection.Initialized, [Is].True)
            Assert.That(Connection.Session.sessionTicket, [Is].Not.Empty)
        End Sub

        <Test>
        Public Sub WebRequestUnderItsSendersNameReachesTheMatchingWrapperCall()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim received As tradeSummaryResponse = Nothing
            Dim handler As Connection.ReceivedTradesEventHandler = Sub(ByRef response As tradeSummaryResponse) received = response
            AddHandler ClsGlobalConfig.Connection.ReceivedTrades, handler
            ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.TradeSummaryRqst, New tradeSummaryRequest())
            Assert.That(TestEnvironment.WaitFor(Function() received IsNot Nothing), [Is].True)
            RemoveHandler ClsGlobalConfig.Connection.ReceivedTrades, handler
            Assert.That(received.userID, [Is].EqualTo("demo"))
        End Sub
    End Class
End Namespace
