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
End Enum
Public Enum ConnectionStatusType
    LoggedIn
    LoggedOff
    LostNetwork
    Reconnecting
    Lost
    LostWebService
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
End Enum
