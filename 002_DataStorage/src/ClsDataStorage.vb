Imports Utilities
Imports TradeBaseClasses
Imports System.Collections.Generic
Imports Foundation

Public Class ClsDataStorage
    Inherits DataSource

    ''' <summary>
    ''' Unlike the download bookkeeping below, these limits and day counts are not read by any
    ''' method in this class.
    ''' </summary>
    Const MAX_REALTIME_DATA As Integer = 50
    Const DATA_FACTOR As Double = 1.0
    Const ADDITIONAL_DAYS_5_MINUTES As Double = 2.5
    Const ADDITIONAL_DAYS_30_MINUTES As Integer = 5
    Const ADDITIONAL_DAYS_1_HOUR As Integer = 10
    Const ADDITIONAL_DAYS_DAY As Integer = 10
    ''' <summary>
    ''' HandleRequest uses this signature to run HandleRequestAsynch through the delegate's
    ''' BeginInvoke.
    ''' </summary>
    Public Delegate Function AsyncHandleRequest(ByVal obj As DataRequest) As Boolean

    ''' <summary>
    ''' Holds every registered series under the key "amount_type", where type is CStr of the
    ''' TimeIncrement and so its underlying number. The five interval dictionaries below hold the
    ''' same BarSeries objects, grouped by the historic interval that feeds them, so one bar object
    ''' is reachable from two dictionaries.
    ''' </summary>
    Private m_flatSeriesStorage As New Dictionary(Of String, BarSeries)
    ''' <summary>
    ''' Filled only by AddGraphTime. AddHistoricData and ParseThreadedHistoricData walk these
    ''' per-interval dictionaries to route one download to all series it can feed.
    ''' </summary>
    Private m_oneMinSeriesStorage As New Dictionary(Of String, BarSeries)
    Private m_fiveMinSeriesStorage As New Dictionary(Of String, BarSeries)
    Private m_thirtyMinSeriesStorage As New Dictionary(Of String, BarSeries)
    Private m_oneHourSeriesStorage As New Dictionary(Of String, BarSeries)
    Private m_oneDaySeriesStorage As New Dictionary(Of String, BarSeries)
    Private m_weeklySeriesStorage As New Dictionary(Of String, BarSeries)

    ''' <summary>
    ''' Each range is created lazily by LastDownload and replaced in place by DownloadGraphDataEx
    ''' after every non-empty download, so its From_date moves back as older data arrives.
    ''' </summary>
    Private _lastOneMinDownloadDate As dateRange
    Private _lastFiveMinDownloadDate As dateRange
    Private _lastThirtyMinDownloadDate As dateRange
    Private _lastOneHourDownloadDate As dateRange
    Private _lastOneDayDownloadDate As dateRange
    ''' <summary>
    ''' Unlike the others, this range is seeded in the constructor and is never created by
    ''' LastDownload.
    ''' </summary>
    Private _lastHighLowDownloadDate As dateRange
    Private _lastWeeklyDownloadDate As dateRange
    Private _savedBarData As New Dictionary(Of String, BarData)
    Private _savedCurrData As New Dictionary(Of String, BarData)
    ''' <summary>
    ''' The downloader is taken from ClsHistoricDownload.HistoricDownloadObject when the instance is
    ''' constructed; Die aborts it.
    ''' </summary>
    Private m_historicDownload As ClsHistoricDownload = ClsHistoricDownload.HistoricDownloadObject
    ''' <summary>
    ''' Nothing (DateTime.MinValue) means GetDaysToDownload falls back to Utils.GetDaysToDownload;
    ''' DownloadMoreHistoricData overwrites it on every call, so it persists into later range
    ''' calculations.
    ''' </summary>
    Private _fromDate As DateTime = Nothing

    ''' <summary>
    ''' One busy flag per interval. DownloadGraphData passes the matching flag by reference so
    ''' DownloadGraphDataEx can set and clear the field itself, which rejects a second request for
    ''' the same interval while one is running.
    ''' </summary>
    Private _downloadingOneMinuteData As Boolean
    Private _downloadingFiveMinuteData As Boolean
    Private _downloadingOneDayData As Boolean
    Private _downloadingOneHourData As Boolean
    Private _downloadingThirtyMinuteData As Boolean
    Private _downloadingHighLowData As Boolean
    Private _downloadingWeeklyData As Boolean
    ''' <summary>
    ''' Set by GetDateRangeToDownloadFrom before it calls GetMaximumDaysAllowed, which reads it;
    ''' when derived from _fromDate it is negative, so adding it to a date moves back in time.
    ''' </summary>
    Private _daysDownloaded As Double
    ''' <summary>
    ''' -1 disables rounding of mid prices and parsed historic prices; any other value is the
    ''' decimal count passed to Math.Round.
    ''' </summary>
    Private _totalNumDigits As Integer
    ''' <summary>
    ''' Applied to the top-of-book amount only in full-book mode, and passed to the full book when
    ''' entries are added.
    ''' </summary>
    Private _amountMultiplier As ULong
    ''' <summary>
    ''' Each dictionary maps a subscriber object to its list of OnDataUpdate delegates; the indexer
    ''' properties below create a list on first access.
    ''' </summary>
    Protected _topofbookcallbacks As IDictionary(Of Object, ArrayList) = New Dictionary(Of Object, ArrayList)
    Protected _fullbookcallbacks As IDictionary(Of Object, ArrayList) = New Dictionary(Of Object, ArrayList)
    Protected _barUpdateCallbacks As IDictionary(Of Object, ArrayList) = New Dictionary(Of Object, ArrayList)

    ''' <summary>
    ''' BuildHistoricStorage receives this instance while the time display, market depth, full book
    ''' and amount multiplier are still unset, because those are assigned after the call.
    ''' </summary>
    Public Sub New(ByVal item As String, ByVal totalNumberOfDigits As Integer, ByVal depth As MarketLevel, ByVal amountMultiplier As ULong, ByVal piplocation As Integer)
        _item = item
        _baseStr = Utils.BaseCurrency(item)
        _termStr = Utils.TermCurrency(item)
        _totalNumDigits = totalNumberOfDigits
        ClsHistoricInfo.Instance.BuildHistoricStorage(Me)
        _lastHighLowDownloadDate = New dateRange(TimeFormat.GMT)
        ' The high/low range is seeded one day after the New York end of day, and
        ' GetDateRangeToDownloadFrom later takes the three days before its From_date.
        _lastHighLowDownloadDate.SetRange(Utils.GMTEndOfDayNY.AddDays(1))
        _timeDisplay = TimeFormat.Local
        _marketDepth = depth
        ' A full book is built only for full-book depth and only if none exists yet;
        ' HandleBidUpdate and HandleOfferUpdate depend on it whenever MarketDepth is FullBook.
        If _marketDepth = MarketLevel.FullBook AndAlso _fullBook Is Nothing Then
            _fullBook = New FullBookType(piplocation, item)
        End If
        _amountMultiplier = amountMultiplier
        _topOfBook.CurrencyPair = item
    End Sub

    ''' <summary>
    ''' Reading this for an unknown subscriber adds an empty list, so even UnregisterForData leaves
    ''' an entry behind.
    ''' </summary>
    Default Public ReadOnly Property FullBookCallbacks(ByVal obj As Object) As ArrayList
        Get
            If Not _fullbookcallbacks.ContainsKey(obj) Then
                _fullbookcallbacks(obj) = New ArrayList
            End If
            Return _fullbookcallbacks(obj)
        End Get
    End Property
    ''' <summary>
    ''' Same lazy creation as FullBookCallbacks; all three top-of-book update types share this one
    ''' list per subscriber.
    ''' </summary>
    Public ReadOnly Property TopOfBookCallbacks(ByVal obj As Object) As ArrayList
        Get
            If Not _topofbookcallbacks.ContainsKey(obj) Then
                _topofbookcallbacks(obj) = New ArrayList
            End If
            Return _topofbookcallbacks(obj)
        End Get
    End Property

    ''' <summary>
    ''' Bar, NewBar and every other update type not handled above share this list per subscriber.
    ''' </summary>
    Public ReadOnly Property BarCallbacks(ByVal obj As Object) As ArrayList
        Get
            If Not _barUpdateCallbacks.ContainsKey(obj) Then
                _barUpdateCallbacks(obj) = New ArrayList
            End If
            Return _barUpdateCallbacks(obj)
        End Get
    End Property

    ''' <summary>
    ''' The same dictionary object is returned, so callers see and can change the live series.
    ''' </summary>
    ReadOnly Property FlatSeriesStorage() As Dictionary(Of String, BarSeries)
        Get
            Return m_flatSeriesStorage
        End Get
    End Property
    Sub SetTimeDisplay(ByVal td As TimeFormat)
        _timeDisplay = td
    End Sub
    ''' <summary>
    ''' Registers a series once and returns its key; a second call with the same amount and type
    ''' returns the existing key and leaves the series untouched.
    ''' </summary>
    Public Function AddGraphTime(ByVal amount As Integer, ByVal incrementType As TimeIncrement) As String
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If Not m_flatSeriesStorage.ContainsKey(retstr) Then
            Dim newSeries As New BarSeries()
            newSeries.DataInterval = amount
            newSeries.TimeType = incrementType
            m_flatSeriesStorage.Add(retstr, newSeries)
            ' Week and Day series and all Minute or Hour amounts end up in exactly one interval
            ' bucket; other TimeIncrement values, such as Topofbook, are stored only in the flat
            ' dictionary.
            Select Case incrementType
                Case TimeIncrement.MinuteIncrement
                    ' The largest matching base wins: 60 minutes goes to the thirty-minute bucket,
                    ' 15 to the five-minute bucket and 7 to the one-minute bucket; an amount of 0
                    ' also passes the Mod 30 test.
                    If amount Mod 30 = 0 Then
                        m_thirtyMinSeriesStorage.Add(retstr, newSeries)
                        newSeries.m_downloadInterval = GraphTime.ThirtyMin
                    ElseIf amount Mod 5 = 0 Then
                        m_fiveMinSeriesStorage.Add(retstr, newSeries)
                        newSeries.m_downloadInterval = GraphTime.FiveMin
                    Else
                        m_oneMinSeriesStorage.Add(retstr, newSeries)
                        newSeries.m_downloadInterval = GraphTime.OneMin
                    End If
                Case TimeIncrement.HourIncrement
                    m_oneHourSeriesStorage.Add(retstr, newSeries)
                    newSeries.m_downloadInterval = GraphTime.OneHour
                Case TimeIncrement.DayIncrement
                    m_oneDaySeriesStorage.Add(retstr, newSeries)
                    newSeries.m_downloadInterval = GraphTime.ONE_DAY
                Case TimeIncrement.Weekly
                    m_weeklySeriesStorage.Add(retstr, newSeries)
                    newSeries.m_downloadInterval = GraphTime.Weekly
            End Select
        End If
        Return retstr
    End Function
    ''' <summary>
    ''' Copies bars from the matching base series into an empty series by replaying each base bar
    ''' through AddHistoricDataValue, so the base series for "1_type", or "5_type" for minute
    ''' amounts divisible by 5, must already be registered or the dictionary lookup throws.
    ''' </summary>
    Public Sub PopulateWithHistoricData(ByVal itemname As String)
        Dim amount As Integer
        Dim strArr() As String = itemname.Split("_"c)
        Dim dataStr As String
        amount = CInt(strArr(0))
        Dim type As TimeIncrement = CType([Enum].Parse(GetType(TimeIncrement), strArr(1)), TimeIncrement)
        ' Only minutes have a second base: amounts divisible by 5 copy from the five-minute series
        ' and all others from the one-unit series, so a 30-minute series here is built from
        ' five-minute bars.
        dataStr = "1_" + CStr(type)
        Select Case type
            Case TimeIncrement.MinuteIncrement
                If amount Mod 5 = 0 Then
                    dataStr = "5_" + CStr(type)
                End If
        End Select
        Dim histDataSeries As BarSeries = m_flatSeriesStorage(dataStr)
        Dim currBarSeries As BarSeries = m_flatSeriesStorage(itemname)
        ' Copying happens only once: a series that already has bars, or a base series with none,
        ' is left as it is.
        If currBarSeries.m_series.Count = 0 AndAlso histDataSeries.m_series.Count <> 0 Then
            For idx As Integer = 0 To histDataSeries.m_series.Count - 1
                AddHistoricDataValue(currBarSeries, histDataSeries.m_series.Values(idx).High, histDataSeries.m_series.Values(idx).Low, histDataSeries.m_series.Values(idx).Open, histDataSeries.m_series.Values(idx).Close, histDataSeries.m_series.Keys(idx))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Folds one historic bar into a series. The series remembers the end date of the bar it is
    ''' filling in _savedBarDate, so consecutive calls must arrive in ascending time order, and
    ''' ResetSeriesStates must clear that date between downloads.
    ''' </summary>
    Private Sub AddHistoricDataValue(ByRef series As BarSeries, ByVal high As Double, ByVal low As Double, ByVal open As Double, ByVal close As Double, ByVal currentBarsDate As DateTime)
        Try
            Dim rb As BarData
            ' No saved date means this is the first value since a reset: a bar is created that
            ' starts at the incoming time and ends one interval later, so the incoming value
            ' always falls inside it.
            If series._savedBarDate = Nothing Then
                rb = New BarData()
                rb.Open = open
                rb.Close = close
                rb.High = high
                rb.Low = low
                rb.StartDate = currentBarsDate
                Select Case series.TimeType
                    Case TimeIncrement.MinuteIncrement
                        rb.Ndate = rb.StartDate.AddMinutes(series.DataInterval)
                    Case TimeIncrement.HourIncrement
                        rb.Ndate = rb.StartDate.AddHours(series.DataInterval)
                    Case TimeIncrement.DayIncrement
                        rb.Ndate = rb.StartDate.AddDays(series.DataInterval)
                    Case TimeIncrement.Weekly
                        ' Week bars are always seven days long, whatever DataInterval holds.
                        rb.Ndate = rb.StartDate.AddDays(7)
                End Select

                ' Bars are keyed by their end date; adding a key that already exists throws, and
                ' the Catch at the end of this method swallows it.
                series.m_series.Add(rb.Ndate, rb)
            Else
                rb = series.m_series(series._savedBarDate)
            End If
            ' Day series compare calendar dates only, so a day bar keeps absorbing values until a
            ' value with a later date arrives; the other types compare full times, and a value
            ' exactly at a bar's end starts the next bar.
            If (currentBarsDate >= rb.Ndate AndAlso series.TimeType <> TimeIncrement.DayIncrement) OrElse (currentBarsDate.Date >= rb.Ndate.Date AndAlso series.TimeType = TimeIncrement.DayIncrement) Then
                ' Rolls forward from the old end by whole intervals and creates no empty bars for
                ' skipped periods; for example, a 15-minute bar ending 10:15 followed by a value
                ' at 10:50 steps the end to 10:30, 10:45 and then 11:00, giving a bar from 10:45
                ' to 11:00.
                Dim prevDate As Date = rb.Ndate
                rb = New BarData()
                rb.Ndate = prevDate
                Select Case series.TimeType
                    Case TimeIncrement.MinuteIncrement
                        While rb.Ndate <= currentBarsDate
                            rb.Ndate = rb.Ndate.AddMinutes(series.DataInterval)
                        End While
                        rb.StartDate = rb.Ndate.AddMinutes(-series.DataInterval)
                    Case TimeIncrement.HourIncrement
                        While rb.Ndate <= currentBarsDate
                            rb.Ndate = rb.Ndate.AddHours(series.DataInterval)
                        End While
                        rb.StartDate = rb.Ndate.AddHours(-series.DataInterval)
                    Case TimeIncrement.DayIncrement
                        ' The hour of day and week bar ends is taken from the incoming value, so
                        ' day boundaries follow the hour of the downloaded data.
                        rb.Ndate = New DateTime(rb.Ndate.Year, rb.Ndate.Month, rb.Ndate.Day, currentBarsDate.Hour, rb.Ndate.Minute, rb.Ndate.Second)
                        While rb.Ndate.Date <= currentBarsDate.Date
                            rb.Ndate = rb.Ndate.AddDays(series.DataInterval)
                        End While
                        rb.StartDate = rb.Ndate.AddDays(-series.DataInterval)
                    Case TimeIncrement.Weekly
                        rb.Ndate = New DateTime(rb.Ndate.Year, rb.Ndate.Month, rb.Ndate.Day, currentBarsDate.Hour, rb.Ndate.Minute, rb.Ndate.Second)
                        While rb.Ndate.Date <= currentBarsDate.Date
                            rb.Ndate = rb.Ndate.AddDays(7)
                        End While
                        rb.StartDate = rb.Ndate.AddDays(-7)
                End Select
                rb.Open = open
                rb.Close = close
                rb.High = high
                rb.Low = low
                series.m_series.Add(rb.Ndate, rb)
            Else
                ' Open stays as first set, while close always takes the latest value and high or
                ' low widen only if exceeded.
                rb.Close = close
                If high > rb.High Then
                    rb.High = high
                End If
                If low < rb.Low Then
                    rb.Low = low
                End If
                ' Day bars also take the latest value's hour into their end date, so the
                ' dictionary key set when the bar was added can differ from the bar's Ndate.
                If series.TimeType = TimeIncrement.DayIncrement Then
                    rb.Ndate = New DateTime(rb.Ndate.Year, rb.Ndate.Month, rb.Ndate.Day, currentBarsDate.Hour, rb.Ndate.Minute, rb.Ndate.Second)
                End If
            End If
            ' Saving the possibly moved end date lets the next call find the bar; after the hour
            ' change above, that lookup by date can miss the key and throw into the Catch.
            series._savedBarDate = rb.Ndate
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends one parsed historic bar to every series in the bucket for that download interval;
    ''' ONE_DAY, HIGH_LOW and any other interval all go to the day bucket.
    ''' </summary>
    Private Sub AddHistoricData(ByVal t_time As GraphTime, ByVal high As Double, ByVal low As Double, ByVal open As Double, ByVal close As Double, ByVal ndate As DateTime)

        Select Case t_time
            Case GraphTime.OneMin
                Dim ienum As Dictionary(Of String, BarSeries).Enumerator = m_oneMinSeriesStorage.GetEnumerator
                While ienum.MoveNext
                    AddHistoricDataValue(ienum.Current.Value, high, low, open, close, ndate)
                End While
            Case GraphTime.FiveMin
                Dim ienum As Dictionary(Of String, BarSeries).Enumerator = m_fiveMinSeriesStorage.GetEnumerator
                While ienum.MoveNext
                    AddHistoricDataValue(ienum.Current.Value, high, low, open, close, ndate)
                End While
            Case GraphTime.ThirtyMin
                Dim ienum As Dictionary(Of String, BarSeries).Enumerator = m_thirtyMinSeriesStorage.GetEnumerator
                While ienum.MoveNext
                    AddHistoricDataValue(ienum.Current.Value, high, low, open, close, ndate)
                End While
            Case GraphTime.OneHour
                Dim ienum As Dictionary(Of String, BarSeries).Enumerator = m_oneHourSeriesStorage.GetEnumerator
                While ienum.MoveNext
                    AddHistoricDataValue(ienum.Current.Value, high, low, open, close, ndate)
                End While
            Case GraphTime.Weekly
                Dim ienum As Dictionary(Of String, BarSeries).Enumerator = m_weeklySeriesStorage.GetEnumerator
                While ienum.MoveNext
                    AddHistoricDataValue(ienum.Current.Value, high, low, open, close, ndate)
                End While
            Case Else
                Dim ienum As Dictionary(Of String, BarSeries).Enumerator = m_oneDaySeriesStorage.GetEnumerator
                While ienum.MoveNext
                    AddHistoricDataValue(ienum.Current.Value, high, low, open, close, ndate)
                End While
        End Select
    End Sub
    ''' <summary>
    ''' Applies a batch of market data items and then notifies subscribers once per kind of change,
    ''' not once per item, followed by one Bar or NewBar notice for each series whose flags were
    ''' raised while the items were applied.
    ''' </summary>
    Public Overrides Sub ProcessMarketDataItems(ByVal marketItems As ArrayList)
        Dim fullBookBidUpdates As Integer, fullBookOfferUpdates As Integer
        Dim bidUpdates, askUpdates As Integer
        For Each m As MarketDataItem In marketItems
            ' A delete carries no price, so its side is taken from which last-updated time is set;
            ' other items count as bids when Bid is non-zero and as offers otherwise.
            If m.action = MarketDataItem.MDUPDATEACTION.Delete Then
                If m.BidLastUpdated <> Nothing Then
                    If HandleBidUpdate(m) = True Then
                        bidUpdates += 1
                    ElseIf MarketDepth = MarketLevel.FullBook Then
                        fullBookBidUpdates += 1
                    End If
                Else
                    If HandleOfferUpdate(m) = True Then
                        askUpdates += 1
                    ElseIf MarketDepth = MarketLevel.FullBook Then
                        fullBookOfferUpdates += 1
                    End If
                End If
            ElseIf m.Bid <> 0 Then
                ' The handlers return True only when the side's price changed; in full-book mode
                ' an unchanged price still counts toward a full-book notification.
                If HandleBidUpdate(m) = True Then
                    bidUpdates += 1
                ElseIf MarketDepth = MarketLevel.FullBook Then
                    fullBookBidUpdates += 1
                End If
            Else
                If HandleOfferUpdate(m) = True Then
                    askUpdates += 1
                ElseIf MarketDepth = MarketLevel.FullBook Then
                    fullBookOfferUpdates += 1
                End If
            End If
        Next
        ' The order of notifications is fixed: top-of-book bid, top-of-book ask, full-book offer,
        ' full-book bid, then per-series bar notices.
        If bidUpdates > 0 Then
            DataUpdated(DataUpdateType.TopOfBookBid)
        End If
        If askUpdates > 0 Then
            DataUpdated(DataUpdateType.TopOfBookAsk)
        End If
        If fullBookOfferUpdates > 0 Then
            DataUpdated(DataUpdateType.FullBookOffer)
        End If
        If fullBookBidUpdates > 0 Then
            DataUpdated(DataUpdateType.FullBookBid)
        End If
        ' AddRealTimeData raises barupdated and newbar during the handlers above; clearing each
        ' flag after it is reported keeps a series from being reported again in the next batch.
        Dim ienum As Dictionary(Of String, BarSeries).Enumerator = m_flatSeriesStorage.GetEnumerator
        While ienum.MoveNext
            Dim currBarSeries As BarSeries = ienum.Current.Value
            If currBarSeries.barupdated Then
                DataUpdated(DataUpdateType.Bar, currBarSeries)
                currBarSeries.barupdated = False
            End If
            If currBarSeries.newbar Then
                DataUpdated(DataUpdateType.NewBar, currBarSeries)
                currBarSeries.newbar = False
            End If
        End While
    End Sub
    ''' <summary>
    ''' Routes by update type: top-of-book and full-book types go to their own subscriber lists, and
    ''' every other type is treated as a bar update for the series passed in datatype.
    ''' </summary>
    Private Sub DataUpdated(ByVal updateType As DataUpdateType, Optional ByVal datatype As DataSink = Nothing)
        Select Case updateType
            Case DataUpdateType.TopOfBookBid, DataUpdateType.TopOfBookAsk
                InvokeTopOfBookUpdates(updateType)
            Case DataUpdateType.FullBookBid, DataUpdateType.FullBookOffer
                InvokeFullBookUpdates(updateType)
            Case Else
                InvokeBarUpdates(updateType, datatype)
        End Select
    End Sub
    ''' <summary>
    ''' Records the previous offer, applies the item, and reports whether the top-of-book offer
    ''' price moved; only a move stamps the tick time and feeds the bars.
    ''' </summary>
    Public Function HandleOfferUpdate(ByVal m As MarketDataItem) As Boolean
        Dim retval As Boolean = False
        ' A zero offer is not remembered as the previous price, so the first real offer after a
        ' zero always compares as a change.
        If _topOfBook.Offer <> 0 Then
            _lastOfferPrice = CDbl(_topOfBook.Offer)
        End If
        ' In full-book mode the top of book is replaced by the book's best offer after the entry
        ' is added or removed, and its amount is multiplied by _amountMultiplier; otherwise the
        ' item is copied straight into the top of book.
        If MarketDepth = MarketLevel.FullBook Then
            _topOfBook = AddToFullBook(m, QuickFixEngineConstants.ExecutionSide.Offer)
            _topOfBook.Amount = _topOfBook.Amount * _amountMultiplier
        Else
            _topOfBook.Amount = m.Amount
            _topOfBook.Bank = m.Bank
            _topOfBook.Offer = m.Offer
        End If
        OfferSize = _topOfBook.Amount
        ' _lastTickUpdated must be set before AddRealTimeData, which uses it to decide whether the
        ' tick belongs to the last bar or opens a new one.
        If _lastOfferPrice <> CDbl(_topOfBook.Offer) Then
            retval = True
            _lastTickUpdated = GetTime(m.OfferLastUpdated)
            AddRealTimeData()
        End If
        Return retval
    End Function
    ''' <summary>
    ''' Bid-side counterpart of HandleOfferUpdate, with the same previous-price, full-book and
    ''' change-detection rules.
    ''' </summary>
    Public Function HandleBidUpdate(ByVal m As MarketDataItem) As Boolean
        Dim retval As Boolean = False
        If _topOfBook.Bid <> 0 Then
            _lastBidPrice = CDbl(_topOfBook.Bid)
        End If
        If MarketDepth = MarketLevel.FullBook Then
            _topOfBook = AddToFullBook(m, QuickFixEngineConstants.ExecutionSide.Bid)
            _topOfBook.Amount = _topOfBook.Amount * _amountMultiplier
        Else
            _topOfBook.Amount = m.Amount
            _topOfBook.Bank = m.Bank
            _topOfBook.Bid = m.Bid
        End If
        BidSize = _topOfBook.Amount
        If _lastBidPrice <> CDbl(_topOfBook.Bid) Then
            retval = True
            _lastTickUpdated = GetTime(m.BidLastUpdated)
            AddRealTimeData()
        End If
        Return retval
    End Function
    ''' <summary>
    ''' Feeds the current mid price into the last bar of every registered series; series with no
    ''' bars are skipped, so a series receives live ticks only after ResetSeriesStates or a download
    ''' has created a bar.
    ''' </summary>
    Public Sub AddRealTimeData()
        ' Both sides must be quoted, because a zero side would halve the mid price.
        If _topOfBook.Bid = 0 Or _topOfBook.Offer = 0 Then
            Return
        End If
        Try
            Dim currData As Double
            ' For example, bid 1.2345 and offer 1.2347 give a mid price of 1.2346, unchanged by
            ' rounding to 4 or more digits; Math.Round's default mode rounds exact halves to the
            ' even digit.
            If _totalNumDigits = -1 Then
                currData = CDbl((_topOfBook.Bid + _topOfBook.Offer) / 2)
            Else
                currData = CDbl(Math.Round(((_topOfBook.Bid + _topOfBook.Offer) / 2), _totalNumDigits))
            End If
            Dim ienum As Dictionary(Of String, BarSeries).Enumerator = m_flatSeriesStorage.GetEnumerator
            While ienum.MoveNext()
                Dim rb As BarData
                Dim currBarSeries As BarSeries = ienum.Current.Value
                Try
                    ' The last bar by position is treated as the current bar, which relies on the
                    ' series keeping bars in ascending end-date order.
                    If currBarSeries.m_series.Count <> 0 Then
                        rb = currBarSeries.m_series.Values(currBarSeries.m_series.Count - 1)
                        ' A tick at or before the bar's end updates that bar; an unchanged close
                        ' causes no update and no notification.
                        If rb.Ndate >= _lastTickUpdated Then
                            ' pure update
                            If rb.Close <> currData Then
                                rb.Close = currData
                                ' An open of 0 marks a placeholder bar from ResetSeriesStates,
                                ' which the first tick fills in completely.
                                If rb.Open = 0 Then
                                    rb.Open = currData
                                    rb.High = currData
                                    rb.Low = currData
                                Else
                                    If rb.High < currData Then
                                        rb.High = currData
                                    End If
                                    If rb.Low > currData Then
                                        rb.Low = currData
                                    End If
                                End If
                                currBarSeries.barupdated = True
                            End If
                        Else
                            ' new bar
                            rb = New BarData
                            ' The new bar starts where the previous one ended and steps forward
                            ' whole intervals until its end reaches the tick; for example,
                            ' 5-minute bars with the last end at 10:05 and a tick at 10:12:30 give
                            ' a bar from 10:10 to 10:15.
                            rb.Ndate = currBarSeries.m_series.Values(currBarSeries.m_series.Count - 1).Ndate
                            rb.StartDate = rb.Ndate
                            Select Case currBarSeries.TimeType
                                Case TimeIncrement.MinuteIncrement
                                    While rb.Ndate < _lastTickUpdated
                                        rb.StartDate = rb.Ndate
                                        rb.Ndate = rb.Ndate.AddMinutes(currBarSeries.DataInterval)
                                    End While
                                Case TimeIncrement.HourIncrement
                                    While rb.Ndate < _lastTickUpdated
                                        rb.StartDate = rb.Ndate
                                        rb.Ndate = rb.Ndate.AddHours(currBarSeries.DataInterval)
                                    End While
                                Case TimeIncrement.DayIncrement
                                    While rb.Ndate < _lastTickUpdated
                                        rb.StartDate = rb.Ndate
                                        rb.Ndate = rb.Ndate.AddDays(currBarSeries.DataInterval)
                                    End While
                                Case TimeIncrement.Weekly
                                    While rb.Ndate < _lastTickUpdated
                                        rb.StartDate = rb.Ndate
                                        rb.Ndate = rb.Ndate.AddDays(7)
                                    End While
                            End Select
                            ' A new bar starts flat at the tick price and raises both flags, so
                            ' ProcessMarketDataItems sends a Bar and a NewBar notice for it.
                            rb.Open = currData
                            rb.Close = currData
                            rb.High = currData
                            rb.Low = currData
                            currBarSeries.m_series.Add(rb.Ndate, rb)
                            currBarSeries.barupdated = True
                            currBarSeries.newbar = True
                        End If
                    End If

                Catch ex As Exception
                    ' Builds the same "amount_type" key used by AddGraphTime for the failing
                    ' series, for the log message.
                    Dim strVal As String = CStr(currBarSeries.DataInterval) & "_" & CStr(currBarSeries.TimeType)
                    Dim msg As String = "Exception:  key= " & strVal & " value=" & CStr(_savedCurrData(strVal).Ndate)
                    Console.WriteLine()
                    Console.Write(msg)
                    Console.WriteLine()
                    logger.AddLine(logger.MessageType.Log, ex.ToString)
                End Try

            End While
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Log, "Exception in clsDataStorage/AddData: " + ex.Message + vbCrLf + ex.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Parses downloaded text: the first line is skipped, and each following line is comma
    ''' separated as yyyyMMdd date, HHmm time, then open, low, high and close; the time goes through
    ''' GetTime before the bar is applied.
    ''' </summary>
    Private Sub ParseText(ByVal t_text As String, ByVal t_time As GraphTime)
        Dim strArr() As String
        Dim splitData() As String = Split(t_text, vbLf)
        Dim low As Double
        Dim open As Double
        Dim high As Double
        Dim close As Double
        Dim min As Integer
        Dim hour As Integer
        Dim retdate As DateTime
        Dim digits As Integer = _totalNumDigits
        Dim i As Integer
        ' Starting at 1 skips the first line; a download with only one line adds no bars.
        For i = 1 To splitData.Length - 1
            strArr = Split(splitData(i), ",")
            ' For example, "20240105" and "1430" give 5 January 2024 at 14:30 with seconds set to
            ' zero.
            min = CInt(strArr(1).Substring(2, 2))
            hour = CInt(strArr(1).Substring(0, 2))
            retdate = New DateTime(CInt(strArr(0).Substring(0, 4)), CInt(strArr(0).Substring(4, 2)), CInt(strArr(0).Substring(6, 2)), hour, min, 0)
            retdate = GetTime(retdate)
            ' Val reads the leading number of a field and yields 0 when it finds none, so a
            ' non-numeric price becomes 0.
            If digits = -1 Then
                open = Val(strArr(2))
                low = Val(strArr(3))
                high = Val(strArr(4))
                close = Val(strArr(5))
            Else
                open = Math.Round(Val(strArr(2)), digits)
                low = Math.Round(Val(strArr(3)), digits)
                high = Math.Round(Val(strArr(4)), digits)
                close = Math.Round(Val(strArr(5)), digits)
            End If
            AddHistoricData(t_time, high, low, open, close, retdate)
        Next
    End Sub
    ''' <summary>
    ''' index counts bars by position from the oldest; when the series is missing or the index is
    ''' out of range, 0.0 is returned. GetLow, GetOpen and GetClose use the same lookup.
    ''' </summary>
    Public Function GetHigh(ByVal index As Integer, ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Double
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If m_flatSeriesStorage.ContainsKey(retstr) AndAlso index >= 0 AndAlso index < m_flatSeriesStorage(retstr).m_series.Count Then
            Return m_flatSeriesStorage(retstr).m_series.Values(index).High
        End If
        Return 0.0
    End Function
    Public Function GetLow(ByVal index As Integer, ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Double
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If m_flatSeriesStorage.ContainsKey(retstr) AndAlso index >= 0 AndAlso index < m_flatSeriesStorage(retstr).m_series.Count Then
            Return m_flatSeriesStorage(retstr).m_series.Values(index).Low
        End If
        Return 0.0
    End Function
    Public Function GetOpen(ByVal index As Integer, ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Double
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If m_flatSeriesStorage.ContainsKey(retstr) AndAlso index >= 0 AndAlso index < m_flatSeriesStorage(retstr).m_series.Count Then
            Return m_flatSeriesStorage(retstr).m_series.Values(index).Open
        End If
        Return 0.0
    End Function
    Public Function GetClose(ByVal index As Integer, ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Double
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If m_flatSeriesStorage.ContainsKey(retstr) AndAlso index >= 0 AndAlso index < m_flatSeriesStorage(retstr).m_series.Count Then
            Return m_flatSeriesStorage(retstr).m_series.Values(index).Close
        End If
        Return 0.0
    End Function
    ''' <summary>
    ''' Returns the live bid only for the Topofbook increment; any other increment leaves the
    ''' function without a Return, so it yields the Double default of 0.
    ''' </summary>
    Public Function GetBid(ByVal index As Integer, ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Double
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If incrementType = TimeIncrement.RealTime Then
            Return CDbl(_topOfBook.Bid)
        End If
    End Function
    Public Function GetOffer(ByVal index As Integer, ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Double
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If incrementType = TimeIncrement.RealTime Then
            Return CDbl(_topOfBook.Offer)
        End If
    End Function
    ''' <summary>
    ''' For bar series the date is the bar's key, its end date; for top of book it is the time of
    ''' the last top-of-book update.
    ''' </summary>
    Public Function GetDate(ByVal index As Integer, ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Date
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If incrementType = TimeIncrement.RealTime Then
            Return LastTopOfBookUpdate
        End If
        If m_flatSeriesStorage.ContainsKey(retstr) Then
            ' No range check is done here, so an index outside the series throws.
            Return m_flatSeriesStorage(retstr).m_series.Keys(index)
        End If
        Return Nothing
    End Function

    Public Function GetStartDate(ByVal index As Integer, ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Date
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If incrementType = TimeIncrement.RealTime Then
            Return LastTopOfBookUpdate
        End If
        If m_flatSeriesStorage.ContainsKey(retstr) Then
            Return m_flatSeriesStorage(retstr).m_series.Values(index).StartDate
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds a bar position for a date by first estimating the position from the elapsed time
    ''' divided by the bar length and then walking from the estimate to the nearest matching bar.
    ''' </summary>
    Public Function GetRecordIdByDate(ByVal updateDate As DateTime, ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Long
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        Dim startDate As DateTime = m_flatSeriesStorage(retstr).m_series.Values(0).Ndate
        ' A first bar with no end date falls back to the second bar's end date, so a series with
        ' one unset bar throws here.
        If startDate = Nothing Then
            startDate = m_flatSeriesStorage(retstr).m_series.Values(1).Ndate
        End If
        ' A date before the first bar maps to position 0.
        If startDate > updateDate Then
            Return 0
        End If
        Dim totalTimierval As TimeSpan
        ' The estimate is only a starting point for the walks below; Day uses a span of amount
        ' hours here, and the walk corrects the position.
        Select Case incrementType
            Case TimeIncrement.DayIncrement
                totalTimierval = New TimeSpan(amount, 0, 0)
            Case TimeIncrement.HourIncrement
                totalTimierval = New TimeSpan(amount, 0, 0)
            Case TimeIncrement.MinuteIncrement
                totalTimierval = New TimeSpan(0, amount, 0)
            Case TimeIncrement.Weekly
                ' Week bars are always seven days long, whatever amount holds.
                totalTimierval = New TimeSpan(7, 0, 0, 0)
        End Select
        ' For example, 5-minute bars with the first end at 10:05 and a date of 10:27 give 22
        ' minutes divided by 5, which is 4.4, and CInt rounds that to 4.
        Dim id As Integer = CInt((updateDate.Ticks - startDate.Ticks) / totalTimierval.Ticks)
        ' A date beyond the last bar is clamped to the last position.
        If id >= m_flatSeriesStorage(retstr).m_series.Count Then id = m_flatSeriesStorage(retstr).m_series.Count - 1
        If id < 0 Then
            Return 0
        End If
        ' If the estimated bar ends before the date, the walk moves forward past every bar ending
        ' earlier and steps back one, returning the last bar that ends before the date; in the
        ' example, bar 4 ends 10:25 and bar 5 ends 10:30, so 4 is returned.
        If m_flatSeriesStorage(retstr).m_series.Values(id).Ndate < updateDate Then
            Dim endval As Long = m_flatSeriesStorage(retstr).m_series.Count
            While id < endval AndAlso m_flatSeriesStorage(retstr).m_series.Values(id).Ndate < updateDate
                id = id + 1
            End While
            id = id - 1
        ElseIf m_flatSeriesStorage(retstr).m_series.Values(id).Ndate > updateDate Then
            ' If the estimated bar ends after the date, the walk moves back to the first bar not
            ' ending after it and steps forward one.
            While m_flatSeriesStorage(retstr).m_series.Values(id).Ndate > updateDate And id > 0
                id = id - 1
            End While
            id = id + 1
        End If
        Return id
    End Function
    ''' <summary>
    ''' Returns 0 for a series that was never registered with AddGraphTime.
    ''' </summary>
    Public Overrides Function Count(ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Integer
        Dim retstr As String = CStr(amount) & "_" & CStr(incrementType)
        If m_flatSeriesStorage.ContainsKey(retstr) Then
            Return m_flatSeriesStorage(retstr).m_series.Count
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Asks for the 200 bars before the current download range; fromDate overrides that count
    ''' through _fromDate and stays in effect until the next call.
    ''' </summary>
    Public Overrides Sub DownloadMoreHistoricData(ByVal requestor As Object, ByVal interval As GraphTime, ByVal callBack As OnDataUpdate, Optional ByVal fromDate As Date = Nothing)
        _fromDate = fromDate
        ' The range is computed first so that its dates can form the request's name as "from_to".
        Dim dr As dateRange = GetDateRangeToDownloadFrom(interval, 200)
        MakeDataRequest(requestor, interval, dr, callBack, dr.From_date.ToString() + "_" + dr.To_date.ToString(), False, WebRequests.GetHistoricGraphRequest)
    End Sub
    ''' <summary>
    ''' Returns the shared range object for a download interval, creating it on first use from the
    ''' server time; HIGH_LOW and other intervals return Nothing.
    ''' </summary>
    Public Function LastDownload(ByVal period As GraphTime) As dateRange
        ' Minute ranges start at the server time itself, while hour, day and week ranges are
        ' anchored to the hour of the New York end of day.
        Dim endgmt As Date = QuickFixEngine.ServerTime
        Dim testdate As DateTime = Utils.GMTEndOfDayNY
        Dim dthour As Integer = testdate.Hour
        Select Case period
            Case GraphTime.OneMin
                If _lastOneMinDownloadDate Is Nothing Then
                    _lastOneMinDownloadDate = New dateRange(TimeFormat.GMT)
                    _lastOneMinDownloadDate.SetRange(endgmt)
                End If
                Return _lastOneMinDownloadDate
            Case GraphTime.FiveMin
                If _lastFiveMinDownloadDate Is Nothing Then
                    _lastFiveMinDownloadDate = New dateRange(TimeFormat.GMT)
                    _lastFiveMinDownloadDate.SetRange(endgmt)
                End If
                Return _lastFiveMinDownloadDate
            Case GraphTime.ThirtyMin
                If _lastThirtyMinDownloadDate Is Nothing Then
                    _lastThirtyMinDownloadDate = New dateRange(TimeFormat.GMT)
                    _lastThirtyMinDownloadDate.SetRange(endgmt)
                End If
                Return _lastThirtyMinDownloadDate
            Case GraphTime.OneHour
                If _lastOneHourDownloadDate Is Nothing Then
                    _lastOneHourDownloadDate = New dateRange(TimeFormat.GMT)
                    ' The server date plus the end-of-day hour; this can be later than the server
                    ' time.
                    _lastOneHourDownloadDate.SetRange(endgmt.Date.AddHours(dthour))
                End If
                Return _lastOneHourDownloadDate
            Case GraphTime.Weekly
                If _lastWeeklyDownloadDate Is Nothing Then
                    _lastWeeklyDownloadDate = New dateRange(TimeFormat.GMT)
                    Dim enddaygmt As DateTime = endgmt.Date.AddHours(dthour)
                    ' The weekly anchor moves forward to the next Sunday, or stays on the day if
                    ' it is already Sunday.
                    While enddaygmt.DayOfWeek <> DayOfWeek.Sunday
                        enddaygmt = enddaygmt.AddDays(1)
                    End While
                    _lastWeeklyDownloadDate.SetRange(enddaygmt)
                End If
                Return _lastWeeklyDownloadDate
            Case GraphTime.ONE_DAY
                If _lastOneDayDownloadDate Is Nothing Then
                    _lastOneDayDownloadDate = New dateRange(TimeFormat.GMT)
                    ' The day range is seeded one day after the end-of-day hour on the server
                    ' date, so the current day's bar is included.
                    _lastOneDayDownloadDate.SetRange(endgmt.Date.AddHours(dthour).AddDays(1))
                    If _lastOneDayDownloadDate.From_date = Nothing Then
                        logger.AddLine(logger.MessageType.Log, "lastOneDayDownloadDate is null, gmtny=" & Utils.GMTEndOfDayNY)
                    End If
                End If
                Return _lastOneDayDownloadDate
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Returns the day offset for the next download, normally _daysDownloaded but cut short so the
    ''' range never starts before the earliest allowed date; for example, with From_date on day 100,
    ''' _daysDownloaded at -30 and the earliest date on day 80, it returns -20.
    ''' </summary>
    Public Function GetMaximumDaysAllowed(ByVal downloadInterval As GraphTime) As Double
        Dim maxdays As Double = _daysDownloaded
        ' The result is only correct after _daysDownloaded has been set for this interval, so
        ' GetDateRangeToDownloadFrom assigns it first.
        If LastDownload(downloadInterval).From_date.AddDays(_daysDownloaded) < GetEarliestDateAllowed(downloadInterval) Then
            Dim d As TimeSpan = GetEarliestDateAllowed(downloadInterval) - LastDownload(downloadInterval).From_date
            maxdays = d.TotalDays
        End If
        Return maxdays
    End Function
    ''' <summary>
    ''' More data is allowed only while the oldest downloaded date is still later than the earliest
    ''' allowed date for the interval.
    ''' </summary>
    Public Overrides Function PermissionForMoreData(ByRef series As SeriesType) As Boolean
        Dim type As GraphTime = series.DataType
        Return (LastDownload(type).From_date > GetEarliestDateAllowed(type))
    End Function
    ''' <summary>
    ''' After a download, gives each empty series in the bucket a placeholder bar ending one
    ''' interval after the current server time, so AddRealTimeData has a bar to fill; each series'
    ''' saved bar date is cleared so the next historic value starts a new bar.
    ''' </summary>
    Private Sub ResetSeriesStates(ByVal ienum As Dictionary(Of String, BarSeries).Enumerator)
        While (ienum.MoveNext)
            Dim kvpair As KeyValuePair(Of String, BarSeries) = ienum.Current
            Dim currBarSeries As BarSeries = kvpair.Value
            Select Case currBarSeries.TimeType
                Case TimeIncrement.MinuteIncrement
                    If currBarSeries.m_series.Count = 0 Then
                        Dim rb As New BarData()
                        ' Minute placeholders start at the current server minute and hour
                        ' placeholders at the current server hour, both with the remaining fields
                        ' zeroed.
                        rb.StartDate = New DateTime(QuickFixEngine.ServerTime.Year, QuickFixEngine.ServerTime.Month, QuickFixEngine.ServerTime.Day, QuickFixEngine.ServerTime.Hour, QuickFixEngine.ServerTime.Minute, 0)
                        rb.StartDate = GetTime(rb.StartDate)
                        rb.Ndate = rb.StartDate.AddMinutes(currBarSeries.DataInterval)
                        currBarSeries.m_series.Add(rb.Ndate, rb)
                    End If
                Case TimeIncrement.HourIncrement
                    If currBarSeries.m_series.Count = 0 Then
                        Dim rb As New BarData()
                        rb.StartDate = New DateTime(QuickFixEngine.ServerTime.Year, QuickFixEngine.ServerTime.Month, QuickFixEngine.ServerTime.Day, QuickFixEngine.ServerTime.Hour, 0, 0)
                        rb.StartDate = GetTime(rb.StartDate)
                        rb.Ndate = rb.StartDate.AddHours(currBarSeries.DataInterval)
                        currBarSeries.m_series.Add(rb.Ndate, rb)
                    End If
                Case TimeIncrement.DayIncrement
                    If currBarSeries.m_series.Count = 0 Then
                        Dim rb As New BarData()
                        Dim tempdt As DateTime = GetTime(Utils.GMTEndOfDayNY)
                        ' Day placeholders start on the server date at the hour of the New York
                        ' end of day, as converted by GetTime.
                        rb.StartDate = New DateTime(QuickFixEngine.ServerTime.Year, QuickFixEngine.ServerTime.Month, QuickFixEngine.ServerTime.Day, tempdt.Hour, 0, 0)
                        rb.Ndate = rb.StartDate.AddDays(currBarSeries.DataInterval)
                        currBarSeries.m_series.Add(rb.Ndate, rb)
                    End If
                Case TimeIncrement.Weekly
                    If currBarSeries.m_series.Count = 0 Then
                        Dim rb As New BarData()
                        rb.StartDate = New DateTime(QuickFixEngine.ServerTime.Year, QuickFixEngine.ServerTime.Month, QuickFixEngine.ServerTime.Day, QuickFixEngine.ServerTime.Hour, 0, 0)
                        rb.StartDate = GetTime(rb.StartDate)
                        rb.Ndate = rb.StartDate.AddDays(7)
                        currBarSeries.m_series.Add(rb.Ndate, rb)
                    End If
            End Select
            ' Clearing happens for every series in the bucket, not only empty ones.
            currBarSeries._savedBarDate = Nothing
        End While
    End Sub
    ''' <summary>
    ''' Reports the last download range for the historic interval that feeds a series, with both
    ''' ends passed through GetTime.
    ''' </summary>
    Public Overrides Function GetLastDownload(ByVal ser As SeriesType) As dateRange
        Dim dr As New dateRange(TimeFormat.GMT)
        Select Case CType(ser, DataSink).TimeType
            Case TimeIncrement.MinuteIncrement
                ' Integer division picks the feed: 30 to 59 minutes map to thirty-minute data, and
                ' 5 minutes or more otherwise to five-minute data; for example, 10 minutes gives
                ' 10 \ 30 = 0 and 10 \ 5 = 2, so five-minute data.
                If CType(ser, DataSink).DataInterval \ 30 = 1 Then
                    dr.SetRange(GetTime(LastDownload(GraphTime.ThirtyMin).From_date), GetTime(LastDownload(GraphTime.ThirtyMin).To_date))
                ElseIf CType(ser, DataSink).DataInterval \ 5 >= 1 Then
                    dr.SetRange(GetTime(LastDownload(GraphTime.FiveMin).From_date), GetTime(LastDownload(GraphTime.FiveMin).To_date))
                Else
                    dr.SetRange(GetTime(LastDownload(GraphTime.OneMin).From_date), GetTime(LastDownload(GraphTime.OneMin).To_date))
                End If
            Case TimeIncrement.HourIncrement
                dr.SetRange(GetTime(LastDownload(GraphTime.OneHour).From_date), GetTime(LastDownload(GraphTime.OneHour).To_date))
            Case TimeIncrement.DayIncrement
                dr.SetRange(GetTime(LastDownload(GraphTime.ONE_DAY).From_date), GetTime(LastDownload(GraphTime.ONE_DAY).To_date))
            Case TimeIncrement.Weekly
                dr.SetRange(GetTime(LastDownload(GraphTime.Weekly).From_date), GetTime(LastDownload(GraphTime.Weekly).To_date))
        End Select
        Return dr
    End Function
    ''' <summary>
    ''' With _fromDate set the result is the negated day count from _fromDate to lastdate; for
    ''' example, lastdate on day 100 and _fromDate on day 90 give -10, which GetMaximumDaysAllowed
    ''' then adds to From_date.
    ''' </summary>
    Private Function GetDaysToDownload(ByVal lastdate As Date, ByVal type As GraphTime, ByVal numbars As Integer) As Double
        Dim numdays As Double = 0
        If _fromDate <> Nothing Then
            numdays = (lastdate.Subtract(_fromDate).TotalDays * -1)
        Else
            numdays = Utils.GetDaysToDownload(lastdate, type, numbars)
        End If


        Return numdays
    End Function
    ''' <summary>
    ''' A request is refused as an overlap when it starts later than the data already downloaded,
    ''' and as too far back when it starts before the earliest allowed date; the overlap test is
    ''' checked first.
    ''' </summary>
    Private Shared Function ValidateRange(ByRef range As dateRange, ByVal lastDownload As dateRange, ByVal earliest As DateTime) As ErrorTypes
        If range.From_date > lastDownload.From_date Then
            Return ErrorTypes.OVERLAP
        ElseIf range.From_date < earliest Then
            Return ErrorTypes.TOO_FAR_BACK
        End If
        Return ErrorTypes.None
    End Function
    ''' <summary>
    ''' Every failed request is reported to its callback with an Error update.
    ''' </summary>
    Sub DataRequestError(ByVal request As DataSource.DataRequest)
        request.callback(DataUpdateType.Error, request, Nothing)
        ' Only the two busy codes are queued again through AddFailedRequest with the value 30;
        ' other errors are reported once and dropped.
        If request.errCode = ErrorTypes.DOWNLOAD_IN_PROGRESS Or _
                     request.errCode = ErrorTypes.WEBDOWNLOAD_IN_PROCESS Then
            AddFailedRequest(request, 30)
        End If
    End Sub
    ''' <summary>
    ''' Picks the interval's range and busy flag; high/low requests use their own seeded range
    ''' rather than LastDownload, and other interval values do nothing.
    ''' </summary>
    Private Sub DownloadGraphData(ByVal obj As Object)
        Dim req As DataRequest = CType(obj, DataRequest)
        Dim gt As GraphTime = req.type
        Select Case gt
            Case GraphTime.OneMin
                DownloadGraphDataEx(req, LastDownload(gt), _downloadingOneMinuteData)
            Case GraphTime.FiveMin
                DownloadGraphDataEx(req, LastDownload(gt), _downloadingFiveMinuteData)
            Case GraphTime.OneHour
                DownloadGraphDataEx(req, LastDownload(gt), _downloadingOneHourData)
            Case GraphTime.ONE_DAY
                DownloadGraphDataEx(req, LastDownload(gt), _downloadingOneDayData)
            Case GraphTime.ThirtyMin
                DownloadGraphDataEx(req, LastDownload(gt), _downloadingThirtyMinuteData)
            Case GraphTime.HighLow
                DownloadGraphDataEx(req, _lastHighLowDownloadDate, _downloadingHighLowData)
            Case GraphTime.Weekly
                DownloadGraphDataEx(req, LastDownload(gt), _downloadingWeeklyData)
        End Select
    End Sub
    ''' <summary>
    ''' Downloads and applies one request. The busy flag passed by reference marks the interval as
    ''' in use for the duration of the download, and the range object is updated in place after a
    ''' non-empty result, so LastDownload sees the new start date.
    ''' </summary>
    Private Sub DownloadGraphDataEx(ByVal req As DataRequest, ByRef typeDateRange As dateRange, ByRef downloadingData As Boolean)
        Dim dataRange As dateRange = req.range
        Dim retstr As String = ""
        Dim interval As GraphTime = req.type
        req.errCode = ErrorTypes.None
        Dim err As ErrorTypes
        Try
            ' A second request for an interval already being downloaded fails at once with
            ' WEBDOWNLOAD_IN_PROCESS and is queued again by DataRequestError.
            If downloadingData = False Then
                ' Nothing is downloaded until at least one day series is registered; in that case
                ' the request ends without calling its callback.
                If (m_oneDaySeriesStorage.Count > 0) Then
                    downloadingData = True
                    err = ValidateRange(req.range, typeDateRange, GetEarliestDateAllowed(interval))
                    ' Gap requests skip the overlap and earliest-date checks.
                    If (err = ErrorTypes.None Or req.isgaprequest) Then
                        retstr = m_historicDownload.GetTickData(dataRange.From_date, dataRange.To_date, _baseStr, _termStr, interval)
                        ' An empty reply is treated as a download still in progress, which leads
                        ' DataRequestError to queue the request again.
                        If Not String.IsNullOrEmpty(retstr) Then
                            typeDateRange.SetRange(dataRange)
                        Else
                            req.errCode = ErrorTypes.DOWNLOAD_IN_PROGRESS
                        End If
                    Else
                        req.errCode = err
                    End If
                    ' The flag is cleared before parsing, so a new request for this interval can
                    ' start while the data is being applied.
                    downloadingData = False
                    If req.errCode <> ErrorTypes.None Then
                        DataRequestError(req)
                        Exit Sub
                    Else
                        ParseThreadedHistoricData(retstr, interval, req)
                    End If
                End If
            Else
                ' This branch still reports to the callback, unlike the no-day-series case above.
                req.errCode = ErrorTypes.WEBDOWNLOAD_IN_PROCESS
                DataRequestError(req)
            End If
        Catch ex As Exception
            ' After an exception the flag is cleared and the failure is logged, but the request's
            ' callback is not called.
            downloadingData = False
            logger.AddLine(logger.MessageType.Log, "Exception thrown in clsDataStorage/DownloadOneDayData: " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Works out the next older range to download, ending at the current range's start and going
    ''' back by the day offset from GetMaximumDaysAllowed, and then widens it to bar boundaries.
    ''' </summary>
    Public Overrides Function GetDateRangeToDownloadFrom(ByVal type As GraphTime, Optional ByVal numbars As Integer = 200) As dateRange
        Dim retval As New dateRange(TimeFormat.GMT)
        Select Case type
            Case GraphTime.HighLow
                ' High/low data always covers the three days before the seeded high/low date.
                retval.SetRange(_lastHighLowDownloadDate.From_date.AddDays(-3), _lastHighLowDownloadDate.From_date)
            Case GraphTime.ONE_DAY
                ' _daysDownloaded must be assigned before GetMaximumDaysAllowed runs, because that
                ' method reads it.
                _daysDownloaded = GetDaysToDownload(LastDownload(type).From_date, GraphTime.ONE_DAY, numbars)
                ' Math.Floor on a negative offset moves further back, so -20.4 becomes -21.
                Dim maxdays As Integer = CInt(Math.Floor(GetMaximumDaysAllowed(GraphTime.ONE_DAY)))
                ' Both ends of a day range are moved to 17:00 New York time on their dates,
                ' expressed in UTC.
                Dim firstDate As DateTime = AdjustTimeTo1700NYT(LastDownload(type).From_date.AddDays(maxdays))
                Dim lastDate As DateTime = AdjustTimeTo1700NYT(LastDownload(type).From_date)
                retval.SetRange(firstDate, lastDate)
            Case Else
                _daysDownloaded = GetDaysToDownload(LastDownload(type).From_date, type, numbars)
                Dim maxDateToRetrieve As Double = GetMaximumDaysAllowed(type)
                Dim firstDate As DateTime = LastDownload(type).From_date.AddDays(maxDateToRetrieve)
                ' Weekly ranges start on a Sunday, stepping back up to six days.
                If type = GraphTime.Weekly Then
                    While firstDate.DayOfWeek <> DayOfWeek.Sunday
                        firstDate = firstDate.AddDays(-1)
                    End While
                End If
                retval.SetRange(firstDate, LastDownload(type).From_date)
        End Select
        ' Align the range with the hours of the bars.
        RoundIntervalToZeroGMT(type, retval)
        Return retval
    End Function
    ''' <summary>
    ''' Widens a range so both ends fall on bar boundaries, moving From_date earlier and To_date
    ''' later minute by minute, and then drops seconds from both ends; intervals without a case here
    ''' only lose their seconds.
    ''' </summary>
    Private Shared Sub RoundIntervalToZeroGMT(ByVal type As GraphTime, ByVal range As dateRange)

        Select Case type
            Case GraphTime.FiveMin
                ' Five-minute and thirty-minute ranges both align to half hours, for example 10:17
                ' to 10:00 at the start and 10:17 to 10:30 at the end.
                While range.From_date.Minute Mod 30 <> 0
                    range.From_date = range.From_date.AddMinutes(-1)
                End While
                While range.To_date.Minute Mod 30 <> 0
                    range.To_date = range.To_date.AddMinutes(1)
                End While
            Case GraphTime.OneHour
                While range.From_date.Minute Mod 60 <> 0
                    range.From_date = range.From_date.AddMinutes(-1)
                End While
                ' Hourly ranges then start a multiple of four hours from the New York end-of-day
                ' hour; Mod keeps the sign of the dividend, so the shifts are negative.
                Dim hrdiff As Integer = range.From_date.Hour - Utils.GMTEndOfDayNY.Hour
                ' For example, with an end-of-day hour of 9 and a start at 14:00, hrdiff is 5 and
                ' -5 Mod 4 is -1, giving 13:00; with an end-of-day hour of 21 and a start at
                ' 16:00, hrdiff is -5 and -4 - (-1) moves back 3 hours to 13:00; a difference of 0
                ' moves back a full 4 hours.
                If hrdiff > 0 Then
                    range.From_date = range.From_date.AddHours((0 - hrdiff) Mod 4)
                Else
                    range.From_date = range.From_date.AddHours(-4 - (hrdiff Mod 4))
                End If
                While range.To_date.Minute Mod 60 <> 0
                    range.To_date = range.To_date.AddMinutes(1)
                End While
            Case GraphTime.ThirtyMin
                While range.From_date.Minute Mod 30 <> 0
                    range.From_date = range.From_date.AddMinutes(-1)
                End While
                While range.To_date.Minute Mod 30 <> 0
                    range.To_date = range.To_date.AddMinutes(1)
                End While
            Case Else

        End Select
        ' Only whole seconds are removed; any milliseconds stay.
        range.From_date = range.From_date.AddSeconds(-range.From_date.Second)
        range.To_date = range.To_date.AddSeconds(-range.To_date.Second)
    End Sub

    ''' <summary>
    ''' Converts 17:00 on d's calendar date from Eastern time to UTC, so daylight saving is applied:
    ''' the result is 22:00 UTC in winter and 21:00 UTC in summer.
    ''' </summary>
    Public Shared Function AdjustTimeTo1700NYT(ByVal d As DateTime) As DateTime
        Dim nyt As New DateTime(d.Year, d.Month, d.Day, 17, 0, 0)
        ' "Eastern Standard Time" is the Windows time zone ID and covers both standard and
        ' daylight time.
        Return TimeZoneInfo.ConvertTime(nyt, Utilities.Utils.FindTimeZone("Eastern Standard Time"), TimeZoneInfo.Utc)
    End Function
    ''' <summary>
    ''' Starts the request on a thread-pool thread through the delegate's BeginInvoke and returns
    ''' True at once; the outcome reaches the request's callback, not the caller.
    ''' </summary>
    Public Overrides Function HandleRequest(ByVal obj As DataSource.DataRequest) As Boolean
        Dim d As New AsyncHandleRequest(AddressOf HandleRequestAsynch)
        ' No AsyncCallback is given and EndInvoke is never called on the result.
        Dim ar As IAsyncResult = d.BeginInvoke(obj, Nothing, Nothing)
        Return True
    End Function

    ''' <summary>
    ''' Runs on the background thread; fills in a default range and a display name, then downloads
    ''' unless Die has set _abort.
    ''' </summary>
    Public Function HandleRequestAsynch(ByVal obj As DataSource.DataRequest) As Boolean
        Dim req As DataRequest = obj
        Dim dr As dateRange = req.range
        If Not _abort Then
            If dr Is Nothing Then
                ' A request without a range asks for the default number of bars before the current
                ' download range.
                dr = GetDateRangeToDownloadFrom(req.type)
            End If
            req.range = dr
            req.name = GetRequestName(req.type, dr)
            Select Case req.type
                Case GraphTime.ONE_DAY
                    ' One-day downloads run only once the one-day range has a start date;
                    ' otherwise the request is dropped without calling its callback.
                    If _lastOneDayDownloadDate.From_date <> Nothing Then
                        DownloadGraphData(req)
                    End If
                Case Else
                    DownloadGraphData(req)
            End Select
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds a display name from the item, the interval label and the range; WEEK and HIGH_LOW
    ''' have no label and leave it empty.
    ''' </summary>
    Private Function GetRequestName(ByVal type As GraphTime, ByVal range As dateRange) As String
        Dim timespan As String = ""
        Select Case type
            Case GraphTime.OneMin
                timespan = "Minute"
            Case GraphTime.FiveMin
                timespan = "5 Minute"
            Case GraphTime.ONE_DAY
                timespan = "1 Day"
            Case GraphTime.OneHour
                timespan = "1 Hour"
            Case GraphTime.ThirtyMin
                timespan = "30 Minute"
        End Select
        Return _item + " " + timespan + ":" + range.From_date.ToString + "-" + range.To_date.ToString
    End Function
    ''' <summary>
    ''' Applies downloaded text to the interval's series, then resets those series and calls the
    ''' request's callback once.
    ''' </summary>
    Private Sub ParseThreadedHistoricData(ByVal t_data As String, ByVal t_time As GraphTime, ByVal req As DataRequest)
        Dim ienum As Dictionary(Of String, BarSeries).Enumerator
        Try
            Select Case t_time
                Case GraphTime.OneMin
                    ' The enumerator is taken before parsing; parsing adds bars inside the series
                    ' but does not change the dictionary itself, so the enumerator remains valid
                    ' for ResetSeriesStates.
                    ienum = m_oneMinSeriesStorage.GetEnumerator
                    ParseText(t_data, GraphTime.OneMin)
                Case GraphTime.FiveMin
                    ienum = m_fiveMinSeriesStorage.GetEnumerator
                    ParseText(t_data, GraphTime.FiveMin)
                Case GraphTime.ONE_DAY
                    ienum = m_oneDaySeriesStorage.GetEnumerator
                    ParseText(t_data, GraphTime.ONE_DAY)
                Case GraphTime.OneHour
                    ienum = m_oneHourSeriesStorage.GetEnumerator
                    ParseText(t_data, GraphTime.OneHour)
                Case GraphTime.ThirtyMin
                    ienum = m_thirtyMinSeriesStorage.GetEnumerator
                    ParseText(t_data, GraphTime.ThirtyMin)
                ' High/low data is parsed as day bars and applied to the day series.
                Case GraphTime.HighLow
                    ienum = m_oneDaySeriesStorage.GetEnumerator
                    ParseText(t_data, GraphTime.ONE_DAY)
                Case GraphTime.Weekly
                    ienum = m_weeklySeriesStorage.GetEnumerator
                    ParseText(t_data, GraphTime.Weekly)
            End Select
            ' This runs only when parsing did not throw; after an exception the series keep their
            ' saved bar dates.
            ResetSeriesStates(ienum)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Log, "Exception thrown in clsDataStorage/ParseThreadedHistoricData: " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
        ' The callback is always called with DataUpdateType.Error and no data, whether or not
        ' parsing threw.
        req.callback(DataUpdateType.Error, req, Nothing)
    End Sub
    ''' <summary>
    ''' Graph access point: graphObj is cast to DataSink, and its interval and time type choose the
    ''' series; the result is boxed, and an unknown data type returns the integer 0.
    ''' </summary>
    Public Overrides Function GetData(ByVal index As Integer, ByVal datatype As ChartDataType, ByRef graphObj As Graphable) As Object
        Select Case datatype
            Case ChartDataType.CLOSE
                Return GetClose(index, CType(graphObj, DataSink).DataInterval, CType(graphObj, DataSink).TimeType)
            Case ChartDataType.HIGH
                Return GetHigh(index, CType(graphObj, DataSink).DataInterval, CType(graphObj, DataSink).TimeType)
            Case ChartDataType.LOW
                Return GetLow(index, CType(graphObj, DataSink).DataInterval, CType(graphObj, DataSink).TimeType)
            Case ChartDataType.OPEN
                Return GetOpen(index, CType(graphObj, DataSink).DataInterval, CType(graphObj, DataSink).TimeType)
            Case ChartDataType.BID
                Return GetBid(index, CType(graphObj, DataSink).DataInterval, CType(graphObj, DataSink).TimeType)
            Case ChartDataType.OFFER
                Return GetOffer(index, CType(graphObj, DataSink).DataInterval, CType(graphObj, DataSink).TimeType)
            Case ChartDataType.DATE
                Return GetDate(index, CType(graphObj, DataSink).DataInterval, CType(graphObj, DataSink).TimeType)
            Case ChartDataType.STARTDATE
                Return GetStartDate(index, CType(graphObj, DataSink).DataInterval, CType(graphObj, DataSink).TimeType)
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Copies only the fields of one side into a fresh item, adds or removes it in the full book,
    ''' and makes the book's best price on that side the new top of book, which is both stored and
    ''' returned.
    ''' </summary>
    Private Function AddToFullBook(ByVal m As MarketDataItem, ByVal sd As QuickFixEngineConstants.ExecutionSide) As MarketDataItem
        Dim tmpMI As MarketDataItem
        If sd = QuickFixEngineConstants.ExecutionSide.Bid Then
            tmpMI = New MarketDataItem()
            tmpMI.Amount = m.Amount
            tmpMI.Bank = m.Bank
            tmpMI.Bid = m.Bid
            tmpMI.action = m.action
            tmpMI.EntryId = m.EntryId
            ' Entries are added for New and removed by EntryId for Delete; any other action leaves
            ' the book unchanged but still refreshes the top of book from it.
            If m.action = MarketDataItem.MDUPDATEACTION.New_ Then
                _fullBook.Add(tmpMI, sd, _amountMultiplier)
            ElseIf m.action = MarketDataItem.MDUPDATEACTION.Delete Then
                _fullBook.Remove(m.EntryId, sd)
            End If
            _topOfBook = _fullBook.Bid
        Else
            tmpMI = New MarketDataItem()
            tmpMI.Amount = m.Amount
            tmpMI.Bank = m.Bank
            tmpMI.Offer = m.Offer
            tmpMI.action = m.action
            tmpMI.EntryId = m.EntryId
            If m.action = MarketDataItem.MDUPDATEACTION.New_ Then
                _fullBook.Add(tmpMI, sd, _amountMultiplier)
            ElseIf m.action = MarketDataItem.MDUPDATEACTION.Delete Then
                _fullBook.Remove(m.EntryId, sd)
            End If
            _topOfBook = _fullBook.Offer
        End If
        Return _topOfBook
    End Function
    ''' <summary>
    ''' After this, HandleRequestAsynch skips every new request; downloads already running are not
    ''' waited for.
    ''' </summary>
    Public Overrides Sub Die()
        _abort = True
        m_historicDownload.Abort()
    End Sub

    ''' <summary>
    ''' Removes a delegate from the list that matches the update type; removing a delegate that was
    ''' never added changes nothing.
    ''' </summary>
    Public Overrides Sub UnregisterForData(ByVal obj As Object, ByVal callback As OnDataUpdate, ByVal type As DataUpdateType)
        Select Case type
            Case DataUpdateType.TopOfBookBid, DataUpdateType.TopOfBookAsk, DataUpdateType.TopOfBook
                TopOfBookCallbacks(obj).Remove(callback)
            Case DataUpdateType.FullBookBid, DataUpdateType.FullBookOffer
                FullBookCallbacks(obj).Remove(callback)
            Case Else
                BarCallbacks(obj).Remove(callback)
        End Select
    End Sub

    ''' <summary>
    ''' Adds a delegate once per subscriber and list; all top-of-book types share one list, so
    ''' registering for TopOfBookBid also delivers ask updates.
    ''' </summary>
    Public Overrides Sub RegisterForData(ByVal obj As Object, ByVal callback As OnDataUpdate, ByVal type As DataUpdateType)
        Select Case type
            Case DataUpdateType.TopOfBookBid, DataUpdateType.TopOfBookAsk, DataUpdateType.TopOfBook
                If Not TopOfBookCallbacks(obj).Contains(callback) Then
                    TopOfBookCallbacks(obj).Add(callback)
                End If
            Case DataUpdateType.FullBookBid, DataUpdateType.FullBookOffer
                If Not FullBookCallbacks(obj).Contains(callback) Then
                    FullBookCallbacks(obj).Add(callback)
                End If
            Case Else
                If Not BarCallbacks(obj).Contains(callback) Then
                    Try
                        Dim x As DataSink = CType(obj, DataSink)
                    Catch Ex As Exception
                    End Try
                    BarCallbacks(obj).Add(callback)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Notifies only subscribers whose key is a DataSink with the same interval and time type as
    ''' the updated series. A key that is not a DataSink, or a delegate that throws, is skipped by
    ''' the Catch, and the rest of that key's delegates are then not called.
    ''' </summary>
    Public Sub InvokeBarUpdates(ByVal updateType As DataUpdateType, ByVal updateDataType As DataSink)
        Dim array As ArrayList
        For Each i As KeyValuePair(Of Object, ArrayList) In _barUpdateCallbacks
            array = i.Value
            Try
                ' The subscriber itself, not the updated series, is passed to its delegates.
                Dim graphable As DataSink = CType(i.Key, DataSink)
                If graphable.DataInterval = updateDataType.DataInterval AndAlso graphable.TimeType = updateDataType.TimeType Then
                    For Each j As OnDataUpdate In array
                        j.Invoke(updateType, graphable, Nothing)
                    Next
                End If
            Catch Ex As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Every top-of-book subscriber receives each bid or ask change together with the current
    ''' TopOfBook, whatever type it registered for.
    ''' </summary>
    Private Sub InvokeTopOfBookUpdates(ByVal ut As DataUpdateType)
        Dim array As ArrayList
        For Each i As KeyValuePair(Of Object, ArrayList) In _topofbookcallbacks
            array = i.Value
            For Each j As OnDataUpdate In array
                j.Invoke(ut, i.Key, TopOfBook)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Full-book subscribers receive only the update type and their own key; the book itself is not
    ''' passed.
    ''' </summary>
    Private Sub InvokeFullBookUpdates(ByVal ut As DataUpdateType)
        Dim array As ArrayList
        For Each i As KeyValuePair(Of Object, ArrayList) In _fullbookcallbacks
            array = i.Value
            For Each j As OnDataUpdate In array
                j.Invoke(ut, i.Key, Nothing)
            Next
        Next
    End Sub
End Class
