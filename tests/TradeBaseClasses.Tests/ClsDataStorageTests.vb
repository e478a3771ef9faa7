' Tests ClsDataStorage against a history server on the loopback address and against hand-made
' market data. The first test answers history requests with CSV text and checks the request's
' query and Basic credentials. It then reads five- and fifteen-minute bars, feeds ticks that
' update or open bars, and asks for a weekly series. The second test builds a full book from bid
' entries. The first test sets up DataSource and the ClsHistoricInfo.Instance settings before it
' creates the storage.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports NUnit.Framework
Imports Utilities
Imports TradeBaseClasses
Imports DataStorage

Public Class ClsDataStorageTests
    ''' <summary>
    ''' Four five-minute bars, each giving open, low, high and close in that order after its date
    ''' and time, so the second row's high is 1.1020 and its low 1.1000.
    ''' </summary>
    Private Const History As String = "Date,Time,Open,Low,High,Close" & vbLf &
        "20240105,1000,1.1000,1.0990,1.1010,1.1005" & vbLf &
        "20240105,1005,1.1005,1.1000,1.1020,1.1015" & vbLf &
        "20240105,1010,1.1015,1.0980,1.1016,1.0985" & vbLf &
        "20240105,1015,1.0985,1.0975,1.0995,1.0990"

    <Test>
    Public Sub ParsesDownloadedHistoryIntoBarsAndTicksUpdateTheCurrentBar()
        DataSource.Initialize()
        ' A history server on this machine that answers one request with the text above.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        ' Binding to port 0 lets the system pick a free port; the probe is stopped so that the
        ' HttpListener can take that port.
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim query As String = Nothing, auth As String = Nothing
        ' GetContextAsync accepts a single request; the continuation records the query and the
        ' Authorization header, then answers with the history text.
        listener.GetContextAsync().ContinueWith(Sub(request)
                                                    Dim context As HttpListenerContext = request.Result
                                                    query = context.Request.Url.Query
                                                    auth = context.Request.Headers("Authorization")
                                                    Dim body As Byte() = Encoding.ASCII.GetBytes(History)
                                                    context.Response.OutputStream.Write(body, 0, body.Length)
                                                    context.Response.Close()
                                                End Sub)
        Try
            Dim info As ClsHistoricInfo = ClsHistoricInfo.Instance
            info.HistoricDownloadUrl = New Uri("http://127.0.0.1:" & port & "/pricehistory")
            info.HistoricDownloadUsername = "user"
            info.HistoricDownloadPassword = "secret"
            info.AddTimePeriod(5, TimeIncrement.MinuteIncrement)
            info.AddTimePeriod(15, TimeIncrement.MinuteIncrement)
            info.AddTimePeriod(1, TimeIncrement.DayIncrement)
            QuickFixEngine.ServerTime = Date.UtcNow
            Dim storage As New ClsDataStorage("EUR/USD", 4, MarketLevel.TopOfBook, 1, 4)

            Dim done As New ManualResetEvent(False)
            Dim range As New dateRange(TimeFormat.GMT)
            range.SetRange(New Date(2024, 1, 5, 10, 0, 0), New Date(2024, 1, 5, 10, 20, 0))
            ' The wait below ends when this callback fires, or after ten seconds.
            storage.MakeDataRequest(Me, GraphTime.FiveMin, range, Sub(t, s, v) done.Set(), "EUR/USD", True)
            Assert.IsTrue(done.WaitOne(10000), "no answer to the history request")
            ' The range's ends appear as year, month, day, hour and minute digits, and the
            ' interval appears as the bar length in minutes.
            StringAssert.Contains("base=EUR&term=USD&from=202401051000&to=202401051020&interval=5", query)
            ' Basic authentication sends the configured user name and password joined by a colon,
            ' UTF-8 encoded, then Base64.
            Assert.AreEqual("Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes("user:secret")), auth)

            ' Four five-minute bars; the fifteen-minute series joins the first three.
            Dim fiveMin As New SeriesType("EUR/USD") With {.DataSource = storage, .DataInterval = 5, .TimeType = TimeIncrement.MinuteIncrement}
            Assert.AreEqual(4, fiveMin.Count())
            Assert.AreEqual(1.1020, fiveMin.GetData(1, ChartDataType.HIGH))
            Assert.AreEqual(1.1, fiveMin.GetData(1, ChartDataType.LOW))
            ' The bars at the first three five-minute times fall in the first fifteen-minute bar,
            ' and the last one starts a second bar. The first bar has open 1.1000 from the first
            ' five-minute bar, high 1.1020 and low 1.0980 as the extremes of the three, and close
            ' 1.0985 from the third.
            Assert.AreEqual(2, storage.Count(15, TimeIncrement.MinuteIncrement))
            Assert.AreEqual(New Double() {1.1, 1.102, 1.098, 1.0985},
                            {storage.GetOpen(0, 15, TimeIncrement.MinuteIncrement), storage.GetHigh(0, 15, TimeIncrement.MinuteIncrement),
                             storage.GetLow(0, 15, TimeIncrement.MinuteIncrement), storage.GetClose(0, 15, TimeIncrement.MinuteIncrement)})

            ' A tick inside the last bar updates it; a later one opens a new bar.
            Dim updates As New List(Of DataUpdateType)
            fiveMin.RegisterForDataUpdates(Sub(t, s, v) updates.Add(t))
            ' Both items come in one batch and raise one Bar update. The bar's close becomes
            ' 1.1002, the mid of bid 1.1000 and offer 1.1004, which also lifts the high from
            ' 1.0995.
            storage.ProcessMarketDataItems(New ArrayList From {
                New MarketDataItem With {.Bid = 1.1D, .BidLastUpdated = New Date(2024, 1, 5, 10, 17, 0)},
                New MarketDataItem With {.Offer = 1.1004D, .OfferLastUpdated = New Date(2024, 1, 5, 10, 17, 0)}})
            Assert.AreEqual({DataUpdateType.Bar}, updates)
            Assert.AreEqual({1.0985, 1.1002, 1.0975, 1.1002},
                            {fiveMin.GetData(3, ChartDataType.OPEN), fiveMin.GetData(3, ChartDataType.HIGH),
                             fiveMin.GetData(3, ChartDataType.LOW), fiveMin.GetData(3, ChartDataType.CLOSE)})
            ' Only the bid moves; with the offer still 1.1004 the mid is 1.1003, which opens the
            ' new bar, and this tick raises Bar and then NewBar.
            storage.ProcessMarketDataItems(New ArrayList From {New MarketDataItem With {.Bid = 1.1002D, .BidLastUpdated = New Date(2024, 1, 5, 10, 22, 0)}})
            Assert.AreEqual({DataUpdateType.Bar, DataUpdateType.Bar, DataUpdateType.NewBar}, updates)
            Assert.AreEqual(5, fiveMin.Count())
            Assert.AreEqual(1.1003, fiveMin.GetData(4, ChartDataType.OPEN))

            ' A date after the last bar gives the last position; a time frame it doesn't keep gives 0.
            Assert.AreEqual(4, storage.GetRecordIdByDate(New Date(2024, 1, 6), 5, TimeIncrement.MinuteIncrement))
            Assert.AreEqual(0.0, storage.GetHigh(0, 1, TimeIncrement.HourIncrement))

            ' Week bars ending 12, 19 and 26 January: a date of the 20th is in the second.
            Dim weeks As String = "Date,Time,Open,Low,High,Close" & vbLf & "20240105,1000,1.1,1.1,1.1,1.1" & vbLf &
                "20240112,1000,1.1,1.1,1.1,1.1" & vbLf & "20240119,1000,1.1,1.1,1.1,1.1"
            ' A new GetContextAsync is needed, because the first one has already served its single
            ' request.
            listener.GetContextAsync().ContinueWith(Sub(request)
                                                        Dim body As Byte() = Encoding.ASCII.GetBytes(weeks)
                                                        request.Result.Response.OutputStream.Write(body, 0, body.Length)
                                                        request.Result.Response.Close()
                                                    End Sub)
            ' The weekly frame is added before its request, and done is reset so that the earlier
            ' signal cannot end the wait.
            storage.AddGraphTime(1, TimeIncrement.Weekly)
            done.Reset()
            range.SetRange(New Date(2024, 1, 1), New Date(2024, 1, 26))
            storage.MakeDataRequest(Me, GraphTime.Weekly, range, Sub(t, s, v) done.Set(), "EUR/USD", True)
            Assert.IsTrue(done.WaitOne(10000), "no answer to the weekly history request")
            Assert.AreEqual(1, storage.GetRecordIdByDate(New Date(2024, 1, 20), 1, TimeIncrement.Weekly))
        Finally
            ' Closing the listener frees the port even when an assertion fails.
            listener.Close()
        End Try
    End Sub

    <Test>
    Public Sub FullBookRanksByValueAndLeavesOutAnEntryWithoutId()
        Dim storage As New ClsDataStorage("USD/JPY", 3, MarketLevel.FullBook, 1, 2)
        storage.ProcessMarketDataItems(New ArrayList From {
            New MarketDataItem With {.Bid = 99.98D, .Amount = 2, .EntryId = "b1", .action = MarketDataItem.MDUPDATEACTION.New_, .BidLastUpdated = Date.UtcNow},
            New MarketDataItem With {.Bid = 100.02D, .Amount = 10, .EntryId = "b2", .action = MarketDataItem.MDUPDATEACTION.New_, .BidLastUpdated = Date.UtcNow}})
        ' The best bid is the higher rate, and the ladder puts the smaller amount first, shown as before.
        Assert.AreEqual(100.02D, storage.TopOfBook.Bid)
        Assert.AreEqual({"2.0", "10.0"}, storage.FullBook.BidViewByAmount.Cast(Of DataRowView)().Select(Function(r) CStr(r("qtybid"))).ToArray())
        ' An entry that comes without an id is left out of the book.
        storage.ProcessMarketDataItems(New ArrayList From {New MarketDataItem With {.Bid = 100.05D, .Amount = 1, .action = MarketDataItem.MDUPDATEACTION.New_, .BidLastUpdated = Date.UtcNow}})
        ' The bid without an id at 100.05 would have been the best, so an unchanged top bid and
        ' two ladder rows show it reached neither the top of book nor the ladder.
        Assert.AreEqual({100.02D, 2}, {storage.TopOfBook.Bid, storage.FullBook.BidViewByRate.Count})
    End Sub
End Class
