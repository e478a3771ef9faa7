Option Strict On
Option Explicit On

''' <summary>
''' Order is the customer order message in the greenorder namespace. Value-type members without a
''' Specified partner are always written, and nullable ones are dropped when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/greenorder")> _
Public Class Order

    ''' <summary>
    ''' orderKey is a Long with no flag, so a new order still sends orderKey 0. Reading an order
    ''' without the element also gives 0.
    ''' </summary>
    Private orderKeyField As Long

    Private customerIdField As String

    Private subsidiaryField As String

    ''' <summary>
    ''' currencyPair, buySell, pendingAction and orderType are enums without flags, so each is
    ''' always written, at the enum's zero value if never set. Writing a value that is not a defined
    ''' enum member makes the serializer throw.
    ''' </summary>
    Private currencyPairField As Utilities.CurrencyPair

    Private isBaseSpecifiedCurrencyField As Boolean

    ''' <summary>
    ''' The BuySell enum is a different type from the BuySell1 used by the draft and complex orders.
    ''' Under Option Strict On, moving a side between them needs an explicit conversion.
    ''' </summary>
    Private buySellField As Utilities.BuySell

    Private amountField As Decimal

    Private tenorCodeField As String

    ''' <summary>
    ''' The near leg is described by tenorCode and the optional cdValueDate, and the far leg by
    ''' farAmount, farTenorCode and farCdValueDate. Nothing here requires one form over the other.
    ''' </summary>
    Private cdValueDateField As Date

    Private cdValueDateFieldSpecified As Boolean

    Private farAmountField As Decimal

    Private farAmountFieldSpecified As Boolean

    Private farTenorCodeField As String

    Private farCdValueDateField As Date

    Private farCdValueDateFieldSpecified As Boolean

    Private pendingActionField As Utilities.PendingAction

    Private customerTradeTagField As String

    Private additionalTermsField As String

    Private defineUserIdField As String

    ''' <summary>
    ''' userDefinedField entries are written as repeated userDefinedField elements with no wrapper.
    ''' A Nothing array writes none, and reading an order with no such elements leaves the array
    ''' Nothing, not empty.
    ''' </summary>
    Private userDefinedFieldField() As Utilities.UDFType

    Private areUDFsCompleteField As Boolean

    Private areUDFsCompleteFieldSpecified As Boolean

    Private dayCountConventionField As Utilities.DayCountConvention

    Private dayCountConventionFieldSpecified As Boolean

    ''' <summary>
    ''' estUsdAmount, spotRate, totalFilled and averageRate have no flags. They are written on every
    ''' serialization, including a new request where they still hold 0.
    ''' </summary>
    Private estUsdAmountField As Decimal

    Private spotRateField As Decimal

    Private totalFilledField As Decimal

    Private averageRateField As Decimal

    ''' <summary>
    ''' bankListName works like userDefinedField: each string becomes its own bankListName element.
    ''' </summary>
    Private bankListNameField() As String

    Private referenceRateField As Decimal

    Private referenceRateFieldSpecified As Boolean

    Private commentField As String

    Private orderTypeField As Utilities.OrderType

    Private limitRateField As Decimal

    Private limitRateFieldSpecified As Boolean

    Private limitPointsField As Decimal

    Private limitPointsFieldSpecified As Boolean

    Private expirationDateField As Date

    Private expirationDateFieldSpecified As Boolean

    Private allowPartialFillsField As Boolean

    Private allowPartialFillsFieldSpecified As Boolean

    Private benchmarkNameField As String

    Private valueDateField As Date

    Private farValueDateField As Date

    Private farValueDateFieldSpecified As Boolean

    Private requestedActionField As Utilities.requestedAction

    Private requestedActionFieldSpecified As Boolean

    Private isAvailableField As Boolean

    Private isAvailableFieldSpecified As Boolean

    Public Property orderKey() As Long
        Get
            Return Me.orderKeyField
        End Get
        Set(ByVal value As Long)
            Me.orderKeyField = value
        End Set
    End Property

    Public Property customerId() As String
        Get
            Return Me.customerIdField
        End Get
        Set(ByVal value As String)
            Me.customerIdField = value
        End Set
    End Property

    Public Property subsidiary() As String
        Get
            Return Me.subsidiaryField
        End Get
        Set(ByVal value As String)
            Me.subsidiaryField = value
        End Set
    End Property

    Public Property currencyPair() As Utilities.CurrencyPair
        Get
            Return Me.currencyPairField
        End Get
        Set(ByVal value As Utilities.CurrencyPair)
            Me.currencyPairField = value
        End Set
    End Property

    Public Property isBaseSpecifiedCurrency() As Boolean
        Get
            Return Me.isBaseSpecifiedCurrencyField
        End Get
        Set(ByVal value As Boolean)
            Me.isBaseSpecifiedCurrencyField = value
        End Set
    End Property

    Public Property buySell() As Utilities.BuySell
        Get
            Return Me.buySellField
        End Get
        Set(ByVal value As Utilities.BuySell)
            Me.buySellField = value
        End Set
    End Property

    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property

    Public Property tenorCode() As String
        Get
            Return Me.tenorCodeField
        End Get
        Set(ByVal value As String)
            Me.tenorCodeField = value
        End Set
    End Property

    ''' <summary>
    ''' DataType "date" keeps only the day part of cdValueDate. The value is sent only while
    ''' cdValueDateSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property cdValueDate() As Date
        Get
            Return Me.cdValueDateField
        End Get
        Set(ByVal value As Date)
            Me.cdValueDateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property cdValueDateSpecified() As Boolean
        Get
            Return Me.cdValueDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cdValueDateFieldSpecified = value
        End Set
    End Property

    Public Property farAmount() As Decimal
        Get
            Return Me.farAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.farAmountField = value
        End Set
    End Property

    ''' <summary>
    ''' farAmount is sent only when this flag is True, so a near-only order can leave the far leg
    ''' out entirely.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farAmountSpecified() As Boolean
        Get
            Return Me.farAmountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.farAmountFieldSpecified = value
        End Set
    End Property

    Public Property farTenorCode() As String
        Get
            Return Me.farTenorCodeField
        End Get
        Set(ByVal value As String)
            Me.farTenorCodeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property farCdValueDate() As Date
        Get
            Return Me.farCdValueDateField
        End Get
        Set(ByVal value As Date)
            Me.farCdValueDateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farCdValueDateSpecified() As Boolean
        Get
            Return Me.farCdValueDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.farCdValueDateFieldSpecified = value
        End Set
    End Property

    Public Property pendingAction() As Utilities.PendingAction
        Get
            Return Me.pendingActionField
        End Get
        Set(ByVal value As Utilities.PendingAction)
            Me.pendingActionField = value
        End Set
    End Property

    Public Property customerTradeTag() As String
        Get
            Return Me.customerTradeTagField
        End Get
        Set(ByVal value As String)
            Me.customerTradeTagField = value
        End Set
    End Property

    Public Property additionalTerms() As String
        Get
            Return Me.additionalTermsField
        End Get
        Set(ByVal value As String)
            Me.additionalTermsField = value
        End Set
    End Property

    Public Property defineUserId() As String
        Get
            Return Me.defineUserIdField
        End Get
        Set(ByVal value As String)
            Me.defineUserIdField = value
        End Set
    End Property

    ''' <summary>
    ''' The element name is pinned to userDefinedField, which matches the property name. Renaming
    ''' the property therefore leaves the XML unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("userDefinedField")> _
    Public Property userDefinedField() As Utilities.UDFType()
        Get
            Return Me.userDefinedFieldField
        End Get
        Set(ByVal value As Utilities.UDFType())
            Me.userDefinedFieldField = value
        End Set
    End Property

    ''' <summary>
    ''' Two False values look different in XML: areUDFsComplete False with its flag True writes
    ''' false, while a False flag writes no element at all.
    ''' </summary>
    Public Property areUDFsComplete() As Boolean
        Get
            Return Me.areUDFsCompleteField
        End Get
        Set(ByVal value As Boolean)
            Me.areUDFsCompleteField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property areUDFsCompleteSpecified() As Boolean
        Get
            Return Me.areUDFsCompleteFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.areUDFsCompleteFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' dayCountConvention is optional through its flag. When the flag is False, the enum value is
    ''' ignored on writing.
    ''' </summary>
    Public Property dayCountConvention() As Utilities.DayCountConvention
        Get
            Return Me.dayCountConventionField
        End Get
        Set(ByVal value As Utilities.DayCountConvention)
            Me.dayCountConventionField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property dayCountConventionSpecified() As Boolean
        Get
            Return Me.dayCountConventionFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.dayCountConventionFieldSpecified = value
        End Set
    End Property

    Public Property estUsdAmount() As Decimal
        Get
            Return Me.estUsdAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.estUsdAmountField = value
        End Set
    End Property

    Public Property spotRate() As Decimal
        Get
            Return Me.spotRateField
        End Get
        Set(ByVal value As Decimal)
            Me.spotRateField = value
        End Set
    End Property

    Public Property totalFilled() As Decimal
        Get
            Return Me.totalFilledField
        End Get
        Set(ByVal value As Decimal)
            Me.totalFilledField = value
        End Set
    End Property

    Public Property averageRate() As Decimal
        Get
            Return Me.averageRateField
        End Get
        Set(ByVal value As Decimal)
            Me.averageRateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute("bankListName")> _
    Public Property bankListName() As String()
        Get
            Return Me.bankListNameField
        End Get
        Set(ByVal value As String())
            Me.bankListNameField = value
        End Set
    End Property

    Public Property referenceRate() As Decimal
        Get
            Return Me.referenceRateField
        End Get
        Set(ByVal value As Decimal)
            Me.referenceRateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property referenceRateSpecified() As Boolean
        Get
            Return Me.referenceRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.referenceRateFieldSpecified = value
        End Set
    End Property

    Public Property comment() As String
        Get
            Return Me.commentField
        End Get
        Set(ByVal value As String)
            Me.commentField = value
        End Set
    End Property

    Public Property orderType() As Utilities.OrderType
        Get
            Return Me.orderTypeField
        End Get
        Set(ByVal value As Utilities.OrderType)
            Me.orderTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' limitRate and limitPoints have separate flags, so the message can carry either, both or
    ''' neither. Which one the service uses is not decided here.
    ''' </summary>
    Public Property limitRate() As Decimal
        Get
            Return Me.limitRateField
        End Get
        Set(ByVal value As Decimal)
            Me.limitRateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property limitRateSpecified() As Boolean
        Get
            Return Me.limitRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.limitRateFieldSpecified = value
        End Set
    End Property

    Public Property limitPoints() As Decimal
        Get
            Return Me.limitPointsField
        End Get
        Set(ByVal value As Decimal)
            Me.limitPointsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property limitPointsSpecified() As Boolean
        Get
            Return Me.limitPointsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.limitPointsFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' expirationDate is sent as a date without time, and only while expirationDateSpecified is
    ''' True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property expirationDate() As Date
        Get
            Return Me.expirationDateField
        End Get
        Set(ByVal value As Date)
            Me.expirationDateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property expirationDateSpecified() As Boolean
        Get
            Return Me.expirationDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.expirationDateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' allowPartialFills has the same three states as areUDFsComplete: true, false, or absent when
    ''' the flag is False.
    ''' </summary>
    Public Property allowPartialFills() As Boolean
        Get
            Return Me.allowPartialFillsField
        End Get
        Set(ByVal value As Boolean)
            Me.allowPartialFillsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property allowPartialFillsSpecified() As Boolean
        Get
            Return Me.allowPartialFillsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.allowPartialFillsFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' benchmarkName is a string and is omitted when Nothing.
    ''' </summary>
    Public Property benchmarkName() As String
        Get
            Return Me.benchmarkNameField
        End Get
        Set(ByVal value As String)
            Me.benchmarkNameField = value
        End Set
    End Property

    ''' <summary>
    ''' valueDate has no Specified flag, unlike the other dates. It is therefore always written, and
    ''' an unset value goes out as the day part of Date's default, MinValue.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property valueDate() As Date
        Get
            Return Me.valueDateField
        End Get
        Set(ByVal value As Date)
            Me.valueDateField = value
        End Set
    End Property

    ''' <summary>
    ''' farValueDate does have a flag and follows the optional pattern, so it is written only when
    ''' farValueDateSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property farValueDate() As Date
        Get
            Return Me.farValueDateField
        End Get
        Set(ByVal value As Date)
            Me.farValueDateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farValueDateSpecified() As Boolean
        Get
            Return Me.farValueDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.farValueDateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' requestedAction is optional. Setting the enum alone does not send it;
    ''' requestedActionSpecified must also be True.
    ''' </summary>
    Public Property requestedAction() As Utilities.requestedAction
        Get
            Return Me.requestedActionField
        End Get
        Set(ByVal value As Utilities.requestedAction)
            Me.requestedActionField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property requestedActionSpecified() As Boolean
        Get
            Return Me.requestedActionFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.requestedActionFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' isAvailable is sent only when isAvailableSpecified is True. A reply without the element
    ''' leaves both at False.
    ''' </summary>
    Public Property isAvailable() As Boolean
        Get
            Return Me.isAvailableField
        End Get
        Set(ByVal value As Boolean)
            Me.isAvailableField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property isAvailableSpecified() As Boolean
        Get
            Return Me.isAvailableFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.isAvailableFieldSpecified = value
        End Set
    End Property
End Class
