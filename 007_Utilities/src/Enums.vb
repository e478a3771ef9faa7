Imports System.Web.Services

''' <summary>
''' Declares enumerations and two delegate types shared across the client for chart data,
''' connection state, collateral movements, error codes and order expiry. Most of these enums
''' number their members from zero in declaration order, so inserting a member shifts the value
''' of every later one. CollateralQtyType and ErrorTypes pin their values explicitly instead.
''' </summary>
Public Enum DisplaySize
    SMALL
    MEDIUM
    LARGE
    EXTRALARGE
    Quarter
End Enum


Public Enum ChartDataType
    High
    Low
    Open
    Close
    Time
    StartTime
    Bid
    Offer
    Ohlc
    FullBookBid
    FullBookOffer
    UserDefined
    ' Other names of the members above (same value)
    BarDateTime = Time
    NDATE = Time
    [DATE] = Time
    STARTDATE = StartTime
    BuyLevels = FullBookBid
    SellLevels = FullBookOffer
End Enum
Public Enum ConnectionStatusType
    LoggedIn
    LoggedOff
    LostNetwork
    Reconnecting
    Lost
    LostWebService
    ConnectionError
    Disconnected
    NOT_CONNECTED
    ' Other names of the members above (same value)
    LoggedOf = LoggedOff
    ConnectionLost = Lost
End Enum

Public Delegate Sub CheckBoxClickedHandler(ByVal state As Boolean)

''' <summary>
''' Values start at 10, so a default or uninitialised CollateralQtyType is 0, which matches no
''' named member.
''' </summary>
Public Enum CollateralQtyType
    Deposit = 10
    Withdrawal = 11
    Interest = 12
    Roll = 13
    ProfitLoss = 14
    HouseCommission = 15
    IBCommission = 16
    MoneyManagerCommission = 17
    Collateral = 18
    ManualCommissionOrFees = 19
    ManualRealisedBalanceCommissionsOrFees = 20
    CompensatedTrade = 21
    BalanceAdjustmentOrTransfer = 22
    ManualOutrightCommissionsOrFees = 23
    ' Other names of the members above (same value)
    RealisedPL = ProfitLoss
    Rollover = Roll
End Enum

Public Enum GraphTime
    OneMin
    FiveMin
    ThirtyMin
    OneHour
    OneDay
    HighLow
    Weekly
    All
    TEN_SEC
    tenmin
    tick
    Second
    monthly
    yearly
    ' Other names of the members above (same value)
    min5 = FiveMin
    ONE_DAY = OneDay
End Enum

''' <summary>
''' NoError is zero and every failure code is negative, so a single less-than-zero test detects
''' any failure.
''' </summary>
Public Enum ErrorTypes
    NoError = 0
    NoConnection = -1
    NotPermitted = -2
    NoData = -3
    Busy = -4
    DataAlreadyDownloaded = -5
    WEBDOWNLOAD_IN_PROCESS = -6
    ' Other names of the members above (same value)
    None = NoError
    OVERLAP = DataAlreadyDownloaded
    TOO_FAR_BACK = NotPermitted
    DOWNLOAD_IN_PROGRESS = Busy
End Enum

Public Enum EventType
    BarUpdates
    TradeUpdates
    Timer

End Enum

Public Enum DataUpdateType
    LatestBarUpdate
    NewBarUpdate
    TopOfBookBidUpdate
    TopOfBookOfferUpdate
    RealTimeTopOfBook
    FullBookBidUpdate
    FullBookOfferUpdate
    DownloadFinished
    [Error]
    GAPPED_DATA_UPDATE_TYPE
    REFRESH
    BIGCHANGE
    ' Other names of the members above (same value)
    Bar = LatestBarUpdate
    CHANGEDBAR = LatestBarUpdate
    NewBar = NewBarUpdate
    TopOfBookBid = TopOfBookBidUpdate
    Bid = TopOfBookBidUpdate
    BIDS_UPDATE_TYPE = TopOfBookBidUpdate
    NewBid = TopOfBookBidUpdate
    OnBid = TopOfBookBidUpdate
    BidRefresh = TopOfBookBidUpdate
    Update = TopOfBookBidUpdate
    TopOfBookAsk = TopOfBookOfferUpdate
    Offer = TopOfBookOfferUpdate
    ASKS_UPDATE_TYPE = TopOfBookOfferUpdate
    NewOffer = TopOfBookOfferUpdate
    OnOffer = TopOfBookOfferUpdate
    AskRefresh = TopOfBookOfferUpdate
    TopOfBook = RealTimeTopOfBook
    MARKET_PRICES_UPDATE_TYPE = RealTimeTopOfBook
    MarketData = RealTimeTopOfBook
    QUOTE = RealTimeTopOfBook
    Trading = RealTimeTopOfBook
    QuoteUpdate = RealTimeTopOfBook
    FullBookBid = FullBookBidUpdate
    FullBookOffer = FullBookOfferUpdate
    Ready = DownloadFinished
End Enum

''' <summary>
''' The # suffix types open, high, low and close as Double, and updateType says which kind of
''' update the values carry.
''' </summary>
Public Delegate Sub BarUpdateDelegate(ByVal open#, ByVal high#, ByVal low#, ByVal close#, ByVal nDate As DateTime, _
    ByVal updateType As DataUpdateType)

Public Enum ExpiryType
    GoodTillCancel
    ImmediateOrCancel
    GoodTillDate
    GoodForSeconds
    FillOrKill
    GoodTillDay
    GoodForMilliseconds
    ' Other names of the members above (same value)
    GTC = GoodTillCancel
    IOC = ImmediateOrCancel
    GTD = GoodTillDate
    GTS = GoodForSeconds
    GoodForSecond = GoodForSeconds
    Spot = GoodForSeconds
    DAY = GoodTillDay
    DayOrder = GoodTillDay
End Enum
