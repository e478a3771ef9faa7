Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' Declares more completion-callback delegates and schema-mapped enumerations for the same web
''' service client, covering credit limits, order status and type, expiry, download events and
''' government tenors. Several enums appear twice, once per schema namespace. The second copy
''' has a numeric suffix on its CLR name and uses TypeName to restore the XML name, and
''' XmlSerializer keeps each pair apart by namespace. Members are matched on the wire by name.
''' Reordering them changes only in-process integer values, but renaming or removing a member
''' breaks reading any message that uses it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub DigipassAdminCompletedEventHandler(ByVal sender As Object, ByVal e As DigipassAdminCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub DigipassReportCompletedEventHandler(ByVal sender As Object, ByVal e As DigipassReportCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub DigipassSummaryCompletedEventHandler(ByVal sender As Object, ByVal e As DigipassSummaryCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub DslInfoQueryCompletedEventHandler(ByVal sender As Object, ByVal e As DslInfoQueryCompletedEventArgs)

''' <summary>
''' Declared inline in the schema, so no XML type name is attached. The three limit kinds
''' serialize as their literal names and take the values 0 to 2 in process.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/creditquery")>  _
Public Enum DslInfoTypeDailySettlementLimitSettlementLimitType
    OPEN
    NETTED
    ACCUMULATED
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub DslUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As DslUpdateCompletedEventArgs)

''' <summary>
''' SUCCESS is 0, so a result field left at its default reads as success even if nothing was
''' deserialized into it. ERROR is bracketed because Error is a VB keyword, and it still
''' serializes as ERROR.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/creditquery")>  _
Public Enum DslUpdateResponseResult
    SUCCESS
    [ERROR]
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub EODBalanceCompletedEventHandler(ByVal sender As Object, ByVal e As EODBalanceCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub EditAccountCompletedEventHandler(ByVal sender As Object, ByVal e As EditAccountCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub EditInterestRatesCompletedEventHandler(ByVal sender As Object, ByVal e As EditInterestRatesCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub EditRollGroupsCompletedEventHandler(ByVal sender As Object, ByVal e As EditRollGroupsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub EditRollRatesCompletedEventHandler(ByVal sender As Object, ByVal e As EditRollRatesCompletedEventArgs)

''' <summary>
''' EspOrderStatusType and EspOrderStatusType1 list the same eight members in the same order,
''' from INACTIVE at 0 to KILLED at 7, so their integers line up. A numeric cast between them
''' stays correct only while both lists are kept in step.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Public Enum EspOrderStatusType
    INACTIVE
    ACTIVE
    CANCELLED
    IOC_CANCELLED
    FILLED
    EXPIRED
    BELOW_MIN
    KILLED
End Enum

''' <summary>
''' TypeName keeps the XML type name EspOrderStatusType in the shared namespace, while the CLR
''' type takes a suffix so it does not clash with the hubshared version above.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="EspOrderStatusType", [Namespace]:="http://currenex.com/webservice/shared")>  _
Public Enum EspOrderStatusType1
    INACTIVE
    ACTIVE
    CANCELLED
    IOC_CANCELLED
    FILLED
    EXPIRED
    BELOW_MIN
    KILLED
End Enum

''' <summary>
''' Twelve order kinds run from ICEBERG at 0 to SLICED at 11, and EspOrderType1 mirrors them in
''' the other namespace. LIMIT is 1 and MARKET is 2 in both.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Public Enum EspOrderType
    ICEBERG
    LIMIT
    MARKET
    STOP_LOSS
    STOP_LIMIT
    TRAILING_STOP
    IF_DONE
    IF_DONE_OCO
    MULTI_MARKET
    OCO
    PEGGED
    SLICED
End Enum

''' <summary>
''' Same member list as EspOrderType, but XmlSerializer never converts between the two. Values
''' moving from one namespace's messages to the other's need an explicit mapping, by name or by
''' matching position.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="EspOrderType", [Namespace]:="http://currenex.com/webservice/shared")>  _
Public Enum EspOrderType1
    ICEBERG
    LIMIT
    MARKET
    STOP_LOSS
    STOP_LIMIT
    TRAILING_STOP
    IF_DONE
    IF_DONE_OCO
    MULTI_MARKET
    OCO
    PEGGED
    SLICED
End Enum

''' <summary>
''' Each code serializes exactly as written, for example NEWT or RBOK. A download message
''' carrying a code not listed here fails deserialization rather than mapping to a fallback.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/download")>  _
Public Enum EventEventType
    NEWT
    CANC
    AMND
    ALOC
    SFBK
    UDFA
    CNDF
    SETL
    RBOK
    NETTING
    AGGREGATED
End Enum

''' <summary>
''' TypeName repeats the CLR name, so the XML type is ExpirationEnum in the shared namespace.
''' Its five members differ in spelling and in count from ExpirationEnum1.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="ExpirationEnum", [Namespace]:="http://currenex.com/webservice/shared")>  _
Public Enum ExpirationEnum
    GOOD_TO_CANCEL
    GOOD_TO_TIME
    GOOD_FOR_SECONDS
    IMMEDIATE_OR_CANCEL
    GOOD_FOR_MILLIS
    ' Other names of the members above (same value)
    <XmlIgnore()> GTD = GOOD_TO_TIME
    <XmlIgnore()> GTS = GOOD_FOR_SECONDS
    <XmlIgnore()> SSC = GOOD_FOR_MILLIS
End Enum

''' <summary>
''' The hubshared expiry list has four members numbered 0 to 3, against five in ExpirationEnum.
''' GOOD_FOR_MILLIS, at 4 there, has no position here, so casting that value would give an
''' undefined ExpirationEnum1.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Public Enum ExpirationEnum1
    GTC
    GTT
    GFS
    IOC
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub FillOrderCompletedEventHandler(ByVal sender As Object, ByVal e As FillOrderCompletedEventArgs)

''' <summary>
''' SELL is declared first, so here SELL is 0 and BUY is 1, the reverse of BuySell and BuySell1.
''' An integer cast from one to the other would flip the trade side, so convert by name.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/download")>  _
Public Enum FxRequestBuySell
    SELL
    BUY
End Enum

''' <summary>
''' Both delivery types serialize as their literal names, NDF and DEL. NDF is 0, so it is also
''' the default value.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/download")>  _
Public Enum FxRequestDeliveryType
    NDF
    DEL
End Enum

''' <summary>
''' All the Get...CompletedEventHandler delegates share one shape and differ only in the args
''' type. A handler written for one therefore attaches to another's event only if its second
''' parameter is a type both args types widen to, or if it omits its parameters.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetAccountListCompletedEventHandler(ByVal sender As Object, ByVal e As GetAccountListCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetAccountsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAccountsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetActiveOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As GetActiveOrdersCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetConversionRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetConversionRatesCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetCreditExposureCompletedEventHandler(ByVal sender As Object, ByVal e As GetCreditExposureCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetDraftsCompletedEventHandler(ByVal sender As Object, ByVal e As GetDraftsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetGMTEndOfDayCompletedEventHandler(ByVal sender As Object, ByVal e As GetGMTEndOfDayCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetHubAccountEquityReportCompletedEventHandler(ByVal sender As Object, ByVal e As GetHubAccountEquityReportCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetHubMarginBalancesCompletedEventHandler(ByVal sender As Object, ByVal e As GetHubMarginBalancesCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetHubMinAmountsCompletedEventHandler(ByVal sender As Object, ByVal e As GetHubMinAmountsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetHubOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As GetHubOrdersCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetInterestRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetInterestRatesCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetRollGroupsCompletedEventHandler(ByVal sender As Object, ByVal e As GetRollGroupsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetRollRatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetRollRatesCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetSoldOutAccountsCompletedEventHandler(ByVal sender As Object, ByVal e As GetSoldOutAccountsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetStagedOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As GetStagedOrdersCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub GetWLJournalCompletedEventHandler(ByVal sender As Object, ByVal e As GetWLJournalCompletedEventArgs)

''' <summary>
''' Tenor members cannot start with a digit, so each XmlEnumAttribute supplies the wire text.
''' For example, Item1M is read and written as 1M, and Item10Y as 10Y.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Public Enum GovTenorPeriod
    <System.Xml.Serialization.XmlEnumAttribute("1M")>  _
    Item1M
    <System.Xml.Serialization.XmlEnumAttribute("3M")>  _
    Item3M
    <System.Xml.Serialization.XmlEnumAttribute("6M")>  _
    Item6M
    <System.Xml.Serialization.XmlEnumAttribute("1Y")>  _
    Item1Y
    <System.Xml.Serialization.XmlEnumAttribute("2Y")>  _
    Item2Y
    <System.Xml.Serialization.XmlEnumAttribute("3Y")>  _
    Item3Y
    <System.Xml.Serialization.XmlEnumAttribute("5Y")>  _
    Item5Y
    <System.Xml.Serialization.XmlEnumAttribute("7Y")>  _
    Item7Y
    <System.Xml.Serialization.XmlEnumAttribute("10Y")>  _
    Item10Y
    <System.Xml.Serialization.XmlEnumAttribute("30Y")>  _
    Item30Y
    ''' <summary>
    ''' CMB has no XmlEnumAttribute, so its wire text is the member name itself. It sits last at
    ''' position 10, after the ten tenors numbered 0 to 9.
    ''' </summary>
    CMB
End Enum
