Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/greenorder")>  _
Public Class submitOrderRequest
    
    ''' <summary>
    ''' Defines the messages of an order service: submitting a new order, cancelling or filling
    ''' an order identified by priceDiscoveryId, and requesting an action on one.
    ''' submitOrderResponse and fillOrderResponse return either a payload object or a plain
    ''' error String through one Object-typed Item, so callers branch on its runtime type. Many
    ''' optional value-type fields are paired with an XmlIgnore'd Boolean whose name ends in
    ''' Specified. XmlSerializer writes the value only when that flag is True, and sets the flag
    ''' to True when it reads the element, so a value set without its flag is silently dropped.
    ''' Value-type fields with no flag are always written, even at their default.
    ''' </summary>
    Private subsidiaryField As String
    
    Private buySellField As BuySell
    
    Private currencyField As String
    
    Private againstCurrencyField As String
    
    ''' <summary>
    ''' Always written; an unset amount goes out as 0, which on the wire looks the same as an
    ''' explicit zero.
    ''' </summary>
    Private amountField As Decimal
    
    ''' <summary>
    ''' Written only when farAmountSpecified is True. For example, farAmount = 1000000 with the
    ''' flag still False sends no farAmount element at all, so always set the value and the flag
    ''' together.
    ''' </summary>
    Private farAmountField As Decimal
    
    ''' <summary>
    ''' Backs farAmountSpecified. After parsing a message, it tells whether a farAmount element
    ''' was present, because a missing element leaves farAmount at 0.
    ''' </summary>
    Private farAmountFieldSpecified As Boolean
    
    ''' <summary>
    ''' Strings need no Specified flag, because Nothing already omits the element; farTenor is
    ''' left out simply by leaving it Nothing.
    ''' </summary>
    Private tenorField As String
    
    Private farTenorField As String
    
    ''' <summary>
    ''' Written as xs:date, so only the day part survives, and only when cdValueDateSpecified is
    ''' True. Without the flag, the default Date value stays local and is never sent.
    ''' </summary>
    Private cdValueDateField As Date
    
    Private cdValueDateFieldSpecified As Boolean
    
    ''' <summary>
    ''' Uses the same day-only and flag handling as cdValueDate, through
    ''' farCdValueDateSpecified.
    ''' </summary>
    Private farCdValueDateField As Date
    
    Private farCdValueDateFieldSpecified As Boolean
    
    Private pendingActionField As PendingAction
    
    ''' <summary>
    ''' A Boolean with no flag, so it is always written; if it was never set, False is sent
    ''' explicitly.
    ''' </summary>
    Private isDeliverableField As Boolean
    
    Private customerTradeTagField As String
    
    ''' <summary>
    ''' Each UDFType entry becomes its own userDefinedField element directly under the request,
    ''' with no wrapper; Nothing or an empty array sends none.
    ''' </summary>
    Private userDefinedFieldField() As UDFType
    
    ''' <summary>
    ''' Sent only when areUDFsCompleteSpecified is True, so a False flag omits the element,
    ''' which is not the same as sending False.
    ''' </summary>
    Private areUDFsCompleteField As Boolean
    
    Private areUDFsCompleteFieldSpecified As Boolean
    
    ''' <summary>
    ''' Omitted unless dayCountConventionSpecified is True, whatever value is stored here.
    ''' </summary>
    Private dayCountConventionField As DayCountConvention
    
    Private dayCountConventionFieldSpecified As Boolean
    
    ''' <summary>
    ''' A key of 0 is sent only if stagedOrderKeySpecified is True; with the flag False, the key
    ''' is omitted whatever its value.
    ''' </summary>
    Private stagedOrderKeyField As Long
    
    Private stagedOrderKeyFieldSpecified As Boolean
    
    Private tradeBlockField As TradeBlockType
    
    Private orderTypeField As OrderType
    
    ''' <summary>
    ''' limitRate and limitPoints each have their own flag, so either, both or neither can be
    ''' sent. Nothing in this class checks which combination a given orderType calls for.
    ''' </summary>
    Private limitRateField As Decimal
    
    Private limitRateFieldSpecified As Boolean
    
    Private limitPointsField As Decimal
    
    Private limitPointsFieldSpecified As Boolean
    
    ''' <summary>
    ''' An xs:date that is sent only when expirationDateSpecified is True; any time of day is
    ''' dropped.
    ''' </summary>
    Private expirationDateField As Date
    
    Private expirationDateFieldSpecified As Boolean
    
    ''' <summary>
    ''' Sent only when allowPartialFillsSpecified is True. Leaving the flag False omits the
    ''' element, unlike the always-written isDeliverable.
    ''' </summary>
    Private allowPartialFillsField As Boolean
    
    Private allowPartialFillsFieldSpecified As Boolean
    
    Private benchmarkNameField As String
    
    Private bankListNameField As String
    
    Private commentField As String
    
    ''' <summary>
    ''' Written only when referenceRateSpecified is True; it follows the same pairing as the
    ''' other flagged decimals.
    ''' </summary>
    Private referenceRateField As Decimal
    
    Private referenceRateFieldSpecified As Boolean
    
    Private additionalTermsField As String
    
    '''<remarks/>
    Public Property subsidiary() As String
        Get
            Return Me.subsidiaryField
        End Get
        Set
            Me.subsidiaryField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property buySell() As BuySell
        Get
            Return Me.buySellField
        End Get
        Set
            Me.buySellField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property currency() As String
        Get
            Return Me.currencyField
        End Get
        Set
            Me.currencyField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property againstCurrency() As String
        Get
            Return Me.againstCurrencyField
        End Get
        Set
            Me.againstCurrencyField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set
            Me.amountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property farAmount() As Decimal
        Get
            Return Me.farAmountField
        End Get
        Set
            Me.farAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farAmountSpecified() As Boolean
        Get
            ' Because of XmlIgnore, the flag never appears in the XML itself; it only decides
            ' whether farAmount is written, and the same is true of every Specified property
            ' here.
            Return Me.farAmountFieldSpecified
        End Get
        Set
            Me.farAmountFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property tenor() As String
        Get
            Return Me.tenorField
        End Get
        Set
            Me.tenorField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property farTenor() As String
        Get
            Return Me.farTenorField
        End Get
        Set
            Me.farTenorField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property cdValueDate() As Date
        Get
            Return Me.cdValueDateField
        End Get
        Set
            Me.cdValueDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property cdValueDateSpecified() As Boolean
        Get
            Return Me.cdValueDateFieldSpecified
        End Get
        Set
            Me.cdValueDateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property farCdValueDate() As Date
        Get
            Return Me.farCdValueDateField
        End Get
        Set
            Me.farCdValueDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farCdValueDateSpecified() As Boolean
        Get
            Return Me.farCdValueDateFieldSpecified
        End Get
        Set
            Me.farCdValueDateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property pendingAction() As PendingAction
        Get
            Return Me.pendingActionField
        End Get
        Set
            Me.pendingActionField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property isDeliverable() As Boolean
        Get
            Return Me.isDeliverableField
        End Get
        Set
            Me.isDeliverableField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property customerTradeTag() As String
        Get
            Return Me.customerTradeTagField
        End Get
        Set
            Me.customerTradeTagField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("userDefinedField")>  _
    Public Property userDefinedField() As UDFType()
        Get
            Return Me.userDefinedFieldField
        End Get
        Set
            Me.userDefinedFieldField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property areUDFsComplete() As Boolean
        Get
            Return Me.areUDFsCompleteField
        End Get
        Set
            Me.areUDFsCompleteField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property areUDFsCompleteSpecified() As Boolean
        Get
            Return Me.areUDFsCompleteFieldSpecified
        End Get
        Set
            Me.areUDFsCompleteFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property dayCountConvention() As DayCountConvention
        Get
            Return Me.dayCountConventionField
        End Get
        Set
            Me.dayCountConventionField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property dayCountConventionSpecified() As Boolean
        Get
            Return Me.dayCountConventionFieldSpecified
        End Get
        Set
            Me.dayCountConventionFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property stagedOrderKey() As Long
        Get
            Return Me.stagedOrderKeyField
        End Get
        Set
            Me.stagedOrderKeyField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property stagedOrderKeySpecified() As Boolean
        Get
            Return Me.stagedOrderKeyFieldSpecified
        End Get
        Set
            Me.stagedOrderKeyFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property tradeBlock() As TradeBlockType
        Get
            Return Me.tradeBlockField
        End Get
        Set
            Me.tradeBlockField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property orderType() As OrderType
        Get
            Return Me.orderTypeField
        End Get
        Set
            Me.orderTypeField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property limitRate() As Decimal
        Get
            Return Me.limitRateField
        End Get
        Set
            Me.limitRateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property limitRateSpecified() As Boolean
        Get
            Return Me.limitRateFieldSpecified
        End Get
        Set
            Me.limitRateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property limitPoints() As Decimal
        Get
            Return Me.limitPointsField
        End Get
        Set
            Me.limitPointsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property limitPointsSpecified() As Boolean
        Get
            Return Me.limitPointsFieldSpecified
        End Get
        Set
            Me.limitPointsFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property expirationDate() As Date
        Get
            Return Me.expirationDateField
        End Get
        Set
            Me.expirationDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property expirationDateSpecified() As Boolean
        Get
            Return Me.expirationDateFieldSpecified
        End Get
        Set
            Me.expirationDateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property allowPartialFills() As Boolean
        Get
            Return Me.allowPartialFillsField
        End Get
        Set
            Me.allowPartialFillsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property allowPartialFillsSpecified() As Boolean
        Get
            Return Me.allowPartialFillsFieldSpecified
        End Get
        Set
            Me.allowPartialFillsFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property benchmarkName() As String
        Get
            Return Me.benchmarkNameField
        End Get
        Set
            Me.benchmarkNameField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property bankListName() As String
        Get
            Return Me.bankListNameField
        End Get
        Set
            Me.bankListNameField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property comment() As String
        Get
            Return Me.commentField
        End Get
        Set
            Me.commentField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property referenceRate() As Decimal
        Get
            Return Me.referenceRateField
        End Get
        Set
            Me.referenceRateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property referenceRateSpecified() As Boolean
        Get
            Return Me.referenceRateFieldSpecified
        End Get
        Set
            Me.referenceRateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property additionalTerms() As String
        Get
            Return Me.additionalTermsField
        End Get
        Set
            Me.additionalTermsField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/greenorder")>  _
Public Class submitOrderResponse
    
    ''' <summary>
    ''' Either an order element, read as an Order, or an errorReason element, read as a String.
    ''' Test TypeOf Item Is String to detect a failure before using the Order; Nothing means the
    ''' reply had neither element.
    ''' </summary>
    Private itemField As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("order", GetType(Order)),  _
     System.Xml.Serialization.XmlElementAttribute("errorReason", GetType(String))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/greenorder")>  _
Public Class cancelOrderRequest
    
    ''' <summary>
    ''' Always written; an unset id goes out as 0.
    ''' </summary>
    Private priceDiscoveryIdField As Long
    
    ''' <summary>
    ''' Always written, so a cancel for an order with nothing filled sends totalAlreadyFilled as
    ''' 0 rather than leaving it out.
    ''' </summary>
    Private totalAlreadyFilledField As Decimal
    
    '''<remarks/>
    Public Property priceDiscoveryId() As Long
        Get
            Return Me.priceDiscoveryIdField
        End Get
        Set
            Me.priceDiscoveryIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property totalAlreadyFilled() As Decimal
        Get
            Return Me.totalAlreadyFilledField
        End Get
        Set
            Me.totalAlreadyFilledField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/greenorder")>  _
Public Class fillOrderRequest
    
    ''' <summary>
    ''' Starts with the same two fields as cancelOrderRequest, in the same order, so both
    ''' messages begin with priceDiscoveryId and then totalAlreadyFilled.
    ''' </summary>
    Private priceDiscoveryIdField As Long
    
    Private totalAlreadyFilledField As Decimal
    
    ''' <summary>
    ''' Has no flag, so fillAmount is always sent, as 0 when unset.
    ''' </summary>
    Private fillAmountField As Decimal
    
    ''' <summary>
    ''' Always written; only its far counterpart below is optional.
    ''' </summary>
    Private derivedAmountField As Decimal
    
    ''' <summary>
    ''' Sent only when farDerivedAmountSpecified is True.
    ''' </summary>
    Private farDerivedAmountField As Decimal
    
    Private farDerivedAmountFieldSpecified As Boolean
    
    ''' <summary>
    ''' No flag, so it is always written as xs:date. If it was never set, it holds Date's
    ''' default, the first day of year 1, and goes out as 0001-01-01.
    ''' </summary>
    Private valueDateField As Date
    
    ''' <summary>
    ''' Sent only when farValueDateSpecified is True, and then as a day-only xs:date.
    ''' </summary>
    Private farValueDateField As Date
    
    Private farValueDateFieldSpecified As Boolean
    
    Private bankTradeIdField As String
    
    ''' <summary>
    ''' Always written; unlike nearPoints and farPoints, spotRate has no flag.
    ''' </summary>
    Private spotRateField As Decimal
    
    ''' <summary>
    ''' Sent only when nearPointsSpecified is True, so a fill can carry a spot rate with no near
    ''' points.
    ''' </summary>
    Private nearPointsField As Decimal
    
    Private nearPointsFieldSpecified As Boolean
    
    ''' <summary>
    ''' Example: a fill with only near data leaves farDerivedAmountSpecified,
    ''' farValueDateSpecified and farPointsSpecified False. The request then carries no far
    ''' elements, even if values such as farPoints = 0.0012 were set.
    ''' </summary>
    Private farPointsField As Decimal
    
    Private farPointsFieldSpecified As Boolean
    
    '''<remarks/>
    Public Property priceDiscoveryId() As Long
        Get
            Return Me.priceDiscoveryIdField
        End Get
        Set
            Me.priceDiscoveryIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property totalAlreadyFilled() As Decimal
        Get
            Return Me.totalAlreadyFilledField
        End Get
        Set
            Me.totalAlreadyFilledField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property fillAmount() As Decimal
        Get
            Return Me.fillAmountField
        End Get
        Set
            Me.fillAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property derivedAmount() As Decimal
        Get
            Return Me.derivedAmountField
        End Get
        Set
            Me.derivedAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property farDerivedAmount() As Decimal
        Get
            Return Me.farDerivedAmountField
        End Get
        Set
            Me.farDerivedAmountField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farDerivedAmountSpecified() As Boolean
        Get
            Return Me.farDerivedAmountFieldSpecified
        End Get
        Set
            Me.farDerivedAmountFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property valueDate() As Date
        Get
            Return Me.valueDateField
        End Get
        Set
            Me.valueDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property farValueDate() As Date
        Get
            Return Me.farValueDateField
        End Get
        Set
            Me.farValueDateField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farValueDateSpecified() As Boolean
        Get
            Return Me.farValueDateFieldSpecified
        End Get
        Set
            Me.farValueDateFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property bankTradeId() As String
        Get
            Return Me.bankTradeIdField
        End Get
        Set
            Me.bankTradeIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property spotRate() As Decimal
        Get
            Return Me.spotRateField
        End Get
        Set
            Me.spotRateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property nearPoints() As Decimal
        Get
            Return Me.nearPointsField
        End Get
        Set
            Me.nearPointsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property nearPointsSpecified() As Boolean
        Get
            Return Me.nearPointsFieldSpecified
        End Get
        Set
            Me.nearPointsFieldSpecified = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property farPoints() As Decimal
        Get
            Return Me.farPointsField
        End Get
        Set
            Me.farPointsField = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property farPointsSpecified() As Boolean
        Get
            Return Me.farPointsFieldSpecified
        End Get
        Set
            Me.farPointsFieldSpecified = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/greenorder")>  _
Public Class fillOrderResponse
    
    ''' <summary>
    ''' Either an errorReason String or a fillOrderResponseSuccess payload, checked with the
    ''' same TypeOf test as submitOrderResponse.Item.
    ''' </summary>
    Private itemField As Object
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("errorReason", GetType(String)),  _
     System.Xml.Serialization.XmlElementAttribute("success", GetType(fillOrderResponseSuccess))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/greenorder")>  _
Public Class fillOrderResponseSuccess
    
    Private endMakerTradeIdField As String
    
    ''' <summary>
    ''' These value fields have no flags, so an element missing from a reply leaves 0 or False,
    ''' which cannot be told apart from a real 0 or False.
    ''' </summary>
    Private totalFilledField As Decimal
    
    Private averageRateField As Decimal
    
    ''' <summary>
    ''' Because no Specified flag exists here, a False read from a reply that lacks the element
    ''' looks the same as one the reply stated.
    ''' </summary>
    Private isCompleteField As Boolean
    
    '''<remarks/>
    Public Property endMakerTradeId() As String
        Get
            Return Me.endMakerTradeIdField
        End Get
        Set
            Me.endMakerTradeIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property totalFilled() As Decimal
        Get
            Return Me.totalFilledField
        End Get
        Set
            Me.totalFilledField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property averageRate() As Decimal
        Get
            Return Me.averageRateField
        End Get
        Set
            Me.averageRateField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property isComplete() As Boolean
        Get
            Return Me.isCompleteField
        End Get
        Set
            Me.isCompleteField = value
        End Set
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/greenorder")>  _
Public Class orderActionRequest
    
    Private priceDiscoveryIdField As Long
    
    ''' <summary>
    ''' The element name comes from the property name, which here matches the type name.
    ''' Renaming the property changes the XML element, while renaming the type does not.
    ''' </summary>
    Private requestedActionField As requestedAction
    
    '''<remarks/>
    Public Property priceDiscoveryId() As Long
        Get
            Return Me.priceDiscoveryIdField
        End Get
        Set
            Me.priceDiscoveryIdField = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property requestedAction() As requestedAction
        Get
            Return Me.requestedActionField
        End Get
        Set
            Me.requestedActionField = value
        End Set
    End Property
End Class
