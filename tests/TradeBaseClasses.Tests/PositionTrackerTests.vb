' Stands up a position tracker over an in-memory instrument manager and checks its figures against
' hand-worked prices. TestCurrencyMgr holds one priced instrument per pair that the test adds; the
' tracker reads bids and offers through GetCurrency and lists the pairs through
' AvailableCurrencyPairs. Each test adds its pairs first, then builds the tracker, feeds it fills
' and market updates, and compares realised, unrealised and margin figures with numbers worked out
' from the bid and the bid/offer mid.
Imports NUnit.Framework
Imports Utilities
Imports TradeBaseClasses
Imports DataStorage

''' <summary>
''' Instruments priced through a ClsDataStorage each, as 005's InstrumentModelManager joins them.
''' </summary>
Friend Class TestCurrencyMgr
    Inherits CurrencyMgr
    ''' <summary>
    ''' Pair name to its priced instrument; Add overwrites any earlier entry for the same pair.
    ''' </summary>
    Private ReadOnly _items As New Dictionary(Of String, CurrencyItem)
    ''' <summary>
    ''' Only the keys matter here: each pair is listed with a Nothing information value.
    ''' </summary>
    Private ReadOnly _pairs As New Dictionary(Of String, CurrencyPairInformation)

    Private Class Instrument
        Inherits CurrencyItem
        Public Sub New(pair As String)
            m_currency = pair
            _dataStorage = New ClsDataStorage(pair, -1, MarketLevel.TopOfBook, 1, 2)
        End Sub
    End Class

    Public Sub Add(pair As String, bid As Decimal, offer As Decimal)
        ' Bid and offer are set straight on the instrument, and the tests later move them through
        ' GetCurrency.
        _items(pair) = New Instrument(pair) With {.Bid = bid, .Offer = offer}
        _pairs(pair) = Nothing
    End Sub
    Public Overrides Sub UnableToSubscribe()
    End Sub
    Public Overrides ReadOnly Property HomeCurrency As String
        Get
            Return "USD"
        End Get
    End Property
    Public Overrides Function GetCurrency(pair As String) As CurrencyItem
        ' An unknown pair yields Nothing rather than a KeyNotFoundException.
        Return If(_items.ContainsKey(pair), _items(pair), Nothing)
    End Function
    Public Overrides ReadOnly Property AvailableCurrencyPairs As Dictionary(Of String, CurrencyPairInformation)
        Get
            Return _pairs
        End Get
    End Property
End Class

Public Class PositionTrackerTests
    <Test>
    Public Sub BuildsAPositionFromBuysAndSellsWithItsProfitsAndMarginStatus()
        DataSource.Initialize()
        Dim mgr As New TestCurrencyMgr()
        mgr.Add("USD/JPY", 110.5D, 110.52D)
        ' Bid 110.5 and offer 110.52 give a mid of 110.51. Unrealised is (110.5 - 110.00) * 100000
        ' = 50000 JPY, and 50000 / 110.51 is about 452.45 USD.
        Dim tracker As New PositionTracker(mgr, True) With {.AccountBalance = 10000D, .AlertPercent = 0.2, .LiquidatePercent = 0.1, .SelloutPercent = 0}

        ' Bought 100000 USD at 110.00: valued at the bid, 50000 JPY, in USD at the mid 110.51.
        Dim pos As positionItem = tracker.AddPosition("USD/JPY", 110D, 100000, 2000, 0, 0, 0, Nothing, "USD/JPY")
        Assert.AreEqual(100000, pos.Amount)
        Assert.AreEqual(50000, pos.UnrealizedTerm.Value, 0.001)
        Assert.AreEqual(50000 / 110.51, pos.UnrealizedHome, 0.001)

        ' Sold 40000: the report brings 20000 JPY realised, 181 USD in the home currency.
        pos = tracker.AddPosition("USD/JPY", 110D, 60000, 2000, 20000, 181, 0, Nothing, "USD/JPY")
        ' The balance grows only by the home-currency realised figure passed in: 10000 + 181.
        Assert.AreEqual(10181D, tracker.AccountBalance)
        Assert.AreEqual(181, tracker.TotalRealizedInHome())
        Assert.AreEqual(20000, pos.ProfitTerm)
        ' The remaining 60000 at a bid of 110.5 is 0.5 * 60000 = 30000 JPY unrealised.
        Assert.AreEqual(30000 / 110.51, tracker.UnrealizedPLHome(), 0.001)
        Dim summary As PositionTracker.SummaryInfo = tracker("USD/JPY")
        Assert.AreEqual(60000, summary.NetPositions.Size)
        ' Vwap is held as price times size, so 110 * 60000 divided by 60000 gives back 110.
        Assert.AreEqual(110D, summary.NetPositions.Vwap / 60000D)

        ' A tick on the bid revalues the position.
        tracker.Initialized = True
        ' The manager's bid is moved as well as the update's, so both carry 111.
        mgr.GetCurrency("USD/JPY").Bid = 111D
        tracker.ProcessMarketUpdate(New MarketDataItem With {.CurrencyPair = "USD/JPY", .Bid = 111D}, DataUpdateType.OnBid)
        Assert.AreEqual(60000, pos.UnrealizedTerm.Value, 0.001)
        ' (111 - 110) * 60000 = 60000 JPY. The new mid is (111 + 110.52) / 2 = 110.76, so the
        ' value is about 541.71 USD.
        Assert.AreEqual(60000 / 110.76, tracker.UnrealizedPLHome(), 0.001)
        CollectionAssert.Contains(tracker.ChangedPositions, pos)

        ' Leverage 50 makes the margin 60000 / 50 = 1200 USD; buying 400000 more would need 8000.
        tracker.AddMarginRatio("USD/JPY", 0.02)
        Assert.AreEqual(1200, tracker.UsedForMargin, 0.001)
        ' Equity is the balance plus unrealised home P&L: 10181 + 541.71 = about 10722.71.
        Dim equity As Double = 10181 + 60000 / 110.76
        ' 1200 / 10722.71 is about 0.112, which the tracker rates Healthy.
        Assert.AreEqual(MarginStatus.Healthy, tracker.GetMarginStatus(tracker.UsedForMargin / tracker.AccountValue))
        Dim price As Double = tracker.GetPriceInHomeCurrency("USD/JPY", QuickFixEngineConstants.SideType.Buy)
        Dim ifTraded As Double = tracker.GetPercentMarginUsedIfTraded("USD/JPY", 400000, price, QuickFixEngineConstants.SideType.Buy)
        ' The existing 1200 plus 400000 * 0.02 = 8000 gives 9200; 9200 / 10722.71 is about 0.858,
        ' which is rated an alert.
        Assert.AreEqual(9200 / equity, ifTraded, 0.0001)
        Assert.AreEqual(MarginStatus.MarginAlert, tracker.GetMarginStatus(ifTraded))
    End Sub

    <Test>
    Public Sub ACrossPairIsRevaluedWhenItsTermCurrencysUsdRateMoves()
        DataSource.Initialize()
        Dim mgr As New TestCurrencyMgr()
        mgr.Add("EUR/JPY", 130D, 130.02D)
        mgr.Add("USD/JPY", 110D, 110.02D)
        Dim tracker As New PositionTracker(mgr, True) With {.AccountBalance = 10000D}

        ' Bought 100000 EUR at 129.00: 100000 JPY, in USD at the USD/JPY mid 110.01.
        tracker.AddPosition("EUR/JPY", 129D, 100000, 0, 0, 0, 0, Nothing, "EUR/JPY")
        ' (130 - 129) * 100000 = 100000 JPY, turned into USD at the USD/JPY mid (110 + 110.02) / 2
        ' = 110.01, about 909.0 USD.
        Assert.AreEqual(100000 / 110.01, tracker.UnrealizedPLHome(), 0.001)

        mgr.GetCurrency("USD/JPY").Bid = 100D
        mgr.GetCurrency("USD/JPY").Offer = 100.02D
        ' The update names USD/JPY, not EUR/JPY, yet the EUR/JPY position must be revalued: the
        ' new mid 100.01 gives about 999.9 USD.
        tracker.ProcessMarketUpdate(New MarketDataItem With {.CurrencyPair = "USD/JPY", .Bid = 100D}, DataUpdateType.OnBid)
        Assert.AreEqual(100000 / 100.01, tracker.UnrealizedPLHome(), 0.001)
    End Sub

    <Test>
    Public Sub AMarginCheckOnAPairWithoutARatioNeedsNoMargin()
        DataSource.Initialize()
        Dim mgr As New TestCurrencyMgr()
        mgr.Add("EUR/USD", 1.1D, 1.1002D)
        Dim tracker As New PositionTracker(mgr, True) With {.AccountBalance = 10000D}
        ' A ratio of 0 is registered, so even 100000 EUR/USD needs no margin.
        tracker.AddMarginRatio("EUR/USD", 0)

        Dim price As Double = tracker.GetPriceInHomeCurrency("EUR/USD", QuickFixEngineConstants.SideType.Buy)
        Assert.AreEqual(0, tracker.GetPercentMarginUsedIfTraded("EUR/USD", 100000, price, QuickFixEngineConstants.SideType.Buy))
    End Sub
End Class
