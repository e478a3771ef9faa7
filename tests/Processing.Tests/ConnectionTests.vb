' Checks logon, the dispatch of a web request to its matching event, the follow-NY trade summary
' setting, and parsing of a news feed. Each web-request test adds its ReceivedTrades handler and
' removes it afterwards, so later tests do not count stray answers.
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
            ' The handler takes the response ByRef to match the event's delegate signature.
            Dim handler As Connection.ReceivedTradesEventHandler = Sub(ByRef response As tradeSummaryResponse) received = response
            AddHandler ClsGlobalConfig.Connection.ReceivedTrades, handler
            ' Made under the TradeSummaryRqst name; the answer must come back through
            ' ReceivedTrades carrying the logged-on user's id.
            ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.TradeSummaryRqst, New tradeSummaryRequest())
            Assert.That(TestEnvironment.WaitFor(Function() received IsNot Nothing), [Is].True)
            RemoveHandler ClsGlobalConfig.Connection.ReceivedTrades, handler
            Assert.That(received.userID, [Is].EqualTo("demo"))
        End Sub

        <Test>
        Public Sub FollowNyTradeSummaryAskedTwiceRaisesReceivedTradesOncePerAnswer()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            ' The user property behind USE_TRADEDOWNLOAD_NY is switched on for this test and
            ' cleared in Finally, so later tests run without it.
            Dim mapping As String = WhiteLabelSupport.PropertyMapping(WhiteLabelSupport.WhiteLabelItem.USE_TRADEDOWNLOAD_NY.ToString()).mapping
            WhiteLabelSupport.SetUserProperty(mapping, "True", False)
            Dim count As Integer = 0
            ' Incremented with Interlocked, since the event may be raised off the test thread.
            Dim handler As Connection.ReceivedTradesEventHandler = Sub(ByRef response As tradeSummaryResponse) Interlocked.Increment(count)
            AddHandler ClsGlobalConfig.Connection.ReceivedTrades, handler
            Try
                ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.TradeSummaryRqst, New tradeSummaryRequest())
                Assert.That(TestEnvironment.WaitFor(Function() count > 0), [Is].True)
                ClsGlobalConfig.Connection.MakeWebRequest(WebRequests.TradeSummaryRqst, New tradeSummaryRequest())
                Assert.That(TestEnvironment.WaitFor(Function() count > 1), [Is].True)
                ' After two answers it waits one more second so any extra raise is counted too;
                ' the count must then be exactly 2.
                Thread.Sleep(1000)
                Assert.That(count, [Is].EqualTo(2))
            Finally
                RemoveHandler ClsGlobalConfig.Connection.ReceivedTrades, handler
                WhiteLabelSupport.SetUserProperty(mapping, "", False)
            End Try
        End Sub

        <Test>
        Public Sub NewsFeedWithoutWhitespaceBetweenElementsKeepsEachItem()
            ' Elements sit back to back with no whitespace between tags, and each item must still
            ' come through whole.
            Dim feed As String = "<rss version=""2.0""><channel><title>news</title>" &
                "<item><title>First</title><link>news/0</link><guid>news-0</guid><pubDate>Mon, 01 Jun 2026 10:00:00 GMT</pubDate><description>One</description></item>" &
                "<item><title>Second</title><link>news/1</link><guid>news-1</guid><pubDate>Mon, 01 Jun 2026 11:00:00 GMT</pubDate><description>Two</description></item>" &
                "</channel></rss>"
            Dim items As Dictionary(Of String, Object()) = Nothing
            ' Keeps the results dictionary that the news notification carries in its info.
            ClsGlobalConfig.NotificationModel.RegisterForNotification(Me, Models.NotificationType.News, Sub(n) items = CType(CType(n.info, NewsCalendarObject)._results1, Dictionary(Of String, Object())))
            ' ProcessNewsNoValidation is private, so it is invoked by reflection with the feed as
            ' a UTF-8 stream and a label string.
            Dim process = GetType(Connection).GetMethod("ProcessNewsNoValidation", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            process.Invoke(ClsGlobalConfig.Connection, {New MemoryStream(Text.Encoding.UTF8.GetBytes(feed)), "test"})
            Assert.That(items, [Is].Not.Null)
            ' Fields 3 and 4 of each result row must hold the title and description, e.g.
            ' "First/One"; EquivalentTo ignores their order.
            Assert.That(items.Values.Select(Function(item) CStr(item(3)) & "/" & CStr(item(4))), [Is].EquivalentTo({"First/One", "Second/Two"}))
        End Sub
    End Class
End Namespace
