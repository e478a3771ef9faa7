Imports Utilities
Imports Utilities.TradeDates
Imports System.Threading
Imports Foundation
Imports System.Windows.Forms
Imports System.Collections.Generic

''' <summary>
''' Abstract chart view that concrete chart controls derive from. It keeps the chart's title,
''' selection, loading state and drawn series, and holds its saved settings in _info. Subclasses
''' supply the drawing, template and view members, and override the empty hooks they support.
''' </summary>
Public MustInherit Class Displayer
    ''' <summary>
    ''' Only created by Init, so Init must run before UnregisterAll or anything else that reads
    ''' this dictionary.
    ''' </summary>
    Protected _seriesHash As Dictionary(Of String, SeriesType)
    Dim _isLoading As Boolean
    Dim _title As String 'Title of a chart
    Protected _rawtitle As String 'Title of a chart
    Dim _selected As Boolean
    ''' <summary>
    ''' DumpData exports this series, so it must be set before DumpData is called.
    ''' </summary>
    Protected _drawnSeries As SeriesType ' The hi-lo line type that's currently being dispayed.
    Protected _instanceNumber As Integer  ' This is used in case someone change view and creates two identicle charts (with the same name). We want to allow that. 
    Dim _container As Object 'If additional containing shells are needed, this is an object that ultimately points to whatever dockcontent contains the chart.

    ''' <summary>
    ''' Both ends are set to Date.MinValue in the constructor, so the range covers no time until
    ''' a subclass assigns a real view.
    ''' </summary>
    Protected _currentView As New dateRange(TimeFormat.UTC)
    ''' <summary>
    ''' TemplateChanged compares the current Template against this value, so subclasses set it
    ''' to the template the chart started with.
    ''' </summary>
    Protected _originalTemplate As String
    ''' <summary>
    ''' Save returns this object, and Name reads and writes its name field.
    ''' </summary>
    Protected _info As New ChartInfo
    Protected _id As Integer
    Dim _prebars As Integer
    Dim _multichart As Boolean

    Public Sub New()
        _currentView.SetRange(Date.MinValue, Date.MinValue)
    End Sub
    Public Property MultiChart As Boolean
        Get
            Return _multichart
        End Get
        Set(value As Boolean)
            _multichart = value
        End Set
    End Property
    ''' <summary>
    ''' Reads return _title by default and _rawtitle when includeInstance is False. Writes only
    ''' ever set _title; _rawtitle is left for subclasses to fill through the protected field.
    ''' </summary>
    Public Property Title(Optional includeInstance As Boolean = True) As String
        Get
            If includeInstance Then
                Return _title
            End If
            Return _rawtitle
        End Get
        Set(value As String)
            _title = value
        End Set
    End Property
    Public Property DockContainer As Object
        Get
            Return _container
        End Get
        Set(value As Object)
            _container = value
        End Set
    End Property
    ''' <summary>
    ''' The field is stored before SetSelected runs, so an override of SetSelected sees the new
    ''' value through this property.
    ''' </summary>
    Public Property Selected As Boolean
        Get
            Return _selected
        End Get
        Set(value As Boolean)
            _selected = value
            SetSelected(value)
        End Set
    End Property
    Public Property DrawnSeries As SeriesType
        Get
            Return _drawnSeries
        End Get
        Set(value As SeriesType)
            _drawnSeries = value
        End Set
    End Property
    Public MustOverride Property Template As String
    Public MustOverride Property CurrentView(Optional recalculate As Boolean = False) As dateRange
    Public MustOverride Sub InitLookAndFeel()
    Public MustOverride Property ChartingControl()
    Public MustOverride Function GetControl() As Control
    Public MustOverride Sub Close(clickedOnChartsCloseButton As Boolean)
    Public MustOverride Sub Clear()

    Public MustOverride Property ChartType As Integer

    Public MustOverride Function TimeInterval() As Integer
    Public MustOverride Function TimeType() As TimeIncrement
    Public MustOverride Sub DrawVWAP(ByRef graphObject As VwapGraphable)
    Public MustOverride Sub DrawExecution(ByRef graphObject As ExecutionGraphable)
    Public MustOverride Sub DrawSeries(ByRef series As SeriesType)
    Public MustOverride Sub DrawChildren(ByRef series As SeriesType)
    Public MustOverride Sub HideArrow(ByRef arrow As ArrowGraphable)
    Public MustOverride Sub HideVWAP(ByRef vwap As VwapGraphable)
    Public MustOverride Sub HideExecution(ByRef exec As ExecutionGraphable)
    Public MustOverride Property CursorStyle() As valrinex.prochart.control.CursorStyle
    Public MustOverride Sub PropertyChanged() 'is called when an appearance item has changed.
    Protected Shared _mutex As New Mutex

    Public Overridable Sub DrawArrow(ByRef graphObject As ArrowGraphable) 'used by snapshot charts to display trades.
    End Sub
    Public Overridable Sub DrawLine(ByRef graphObject As LineType)
    End Sub

    Public Overridable Sub HideLine(ByRef line As LineType) 'used to hide horizontal lines
    End Sub
    Public Overridable Sub HideSeries(ByRef graphObject As SeriesType)
    End Sub
    Public Overridable Sub ChangeColor(ByRef graphObject As Graphable)
    End Sub
    Public Overridable Sub AddUpperStudy(ByVal cmd As String)
    End Sub
    Public Overridable Sub AddLowerStudy(ByVal cmd As String)
    End Sub
    Public Overridable Sub Execute(ByVal cmd As String, Optional cinfo As CurrencyItem = Nothing)
    End Sub
    Public Overridable Sub ZoomIn()
    End Sub
    Public Overridable Sub ZoomOut()
    End Sub
    Public Overridable Sub Print()
    End Sub
    Public Overridable Sub SetChartTime(ByVal cmd As String)
    End Sub
    ''' <summary>
    ''' True as soon as the subclass's current Template string differs from _originalTemplate,
    ''' even if only by letter case, because Equals here compares strings exactly.
    ''' </summary>
    Public Function TemplateChanged() As Boolean
        Return Not Template.Equals(_originalTemplate)
    End Function
    ''' <summary>
    ''' Each value is a separate bit, so several can be combined into one UInt32 mask and tested
    ''' with the Display helpers below. For example, Series + Vwap + BidOffer = 1 + 2 + 16 = 19.
    ''' </summary>
    Public Enum GraphTypes
        Series = 1
        Vwap = 2
        Arrow = 4
        Execution = 8
        BidOffer = 16
        Line = 32
        Eod = 64
        All = 128
    End Enum
    ''' <summary>
    ''' Base version returns Nothing, meaning this displayer offers no update callback unless a
    ''' subclass provides one.
    ''' </summary>
    Public Overridable Function DrawDelegate() As OnDataUpdate
        Return Nothing
    End Function
    ''' <summary>Called by the Container to indicate whether or not this control is selected</summary>
    ''' <remarks></remarks>
    Public Overridable Sub SetSelected(ByVal isselected As Boolean)

    End Sub
    Public Overridable Sub SetContextMenu(menuItems As ToolStripItem())
    End Sub
    ''' <summary>
    ''' SaveDisplay runs first so a subclass can copy its current state into _info before _info
    ''' is returned.
    ''' </summary>
    Public Function Save() As ChartInfo
        ' Going to worry about serialization at another time.
        SaveDisplay()
        Return _info

    End Function
    Public Overridable Sub SaveDisplay()

    End Sub
    ''' <summary>
    ''' Asks the user for a file, then writes every bar of _drawnSeries whose time falls in
    ''' range as tab-separated open, high, low and close values. The result depends on the order
    ''' of steps below.
    ''' </summary>
    Public Overridable Sub DumpData(ByVal range As dateRange)
        With New SaveFileDialog

            .Filter = "OHLC Data (*.txt)|*.txt"
            .FilterIndex = 1
            ' Slashes in the symbol are replaced because they are not allowed in file names.
            ' For example, the underlying "EUR/USD" with time type X gives "EUR_USD_X.txt".
            .FileName = (_drawnSeries.Underlying + "_" + _drawnSeries.TimeType.ToString + ".txt").Replace("/", "_")
            .Filter.EndsWith(".txt")
            .InitialDirectory = "c:"
            If .ShowDialog = DialogResult.OK Then
                Dim f As New IO.FileInfo(.FileName)
                Dim w As IO.StreamWriter = f.CreateText
                ' The header row is followed by an extra blank line, and then one line per bar
                ' that falls in range.
                w.WriteLine("Date" + vbTab & vbTab & vbTab + "Open" & vbTab & "High" & vbTab & "Low" & vbTab & "Close")
                w.Write(w.NewLine)
                Dim i As Integer
                ' Every bar is read, but only those inside the range are written.
                For i = 0 To _drawnSeries.Count - 1
                    Dim open As Double = _drawnSeries.GetData(i, Utilities.ChartDataType.Open)
                    Dim close As Double = _drawnSeries.GetData(i, Utilities.ChartDataType.Close)
                    Dim low As Double = _drawnSeries.GetData(i, Utilities.ChartDataType.Low)
                    Dim high As Double = _drawnSeries.GetData(i, Utilities.ChartDataType.High)
                    Dim dt As Date = _drawnSeries.GetData(i, Utilities.ChartDataType.Time)
                    ' The range is half-open. With From 1 Jan 00:00 and To 2 Jan 00:00, a bar
                    ' at 1 Jan 00:00 is written and a bar at 2 Jan 00:00 is not.
                    If dt >= range.From_date AndAlso dt < range.To_date Then
                        ' Dates and numbers are turned into text with the & operator, so their
                        ' format follows the current culture.
                        w.WriteLine(dt & vbTab & open & vbTab & high & vbTab & low & vbTab & close)

                    End If
                Next
                ' Closing the writer flushes the buffered lines to the file. Without it, the
                ' file may be left incomplete.
                w.Close()
            End If
        End With
    End Sub
    Public Overridable Sub ShowChangeViewForm(Optional dumpData As Boolean = False)

    End Sub
    Public Property PreBars As Integer
        Get
            Return _prebars
        End Get
        Set(value As Integer)
            _prebars = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the value always calls DisplayLoading, even when it is unchanged, so subclasses
    ''' can show or hide their loading indicator.
    ''' </summary>
    Public Property Loading As Boolean
        Get
            Return _isLoading
        End Get
        Set(value As Boolean)
            _isLoading = value
            DisplayLoading(value)
        End Set
    End Property

    Public Overridable Sub DisplayLoading(isLoading As Boolean)
        'NOT IMPLEMENTED in base class
    End Sub
    ''' <summary>
    ''' Subclasses call this to create the series dictionary and to default the chart info to a
    ''' 1-day interval.
    ''' </summary>
    Protected Sub Init()
        _seriesHash = New Dictionary(Of String, SeriesType)

        _info.interval = 1 'default to 1 day
        _info.type = TimeIncrement.DayIncrement
    End Sub

    Public Overridable Sub CreateSeries(ByVal series As SeriesType)
        'NOT IMPLEMENTED in base class
    End Sub
    Public Overridable Sub NameChanged()

    End Sub
    ''' <summary>
    ''' Base version has no Return, so it yields 0.
    ''' </summary>
    Public Overridable Function SaveZoomLevel() As Integer
        'NOT IMPLEMENTED in base class
    End Function
    Public Overridable Sub ClearChart()
        'NOT IMPLEMENTED in base class
    End Sub
    ''' <summary>Name of the timeframe the displayer belongs to (ie. 'Currencies')</summary>
    ''' <remarks>Name is stored in the '_info' class.</remarks>
    Public Property Name As String
        Get
            Return _info.name
        End Get
        Set(value As String)
            ' For a multi-chart the name can be set only once, while it is still empty. After
            ' that, writes are ignored and NameChanged is not raised. For a single chart,
            ' every write is applied.
            If Not MultiChart OrElse String.IsNullOrEmpty(_info.name) Then
                _info.name = value
                NameChanged()
            End If
        End Set
    End Property
    ''' <summary>Each chart (timeframe) may be made up of one or more displayer.  So to identify a chart and all of its displayers, we give it an ID.</summary>
    ''' <remarks></remarks>
    Public Property Id As Integer
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
        End Set
    End Property
    ''' <summary>Index used when creating multple charts.  Used in scenario where a users creates two identicle charts (with the same name). In that case we
    '''          want to allow it.  We create 2 charts each with a different index number in the name property</summary>
    ''' <remarks> Historical charts support using the same symbol more than once, provided it is in a differe timeframe.  For instance, a user can't have
    '''           two instances of  EUR/USD in the 'Forex' timeframe.  The name in the tab would be get rendered as EUR/USD and this.InstanceNumber would be 0.
    '''           However, they can have an instance of EUR/USD in their 'Big Currency' timeframe.  That tab would be EUR/USD:2 where 2 is the instance number.
    ''' </remarks>
    Public Property InstanceNumber As Integer
        Get
            Return _instanceNumber
        End Get
        Set(value As Integer)
            ' NameChanged is raised on every write, even when the number is the same, so
            ' subclasses can rebuild a title that includes it.
            _instanceNumber = value
            NameChanged()
        End Set
    End Property
    ''' <summary>
    ''' Returns "" for 0 or any negative number, and the number in parentheses otherwise. For
    ''' example, 2 gives "(2)".
    ''' </summary>
    Protected Function InstanceNumberToString() As String
        Dim str As String = ""
        If _instanceNumber > 0 Then
            Return "(" & _instanceNumber & ")"
        End If
        Return str
    End Function
    Public Overridable Sub SaveChartData() ' Save all data from the displayers to local classes, generally just used when closing the application.  Not implemented in all displayers.

    End Sub
    ''' <summary>
    ''' Calls DisplayLoading(False) directly rather than through the Loading property, so
    ''' _isLoading keeps its previous value while the series dictionary is emptied.
    ''' </summary>
    Public Sub UnregisterAll()
        DisplayLoading(False)
        _seriesHash.Clear()
    End Sub
    ''' <summary>
    ''' Tests bit 1, the same bit as GraphTypes.Series. With mask 19, this and DisplayVWAP and
    ''' DisplayBidOffer return True, while DisplayExecutions returns False.
    ''' </summary>
    Public Shared Function DisplaySeries(ByVal data As UInt32) As Boolean
        Return (data And GraphTypes.Series) = GraphTypes.Series
    End Function
    Public Shared Function DisplayBidOffer(ByVal data As UInt32) As Boolean
        Return (data And GraphTypes.BidOffer) = GraphTypes.BidOffer
    End Function
    Public Shared Function DisplayExecutions(ByVal data As UInt32) As Boolean
        Return (data And GraphTypes.Execution) = GraphTypes.Execution
    End Function
    Public Shared Function DisplayVWAP(ByVal data As UInt32) As Boolean
        Return (data And GraphTypes.Vwap) = GraphTypes.Vwap
    End Function
    ''' <summary>
    ''' Open limit orders are tied to the Arrow bit (4).
    ''' </summary>
    Public Shared Function DisplayOpenLimitOrders(ByVal data As UInt32) As Boolean
        Return (data And GraphTypes.Arrow) = GraphTypes.Arrow
    End Function
    Public Shared Function DisplayEODMarkers(ByVal data As UInt32) As Boolean
        Return (data And GraphTypes.Eod) = GraphTypes.Eod
    End Function
    Public Overridable Sub ChangeLanguage()
    End Sub
End Class
''' <summary>This is used to specify the way in which a certain type of data should be sorted.
''' </summary>
''' <remarks>   1. For security reasons, we don't allow the Properties to be changed (made public or contain a Set function).
'''             2. Only a Get into a private member variable is allowed and data is set using the constructor.
'''             3. For whatever reason,  'by design', one cannot define a Select Case statement for these items (such as MarketDepthSort.BID_LADDERED). </remarks>
Public Class MarketDepthSort
    ''' <summary>
    ''' The constructor is private, so the four shared instances below are the only sort orders
    ''' that can exist.
    ''' </summary>
    Private Sub New(sortColumn As String, sortOrder As String)
        Me.sortColumn = sortColumn
        Me.sortOrder = sortOrder
    End Sub
    Private ReadOnly sortColumn As String
    Private ReadOnly sortOrder As String
    ReadOnly Property SortString As String
        Get
            ' Joins the column name and direction with a space. For example, BID_REGULAR gives
            ' the bid column's enum name followed by " DESC".
            Return sortColumn & " " & sortOrder
        End Get
    End Property
    ''' <summary>
    ''' Regular books sort bids from highest price down and offers from lowest price up.
    ''' Laddered books sort both sides by quantity in ascending order.
    ''' </summary>
    Public Shared ReadOnly BID_REGULAR As New MarketDepthSort(BidTableColumns.bid.ToString, "DESC")
    Public Shared ReadOnly BID_LADDERED As New MarketDepthSort(BidTableColumns.qtybid.ToString, "ASC")
    Public Shared ReadOnly OFFER_REGULAR As New MarketDepthSort(OfferTableColumns.offer.ToString, "ASC")
    Public Shared ReadOnly OFFER_LADDERED As New MarketDepthSort(OfferTableColumns.qtyoffer.ToString, "ASC")
End Class
''' <summary>
''' Abstract market data source. It caches the latest prices, sizes and book, and sends
''' historical data requests through a Requester shared by all instances. Failed requests go to
''' the requester's fail queue, and one shared timer re-sends them through the DataSource that
''' first made them.
''' </summary>
Public MustInherit Class DataSource
    ' This contains the interface to process an item, how to connect to a datasource, and how to request data.
    Protected _item As String
    Protected _baseStr As String
    Protected _termStr As String
    ''' <summary>
    ''' Shared by every DataSource and replaced on each call to Initialize. The fail timer reads
    ''' it, so Initialize has to run before the first DataSource is constructed.
    ''' </summary>
    Shared _requester As Requester
    Protected Shared _abort As Boolean
    Protected _dataReceived As UInt16
    Protected _lastReq As Request
    ''' <summary>
    ''' A request is re-sent at most this many times. Its numAttempts then reaches 10, and it is
    ''' dropped on its next turn.
    ''' </summary>
    Private Const MaxRetryAttempts As Integer = 10
    Public Const DEFAULT_DATA_POINTS_DOWNLOADED As Integer = 200
    ''' <summary>
    ''' Milliseconds. Used as the timer period and, divided by 1000, as the default number of
    ''' seconds before a failed request may be retried.
    ''' </summary>
    Public Const FAIL_TIMEOUT As Integer = 30000 'time between failed request retries
    Protected _marketDepth As MarketLevel
    Protected _topOfBook As New MarketDataItem 'Not necessarily the top or best, it just stores the last value sent by the server.  Use bid and offerbook for best.
    Protected _lastBidPrice As Double
    Protected _lastOfferPrice As Double
    Protected _fullBook As FullBookType 'Full book has best bids and offers.  It is used if MarketDepth = Full
    Protected _bidsize As Double
    Protected _offersize As Double
    Protected _lastTickUpdated As Date
    Protected _timeDisplay As TimeFormat
    ''' <summary>
    ''' When set through Initialize, MakeDataRequest on every instance returns without sending
    ''' anything.
    ''' </summary>
    Shared _disable As Boolean
    Public Event BidSizeChangedEvent(newsize As Double)
    Public Event OfferSizeChangedEvent(newsize As Double)
    Public MustOverride Sub UnregisterForData(ByVal obj As Object, ByVal callback As OnDataUpdate, type As DataUpdateType)
    Public MustOverride Sub RegisterForData(ByVal obj As Object, ByVal callback As OnDataUpdate, ByVal type As DataUpdateType)
    Public MustOverride Function GetDateRangeToDownloadFrom(ByVal type As GraphTime, Optional ByVal numbars As Integer = DEFAULT_DATA_POINTS_DOWNLOADED) As dateRange

    Public Sub New()
        If _failTimer Is Nothing Then
            ' The due time of 0 fires the first check at once. After that it fires every
            ' FAIL_TIMEOUT ms. Only the first instance creates the timer, so all sources share
            ' it.
            _failTimer = New Threading.Timer(AddressOf OnFailTimer, Me, 0, FAIL_TIMEOUT)
        End If
    End Sub

    ''' <summary>
    ''' Converts only when the display format is Local. ToLocalTime treats a Date with
    ''' unspecified kind as UTC and leaves one already marked local unchanged. Other formats
    ''' return the time unchanged.
    ''' </summary>
    Protected Function GetTime(time As Date) As Date
        If _timeDisplay = TimeFormat.Local Then
            'return EST time or local if a change has been made in the trader
            Return time.ToLocalTime
        End If
        Return time
    End Function
    Public ReadOnly Property LastTopOfBookUpdate As Date
        Get
            Return _lastTickUpdated
        End Get
    End Property
    Public ReadOnly Property LastBidPrice As Double
        Get
            Return _lastBidPrice
        End Get
    End Property
    Public ReadOnly Property LastOfferPrice As Double
        Get
            Return _lastOfferPrice
        End Get
    End Property
    ''' <summary>This is after Level 2 data comes in for the item first subscribed to and then re-subscribed using a ladder units qty</summary>
    ''' <remarks>Note: when an item is subscribed, L1 data comes back first.</remarks>
    Public Property BidSize As Double
        Get
            Return _bidsize
        End Get
        Set(newsize As Double)
            ' The event is raised only when the size actually changes, using an exact Double
            ' comparison. Setting 100 and then 100 again raises nothing, while changing 100 to
            ' 150 raises the event once with 150.
            If newsize <> _bidsize Then
                _bidsize = newsize
                RaiseEvent BidSizeChangedEvent(newsize)
            Else
                _bidsize = newsize
            End If
        End Set
    End Property
    Public Property OfferSize As Double
        Get
            Return _offersize
        End Get
        Set(newsize As Double)
            ' Same rule as BidSize: OfferSizeChangedEvent is raised only when the new value
            ' differs exactly from the stored one.
            If newsize <> _offersize Then
                _offersize = newsize
                RaiseEvent OfferSizeChangedEvent(newsize)
            Else
                _offersize = newsize
            End If
        End Set
    End Property
    Public ReadOnly Property TopOfBook As MarketDataItem
        Get
            Return _topOfBook
        End Get
    End Property
    Public ReadOnly Property MarketDepth As MarketLevel
        Get
            Return _marketDepth
        End Get
    End Property
    Public ReadOnly Property FullBook As FullBookType
        Get
            Return _fullBook
        End Get
    End Property
    Public Overridable Sub ProcessMarketDataItems(marketItems As ArrayList)
        'We may process a live snapshot or we may process an old tick.  We should process it the same way either way.
        ' The only way to tell if a tick is live or old is to see if it if 'caught up'.  That should be done where this
        ' function is called.
    End Sub
    ''' <summary>
    ''' Zeroes the last prices and the top-of-book bid and offer, but leaves the sizes and the
    ''' time of the last tick alone. The full book is cleared only in Full depth mode, the only
    ''' mode that fills it.
    ''' </summary>
    Public Sub Clear()
        _lastBidPrice = 0
        _lastOfferPrice = 0
        _topOfBook.Bid = 0
        _topOfBook.Offer = 0
        If MarketDepth = MarketLevel.Full Then
            _fullBook.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Replaces the shared Requester, which empties any queued or failed requests held by the
    ''' old one, and sets the switch that turns requests off.
    ''' </summary>
    Public Shared Sub Initialize(Optional ByVal disable As Boolean = False)
        _requester = New Requester
        _disable = disable
    End Sub

    Private Shared _failTimer As Threading.Timer = Nothing

    ''' <summary>
    ''' Runs on a thread-pool thread. Each tick it looks only at the first failed request, so at
    ''' most one request is re-sent per period. The ds argument is not used.
    ''' </summary>
    Private Shared Sub OnFailTimer(ByVal ds As Object)
        'See if there are any failed requests
        If _requester.Count(Requester.queueType.FAILQUEUE) > 0 Then
            Try
                Dim dr As DataRequest
                'Check to see if the request should be retried
                Dim failed As Request = _requester.FailedItem(0, False) 'The failed item takes care of removing it from the fail queue if it will be re-tried.
                dr = failed.args
                ' Uses the Request's retryTime, which AddFailedRequest sets, not the
                ' DataRequest's own retryTime field. A request still waiting stays in the
                ' queue for a later tick.
                If Now > failed.retryTime Then
                    ' Removed before re-sending, so a request that fails again has to be added
                    ' back through AddFailedRequest.
                    _requester.RemoveFailedRequest(failed)
                    'And resend it
                    Dim cnt As Integer = _requester.Count(Requester.queueType.FAILQUEUE)
                    ' numAttempts starts at 0, so the request is re-sent as attempts 1 to 10.
                    ' When the count is already 10, it has been removed and is dropped.
                    If dr.numAttempts < MaxRetryAttempts Then
                        dr.numAttempts += 1
                        ' The request goes back to the DataSource that created it, and
                        ' HandleRequest runs on the timer thread.
                        dr.source.HandleRequest(dr)
                        logger.AddLine(logger.MessageType.RequestHandling, "Attempt #" & dr.numAttempts & " for " & dr.name)
                    Else
                        logger.AddLine(logger.MessageType.RequestHandling, "Giving up on request " & dr.name)
                    End If
                End If
            Catch e As Exception
                ' Errors are logged and swallowed so the timer keeps running for later ticks.
                logger.AddLine(logger.MessageType.RequestHandling, "Exception in dataSource/Producer: " & e.Message & vbCrLf & e.StackTrace)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets both the shared abort flag and the requester's own flag.
    ''' </summary>
    Public Shared Sub StopRequestQueue()
        _abort = True
        _requester.Abort = True
    End Sub
    ''' <summary>
    ''' Holds everything needed to repeat a historical data request: the range, the source to
    ''' send it through, the callback, and its retry count.
    ''' </summary>
    Public Class DataRequest
        Public Sub New(req As Object, r As dateRange, s As DataSource, t As GraphTime, cb As OnDataUpdate, n As String)
            range = r
            source = s
            type = t
            requestor = req
            callback = cb
            name = n
        End Sub
        Public range As dateRange
        Public source As DataSource
        Public type As GraphTime
        Public requestor As Object
        Public errCode As ErrorTypes
        Public retryTime As DateTime
        Public name As String
        Public numAttempts As Integer
        Public callback As OnDataUpdate
        ''' <summary>
        ''' Starts as True, but MakeDataRequest always overwrites it with its isgap argument,
        ''' which defaults to False.
        ''' </summary>
        Public isgaprequest As Boolean = True
    End Class
    ''' <summary>
    ''' The request waits in the fail queue until Now passes its retry time, and is re-sent on
    ''' the first timer tick after that. With the default of 30000 \ 1000 = 30 seconds, a retry
    ''' happens 30 to 60 seconds later. The request is wrapped with WebRequests.Get whatever
    ''' type it was first sent with.
    ''' </summary>
    Public Sub AddFailedRequest(ByVal req As DataRequest, Optional retryTimeSecs As Integer = FAIL_TIMEOUT \ 1000) 'Used by an external source to reschedule a request.
        'Datasource stores a failed request in the FailQueue for FAIL_TIMEOUT/1000 seconds and then puts it in the SendQueue again.
        Dim r As New Request(WebRequests.Get, req)
        r.retryTime = Now.AddSeconds(retryTimeSecs)
        _requester.Add(r, Requester.queueType.FAILQUEUE)
    End Sub
    ''' <summary>
    ''' Sends the request synchronously through this instance's HandleRequest. Exceptions are
    ''' logged and not passed on, so the caller gets no failure signal from this method.
    ''' </summary>
    Public Sub MakeDataRequest(ByVal requestor As Object, ByVal type As GraphTime, ByVal range As dateRange, ByVal cb As OnDataUpdate, name As String, _
                               Optional ByVal isgap As Boolean = False, Optional reqtype As WebRequests = WebRequests.Put)
        Try
            If _disable Then
                Return
            End If
            ' Me becomes the request's source, so any later retry from the fail timer goes
            ' back through this same instance.
            Dim req As New DataSource.DataRequest(requestor, range, Me, type, cb, name)
            req.isgaprequest = isgap
            ' Recorded before HandleRequest runs, so _lastReq holds this request even if
            ' handling throws.
            _lastReq = New Request(reqtype, req)
            HandleRequest(req)
        Catch e As Exception
            logger.AddLine(logger.MessageType.RequestHandling, "Exception in dataSource/MakeDataRequest: " & e.Message & vbCrLf & e.StackTrace)
        End Try
    End Sub
    Public Sub MakeDataRequest(ByVal requestor As Object, ByVal type As GraphTime, ByVal numbars As Integer, ByVal cb As OnDataUpdate, name As String, _
                               Optional ByVal isgap As Boolean = False, Optional reqtype As WebRequests = WebRequests.Put)
        ' The range comes from the subclass, and then the request follows the same path as a
        ' request given an explicit range.
        Dim range As dateRange = GetDateRangeToDownloadFrom(type, numbars)
        MakeDataRequest(requestor, type, range, cb, name, isgap, reqtype)
    End Sub
    ''' <summary>
    ''' Base version has no Return, so it yields False and does nothing.
    ''' </summary>
    Public Overridable Function HandleRequest(ByVal req As DataRequest) As Boolean

    End Function
    ''' <summary>
    ''' Returns the start of the current server trade date in UTC, moved back a number of days
    ''' chosen by the graph time. For hour this is 30 days earlier; for day 369, which holds the 261
    ''' daily bars that a chart asks for (up to 368 days and an hour back). Any graph time not listed
    ''' leaves r at 0, which returns the trade-date start itself. gt is passed ByRef but is
    ''' never changed.
    ''' </summary>
    Public Shared Function GetEarliestDateAllowed(ByRef gt As GraphTime) As Date
        Dim r As Long
        If gt = Utilities.GraphTime.OneDay Then
            r = 369
        ElseIf gt = GraphTime.OneHour Then
            r = 30
        ElseIf gt = GraphTime.ThirtyMin Then
            r = 60
        ElseIf gt = GraphTime.tenmin Then
            r = 120
        ElseIf gt = GraphTime.Weekly Then
            r = 12365
        ElseIf gt = GraphTime.OneMin Then
            r = 2
        ElseIf gt = GraphTime.tick Then
            r = 100000
        End If
        'When requesting intraday data, the api doesn't provide data for the current trade date.  This is
        'because Gain doesn't consider a day a trade date until after it has completed - when it rolls to the next day.
        'For this reason, we exclude the current trade date.
        Return TradeDate.ServerNow.Start.UtcDateTime.AddDays(-r)
    End Function
    ''' <summary>
    ''' Base version yields 0.
    ''' </summary>
    Public Overridable Function Count(ByVal amount As Integer, ByVal incrementType As TimeIncrement) As Integer

    End Function
    ''' <summary>
    ''' By default every series may load more data. Subclasses override this to limit it.
    ''' </summary>
    Public Overridable Function PermissionForMoreData(ByRef series As SeriesType) As Boolean
        Return True
    End Function
    Public Overridable Function GetData(ByVal index As Integer, ByVal type As ChartDataType, ByRef graphObj As Graphable) As Object
        Return Nothing
    End Function
    Public Overridable Sub DownloadMoreHistoricData(ByVal requestor As Object, ByVal interval As GraphTime, ByVal callBack As OnDataUpdate, _
                                                      Optional ByVal fromDate As Date = Nothing)
        'NOT IMPLEMENTED in base class
        'Request is made for a specific dataseries when we zoom-in and need more detail
    End Sub
    Public Overridable Function GetDataRange(ByVal ser As SeriesType) As dateRange
        Return Nothing
    End Function
    Public Overridable Function GetLastDownload(ByVal ser As SeriesType) As dateRange
        Return Nothing
    End Function
    ''' <summary>
    ''' Subclasses release their resources here. The shared timer and requester are not
    ''' affected.
    ''' </summary>
    Public Overridable Sub Die() 'Used to release a datasources resources. 
        'NOT IMPLEMENTED in base class
    End Sub
End Class
