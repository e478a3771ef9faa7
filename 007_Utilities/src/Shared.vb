Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' EspLimitOrderType declares no members, so everything it writes to or reads from XML comes
''' from AEspLimitOrderType. What it adds is its own type name in the hubshared namespace.
''' Serializable allows this class to be serialized at runtime, as with every class below.
''' DebuggerStepThrough makes the debugger step over its trivial accessors. DesignerCategory
''' code keeps design tools from opening the class in a visual designer.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Public Class EspLimitOrderType
    Inherits AEspLimitOrderType
End Class

''' <summary>
''' RFQActionType extends APricingActionType with a reference rate, a free-text comment and two
''' quote flags. XmlSerializer writes the inherited members before the ones declared here.
''' Within the class it writes them in declaration order, so moving a property changes the
''' element order in the XML.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")>  _
Public Class RFQActionType
    Inherits APricingActionType
    
    ''' <summary>
    ''' Backing store for referenceRate. A Double cannot be Nothing, so without
    ''' referenceRateFieldSpecified a rate of 0 could not be told apart from a rate that was
    ''' never given.
    ''' </summary>
    Private referenceRateField As Double
    
    Private referenceRateFieldSpecified As Boolean
    
    Private commentField As String
    
    Private isFastQuoteField As Boolean
    
    Private isTwoWayQuoteField As Boolean
    
    ''' <summary>
    ''' Assigning referenceRate alone does not put it in the message. With referenceRate =
    ''' 1.2345 and referenceRateSpecified still False, the serialized output has no
    ''' referenceRate element, and the receiver sees the rate as absent.
    ''' </summary>
    Public Property referenceRate() As Double
        Get
            Return Me.referenceRateField
        End Get
        Set
            Me.referenceRateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps this flag out of the XML. XmlSerializer still pairs it with
    ''' referenceRate through the Specified naming convention: it checks the flag when writing
    ''' and sets it to True when a referenceRate element is read. Renaming either property
    ''' breaks that pairing silently.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property referenceRateSpecified() As Boolean
        Get
            Return Me.referenceRateFieldSpecified
        End Get
        Set
            Me.referenceRateFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' A comment that is Nothing is left out of the XML. An empty string still produces an
    ''' empty comment element, so the two cases reach the receiver differently.
    ''' </summary>
    Public Property comment() As String
        Get
            Return Me.commentField
        End Get
        Set
            Me.commentField = value
        End Set
    End Property
    
    ''' <summary>
    ''' isFastQuote and isTwoWayQuote have no Specified partner, so both are always written. A
    ''' newly created instance sends False for each rather than leaving them out.
    ''' </summary>
    Public Property isFastQuote() As Boolean
        Get
            Return Me.isFastQuoteField
        End Get
        Set
            Me.isFastQuoteField = value
        End Set
    End Property
    
    Public Property isTwoWayQuote() As Boolean
        Get
            Return Me.isTwoWayQuoteField
        End Get
        Set
            Me.isTwoWayQuoteField = value
        End Set
    End Property
End Class

''' <summary>
''' Ratio carries a home amount and a contra amount. Neither has a presence flag, so both are
''' always serialized, and a side that was never assigned is sent as 0, which looks the same as
''' a real zero.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")>  _
Public Class Ratio
    
    ''' <summary>
    ''' Decimal keeps exact base-10 digits, so a value such as 0.1 is written as 0.1 with no
    ''' binary rounding. RFQActionType.referenceRate uses a Double and does not have this
    ''' property.
    ''' </summary>
    Private homeField As Decimal
    
    Private contraField As Decimal
    
    Public Property home() As Decimal
        Get
            Return Me.homeField
        End Get
        Set
            Me.homeField = value
        End Set
    End Property
    
    Public Property contra() As Decimal
        Get
            Return Me.contraField
        End Get
        Set
            Me.contraField = value
        End Set
    End Property
End Class

''' <summary>
''' EmptyElement has no members, so an instance serializes as an element with no attributes and
''' no content. Reading one back yields an object with nothing on it, and only whether the
''' element was there can be observed.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")>  _
Public Class EmptyElement
End Class

''' <summary>
''' TradeHeader holds the identifying, timing, status and party data of one trade, and Trade1
''' holds it as its tradeHeader part. Array properties marked with XmlElement are written as
''' repeated sibling elements with no wrapping element. Optional value-type members are paired
''' with Specified flags that decide whether they appear.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Public Class TradeHeader
    
    ''' <summary>
    ''' Each PartyTradeIdentifier becomes one partyTradeIdentifier element, in array order. A
    ''' Nothing array writes none, and so does an empty array.
    ''' </summary>
    Private partyTradeIdentifierField() As PartyTradeIdentifier
    
    ''' <summary>
    ''' tradeDateTime has no DataType, so it is written as a full xs:dateTime that includes the
    ''' time of day. tradeDate below keeps only the calendar date.
    ''' </summary>
    Private tradeDateTimeField As Date
    
    Private tradeDateField As Date
    
    Private tradeStatusField As TradeHeaderTradeStatus
    
    Private howTradeCancelledField As TradeHeaderHowTradeCancelled
    
    ''' <summary>
    ''' Presence flag for howTradeCancelled. It stays False after reading a header that has no
    ''' howTradeCancelled element.
    ''' </summary>
    Private howTradeCancelledFieldSpecified As Boolean
    
    Private traderField() As User
    
    Private subFundField As String
    
    Private eventField As [Event]
    
    Private pendingActionField As String
    
    Private partyRoleField() As PartyRole
    
    Private areDefinedFieldsCompleteField As Boolean
    
    Private areDefinedFieldsCompleteFieldSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("partyTradeIdentifier")>  _
    Public Property partyTradeIdentifier() As PartyTradeIdentifier()
        Get
            Return Me.partyTradeIdentifierField
        End Get
        Set
            Me.partyTradeIdentifierField = value
        End Set
    End Property
    
    Public Property tradeDateTime() As Date
        Get
            Return Me.tradeDateTimeField
        End Get
        Set
            Me.tradeDateTimeField = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType date makes XmlSerializer write only the date part. A value with a time of day
    ''' is sent without that time and reads back as midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property tradeDate() As Date
        Get
            Return Me.tradeDateField
        End Get
        Set
            Me.tradeDateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' tradeStatus has no Specified flag, so it is always written. A new TradeHeader sends the
    ''' default value of TradeHeaderTradeStatus unless another value is assigned.
    ''' </summary>
    Public Property tradeStatus() As TradeHeaderTradeStatus
        Get
            Return Me.tradeStatusField
        End Get
        Set
            Me.tradeStatusField = value
        End Set
    End Property
    
    ''' <summary>
    ''' howTradeCancelled is written only when howTradeCancelledSpecified is True. After reading
    ''' a message without the element, this property holds its default, so check the flag before
    ''' using the value.
    ''' </summary>
    Public Property howTradeCancelled() As TradeHeaderHowTradeCancelled
        Get
            Return Me.howTradeCancelledField
        End Get
        Set
            Me.howTradeCancelledField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property howTradeCancelledSpecified() As Boolean
        Get
            Return Me.howTradeCancelledFieldSpecified
        End Get
        Set
            Me.howTradeCancelledFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each User in the array becomes its own trader element. The element name is given
    ''' explicitly, so the XML says trader and never uses the type name User.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("trader")>  _
    Public Property trader() As User()
        Get
            Return Me.traderField
        End Get
        Set
            Me.traderField = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType normalizedString declares the element as xs:normalizedString, a schema string
    ''' type whose value holds no tab, carriage return or line feed. A subFund of Nothing leaves
    ''' the element out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
    Public Property subFund() As String
        Get
            Return Me.subFundField
        End Get
        Set
            Me.subFundField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Event is a Visual Basic keyword, so the property name is bracketed in code. The XML
    ''' element is still named event. A value of Nothing leaves the element out.
    ''' </summary>
    Public Property [event]() As [Event]
        Get
            Return Me.eventField
        End Get
        Set
            Me.eventField = value
        End Set
    End Property
    
    ''' <summary>
    ''' pendingAction has the same xs:normalizedString typing as subFund. An empty string is
    ''' still written as an empty element, unlike Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
    Public Property pendingAction() As String
        Get
            Return Me.pendingActionField
        End Get
        Set
            Me.pendingActionField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each PartyRole becomes a separate partyRole element, placed after pendingAction because
    ''' of declaration order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("partyRole")>  _
    Public Property partyRole() As PartyRole()
        Get
            Return Me.partyRoleField
        End Get
        Set
            Me.partyRoleField = value
        End Set
    End Property
    
    ''' <summary>
    ''' areDefinedFieldsComplete appears only when areDefinedFieldsCompleteSpecified is True.
    ''' Setting the flag with the value False sends an explicit False, while leaving the flag
    ''' False omits the element.
    ''' </summary>
    Public Property areDefinedFieldsComplete() As Boolean
        Get
            Return Me.areDefinedFieldsCompleteField
        End Get
        Set
            Me.areDefinedFieldsCompleteField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property areDefinedFieldsCompleteSpecified() As Boolean
        Get
            Return Me.areDefinedFieldsCompleteFieldSpecified
        End Get
        Set
            Me.areDefinedFieldsCompleteFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' TypeName maps Trade1 to the schema type Trade, so the name Trade1 never appears as a type
''' name in the XML. The class gathers one trade: header, request, product, defined fields,
''' payments to other parties, quotes and an offsetting trade. Each of these is a reference and
''' is left out of the XML when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Trade", [Namespace]:="http://currenex.com/webservice/download")>  _
Public Class Trade1
    
    Private tradeHeaderField As TradeHeader
    
    Private tradeRequestField As TradeRequest
    
    Private productField As Product
    
    Private definedFieldField() As DefinedField1
    
    Private otherPartyPaymentField() As OtherPartyPayment
    
    Private quotesField As TradeQuotes
    
    Private offsettingTradeField As OffsettingTradeInfo
    
    ''' <summary>
    ''' tradeHeader is the first child of a trade. When it is Nothing, all header data,
    ''' including the trade's identifiers and status, is missing from the message.
    ''' </summary>
    Public Property tradeHeader() As TradeHeader
        Get
            Return Me.tradeHeaderField
        End Get
        Set
            Me.tradeHeaderField = value
        End Set
    End Property
    
    ''' <summary>
    ''' tradeRequest and product are single child elements, each written after tradeHeader and
    ''' each omitted when Nothing.
    ''' </summary>
    Public Property tradeRequest() As TradeRequest
        Get
            Return Me.tradeRequestField
        End Get
        Set
            Me.tradeRequestField = value
        End Set
    End Property
    
    Public Property product() As Product
        Get
            Return Me.productField
        End Get
        Set
            Me.productField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each DefinedField1 is written as a definedField element. The element is named by this
    ''' attribute, whatever the CLR type is called.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("definedField")>  _
    Public Property definedField() As DefinedField1()
        Get
            Return Me.definedFieldField
        End Get
        Set
            Me.definedFieldField = value
        End Set
    End Property
    
    ''' <summary>
    ''' otherPartyPayment entries are written as repeated otherPartyPayment elements directly
    ''' inside the trade, after all definedField elements and before quotes.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("otherPartyPayment")>  _
    Public Property otherPartyPayment() As OtherPartyPayment()
        Get
            Return Me.otherPartyPaymentField
        End Get
        Set
            Me.otherPartyPaymentField = value
        End Set
    End Property
    
    ''' <summary>
    ''' When quotes is Nothing, the whole quotes element is left out, together with every trade
    ''' quote and market quote it would contain.
    ''' </summary>
    Public Property quotes() As TradeQuotes
        Get
            Return Me.quotesField
        End Get
        Set
            Me.quotesField = value
        End Set
    End Property
    
    ''' <summary>
    ''' offsettingTrade is the last child of a trade and is left out when Nothing.
    ''' </summary>
    Public Property offsettingTrade() As OffsettingTradeInfo
        Get
            Return Me.offsettingTradeField
        End Get
        Set
            Me.offsettingTradeField = value
        End Set
    End Property
End Class

''' <summary>
''' AnonymousType True maps TradeQuotes to a type declared inline in the schema rather than a
''' named one, so it has no type name of its own in its namespace. In this file it is used only
''' as Trade1.quotes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download", AnonymousType:=true)>  _
Public Class TradeQuotes
    
    Private tradeQuoteField() As TradeQuote
    
    Private marketQuoteField() As MarketQuote
    
    ''' <summary>
    ''' XmlSerializer writes every tradeQuote element before any marketQuote element, following
    ''' member order. Within quotes, the two kinds therefore always come out grouped, with trade
    ''' quotes first.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("tradeQuote")>  _
    Public Property tradeQuote() As TradeQuote()
        Get
            Return Me.tradeQuoteField
        End Get
        Set
            Me.tradeQuoteField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("marketQuote")>  _
    Public Property marketQuote() As MarketQuote()
        Get
            Return Me.marketQuoteField
        End Get
        Set
            Me.marketQuoteField = value
        End Set
    End Property
End Class

''' <summary>
''' TypedPartyId pairs an identifier with an enum that names its kind. partyIdType has no
''' Specified flag, so it is always written, even when partyId is Nothing and its own element is
''' left out.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Public Class TypedPartyId
    
    Private partyIdField As String
    
    Private partyIdTypeField As TypedPartyIdPartyIdType
    
    Public Property partyId() As String
        Get
            Return Me.partyIdField
        End Get
        Set
            Me.partyIdField = value
        End Set
    End Property
    
    Public Property partyIdType() As TypedPartyIdPartyIdType
        Get
            Return Me.partyIdTypeField
        End Get
        Set
            Me.partyIdTypeField = value
        End Set
    End Property
End Class

''' <summary>
''' Party holds any number of typed identifiers, a name and an id. The typedPartyId elements are
''' written first and partyName follows them. id is placed on the party element itself.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Public Class Party
    
    Private typedPartyIdField() As TypedPartyId
    
    Private partyNameField As String
    
    Private idField As String
    
    ''' <summary>
    ''' Each TypedPartyId becomes one typedPartyId element. A party with three identifiers
    ''' therefore has three sibling typedPartyId elements and no enclosing list element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("typedPartyId")>  _
    Public Property typedPartyId() As TypedPartyId()
        Get
            Return Me.typedPartyIdField
        End Get
        Set
            Me.typedPartyIdField = value
        End Set
    End Property
    
    Public Property partyName() As String
        Get
            Return Me.partyNameField
        End Get
        Set
            Me.partyNameField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlAttribute makes id an attribute of the party element rather than a child element.
    ''' DataType ID declares it as xs:ID. XML Schema requires an xs:ID value to be a valid
    ''' NCName, which rules out a leading digit, and to be unique among ID values in one
    ''' document.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public Property id() As String
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
End Class

''' <summary>
''' ErrorType carries an error code and an error description. No element names are given, so the
''' elements are named exactly ErrorCode and ErrorDescription, with the capitals. XML names are
''' case-sensitive, so changing the case of either property changes the message format.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/download")>  _
Public Class ErrorType
    
    Private errorCodeField As String
    
    Private errorDescriptionField As String
    
    ''' <summary>
    ''' The code is typed as xs:normalizedString, while the description below is a plain
    ''' xs:string with no whitespace restriction.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="normalizedString")>  _
    Public Property ErrorCode() As String
        Get
            Return Me.errorCodeField
        End Get
        Set
            Me.errorCodeField = value
        End Set
    End Property
    
    Public Property ErrorDescription() As String
        Get
            Return Me.errorDescriptionField
        End Get
        Set
            Me.errorDescriptionField = value
        End Set
    End Property
End Class

''' <summary>
''' CreateTrade is a flat trade-entry message that names both the taker and the maker side.
''' valueDate, rate and the near-leg amounts have no flag and are always written. Every far-leg
''' member (farValueDate, takerFarDealtAmount, takerFarContraAmount, farPoints and farTenor) has
''' its own Specified flag, so leaving all of those flags False sends a message with no far-leg
''' elements at all.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/tradeentry")>  _
Public Class CreateTrade
    
    Private tradeTypeField As CreateTradeTradeType
    
    Private takerTradeIdField As String
    
    Private makerTradeIdField As String
    
    Private takerPartyIdField As String
    
    Private makerPartyIdField As String
    
    Private takerUserIdField As String
    
    Private makerUserIdField As String
    
    Private tradeDateField As Date
    
    Private valueDateField As Date
    
    Private farValueDateField As Date
    
    Private farValueDateFieldSpecified As Boolean
    
    Private takerDealtCurrencyField As String
    
    Private takerContraCurrencyField As String
    
    Private takerBuySellField As BuySell
    
    ''' <summary>
    ''' The backing field also carries the 1 suffix. The element name isBaseSpecified comes only
    ''' from the attribute on the property.
    ''' </summary>
    Private isBaseSpecified1Field As Boolean
    
    Private takerDealtAmountField As Decimal
    
    Private takerFarDealtAmountField As Decimal
    
    Private takerFarDealtAmountFieldSpecified As Boolean
    
    Private takerContraAmountField As Decimal
    
    Private takerFarContraAmountField As Decimal
    
    Private takerFarContraAmountFieldSpecified As Boolean
    
    Private rateField As Decimal
    
    Private pointsField As Decimal
    
    Private pointsFieldSpecified As Boolean
    
    Private farPointsField As Decimal
    
    Private farPointsFieldSpecified As Boolean
    
    Private tenorField As Tenor
    
    Private farTenorField As Tenor
    
    Private farTenorFieldSpecified As Boolean
    
    Private customerCategoryField As String
    
    Private bankCategoryField As String
    
    Private isCustomerAggressorField As Boolean
    
    Private isCustomerAggressorFieldSpecified As Boolean
    
    Private additionalTermsField As String
    
    Private isDeliverableField As Boolean
    
    Private isDeliverableFieldSpecified As Boolean
    
    Private subFundField As String
    
    ''' <summary>
    ''' tradeType has no Specified flag, so it is always written. A new instance sends the
    ''' default value of CreateTradeTradeType unless another value is assigned.
    ''' </summary>
    Public Property tradeType() As CreateTradeTradeType
        Get
            Return Me.tradeTypeField
        End Get
        Set
            Me.tradeTypeField = value
        End Set
    End Property
    
    ''' <summary>
    ''' takerTradeId through makerUserId are plain strings, and each one left Nothing is dropped
    ''' from the XML. Nothing in this class checks that any of them is present, or that the
    ''' taker and maker values differ.
    ''' </summary>
    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set
            Me.takerTradeIdField = value
        End Set
    End Property
    
    Public Property makerTradeId() As String
        Get
            Return Me.makerTradeIdField
        End Get
        Set
            Me.makerTradeIdField = value
        End Set
    End Property
    
    Public Property takerPartyId() As String
        Get
            Return Me.takerPartyIdField
        End Get
        Set
            Me.takerPartyIdField = value
        End Set
    End Property
    
    Public Property makerPartyId() As String
        Get
            Return Me.makerPartyIdField
        End Get
        Set
            Me.makerPartyIdField = value
        End Set
    End Property
    
    Public Property takerUserId() As String
        Get
            Return Me.takerUserIdField
        End Get
        Set
            Me.takerUserIdField = value
        End Set
    End Property
    
    Public Property makerUserId() As String
        Get
            Return Me.makerUserIdField
        End Get
        Set
            Me.makerUserIdField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property tradeDate() As Date
        Get
            Return Me.tradeDateField
        End Get
        Set
            Me.tradeDateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' valueDate has no Specified flag and DataType date, so it is always written, as a date
    ''' only. If it is never assigned, it goes out as the date of Date.MinValue rather than
    ''' being omitted.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property valueDate() As Date
        Get
            Return Me.valueDateField
        End Get
        Set
            Me.valueDateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' farValueDate is written only when farValueDateSpecified is True. Assigning a far date
    ''' without setting the flag sends nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property farValueDate() As Date
        Get
            Return Me.farValueDateField
        End Get
        Set
            Me.farValueDateField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farValueDateSpecified() As Boolean
        Get
            Return Me.farValueDateFieldSpecified
        End Get
        Set
            Me.farValueDateFieldSpecified = value
        End Set
    End Property
    
    Public Property takerDealtCurrency() As String
        Get
            Return Me.takerDealtCurrencyField
        End Get
        Set
            Me.takerDealtCurrencyField = value
        End Set
    End Property
    
    Public Property takerContraCurrency() As String
        Get
            Return Me.takerContraCurrencyField
        End Get
        Set
            Me.takerContraCurrencyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' takerBuySell has no presence flag, so it is always written. An unassigned value sends
    ''' the default value of BuySell.
    ''' </summary>
    Public Property takerBuySell() As BuySell
        Get
            Return Me.takerBuySellField
        End Get
        Set
            Me.takerBuySellField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The property is named isBaseSpecified1, but XmlElement sets its element name to
    ''' isBaseSpecified. It is an ordinary Boolean, always written: it has no XmlIgnore, and the
    ''' class has no isBase member for it to act as a presence flag for.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("isBaseSpecified")>  _
    Public Property isBaseSpecified1() As Boolean
        Get
            Return Me.isBaseSpecified1Field
        End Get
        Set
            Me.isBaseSpecified1Field = value
        End Set
    End Property
    
    ''' <summary>
    ''' No member derives one amount from another. With takerDealtAmount = 1000000 and rate =
    ''' 1.1, takerContraAmount stays 0 unless it is assigned, and 0 is what gets sent. rate,
    ''' takerDealtAmount and takerContraAmount all lack a Specified flag.
    ''' </summary>
    Public Property takerDealtAmount() As Decimal
        Get
            Return Me.takerDealtAmountField
        End Get
        Set
            Me.takerDealtAmountField = value
        End Set
    End Property
    
    ''' <summary>
    ''' takerFarDealtAmount and takerFarContraAmount are sent only when their Specified flags
    ''' are set. Like the near-leg amounts, they are never computed from farPoints or rate.
    ''' </summary>
    Public Property takerFarDealtAmount() As Decimal
        Get
            Return Me.takerFarDealtAmountField
        End Get
        Set
            Me.takerFarDealtAmountField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property takerFarDealtAmountSpecified() As Boolean
        Get
            Return Me.takerFarDealtAmountFieldSpecified
        End Get
        Set
            Me.takerFarDealtAmountFieldSpecified = value
        End Set
    End Property
    
    Public Property takerContraAmount() As Decimal
        Get
            Return Me.takerContraAmountField
        End Get
        Set
            Me.takerContraAmountField = value
        End Set
    End Property
    
    Public Property takerFarContraAmount() As Decimal
        Get
            Return Me.takerFarContraAmountField
        End Get
        Set
            Me.takerFarContraAmountField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property takerFarContraAmountSpecified() As Boolean
        Get
            Return Me.takerFarContraAmountFieldSpecified
        End Get
        Set
            Me.takerFarContraAmountFieldSpecified = value
        End Set
    End Property
    
    Public Property rate() As Decimal
        Get
            Return Me.rateField
        End Get
        Set
            Me.rateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' points is optional through pointsSpecified, unlike rate, which is always written. A
    ''' points value of 0 is sent only if the flag is True.
    ''' </summary>
    Public Property points() As Decimal
        Get
            Return Me.pointsField
        End Get
        Set
            Me.pointsField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property pointsSpecified() As Boolean
        Get
            Return Me.pointsFieldSpecified
        End Get
        Set
            Me.pointsFieldSpecified = value
        End Set
    End Property
    
    Public Property farPoints() As Decimal
        Get
            Return Me.farPointsField
        End Get
        Set
            Me.farPointsField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farPointsSpecified() As Boolean
        Get
            Return Me.farPointsFieldSpecified
        End Get
        Set
            Me.farPointsFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' tenor is always written, with the default value of Tenor if never assigned. farTenor is
    ''' written only when farTenorSpecified is True.
    ''' </summary>
    Public Property tenor() As Tenor
        Get
            Return Me.tenorField
        End Get
        Set
            Me.tenorField = value
        End Set
    End Property
    
    Public Property farTenor() As Tenor
        Get
            Return Me.farTenorField
        End Get
        Set
            Me.farTenorField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farTenorSpecified() As Boolean
        Get
            Return Me.farTenorFieldSpecified
        End Get
        Set
            Me.farTenorFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' customerCategory and bankCategory are plain strings, each left out when Nothing.
    ''' </summary>
    Public Property customerCategory() As String
        Get
            Return Me.customerCategoryField
        End Get
        Set
            Me.customerCategoryField = value
        End Set
    End Property
    
    Public Property bankCategory() As String
        Get
            Return Me.bankCategoryField
        End Get
        Set
            Me.bankCategoryField = value
        End Set
    End Property
    
    ''' <summary>
    ''' isCustomerAggressor and isDeliverable each have a Specified flag, so each can be sent as
    ''' True, sent as False, or left out. Reading a message without them leaves their flags
    ''' False.
    ''' </summary>
    Public Property isCustomerAggressor() As Boolean
        Get
            Return Me.isCustomerAggressorField
        End Get
        Set
            Me.isCustomerAggressorField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property isCustomerAggressorSpecified() As Boolean
        Get
            Return Me.isCustomerAggressorFieldSpecified
        End Get
        Set
            Me.isCustomerAggressorFieldSpecified = value
        End Set
    End Property
    
    Public Property additionalTerms() As String
        Get
            Return Me.additionalTermsField
        End Get
        Set
            Me.additionalTermsField = value
        End Set
    End Property
    
    Public Property isDeliverable() As Boolean
        Get
            Return Me.isDeliverableField
        End Get
        Set
            Me.isDeliverableField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property isDeliverableSpecified() As Boolean
        Get
            Return Me.isDeliverableFieldSpecified
        End Get
        Set
            Me.isDeliverableFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike TradeHeader.subFund, this subFund has no DataType, so it is typed as a plain
    ''' xs:string.
    ''' </summary>
    Public Property subFund() As String
        Get
            Return Me.subFundField
        End Get
        Set
            Me.subFundField = value
        End Set
    End Property
End Class

''' <summary>
''' StagedOrderType describes one staged order. stagedOrderKey, farTenor, valueDate and
''' limitRate are optional through Specified flags. dealtAmount, tenor, buySell and
''' expirationDate have no flag and are always written, even when they hold default values.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/stagedorder")>  _
Public Class StagedOrderType
    
    Private stagedOrderKeyField As Long
    
    Private stagedOrderKeyFieldSpecified As Boolean
    
    Private takerTradeIdField As String
    
    Private dealtCurrencyField As String
    
    Private contraCurrencyField As String
    
    Private dealtAmountField As Decimal
    
    Private tenorField As Tenor
    
    Private farTenorField As Tenor
    
    Private farTenorFieldSpecified As Boolean
    
    Private buySellField As BuySell
    
    Private valueDateField As Date
    
    Private valueDateFieldSpecified As Boolean
    
    Private expirationDateField As Date
    
    Private limitRateField As Decimal
    
    Private limitRateFieldSpecified As Boolean
    
    ''' <summary>
    ''' stagedOrderKey is a Long written only when stagedOrderKeySpecified is True, so a message
    ''' can carry an order with no key element at all.
    ''' </summary>
    Public Property stagedOrderKey() As Long
        Get
            Return Me.stagedOrderKeyField
        End Get
        Set
            Me.stagedOrderKeyField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property stagedOrderKeySpecified() As Boolean
        Get
            Return Me.stagedOrderKeyFieldSpecified
        End Get
        Set
            Me.stagedOrderKeyFieldSpecified = value
        End Set
    End Property
    
    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set
            Me.takerTradeIdField = value
        End Set
    End Property
    
    Public Property dealtCurrency() As String
        Get
            Return Me.dealtCurrencyField
        End Get
        Set
            Me.dealtCurrencyField = value
        End Set
    End Property
    
    Public Property contraCurrency() As String
        Get
            Return Me.contraCurrencyField
        End Get
        Set
            Me.contraCurrencyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' dealtAmount has no presence flag, so an amount that was never assigned is sent as 0.
    ''' </summary>
    Public Property dealtAmount() As Decimal
        Get
            Return Me.dealtAmountField
        End Get
        Set
            Me.dealtAmountField = value
        End Set
    End Property
    
    Public Property tenor() As Tenor
        Get
            Return Me.tenorField
        End Get
        Set
            Me.tenorField = value
        End Set
    End Property
    
    Public Property farTenor() As Tenor
        Get
            Return Me.farTenorField
        End Get
        Set
            Me.farTenorField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farTenorSpecified() As Boolean
        Get
            Return Me.farTenorFieldSpecified
        End Get
        Set
            Me.farTenorFieldSpecified = value
        End Set
    End Property
    
    Public Property buySell() As BuySell
        Get
            Return Me.buySellField
        End Get
        Set
            Me.buySellField = value
        End Set
    End Property
    
    ''' <summary>
    ''' valueDate is optional and date-only. expirationDate below is also date-only but is
    ''' always written; if unassigned, it goes out as the date of Date.MinValue.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property valueDate() As Date
        Get
            Return Me.valueDateField
        End Get
        Set
            Me.valueDateField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property valueDateSpecified() As Boolean
        Get
            Return Me.valueDateFieldSpecified
        End Get
        Set
            Me.valueDateFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property expirationDate() As Date
        Get
            Return Me.expirationDateField
        End Get
        Set
            Me.expirationDateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' limitRate is sent only when limitRateSpecified is True. As a Decimal it keeps its exact
    ''' digits, so 1.23456 is written as 1.23456.
    ''' </summary>
    Public Property limitRate() As Decimal
        Get
            Return Me.limitRateField
        End Get
        Set
            Me.limitRateField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property limitRateSpecified() As Boolean
        Get
            Return Me.limitRateFieldSpecified
        End Get
        Set
            Me.limitRateFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Disable names a serial and, optionally, a DefectCondition. With defectConditionSpecified
''' False the message carries only the serial element, or no elements at all when serial is also
''' Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class Disable
    
    Private serialField As String
    
    Private defectConditionField As DefectCondition
    
    Private defectConditionFieldSpecified As Boolean
    
    Public Property serial() As String
        Get
            Return Me.serialField
        End Get
        Set
            Me.serialField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Assigning defectCondition without setting defectConditionSpecified to True sends no
    ''' defectCondition element.
    ''' </summary>
    Public Property defectCondition() As DefectCondition
        Get
            Return Me.defectConditionField
        End Get
        Set
            Me.defectConditionField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property defectConditionSpecified() As Boolean
        Get
            Return Me.defectConditionFieldSpecified
        End Get
        Set
            Me.defectConditionFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Reset carries a serial, a userId and a hubId, all strings. Any of them left Nothing is
''' omitted, and nothing in this class requires all three.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class Reset
    
    Private serialField As String
    
    Private userIdField As String
    
    Private hubIdField As String
    
    Public Property serial() As String
        Get
            Return Me.serialField
        End Get
        Set
            Me.serialField = value
        End Set
    End Property
    
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
    
    Public Property hubId() As String
        Get
            Return Me.hubIdField
        End Get
        Set
            Me.hubIdField = value
        End Set
    End Property
End Class

''' <summary>
''' UnBind and Bind below have the same two string members but are separate types with separate
''' XML type names. The class chosen, not any field value, is what tells the two requests apart.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class UnBind
    
    Private serialField As String
    
    Private userIdField As String
    
    Public Property serial() As String
        Get
            Return Me.serialField
        End Get
        Set
            Me.serialField = value
        End Set
    End Property
    
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class Bind
    
    Private serialField As String
    
    Private userIdField As String
    
    ''' <summary>
    ''' As in UnBind, serial is written before userId, and each is left out when Nothing.
    ''' </summary>
    Public Property serial() As String
        Get
            Return Me.serialField
        End Get
        Set
            Me.serialField = value
        End Set
    End Property
    
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs an optional action type and an optional defect condition with a count.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class DigipassSummary
    
    Private actionTypeField As RecordActionType
    
    Private actionTypeFieldSpecified As Boolean
    
    Private defectConditionField As DefectCondition
    
    Private defectConditionFieldSpecified As Boolean
    
    Private countField As Long
    
    ''' <summary>
    ''' actionType is written only when actionTypeSpecified is True, and defectCondition only
    ''' with its own flag. A summary may therefore carry either one, both, or neither.
    ''' </summary>
    Public Property actionType() As RecordActionType
        Get
            Return Me.actionTypeField
        End Get
        Set
            Me.actionTypeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property actionTypeSpecified() As Boolean
        Get
            Return Me.actionTypeFieldSpecified
        End Get
        Set
            Me.actionTypeFieldSpecified = value
        End Set
    End Property
    
    Public Property defectCondition() As DefectCondition
        Get
            Return Me.defectConditionField
        End Get
        Set
            Me.defectConditionField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property defectConditionSpecified() As Boolean
        Get
            Return Me.defectConditionFieldSpecified
        End Get
        Set
            Me.defectConditionFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' count is a Long with no presence flag, so it is always written, as 0 when never
    ''' assigned.
    ''' </summary>
    Public Property count() As Long
        Get
            Return Me.countField
        End Get
        Set
            Me.countField = value
        End Set
    End Property
End Class

''' <summary>
''' One record with a time, user, hub, serial, action, first-use date, import date, defect
''' condition and last updater. Every value-type member has its own Specified flag, so any of
''' them can be omitted, and the strings are omitted when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class DigipassRecord
    
    Private recordTimeField As Date
    
    Private recordTimeFieldSpecified As Boolean
    
    Private userField As String
    
    Private hubIdField As String
    
    Private serialField As String
    
    Private actionTypeField As RecordActionType
    
    Private actionTypeFieldSpecified As Boolean
    
    Private firstUseDateField As Date
    
    Private firstUseDateFieldSpecified As Boolean
    
    Private importDateField As Date
    
    Private importDateFieldSpecified As Boolean
    
    Private defectConditionField As DefectCondition
    
    Private defectConditionFieldSpecified As Boolean
    
    Private lastUpdatedByField As String
    
    ''' <summary>
    ''' Despite the name, recordTime uses DataType date, so only the date part is written. Any
    ''' time of day is lost when the record is serialized.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property recordTime() As Date
        Get
            Return Me.recordTimeField
        End Get
        Set
            Me.recordTimeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property recordTimeSpecified() As Boolean
        Get
            Return Me.recordTimeFieldSpecified
        End Get
        Set
            Me.recordTimeFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' This element is named user, not userId as in Reset, UnBind and Bind, so the two names
    ''' are not interchangeable in the XML.
    ''' </summary>
    Public Property user() As String
        Get
            Return Me.userField
        End Get
        Set
            Me.userField = value
        End Set
    End Property
    
    Public Property hubId() As String
        Get
            Return Me.hubIdField
        End Get
        Set
            Me.hubIdField = value
        End Set
    End Property
    
    Public Property serial() As String
        Get
            Return Me.serialField
        End Get
        Set
            Me.serialField = value
        End Set
    End Property
    
    ''' <summary>
    ''' actionType is optional through actionTypeSpecified, the same as in the summary class
    ''' above.
    ''' </summary>
    Public Property actionType() As RecordActionType
        Get
            Return Me.actionTypeField
        End Get
        Set
            Me.actionTypeField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property actionTypeSpecified() As Boolean
        Get
            Return Me.actionTypeFieldSpecified
        End Get
        Set
            Me.actionTypeFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' firstUseDate and importDate are both date-only. Each is written only when its own
    ''' Specified flag is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property firstUseDate() As Date
        Get
            Return Me.firstUseDateField
        End Get
        Set
            Me.firstUseDateField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property firstUseDateSpecified() As Boolean
        Get
            Return Me.firstUseDateFieldSpecified
        End Get
        Set
            Me.firstUseDateFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property importDate() As Date
        Get
            Return Me.importDateField
        End Get
        Set
            Me.importDateField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property importDateSpecified() As Boolean
        Get
            Return Me.importDateFieldSpecified
        End Get
        Set
            Me.importDateFieldSpecified = value
        End Set
    End Property
    
    Public Property defectCondition() As DefectCondition
        Get
            Return Me.defectConditionField
        End Get
        Set
            Me.defectConditionField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property defectConditionSpecified() As Boolean
        Get
            Return Me.defectConditionFieldSpecified
        End Get
        Set
            Me.defectConditionFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' lastUpdatedBy is a plain string with no presence flag; Nothing leaves it out.
    ''' </summary>
    Public Property lastUpdatedBy() As String
        Get
            Return Me.lastUpdatedByField
        End Get
        Set
            Me.lastUpdatedByField = value
        End Set
    End Property
End Class

''' <summary>
''' RoutedUser pairs a userId with a success flag and a reason.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class RoutedUser
    
    Private userIdField As String
    
    Private successField As Boolean
    
    Private reasonField As String
    
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
    
    ''' <summary>
    ''' success has no presence flag, so it is always written, as False unless set. reason may
    ''' be Nothing, in which case a failed entry carries no reason element.
    ''' </summary>
    Public Property success() As Boolean
        Get
            Return Me.successField
        End Get
        Set
            Me.successField = value
        End Set
    End Property
    
    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set
            Me.reasonField = value
        End Set
    End Property
End Class

''' <summary>
''' RouteUserDetail pairs a userId with isMarginEnabled. isMarginEnabled has no Specified flag,
''' so it is always written, as False unless set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Public Class RouteUserDetail
    
    Private userIdField As String
    
    Private isMarginEnabledField As Boolean
    
    Public Property userId() As String
        Get
            Return Me.userIdField
        End Get
        Set
            Me.userIdField = value
        End Set
    End Property
    
    Public Property isMarginEnabled() As Boolean
        Get
            Return Me.isMarginEnabledField
        End Get
        Set
            Me.isMarginEnabledField = value
        End Set
    End Property
End Class
