Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' Declares callback delegates and serialization-mapped enumerations for the account, order and
''' reporting web service client. Each delegate fixes the sender-and-args shape for one
''' operation's completion notification. Each enum carries XmlTypeAttribute, so XmlSerializer
''' reads and writes its values under a given schema namespace and, where stated, a given XML
''' type name. XmlSerializer matches enum values by name, not by number, and rejects any string
''' that is neither a declared member nor its XmlEnumAttribute text. The members must therefore
''' track the service schema exactly.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub AccountDailySummaryReportCompletedEventHandler(ByVal sender As Object, ByVal e As AccountDailySummaryReportCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub AccountDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As AccountDetailsCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub AccountEquityReportCompletedEventHandler(ByVal sender As Object, ByVal e As AccountEquityReportCompletedEventArgs)

''' <summary>
''' Each XmlEnumAttribute below sets the exact wire text, so AccountBalance, for example, is
''' written and read as "Account Balance". The member name itself never appears in the XML.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/retail")>  _
Public Enum AccountFieldType
    <System.Xml.Serialization.XmlEnumAttribute("Opening Cash Deposit")>  _
    OpeningCashDeposit
    <System.Xml.Serialization.XmlEnumAttribute("Account Balance")>  _
    AccountBalance
    <System.Xml.Serialization.XmlEnumAttribute("Account Equity")>  _
    AccountEquity
    <System.Xml.Serialization.XmlEnumAttribute("Realized PL")>  _
    RealizedPL
    <System.Xml.Serialization.XmlEnumAttribute("Unrealized PL")>  _
    UnrealizedPL
    <System.Xml.Serialization.XmlEnumAttribute("Used Margin")>  _
    UsedMargin
    <System.Xml.Serialization.XmlEnumAttribute("Available Margin")>  _
    AvailableMargin
    <System.Xml.Serialization.XmlEnumAttribute("Used Margin Ratio")>  _
    UsedMarginRatio
    <System.Xml.Serialization.XmlEnumAttribute("Unused Margin Ratio")>  _
    UnusedMarginRatio
End Enum

''' <summary>
''' AnonymousType marks this as a schema type declared inline rather than by name, and the
''' values travel as the literal member names LOT_USD, BASIS and FLAT.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Enum AccountLoginProfileHouseCommissionType
    LOT_USD
    BASIS
    FLAT
End Enum

''' <summary>
''' Values are numbered 0 to 7 by position, with UNKNOWN last at 7. Only the names cross the
''' wire, so the numbers matter only inside the process.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Enum AccountSetupErrorErrorLevel
    CREATE_ENTITY_FAILED
    CREATE_USER_FAILED
    CREATE_MARGIN_ACCOUNT_FAILED
    CREATE_BOOKANDRECORD_ACCOUNT_FAILED
    SETUP_SUBSCRIPTIONS_PROVIDERS_FAILED
    SETUP_LIQUIDITY_PROVIDERS_FAILED
    SETUP_PERMISSIONS_FAILED
    UNKNOWN
End Enum

''' <summary>
''' DUPLICATE_ACCOUNT_ID is 0, so a default-initialised field of this type reads as a duplicate
''' account error rather than as no value.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Enum AccountSetupErrorErrorType
    DUPLICATE_ACCOUNT_ID
    DUPLICATE_USER_ID
    INVALID_PASSWORD
    MISSING_DATA
    INVALID_DATA
    OTHER_ERROR
End Enum

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Enum AccountStatus
    Active
    Terminated
End Enum

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Enum AccountType
    B2BGUI
    B2CGUI_B2BAPI
End Enum

<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Enum AccountUsage
    Trading
    NonTrading
End Enum

''' <summary>
''' VB relaxed delegate conversion lets AddHandler attach a parameterless Sub to an event of
''' this or any delegate type here, for a handler that ignores both sender and args.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub ActivityReportCompletedEventHandler(ByVal sender As Object, ByVal e As ActivityReportCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub AddAccountLoginCompletedEventHandler(ByVal sender As Object, ByVal e As AddAccountLoginCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub AddRoutedUsersCompletedEventHandler(ByVal sender As Object, ByVal e As AddRoutedUsersCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub BRJournalCompletedEventHandler(ByVal sender As Object, ByVal e As BRJournalCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub BalanceInformationCompletedEventHandler(ByVal sender As Object, ByVal e As BalanceInformationCompletedEventArgs)

''' <summary>
''' BuySell and BuySell1 have identical members but belong to different schema namespaces.
''' XmlSerializer treats them as distinct types, so a value must be converted when data moves
''' from one part of the service to the other.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")>  _
Public Enum BuySell
    BUY
    SELL
End Enum

''' <summary>
''' TypeName keeps the XML type name BuySell while the CLR name carries a 1 suffix, because two
''' enums cannot share one name in this namespace. BUY is 0 and SELL is 1 in both enums, so a
''' numeric cast between them currently preserves the side.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="BuySell", [Namespace]:="hubshared")>  _
Public Enum BuySell1
    BUY
    SELL
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CancelDraftCompletedEventHandler(ByVal sender As Object, ByVal e As CancelDraftCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CancelHubOrderCompletedEventHandler(ByVal sender As Object, ByVal e As CancelHubOrderCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CancelHubOrdersCompletedEventHandler(ByVal sender As Object, ByVal e As CancelHubOrdersCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CancelOrderCompletedEventHandler(ByVal sender As Object, ByVal e As CancelOrderCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CancelRebookCompletedEventHandler(ByVal sender As Object, ByVal e As CancelRebookCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CancelStagedOrderCompletedEventHandler(ByVal sender As Object, ByVal e As CancelStagedOrderCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub CancelTradeCompletedEventHandler(ByVal sender As Object, ByVal e As CancelTradeCompletedEventArgs)

''' <summary>
''' Set is a VB keyword, so SET is bracketed. The brackets only escape the identifier, and the
''' serialized text stays SET.
''' </summary>
<Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Enum CashAction
    [SET]
    ADJUST
End Enum

''' <summary>
''' Like the other completion handlers, sender is typed as Object, so code that needs the
''' calling object must cast it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")>  _
Public Delegate Sub ChangePasswordCompletedEventHandler(ByVal sender As Object, ByVal e As ChangePasswordCompletedEventArgs)
