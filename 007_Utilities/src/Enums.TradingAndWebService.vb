Imports System.CodeDom.Compiler
Imports System.Xml.Serialization

''' <summary>
''' Every member has an explicit value, so the integer form of a mode stays the same if the
''' members are reordered. CancelOrder is 0, which makes it the value of any ModeType field that
''' was never assigned.
''' </summary>
Public Enum ModeType
    CancelOrder = 0
    OneClick = 1
    Advanced = 2
    AdvancedLimit = 3
    Modify = 4
    CloseTrade = 5
    ProtectOrder = 6
    Alert = 7
    Add = 8
    Monitor = 11
    Quote = 12
    Forex = 13
    Max = 14
    None = 15
    ' Other names of the members above (same value)
    Cancel = CancelOrder
    OneClickMode = OneClick
    Click_Trade = OneClick
    RealTrading = OneClick
    OrderModeImmediate = OneClick
    Trade = Advanced
    OrderTicketMode = Advanced
    MarketOrder = Advanced
    NewOrder = Advanced
    CreateNew = Advanced
    OrderModeManual = Advanced
    Order = AdvancedLimit
    Update = Modify
    AlertActive = Modify
    Close = CloseTrade
    CloseIt = CloseTrade
    ClosePosition = CloseTrade
    LIQUIDATE = CloseTrade
    ProtectPosition = ProtectOrder
    PROTECTIONTRADE = ProtectOrder
    SetupProtectOrder = ProtectOrder
    KEEP_IN_LOOP = ProtectOrder
    AlertAlerted = Add
End Enum

''' <summary>
''' The values 0 to 2 are fixed explicitly. NET is 0, so an unassigned TradingMode field reads
''' as NET.
''' </summary>
Public Enum TradingMode
    NET = 0
    SUPERHEDGE = 1
    VNET = 2
    Hedge = 3
    All = 4
    MosaicToStd = 5
    Dark = 6
    Enriched = 7
    FXDirect = 8
    OSO = 9
    OTPB = 10
    PhysicalDeliver = 11
    PORTFOLIOTRADING = 12
    Settlement = 13
    Simulation = 14
    TradeEngine = 15
    CFDisOn = 16
    CFDisOnAndFlipAllowed = 17
    NetWorthNetExposure = 18
    NetWorthGrossExposure = 19
    ' Other names of the members above (same value)
    None = NET
    Netting = NetWorthNetExposure
    NettingDefault = NetWorthGrossExposure
    CurrencyPairAndSingleHedge = SUPERHEDGE
    Virtual = VNET
    Hedging = Hedge
End Enum

''' <summary>
''' pShort is 0 and pLong is 1, so a PositionType field that was never assigned reads as pShort,
''' not as an unknown side.
''' </summary>
Public Enum PositionType
    pShort = 0
    pLong = 1
    ' Other names of the members above (same value)
    [Short] = pShort
    [Long] = pLong
End Enum

''' <summary>
''' FullBook is 0, so an unassigned MarketLevel field reads as FullBook.
''' </summary>
Public Enum MarketLevel
    FullBook = 0
    TopOfBook = 1
    ' Other names of the members above (same value)
    Full = FullBook
    FULL_BOOK = FullBook
    Deep = FullBook
    TOB = TopOfBook
End Enum

''' <summary>
''' AmountOnly is 0 and is the default. ReadOnlyLotsAndAmount is 2, so a check written as "value
''' = LotsAndAmount" does not cover the read-only variant.
''' </summary>
Public Enum LotMode
    AmountOnly = 0
    LotsAndAmount = 1
    ReadOnlyLotsAndAmount = 2
    PipValueMode = 3
    MillionsThousands = 4
    ' Other names of the members above (same value)
    Amount = AmountOnly
    StandardAmountMode = AmountOnly
    Normal = AmountOnly
    Lots = LotsAndAmount
    Lot = LotsAndAmount
    LotWithConversion = LotsAndAmount
    Tiles = LotsAndAmount
    FractionalLotMode = LotsAndAmount
End Enum

''' <summary>
''' Priority runs opposite to the numbers: High is 0 and Low is 2. An ascending sort by value
''' therefore lists High first, and an unassigned field reads as High.
''' </summary>
Public Enum PriorityType


    High = 0
    Medium = 1
    Low = 2
End Enum

Public Enum NewsType
    NEWS = 0
    CALENDAR = 1
End Enum

''' <summary>
''' Only the first member has an explicit value, and the rest count up from it:
''' MarginGroupUpdated is 2 and CloseAllComplete is 9. No member is 0, so a field that is never
''' assigned holds a value with no name, and ToString returns "0".
''' </summary>
Public Enum PartyDetailsType
    AccountUpdate = 1
    MarginGroupUpdated
    SelloutComplete
    MarginAccountDisabled
    Rollover
    PositionUpdated
    Commission
    MarginRolloverComplete
    CloseAllComplete
    AccountSummary
    Leverage
    DeleteOrders
    RemoveMarginCall
    RemoveStopOutAlert
    StopOutAlert
    ' Other names of the members above (same value)
    Updateuser = AccountUpdate
    Inactiveuser = MarginAccountDisabled
    Sellout = SelloutComplete
End Enum

''' <summary>
''' Members without values count up from 0, so MarginOK is 0 and NotEnoughMargin is 4.
''' MarginNotSet is set to -1000 instead of following on, so an unassigned field reads as
''' MarginOK, not MarginNotSet. Code that needs the "not set" state must assign it explicitly.
''' </summary>
Public Enum MarginStatus
    MarginOK
    MarginAlert
    MarginLiquidate
    MarginSellout
    NotEnoughMargin
    MarginNotSet = - 1000
    ' Other names of the members above (same value)
    OK = MarginOK
    Healthy = MarginOK
    ALERT = MarginAlert
    LIQUIDATE = MarginLiquidate
    LeveragedExposure = MarginLiquidate
    SELLOUT = MarginSellout
    OutOfMargin = MarginSellout
    Red = MarginSellout
End Enum

''' <summary>
''' The values come from position, 0 to 3. Inserting a member anywhere but the end shifts every
''' later value.
''' </summary>
Public Enum SymbolType
    RESTING_BUY
    RESTING_SELL
    LONG_EXECUTION
    SHORT_EXECUTION
    ' Other names of the members above (same value)
    BUY = RESTING_BUY
    Bid = RESTING_BUY
    SELL = RESTING_SELL
End Enum

''' <summary>
''' Add is 0, Modify is 1 and Remove is 2, by position.
''' </summary>
Public Enum ObjectActionType
    Add
    Modify
    Remove
End Enum

''' <summary>
''' Currency is 0, so an unassigned InstrumentType reads as Currency.
''' </summary>
Public Enum InstrumentType
    Currency
    Metal
    Energy
    Stock
    ' Other names of the members above (same value)
    FOREX = Currency
End Enum

''' <summary>
''' The values are powers of two, but the enum has no Flags attribute. Combining them with Or
''' gives unnamed numbers; for example, MinuteIncrement Or HourIncrement is 3, and ToString
''' prints "3". Numeric order does not follow period length: ThirtyMinuteIncrement (4) is
''' greater than HourIncrement (2), so comparing values with &lt; or &gt; does not rank chart
''' steps by duration.
''' </summary>
Public Enum TimeIncrement
    ''' <summary>
    ''' NotSet is -1, not 0, so a field that is never assigned holds 0, which matches no member.
    ''' </summary>
    NotSet = - 1
    MinuteIncrement = 1
    HourIncrement = 2
    ThirtyMinuteIncrement = 4
    DayIncrement = 8
    RealTime = 16
    Weekly = 32
    Second = 64
    Months = 128
    Years = 256
    Datapoints = 512
    ' Other names of the members above (same value)
    Daily = DayIncrement
End Enum

''' <summary>
''' Numbering starts at 1, so 0 is not a member, and an unassigned TimeFormat field is neither
''' LocalTime nor GMTTime.
''' </summary>
Public Enum TimeFormat
    LocalTime = 1
    GMTTime = 2
    FULL_DETAILS = 3
    LongDateTime = 4
    PresetLengthTimeSpan = 5
    TIME_DATE = 6
    ' Other names of the members above (same value)
    Local = LocalTime
    GMT = GMTTime
    UTC = GMTTime
End Enum

''' <summary>
''' The values come from position, 0 to 3, with FilledOrders as the default.
''' </summary>
Public Enum NotifyFor
    FilledOrders
    RejectedOrders
    CancelledOrders
    PartiallyFilledOrders
    ' Other names of the members above (same value)
    OrderClosed = FilledOrders
    OrderCancelled = CancelledOrders
    OrderPartiallyFilled = PartiallyFilledOrders
End Enum


''' <summary>
''' Many values extend their parent entry's value by one digit. For example, HID_Orders is 43,
''' HID_PlacingOrders is 432 and HID_PlacingOrdersTopic is 4321. The members are not listed in
''' numeric order (HID_Assumptions, 33, follows HID_Audience, 5).
''' </summary>
Public Enum HelpIdDefines

    HID_TelmeTorTraderUserGuide = 1
    HID_Cover = 2
    HID_AboutThisDocument = 3
    HID_AboutThisDocumentTopic = 4
    HID_Audience = 5
    HID_Assumptions = 33
    HID_Scope = 34
    HID_TypographicalConventions = 35
    HID_TypographicalConventionsTopic = 351
    HID_Lists = 352
    HID_InterfaceNaming = 353
    HID_AboutTheProcedures = 354
    HID_AboutTheInterfacesInThisGuide = 36
    HID_TechSuppAndProdInqu = 37
    HID_AboutTelmeTorTrader = 4
    HID_AboutTelmeTorTraderTopic = 41
    HID_StarWithTheTalneVelTradSyst = 42
    HID_Orders = 43
    HID_OrdersTopic = 431
    HID_PlacingOrders = 432
    HID_PlacingOrdersTopic = 4321
    HID_InvalidOrders = 4322
    HID_MargAlerLiquAndSellNoti = 4323
    HID_MarketOrders = 433
    HID_MarketOrdersTopic = 4331
    HID_MarketOrdersExtremeFills = 4332
    HID_UsinOneClicExecToPlacAMarkOrde = 4333
    HID_LimitOrders = 434
    HID_StopOrders = 435
    HID_StopOrdersTopic = 4351
    HID_StopLossOrders = 4352
    HID_StopLimitOrders = 4353
    HID_UsingTelmeTorTrader = 6
    HID_WorkingWithOrders = 62
    HID_PlacingOrders2 = 622
    HID_PlacingOrders2Topic = 6221
    HID_PlacingProtectedOrders = 6229
    HID_PlacingIfDoneOrders = 62291
    HID_PlacingIfDoneOrdersTopic = 62292
    HID_PlacALimiOrdeWithAnAddeStop = 622921
    HID_PlacALimiOrdeWithAnAddeTakeProf = 622922
    HID_PlacingAStopOrderWithAnAddedStop = 622923
    HID_PlacAStopOrdeWithAnAddeTakeProf = 622924
End Enum

''' <summary>
''' XmlSerializer writes these members as their names, "ADD" and "DELETE", under the XmlType
''' namespace, so renaming a member changes the text sent. Serializable affects only runtime
''' serialization, not the XML form.
''' </summary>
<Serializable()>
<XmlType(Namespace:="http://currenex.com/webservice/accadminshared")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum SubFundActions
    ADD
    DELETE
End Enum

''' <summary>
''' The values 0 to 4 are explicit. UNINITIALIZED is 0, so a new field starts in that state
''' until GO or another status is assigned.
''' </summary>
Public Enum TradingStatus
    UNINITIALIZED = 0
    PASSWORD_RESET_REQUIRED = 1
    HUB_AGREEMENT_REQUIRED = 2
    GO = 3
    SWITCHING_CLIENT = 4
End Enum

''' <summary>
''' The callback receives an update kind plus two Object-typed arguments. The handler must cast
''' state and value itself, and nothing in the signature ties a particular type to a particular
''' update kind.
''' </summary>
Public Delegate Sub OnDataUpdate(t_barUpdateType As DataUpdateType, state As Object, value As Object)

''' <summary>
''' Each CompletedEventHandler delegate from here on follows the event-based asynchronous
''' pattern of ASP.NET web service client proxies. An operation started asynchronously reports
''' back through a Completed event with this signature, and the result travels in that
''' operation's own event-args type.
''' </summary>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub HubInformationCompletedEventHandler(sender As Object, e As HubInformationCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub IsEODCompleteCompletedEventHandler(sender As Object, e As IsEODCompleteCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub ListRoutedUsersCompletedEventHandler(sender As Object, e As ListRoutedUsersCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub LoginCompletedEventHandler(sender As Object, e As LoginCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub LogoutCompletedEventHandler(sender As Object, e As LogoutCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub MarginRatesUploadCompletedEventHandler(sender As Object, e As MarginRatesUploadCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub MarginUploadCompletedEventHandler(sender As Object, e As MarginUploadCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub MissedOppCompletedEventHandler(sender As Object, e As MissedOppCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub MmTradeCommissionCompletedEventHandler(sender As Object, e As MmTradeCommissionCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub OrderActionCompletedEventHandler(sender As Object, e As OrderActionCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub RemoveRoutedUsersCompletedEventHandler(sender As Object, e As RemoveRoutedUsersCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub ResourceNameCompletedEventHandler(sender As Object, e As ResourceNameCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub RetailAccountsCompletedEventHandler(sender As Object, e As RetailAccountsCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub SecurityInformationCompletedEventHandler(sender As Object, e As SecurityInformationCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub SetUserDetailsCompletedEventHandler(sender As Object, e As SetUserDetailsCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub SubmitOrderCompletedEventHandler(sender As Object, e As SubmitOrderCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub TestRequestCompletedEventHandler(sender As Object, e As TestRequestCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub TradeCommissionCompletedEventHandler(sender As Object, e As TradeCommissionCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub TradeDownloadCompletedEventHandler(sender As Object, e As TradeDownloadCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub TradeSummaryCompletedEventHandler(sender As Object, e As TradeSummaryCompletedEventArgs)

<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Delegate Sub TradeSummaryFollowNyCompletedEventHandler(sender As Object, e As TradeSummaryFollowNyCompletedEventArgs)

''' <summary>
''' XmlEnum makes ProfitAndLoss and MMCommission go out as "Profit And Loss" and "MM
''' Commission", texts containing spaces that VB identifiers cannot hold. The other members go
''' out as their own names. When reading, XmlSerializer accepts only these exact texts, and any
''' other value makes deserialization throw.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="http://currenex.com/webservice/shared")>
Public Enum JournalEntryType
    Adjustment = 0
    Interest = 1
    Roll = 2
    <XmlEnum("Profit And Loss")>
    ProfitAndLoss = 3
    Commission = 4
    Collateral = 5
    <XmlEnum("MM Commission")>
    MMCommission = 6
    ' Other names of the members above (same value)
    <XmlIgnore()> Adjust = Adjustment
    <XmlIgnore()> Rollover = Roll
    <XmlIgnore()> ActivePositionValueChange = ProfitAndLoss
    <XmlIgnore()> MMCommissionAdjust = MMCommission
End Enum

''' <summary>
''' AnonymousType:=True marks the schema type as having no name of its own because it is
''' declared inline where it is used. The members still serialize as their names, for example
''' "HubBackToBack".
''' </summary>
<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/download")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum LinkIdLinkIdType
    Amendment = 0
    SpotBreakoutParent = 1
    RebookParent = 2
    HubBackToBack = 3
    PBBackToBack = 4
    IpsBackToBack = 5
    OrderToOrder = 6
    HubParentGiveup = 7
    PBParentGiveup = 8
    Parent = 9
    BackToBack = 10
    AllocateParent = 11
    StagedOrderId = 12
    RolledTrade = 13
End Enum

''' <summary>
''' Enabled is 0, so an unassigned MarginAccountStatus reads as Enabled.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="http://currenex.com/webservice/shared")>
Public Enum MarginAccountStatus
    Enabled = 0
    LiquidateOnly = 1
    Disabled = 2
    ' Other names of the members above (same value)
    <XmlIgnore()> Block = Disabled
End Enum

''' <summary>
''' The member names are the wire text, so incoming XML must say exactly "DEPOSIT" or "LOAN",
''' with matching case.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/download")>
Public Enum MmRequestLoanDeposit
    DEPOSIT = 0
    LOAN = 1
End Enum

''' <summary>
''' DRAFT is 0, so an OrderType that was never set reads as DRAFT.
''' </summary>
<Serializable()>
<XmlType(Namespace:="http://currenex.com/webservice/huborder")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum OrderType
    DRAFT = 0
    STOP_ORDER = 1
    SLICED_ORDER = 2
    OCO_ORDER = 3
    PEGGED_ORDER = 4
    MULTIMARKET_ORDER = 5
    IFDONE_OCO_ORDER = 6
    IFDONE_ORDER = 7
End Enum

''' <summary>
''' The member names double as the XML text, so a member's spelling has to stay exactly as it is
''' for incoming values to match.
''' </summary>
<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/download")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum PartyRoleRole
    Maker = 0
    Taker = 1
    PrimeBroker = 2
    Hub = 3
    Downloader = 4
    ''' <summary>
    ''' This spelling is what the XML must carry for the member to be read.
    ''' </summary>
    Agressor = 5
End Enum

''' <summary>
''' FX is 0 and is therefore the default PaymentType.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="http://currenex.com/webservice/shared")>
Public Enum PaymentType
    FX = 0
    LOANDEPOSIT = 1
    INTEREST = 2
End Enum

''' <summary>
''' The same three sides also appear in PegType1 under a different XML namespace. Each enum
''' serializes only within its own namespace.
''' </summary>
<Serializable()>
<XmlType(Namespace:="hubshared")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum PegType
    BID = 0
    OFFER = 1
    MID = 2
End Enum

''' <summary>
''' TypeName "PegType" gives this enum the same schema type name as PegType, while the VB names
''' stay distinct. The integers line up (BID 0, OFFER 1, MID 2), so a conversion through Integer
''' maps each member to the member of the same name.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(TypeName:="PegType", Namespace:="http://currenex.com/webservice/shared")>
Public Enum PegType1
    BID = 0
    OFFER = 1
    MID = 2
End Enum

''' <summary>
''' NONE is 0, so an unassigned field means no pending action. The SPTFWD members run from 7 to
''' 12 as one block.
''' </summary>
<Serializable()>
<XmlType(Namespace:="http://currenex.com/webservice/shared")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum PendingAction
    NONE = 0
    ALLOC_PENDING = 1
    AMEND_PENDING = 2
    AMEND_REQUESTED = 3
    AMEND_REJECTED = 4
    CANCEL_REQUESTED = 5
    CANCEL_REJECTED = 6
    SPTFWD_PENDING = 7
    SPTFWD_REQUESTED = 8
    SPTFWD_REJECTED = 9
    SPTFWD_PRICED = 10
    SPTFWD_REPRICE = 11
    SPTFWD_REPRICED = 12
End Enum

''' <summary>
''' NONE is 0, so rounding is off unless a field is set to HALF_PIP or WHOLE_PIP.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="http://currenex.com/webservice/hubretail")>
Public Enum PriceRoundingMethod
    NONE = 0
    HALF_PIP = 1
    WHOLE_PIP = 2
End Enum

''' <summary>
''' This enum has a twin, PriceSideType1, in another namespace. BID is 0 and OFFER is 1 in both.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="hubshared")>
Public Enum PriceSideType
    BID = 0
    OFFER = 1
End Enum

''' <summary>
''' TypeName "PriceSideType" gives this twin the same schema type name in the shared namespace.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(TypeName:="PriceSideType", Namespace:="http://currenex.com/webservice/shared")>
Public Enum PriceSideType1
    BID = 0
    OFFER = 1
End Enum

''' <summary>
''' The brackets around OR let a VB keyword serve as a member name, and the XML text stays "OR".
''' Members and values match TradeType, but the two belong to different namespaces and are
''' separate types.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="http://currenex.com/webservice/download")>
Public Enum ProductType
    SP = 0
    [OR] = 1
    SW = 2
    LD = 3
    TREAS = 4
End Enum

<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="http://currenex.com/webservice/download")>
Public Enum QuoteBasis
    ''' <summary>
    ''' These lower-case names are the exact text read and written in XML.
    ''' </summary>
    currency1percurrency2 = 0
    currency2percurrency1 = 1
End Enum

<Serializable()>
<XmlType(Namespace:="http://currenex.com/webservice/hubretail")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum RecordActionType
    ''' <summary>
    ''' DEPLOY is 0, so an unassigned RecordActionType reads as DEPLOY.
    ''' </summary>
    DEPLOY = 0
    BIND = 1
    UNBIND = 2
    FIRST_TIME_USE = 3
    DISABLE = 4
End Enum

''' <summary>
''' XmlEnum supplies texts with spaces, such as "Sell Out". These values do not match
''' MarginStatus: MarginAlert is 0 here but 1 there, so mapping between the two must go by name,
''' not by integer.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/retail")>
Public Enum ResolutionThresholdThresholdType
    <XmlEnum("Margin Alert")>
    MarginAlert = 0
    <XmlEnum("Liquidate Only")>
    LiquidateOnly = 1
    <XmlEnum("Sell Out")>
    SellOut = 2
    ' Other names of the members above (same value)
    <XmlIgnore()> alertPercent = MarginAlert
    <XmlIgnore()> liquidatePercent = LiquidateOnly
    <XmlIgnore()> selloutPercent = SellOut
End Enum

''' <summary>
''' The brackets around ERROR allow a keyword as a name. SUCCESS is 0, so a result field that
''' was never filled reads as SUCCESS.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/greenorder")>
Public Enum ResponseTypeResult
    SUCCESS = 0
    [ERROR] = 1
End Enum

''' <summary>
''' Tenor texts such as "1W" start with a digit, which VB identifiers cannot. The members carry
''' an Item prefix, and XmlEnum restores the original text.
''' </summary>
<Serializable()>
<XmlType(Namespace:="http://currenex.com/webservice/shared")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum Tenor
    CD = 0
    SD = 1
    TOD = 2
    ND = 3
    TOM = 4
    SP = 5
    SN = 6
    <XmlEnum("1W")>
    Item1W = 7
    <XmlEnum("2W")>
    Item2W = 8
    <XmlEnum("3W")>
    Item3W = 9
    <XmlEnum("1M")>
    Item1M = 10
    <XmlEnum("2M")>
    Item2M = 11
    <XmlEnum("3M")>
    Item3M = 12
    <XmlEnum("4M")>
    Item4M = 13
    <XmlEnum("5M")>
    Item5M = 14
    <XmlEnum("6M")>
    Item6M = 15
    <XmlEnum("7M")>
    Item7M = 16
    <XmlEnum("8M")>
    Item8M = 17
    <XmlEnum("9M")>
    Item9M = 18
    <XmlEnum("10M")>
    Item10M = 19
    <XmlEnum("11M")>
    Item11M = 20
    <XmlEnum("1Y")>
    Item1Y = 21
    <XmlEnum("2Y")>
    Item2Y = 22
    <XmlEnum("3Y")>
    Item3Y = 23
    <XmlEnum("4Y")>
    Item4Y = 24
    <XmlEnum("5Y")>
    Item5Y = 25
    <XmlEnum("6Y")>
    Item6Y = 26
    <XmlEnum("7Y")>
    Item7Y = 27
End Enum

''' <summary>
''' TenorPeriod shares its first 21 members with Tenor but then inserts Item12M and adds T3, ON
''' and the IMM codes. From 1Y on, each value is one higher than in Tenor, so Tenor.Item1Y (21)
''' cast through Integer becomes TenorPeriod.Item12M. Convert between the two by name.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="http://currenex.com/webservice/download")>
Public Enum TenorPeriod
    CD = 0
    SD = 1
    TOD = 2
    ND = 3
    TOM = 4
    SP = 5
    SN = 6
    <XmlEnum("1W")>
    Item1W = 7
    <XmlEnum("2W")>
    Item2W = 8
    <XmlEnum("3W")>
    Item3W = 9
    <XmlEnum("1M")>
    Item1M = 10
    <XmlEnum("2M")>
    Item2M = 11
    <XmlEnum("3M")>
    Item3M = 12
    <XmlEnum("4M")>
    Item4M = 13
    <XmlEnum("5M")>
    Item5M = 14
    <XmlEnum("6M")>
    Item6M = 15
    <XmlEnum("7M")>
    Item7M = 16
    <XmlEnum("8M")>
    Item8M = 17
    <XmlEnum("9M")>
    Item9M = 18
    <XmlEnum("10M")>
    Item10M = 19
    <XmlEnum("11M")>
    Item11M = 20
    ''' <summary>
    ''' This extra member at 21 is what shifts every later value past Tenor's.
    ''' </summary>
    <XmlEnum("12M")>
    Item12M = 21
    <XmlEnum("1Y")>
    Item1Y = 22
    <XmlEnum("2Y")>
    Item2Y = 23
    <XmlEnum("3Y")>
    Item3Y = 24
    <XmlEnum("4Y")>
    Item4Y = 25
    <XmlEnum("5Y")>
    Item5Y = 26
    <XmlEnum("6Y")>
    Item6Y = 27
    <XmlEnum("7Y")>
    Item7Y = 28
    T3 = 29
    ''' <summary>
    ''' The brackets let the keyword ON be a member name. From T3 on there is no XmlEnum, so the
    ''' member names are the wire text.
    ''' </summary>
    [ON] = 30
    IMMF = 31
    IMMG = 32
    IMMH = 33
    IMMJ = 34
    IMMK = 35
    IMMM = 36
    IMMN = 37
    IMMQ = 38
    IMMU = 39
    IMMV = 40
    IMMX = 41
    IMMZ = 42
    ''' <summary>
    ''' The second run of IMM codes continues the numbering from 43 to 54 in the same letter
    ''' order as the first run.
    ''' </summary>
    IMMF2 = 43
    IMMG2 = 44
    IMMH2 = 45
    IMMJ2 = 46
    IMMK2 = 47
    IMMM2 = 48
    IMMN2 = 49
    IMMQ2 = 50
    IMMU2 = 51
    IMMV2 = 52
    IMMX2 = 53
    IMMZ2 = 54
End Enum

<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/greenorder")>
Public Enum TradeBlockTypeTradeBlockAmountType
    ''' <summary>
    ''' AMOUNT is 0 and is the default amount type.
    ''' </summary>
    AMOUNT = 0
    PERCENT = 1
End Enum

<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/greenorder")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum TradeBlockTypeTradeBlockStatus
    ''' <summary>
    ''' NONE is 0, so a block with no status set reads as NONE.
    ''' </summary>
    NONE = 0
    ROLLPENDING = 1
    SPLIT = 2
    PRICED = 3
    ROLLREJECTED = 4
    ROLLED = 5
    REPRICE = 6
    REPRICED = 7
    ALLOCPENDING = 8
    ALLOCATED = 9
End Enum

<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/greenorder")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum TradeBlockTypeTradeBlockType
    ''' <summary>
    ''' ALLOC is 0, and SPFRWDBRK is 1.
    ''' </summary>
    ALLOC = 0
    SPFRWDBRK = 1
End Enum

''' <summary>
''' Values 0 to 11 match TradeHowCancelled. At 12 this enum has NETTED where the other has
''' AGGREGATED, and this AGGREGATED is 13, which is MONEY_MANAGER_ALLOC there. Casting between
''' the two through Integer mislabels the last members.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/download")>
Public Enum TradeHeaderHowTradeCancelled
    SPFRWDBRK = 0
    AMEND = 1
    ALLOCATE = 2
    UNKNOWN = 3
    PBGIVEUP = 4
    HUBGIVEUP = 5
    REBOOK = 6
    CANCEL = 7
    USER = 8
    TRSRBK = 9
    OUT_TRADE = 10
    CLEARING = 11
    NETTED = 12
    AGGREGATED = 13
End Enum

''' <summary>
''' The numbers do not line up with TradeStatus: DONE is 0 here where NEW is 0 there, and
''' OUT_TRADE is 3 here but 4 there.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/download")>
Public Enum TradeHeaderTradeStatus
    DONE = 0
    ACCEPTED = 1
    CANCELLED = 2
    OUT_TRADE = 3
End Enum

<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/trades")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum TradeHowCancelled
    SPFRWDBRK = 0
    AMEND = 1
    ALLOCATE = 2
    UNKNOWN = 3
    PBGIVEUP = 4
    HUBGIVEUP = 5
    REBOOK = 6
    CANCEL = 7
    USER = 8
    TRSRBK = 9
    OUT_TRADE = 10
    CLEARING = 11
    AGGREGATED = 12
    MONEY_MANAGER_ALLOC = 13
    partialFillCancel = 14
End Enum

''' <summary>
''' The order differs from both cancellation enums: REBOOK is 0 and EXECUTION is 3. Equal names
''' carry different numbers, so conversion must go by name.
''' </summary>
<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/trades")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum TradeHowCreated
    REBOOK = 0
    SPFRWDBRK = 1
    AMEND = 2
    EXECUTION = 3
    ALLOCATE = 4
    UNKNOWN = 5
    PBGIVEUP = 6
    HUBGIVEUP = 7
    USER = 8
    NETTED = 9
    TRSRBK = 10
    CLEARING = 11
    AGGREGATED = 12
    MONEY_MANAGER_ALLOC = 13
    subUserCopiedTrade = 14
    tickInfo = 15
End Enum

<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/trades")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum TradePositionType
    ''' <summary>
    ''' OPENING is 0, so an unassigned position type reads as OPENING.
    ''' </summary>
    OPENING = 0
    CLOSING = 1
    CLOSE_OPEN = 2
    ' Other names of the members above (same value)
    <XmlIgnore()> CloseOpen = CLOSE_OPEN
End Enum

<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/download")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum TradeRequestPricingType
    ''' <summary>
    ''' REQUEST is 0, so an unassigned pricing type reads as REQUEST.
    ''' </summary>
    REQUEST = 0
    ORDER = 1
    ESP = 2
    ESP_ORDER = 3
End Enum

<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/trades")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum TradeStatus
    ''' <summary>
    ''' The brackets let the keyword NEW be a member name, and the XML text stays "NEW".
    ''' </summary>
    [NEW] = 0
    ACCEPTED = 1
    CANCELLED = 2
    ACTIVE = 3
    OUT_TRADE = 4
End Enum

''' <summary>
''' Same members and values as ProductType, under the trades namespace.
''' </summary>
<Serializable()>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/trades")>
<GeneratedCode("wsdl", "2.0.50727.3038")>
Public Enum TradeType
    SP = 0
    [OR] = 1
    SW = 2
    LD = 3
    TREAS = 4
    ' Other names of the members above (same value)
    <XmlIgnore()> Execute = [OR]
    <XmlIgnore()> Swap = SW
    <XmlIgnore()> Loading = LD
End Enum

''' <summary>
''' The order is the reverse of TreasuryState: OLD is 0 and WI is 2 here, but WI is 0 and OLD is
''' 2 there. An integer cast turns OLD into WI.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/download")>
Public Enum TreasInstrumentTreasState
    OLD = 0
    OTR = 1
    WI = 2
End Enum

<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(AnonymousType:=True, Namespace:="http://currenex.com/webservice/download")>
Public Enum TreasuryPricePriceType
    Price = 0
    Yield = 1
End Enum

''' <summary>
''' Each OLDn member holds n + 2; for example, OLD1 is 3 and OLD60 is 62.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="http://currenex.com/webservice/shared")>
Public Enum TreasuryState
    WI = 0
    OTR = 1
    OLD = 2
    OLD1 = 3
    OLD2 = 4
    OLD3 = 5
    OLD4 = 6
    OLD5 = 7
    OLD6 = 8
    OLD7 = 9
    OLD8 = 10
    OLD9 = 11
    OLD10 = 12
    OLD11 = 13
    OLD12 = 14
    OLD13 = 15
    OLD14 = 16
    OLD15 = 17
    OLD16 = 18
    OLD17 = 19
    OLD18 = 20
    OLD19 = 21
    OLD20 = 22
    OLD21 = 23
    OLD22 = 24
    OLD23 = 25
    OLD24 = 26
    OLD25 = 27
    OLD26 = 28
    OLD27 = 29
    OLD28 = 30
    OLD29 = 31
    OLD30 = 32
    OLD31 = 33
    OLD32 = 34
    OLD33 = 35
    OLD34 = 36
    OLD35 = 37
    OLD36 = 38
    OLD37 = 39
    OLD38 = 40
    OLD39 = 41
    OLD40 = 42
    OLD41 = 43
    OLD42 = 44
    OLD43 = 45
    OLD44 = 46
    OLD45 = 47
    OLD46 = 48
    OLD47 = 49
    OLD48 = 50
    OLD49 = 51
    OLD50 = 52
    OLD51 = 53
    OLD52 = 54
    OLD53 = 55
    OLD54 = 56
    OLD55 = 57
    OLD56 = 58
    OLD57 = 59
    OLD58 = 60
    OLD59 = 61
    OLD60 = 62
End Enum

''' <summary>
''' Numbering is zero-based, so an unassigned field reads as 1M. The numbers do not match Tenor,
''' where Item1M is 10.
''' </summary>
<Serializable()>
<GeneratedCode("wsdl", "2.0.50727.3038")>
<XmlType(Namespace:="http://currenex.com/webservice/shared")>
Public Enum TreasuryTenorCode
    <XmlEnum("1M")>
    Item1M = 0
    <XmlEnum("3M")>
    Item3M = 1
    <XmlEnum("6M")>
    Item6M = 2
    <XmlEnum("1Y")>
    Item1Y = 3
    <XmlEnum("2Y")>
    Item2Y = 4
    <XmlEnum("3Y")>
    Item3Y = 5
    <XmlEnum("5Y")>
    Item5Y = 6
    <XmlEnum("7Y")>
    Item7Y = 7
    <XmlEnum("10Y")>
    Item10Y = 8
    <XmlEnum("30Y")>
    Item30Y = 9
    ''' <summary>
    ''' CMB has no XmlEnum, so its member name is the wire text.
    ''' </summary>
    CMB = 10
End Enum
