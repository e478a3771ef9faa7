Imports System.Xml.Serialization

' Enums that the proxies, order forms and services of the program name but no file of the first
' commit holds. Members are the names their callers use; a second name for the same thing is an
' alias of equal value (XmlIgnore keeps the serializer on the first name).

''' <summary>
''' Kinds of stop that a stop-loss control and the order factory handle. sINT is the unset value
''' that StopLossCtrl ignores; stoplossmarket, stoplimitmarket and stopValue are the stop-loss,
''' stop-limit and trailing stop; stoplossorlimit allows stop-loss or stop-limit.
''' </summary>
Public Enum stopT
    sINT = 0
    stoplossmarket = 1
    stoplimitmarket = 2
    stopValue = 3
    stoplossorlimit = 4
    OTPB = 5
    LimitOrder = 6
    GetOrder = sINT
    StopLoss = stoplossmarket
    Market = stoplossmarket
    MKT = stoplossmarket
    StopLimit = stoplimitmarket
    TrailingStop = stopValue
    Limit = stopValue
    Trailing = stopValue
    Trail = stopValue
    SLSLLO = stoplossorlimit
End Enum

''' <summary>
''' A rate tile's place in its container, numbered from 1; NotSet before it is placed.
''' </summary>
Public Enum DisplayLocation
    NotSet = 0
End Enum

''' <summary>
''' The order form's view of the market: cash ticket, chart or indicative prices.
''' </summary>
Public Enum ViewType
    Cash
    Chart
    Indicative
End Enum

''' <summary>
''' What a chart order edit asks of the trade manager: cancel the order, execute it, modify it, or
''' redisplay it for confirmation.
''' </summary>
Public Enum UpdateType
    Cancel
    Execution
    Modify
    ConfirmRedisplay
    DeleteOrder = Cancel
    Entry = Modify
End Enum

''' <summary>
''' The user types of the retail account list (retailAccountsResponseAccount.userType).
''' </summary>
<Serializable(), XmlType([Namespace]:="http://currenex.com/webservice/retail")>
Public Enum UserType
    Trading_User
    Group
    Head
    Client_Selector
    Portfolio_Bank_User
    Passive_User
    PropTrader
    Institution
    SubManagerUser
    PseudoUser
    Login_As_User
    AccountIDOnly
    QueryOnly
    Market_Maker
    DealingDeskManager
    DemoUser
    WhitelabelDemoUser
    ObmelorLead
    admin
    bo
    ibrokerclient
    <XmlIgnore()> TAKER = Trading_User
    <XmlIgnore()> MoneyManager = Portfolio_Bank_User
    <XmlIgnore()> Advisor = Portfolio_Bank_User
    <XmlIgnore()> Type_Admin = admin
End Enum

<Serializable(), XmlType(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/retail")>
Public Enum loginRequestLoginType
    GetOrCreateSession
    userID
End Enum

<Serializable(), XmlType(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/retail")>
Public Enum getGMTEndOfDayRequestTimezone
    Eastern
End Enum

<Serializable(), XmlType([Namespace]:="http://currenex.com/webservice/shared")>
Public Enum requestedAction
    accept
End Enum

<Serializable(), XmlType(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/trades")>
Public Enum tradeDownloadRequestDownloadRequestAllDateRangeRangeType
    tradeDate
End Enum

<Serializable(), XmlType(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")>
Public Enum UploadErrorUploadType
    MarginUpload
    MarginRatesUpload
End Enum

<Serializable(), XmlType(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/download")>
Public Enum TypedPartyIdPartyIdType
    partyId
End Enum

''' <summary>
''' Severity of an order-entry check result (Utils.GetErrorType).
''' </summary>
Public Enum WarningType
    [Error]
    Warning
    Err = [Error]
End Enum

''' <summary>
''' Which rollover a trade date follows: the standard 5 pm New York one, or New Zealand's.
''' </summary>
Public Enum RolloverGroup
    Standard
    NewZealand
End Enum

''' <summary>
''' Kinds of web request the connection queues and its consumer dispatches. Get, Put,
''' HistoricalData and ClearRequests are the data source's own requests.
''' </summary>
Public Enum WebRequests
    ClearRequests
    [Get]
    Put
    HistoricalData
    loginWebRequest
    LogoutOfMargin
    LoggOut
    changePasswordRequest
    ConversionRatesRequest
    UserDetailRequest
    AllAccountInfoRequest
    TradeSummary
    BooksAndRecordsRequest
    RSSFeedRequest
    TradeCommissionRequest
    GMTEndOfDay
    AccountEquityReportRequest
    StockQuoteRequest
    MinimumTradingAmountRequest
    MMCommisionsRequest
    AllOrdersHistoryRequest
    GetHistoricGraphRequest = HistoricalData
    Logout = LoggOut
    setUserDetails = UserDetailRequest
    retailAccounts = AllAccountInfoRequest
    TradeSummaryRqst = TradeSummary
    BooksAndRecordsRqst = BooksAndRecordsRequest
    MarginInfo = RSSFeedRequest
    AccountEquityReportRqst = AccountEquityReportRequest
    StockQuote = StockQuoteRequest
    StockQuotes = StockQuoteRequest
    getHubMinAmounts = MinimumTradingAmountRequest
    MMTradeCommissionReportRqst = MMCommisionsRequest
    WebGetCommissions = MMCommisionsRequest
    OrdersHistoryRqst = AllOrdersHistoryRequest
End Enum

''' <summary>
''' The money manager's allocation settings.
''' </summary>
Public NotInheritable Class MoneyManager
    ''' <summary>
    ''' How a money manager splits an order over the managed accounts.
    ''' </summary>
    Public Enum AllocationMode
        LAMM
        PAMM
        Percent
    End Enum

    Public Enum AllocationType
        Undefined
        Balance
        Equity
        Manual
        Lamm
        Pamm
        Percentage
        Percentage_Of_Balance
        Percentage_Of_Equity
        Additional_Open_Orders
        Rebalance
        ' Other names of the members above (same value)
        Lot = Lamm
    End Enum
End Class
