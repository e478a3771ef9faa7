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
    End Class
End Namespace
