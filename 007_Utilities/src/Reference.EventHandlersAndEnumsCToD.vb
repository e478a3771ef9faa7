Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' Declares the remaining schema-mapped enumerations and completion-callback delegates for the
''' web service client, covering order cancellation and status, commissions, rate conversion,
''' trade entry, day-count conventions and draft pricing. Duplicated enums are split by schema
''' namespace and told apart with TypeName. XmlEnumAttribute supplies the wire text where a
''' value cannot be a VB identifier. Values are exchanged by name, so in-process integers follow
''' declaration order only.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")>  _
Public Enum CoCancelType
    ''' <summary>
    ''' Neither CREDIT nor EXPIRE is a VB keyword, and the brackets leave the identifier
    ''' unchanged, so they serialize as CREDIT and EXPIRE.
    ''' </summary>
    [CREDIT]
    [EXPIRE]
    USER
    USER_IF
    SYSTEM
    BELOW_MIN
    MARGIN_SELLOUT
    DISCONNECT
    INTERNAL
End Enum

''' <summary>
''' Four completion states are numbered 0 to 3, and CoStatusType1 repeats them in the same order
''' for the shared namespace. ACTIVE is 0 and PARTIAL_CANCELLED is 3 in both.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Public Enum CoStatusType
    ACTIVE
    DONE
    CANCELLED
    PARTIAL_CANCELLED
End Enum

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="CoStatusType", [Namespace]:="http://currenex.com/webservice/shared")>  _
Public Enum CoStatusType1
    ACTIVE
    DONE
    CANCELLED
    PARTIAL_CANCELLED
End Enum

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")>  _
Public Enum CommissionType
    HOUSE_COMMISSION
    MM_COMMISSION
    maker
    nonSpecific
    ' Other names of the members above (same value)
    <XmlIgnore()> TRADER = HOUSE_COMMISSION
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CommissionUploadCompletedEventHandler(ByVal sender As Object, ByVal e As CommissionUploadCompletedEventArgs)

''' <summary>
''' CLOSE_VWAP is 0, so an unset ConversionType field defaults to it rather than to MANUAL at 4.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")>  _
Public Enum ConversionType
    CLOSE_VWAP
    OPEN_VWAP
    ACTIVE_VWAP
    DB_RATE
    MANUAL
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CreateAccountCompletedEventHandler(ByVal sender As Object, ByVal e As CreateAccountCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CreateDraftsCompletedEventHandler(ByVal sender As Object, ByVal e As CreateDraftsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CreateSettAccountCompletedEventHandler(ByVal sender As Object, ByVal e As CreateSettAccountCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CreateStagedOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As CreateStagedOrdersCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CreateTradeCompletedEventHandler(ByVal sender As Object, ByVal e As CreateTradeCompletedEventArgs)

''' <summary>
''' Or is a VB operator keyword, so OR needs brackets, and it still serializes as OR. SP, OR and
''' SW take 0 to 2, the same as in DraftTypeTradeType, which adds LD at 3 with no match here.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/tradeentry")>  _
Public Enum CreateTradeTradeType
    SP
    [OR]
    SW
End Enum

''' <summary>
''' The rounding method serializes by name as None, HalfPip or WholePip. None is 0, so it is
''' also the default.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/userinfo")>  _
Public Enum CurrencyPairInformationRoundingMethod
    None
    HalfPip
    WholePip
    ' Other names of the members above (same value)
    <XmlIgnore()> truncate = WholePip
End Enum

''' <summary>
''' Identifiers cannot contain slashes or start with a digit, so XmlEnumAttribute maps ACT360 to
''' ACT/360, ACT365 to ACT/365 and Item30360 to 30/360.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")>  _
Public Enum DayCountConvention
    <System.Xml.Serialization.XmlEnumAttribute("ACT/360")>  _
    ACT360
    <System.Xml.Serialization.XmlEnumAttribute("ACT/365")>  _
    ACT365
    <System.Xml.Serialization.XmlEnumAttribute("30/360")>  _
    Item30360
End Enum

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Enum DefectCondition
    DEFECTIVE
    DAMAGED
    LOST
    OTHER
End Enum

''' <summary>
''' NONE is declared last at 4, so the default value 0 is ALLOC_PENDING, not NONE.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Enum DraftTypePendingAction
    ALLOC_PENDING
    SPTFWD_REQUESTED
    SPTFWD_PENDING
    AMEND_PENDING
    NONE
End Enum

''' <summary>
''' Nine order kinds run from MARKET at 0 to STOP_LOSS at 8. The names and order differ from
''' EspOrderType, where MARKET is 2, so the two lists cannot be cast into each other.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Enum DraftTypePricingInputOrderType
    MARKET
    STOPTRADE
    STOPBID
    STOPOFFER
    STOPLIMIT
    LIMIT
    ICEBERG
    BENCHMARK
    STOP_LOSS
End Enum

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Enum DraftTypePricingInputPricingType
    ORDER
    REQUEST
End Enum

''' <summary>
''' The wire text is 2 for Item2 and 1 for Item1, but Item2 is declared first, so in process
''' Item2 is 0 and Item1 is 1. The integer value never equals the serialized digit.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Enum DraftTypePricingInputQuoteType
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
End Enum

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/draft")>  _
Public Enum DraftTypeTradeType
    SP
    [OR]
    SW
    LD
End Enum
