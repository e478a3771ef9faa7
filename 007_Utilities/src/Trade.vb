Imports System.Xml

''' <summary>
''' Main record for one trade as exchanged with the trades service. It groups identity and party
''' fields, near and far amounts, rates and dates, lifecycle values, treasury values, and four
''' repeating child collections. Most optional scalars are paired with an XmlIgnore'd Boolean
''' named after them plus "Specified". XmlSerializer writes the value only when that flag is
''' True, and sets the flag to True when it reads the element. Callers building a trade must
''' therefore set both the value and its flag. Readers must check the flag to tell a missing
''' element from a zero or default value.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/trades"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class Trade

    Private _tradeId As String

    ''' <summary>
    ''' This full timestamp has no date-only DataType and no Specified partner. It is always
    ''' written as an xs:dateTime, including the default Date.MinValue when it was never
    ''' assigned.
    ''' </summary>
    Private _tradeDateTime As Date

    ''' <summary>
    ''' This is the date-only form of the trade day. It goes out only while tradeDateSpecified
    ''' is True, whereas tradeDateTime is always sent.
    ''' </summary>
    Private _tradeDate As Date

    Private _tradeDateSpecified As Boolean

    ''' <summary>
    ''' currencyPair has no Specified partner, so whether it appears depends only on the value
    ''' itself and not on a flag.
    ''' </summary>
    Private _currencyPair As CurrencyPair

    Private _type As TradeType

    Private _party As String

    Private _partyUserId As String

    Private _fundSub As String

    Private _counterparty As String

    Private _counterpartyUserId As String

    Private _buySell As BuySell

    ''' <summary>
    ''' valueDate, amount and rate are value types with no flag, so they are always serialized:
    ''' an unset amount goes out as 0, and an unset valueDate goes out as the default date.
    ''' </summary>
    Private _valueDate As Date

    Private _dealtCurrency As String

    Private _amount As Decimal

    ''' <summary>
    ''' contraAmount is optional. With contraAmount = 250 and contraAmountSpecified False, the
    ''' element is left out. Setting the flag to True writes
    ''' &lt;contraAmount&gt;250&lt;/contraAmount&gt;. Setting the flag to True with an untouched
    ''' value writes 0, so the flag must only be raised once a real value is present.
    ''' </summary>
    Private _contraAmount As Decimal

    Private _contraAmountSpecified As Boolean

    ''' <summary>
    ''' Each far value has its own flag, so a far value date can be sent without far amounts or
    ''' a far rate. The class does not check that the group is consistent, or that farValueDate
    ''' falls after valueDate.
    ''' </summary>
    Private _farValueDate As Date

    Private _farValueDateSpecified As Boolean

    Private _farAmount As Decimal

    Private _farAmountSpecified As Boolean

    Private _farContraAmount As Decimal

    Private _farContraAmountSpecified As Boolean

    ''' <summary>
    ''' interestAmount and daycountConvention are flagged separately, so one can be sent without
    ''' the other. Nothing links them here.
    ''' </summary>
    Private _interestAmount As Decimal

    Private _interestAmountSpecified As Boolean

    Private _daycountConvention As DayCountConvention

    Private _daycountConventionSpecified As Boolean

    ''' <summary>
    ''' rate is always written, while farRate appears only when farRateSpecified is True. A
    ''' trade with no far leg therefore still carries a near rate, even if that rate is 0.
    ''' </summary>
    Private _rate As Decimal

    Private _farRate As Decimal

    Private _farRateSpecified As Boolean

    ''' <summary>
    ''' points and farPoints follow the same split as the rates, but both of them are optional.
    ''' </summary>
    Private _points As Decimal

    Private _pointsSpecified As Boolean

    Private _farPoints As Decimal

    Private _farPointsSpecified As Boolean

    ''' <summary>
    ''' Tenor strings are free text with no flag. A tenor left as Nothing is simply omitted by
    ''' the serializer.
    ''' </summary>
    Private _tenor As String

    Private _farTenor As String

    Private _pricingMethod As String

    ''' <summary>
    ''' status is optional. A freshly constructed Trade leaves statusSpecified False, so status
    ''' is not sent unless the caller raises the flag.
    ''' </summary>
    Private _status As TradeStatus

    Private _statusSpecified As Boolean

    Private _customerAggressor As String

    ''' <summary>
    ''' The pending action and the two how-created and how-cancelled values each carry their own
    ''' flag. When one is read as absent, its value keeps the type's default and must not be
    ''' treated as real data.
    ''' </summary>
    Private _pendingAction As PendingAction

    Private _pendingActionSpecified As Boolean

    Private _howCreated As TradeHowCreated

    Private _howCreatedSpecified As Boolean

    Private _howCancelled As TradeHowCancelled

    Private _howCancelledSpecified As Boolean

    Private _customerTradeId As String

    Private _bankTradeId As String

    Private _bankContactPhone As String

    Private _tradeInstructions As String

    ''' <summary>
    ''' The reference rate is optional and independent of rate. When it is absent, 0 cannot be
    ''' told from "not supplied" except through referenceRateSpecified.
    ''' </summary>
    Private _referenceRate As Decimal

    Private _referenceRateSpecified As Boolean

    ''' <summary>
    ''' Because this Boolean has a Specified partner, False and absent are distinct states. Flag
    ''' False omits the element, while flag True with value False writes false.
    ''' </summary>
    Private _isDefinedFieldsComplete As Boolean

    Private _isDefinedFieldsCompleteSpecified As Boolean

    ''' <summary>
    ''' The treasury values, the accrued interest and the announcement key all use separate
    ''' flags. None of them is required by the other trade fields.
    ''' </summary>
    Private _treasuryState As TreasuryState

    Private _treasuryStateSpecified As Boolean

    Private _treasuryTenorCode As TreasuryTenorCode

    Private _treasuryTenorCodeSpecified As Boolean

    Private _accruedInterest As Decimal

    Private _accruedInterestSpecified As Boolean

    ''' <summary>
    ''' cusip is a plain string with no flag or format check.
    ''' </summary>
    Private _cusip As String

    ''' <summary>
    ''' The four arrays have no Specified partners. Their properties carry XmlElement
    ''' attributes, so each item is written as a repeated element directly inside the trade,
    ''' with no wrapping list element. Nothing, or an empty array, produces no elements, and on
    ''' reading an absent list leaves the property as Nothing.
    ''' </summary>
    Private _quote As Quote()

    Private _definedField As DefinedField()

    Private _payment As Payment()

    Private _missedOpp As MissedOpp()

    ''' <summary>
    ''' This is a Long key with a flag. Its default of 0 is not sent unless
    ''' treasuryAnnouncementKeySpecified is True.
    ''' </summary>
    Private _treasuryAnnouncementKey As Long

    Private _treasuryAnnouncementKeySpecified As Boolean

    Private _positionId As String

    ''' <summary>
    ''' positionType is flagged, while positionId and parentTradeId are strings that serialize
    ''' only when they are not Nothing.
    ''' </summary>
    Private _positionType As TradePositionType

    Private _positionTypeSpecified As Boolean

    Private _parentTradeId As String

    Public Property tradeId() As String
        Get
            Return Me._tradeId
        End Get
        Set(ByVal value As String)
            Me._tradeId = value
        End Set
    End Property

    Public Property tradeDateTime() As Date
        Get
            Return Me._tradeDateTime
        End Get
        Set(ByVal value As Date)
            Me._tradeDateTime = value
        End Set
    End Property


    ''' <summary>
    ''' DataType date makes the serializer write only the calendar part of the value. Any time
    ''' of day on the value is dropped, and a value that is read back comes back at midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property tradeDate() As Date
        Get
            Return Me._tradeDate
        End Get
        Set(ByVal value As Date)
            Me._tradeDate = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML. The serializer still finds the flag
    ''' through the naming convention (property name plus Specified) and uses it to decide
    ''' whether tradeDate is written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property tradeDateSpecified() As Boolean
        Get
            Return Me._tradeDateSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._tradeDateSpecified = value
        End Set
    End Property

    Public Property currencyPair() As CurrencyPair
        Get
            Return Me._currencyPair
        End Get
        Set(ByVal value As CurrencyPair)
            Me._currencyPair = value
        End Set
    End Property

    Public Property type() As TradeType
        Get
            Return Me._type
        End Get
        Set(ByVal value As TradeType)
            Me._type = value
        End Set
    End Property

    Public Property party() As String
        Get
            Return Me._party
        End Get
        Set(ByVal value As String)
            Me._party = value
        End Set
    End Property

    Public Property partyUserId() As String
        Get
            Return Me._partyUserId
        End Get
        Set(ByVal value As String)
            Me._partyUserId = value
        End Set
    End Property

    Public Property fundSub() As String
        Get
            Return Me._fundSub
        End Get
        Set(ByVal value As String)
            Me._fundSub = value
        End Set
    End Property

    Public Property counterparty() As String
        Get
            Return Me._counterparty
        End Get
        Set(ByVal value As String)
            Me._counterparty = value
        End Set
    End Property

    Public Property counterpartyUserId() As String
        Get
            Return Me._counterpartyUserId
        End Get
        Set(ByVal value As String)
            Me._counterpartyUserId = value
        End Set
    End Property

    Public Property buySell() As BuySell
        Get
            Return Me._buySell
        End Get
        Set(ByVal value As BuySell)
            Me._buySell = value
        End Set
    End Property


    ''' <summary>
    ''' The value date is date-only like tradeDate, but it has no flag, so it is written on
    ''' every trade.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property valueDate() As Date
        Get
            Return Me._valueDate
        End Get
        Set(ByVal value As Date)
            Me._valueDate = value
        End Set
    End Property

    Public Property dealtCurrency() As String
        Get
            Return Me._dealtCurrency
        End Get
        Set(ByVal value As String)
            Me._dealtCurrency = value
        End Set
    End Property

    Public Property amount() As Decimal
        Get
            Return Me._amount
        End Get
        Set(ByVal value As Decimal)
            Me._amount = value
        End Set
    End Property

    Public Property contraAmount() As Decimal
        Get
            Return Me._contraAmount
        End Get
        Set(ByVal value As Decimal)
            Me._contraAmount = value
        End Set
    End Property

    ''' <summary>
    ''' The same convention governs every XmlIgnore'd Boolean below: renaming either the value
    ''' property or its flag breaks the pairing, and the value is then always written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property contraAmountSpecified() As Boolean
        Get
            Return Me._contraAmountSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._contraAmountSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' The far value date is date-only and optional; it is sent only together with a True
    ''' farValueDateSpecified.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property farValueDate() As Date
        Get
            Return Me._farValueDate
        End Get
        Set(ByVal value As Date)
            Me._farValueDate = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farValueDateSpecified() As Boolean
        Get
            Return Me._farValueDateSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._farValueDateSpecified = value
        End Set
    End Property


    Public Property farAmount() As Decimal
        Get
            Return Me._farAmount
        End Get
        Set(ByVal value As Decimal)
            Me._farAmount = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farAmountSpecified() As Boolean
        Get
            Return Me._farAmountSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._farAmountSpecified = value
        End Set
    End Property

    Public Property farContraAmount() As Decimal
        Get
            Return Me._farContraAmount
        End Get
        Set(ByVal value As Decimal)
            Me._farContraAmount = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farContraAmountSpecified() As Boolean
        Get
            Return Me._farContraAmountSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._farContraAmountSpecified = value
        End Set
    End Property

    Public Property interestAmount() As Decimal
        Get
            Return Me._interestAmount
        End Get
        Set(ByVal value As Decimal)
            Me._interestAmount = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property interestAmountSpecified() As Boolean
        Get
            Return Me._interestAmountSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._interestAmountSpecified = value
        End Set
    End Property

    Public Property daycountConvention() As DayCountConvention
        Get
            Return Me._daycountConvention
        End Get
        Set(ByVal value As DayCountConvention)
            Me._daycountConvention = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property daycountConventionSpecified() As Boolean
        Get
            Return Me._daycountConventionSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._daycountConventionSpecified = value
        End Set
    End Property


    ''' <summary>
    ''' A Decimal keeps the rate's exact digits through serialization, so a rate such as 1.23456
    ''' is written as 1.23456 with no binary rounding.
    ''' </summary>
    Public Property rate() As Decimal
        Get
            Return Me._rate
        End Get
        Set(ByVal value As Decimal)
            Me._rate = value
        End Set
    End Property

    Public Property farRate() As Decimal
        Get
            Return Me._farRate
        End Get
        Set(ByVal value As Decimal)
            Me._farRate = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farRateSpecified() As Boolean
        Get
            Return Me._farRateSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._farRateSpecified = value
        End Set
    End Property

    Public Property points() As Decimal
        Get
            Return Me._points
        End Get
        Set(ByVal value As Decimal)
            Me._points = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property pointsSpecified() As Boolean
        Get
            Return Me._pointsSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._pointsSpecified = value
        End Set
    End Property

    Public Property farPoints() As Decimal
        Get
            Return Me._farPoints
        End Get
        Set(ByVal value As Decimal)
            Me._farPoints = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farPointsSpecified() As Boolean
        Get
            Return Me._farPointsSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._farPointsSpecified = value
        End Set
    End Property

    Public Property tenor() As String
        Get
            Return Me._tenor
        End Get
        Set(ByVal value As String)
            Me._tenor = value
        End Set
    End Property

    Public Property farTenor() As String
        Get
            Return Me._farTenor
        End Get
        Set(ByVal value As String)
            Me._farTenor = value
        End Set
    End Property


    Public Property pricingMethod() As String
        Get
            Return Me._pricingMethod
        End Get
        Set(ByVal value As String)
            Me._pricingMethod = value
        End Set
    End Property

    Public Property status() As TradeStatus
        Get
            Return Me._status
        End Get
        Set(ByVal value As TradeStatus)
            Me._status = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property statusSpecified() As Boolean
        Get
            Return Me._statusSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._statusSpecified = value
        End Set
    End Property

    Public Property customerAggressor() As String
        Get
            Return Me._customerAggressor
        End Get
        Set(ByVal value As String)
            Me._customerAggressor = value
        End Set
    End Property


    Public Property pendingAction() As PendingAction
        Get
            Return Me._pendingAction
        End Get
        Set(ByVal value As PendingAction)
            Me._pendingAction = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property pendingActionSpecified() As Boolean
        Get
            Return Me._pendingActionSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._pendingActionSpecified = value
        End Set
    End Property

    Public Property howCreated() As TradeHowCreated
        Get
            Return Me._howCreated
        End Get
        Set(ByVal value As TradeHowCreated)
            Me._howCreated = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property howCreatedSpecified() As Boolean
        Get
            Return Me._howCreatedSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._howCreatedSpecified = value
        End Set
    End Property

    Public Property howCancelled() As TradeHowCancelled
        Get
            Return Me._howCancelled
        End Get
        Set(ByVal value As TradeHowCancelled)
            Me._howCancelled = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property howCancelledSpecified() As Boolean
        Get
            Return Me._howCancelledSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._howCancelledSpecified = value
        End Set
    End Property

    Public Property customerTradeId() As String
        Get
            Return Me._customerTradeId
        End Get
        Set(ByVal value As String)
            Me._customerTradeId = value
        End Set
    End Property

    Public Property bankTradeId() As String
        Get
            Return Me._bankTradeId
        End Get
        Set(ByVal value As String)
            Me._bankTradeId = value
        End Set
    End Property

    Public Property bankContactPhone() As String
        Get
            Return Me._bankContactPhone
        End Get
        Set(ByVal value As String)
            Me._bankContactPhone = value
        End Set
    End Property

    Public Property tradeInstructions() As String
        Get
            Return Me._tradeInstructions
        End Get
        Set(ByVal value As String)
            Me._tradeInstructions = value
        End Set
    End Property

    Public Property referenceRate() As Decimal
        Get
            Return Me._referenceRate
        End Get
        Set(ByVal value As Decimal)
            Me._referenceRate = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property referenceRateSpecified() As Boolean
        Get
            Return Me._referenceRateSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._referenceRateSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the raw Boolean even when the element was absent on read. Consult
    ''' isDefinedFieldsCompleteSpecified before relying on the value.
    ''' </summary>
    Public Property isDefinedFieldsComplete() As Boolean
        Get
            Return Me._isDefinedFieldsComplete
        End Get
        Set(ByVal value As Boolean)
            Me._isDefinedFieldsComplete = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property isDefinedFieldsCompleteSpecified() As Boolean
        Get
            Return Me._isDefinedFieldsCompleteSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._isDefinedFieldsCompleteSpecified = value
        End Set
    End Property

    Public Property treasuryState() As TreasuryState
        Get
            Return Me._treasuryState
        End Get
        Set(ByVal value As TreasuryState)
            Me._treasuryState = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property treasuryStateSpecified() As Boolean
        Get
            Return Me._treasuryStateSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._treasuryStateSpecified = value
        End Set
    End Property

    Public Property treasuryTenorCode() As TreasuryTenorCode
        Get
            Return Me._treasuryTenorCode
        End Get
        Set(ByVal value As TreasuryTenorCode)
            Me._treasuryTenorCode = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property treasuryTenorCodeSpecified() As Boolean
        Get
            Return Me._treasuryTenorCodeSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._treasuryTenorCodeSpecified = value
        End Set
    End Property

    Public Property accruedInterest() As Decimal
        Get
            Return Me._accruedInterest
        End Get
        Set(ByVal value As Decimal)
            Me._accruedInterest = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property accruedInterestSpecified() As Boolean
        Get
            Return Me._accruedInterestSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._accruedInterestSpecified = value
        End Set
    End Property

    Public Property cusip() As String
        Get
            Return Me._cusip
        End Get
        Set(ByVal value As String)
            Me._cusip = value
        End Set
    End Property


    ''' <summary>
    ''' Each Quote becomes its own repeated quote element. With three entries, three quote
    ''' elements appear in sequence inside the trade.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("quote")> _
    Public Property quote() As Quote()
        Get
            Return Me._quote
        End Get
        Set(ByVal value As Quote())
            Me._quote = value
        End Set
    End Property

    ''' <summary>
    ''' Defined fields repeat in the same flattened form, one definedField element per array
    ''' item.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("definedField")> _
    Public Property definedField() As DefinedField()
        Get
            Return Me._definedField
        End Get
        Set(ByVal value As DefinedField())
            Me._definedField = value
        End Set
    End Property

    ''' <summary>
    ''' Payments repeat as payment elements. Each of them can carry a nested
    ''' SettlementInstruction.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("payment")> _
    Public Property payment() As Payment()
        Get
            Return Me._payment
        End Get
        Set(ByVal value As Payment())
            Me._payment = value
        End Set
    End Property

    ''' <summary>
    ''' Missed opportunities repeat as missedOpp elements. As with the other arrays, Nothing and
    ''' a zero-length array give the same XML.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("missedOpp")> _
    Public Property missedOpp() As MissedOpp()
        Get
            Return Me._missedOpp
        End Get
        Set(ByVal value As MissedOpp())
            Me._missedOpp = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this key without also setting treasuryAnnouncementKeySpecified to True means the
    ''' key is never sent.
    ''' </summary>
    Public Property treasuryAnnouncementKey() As Long
        Get
            Return Me._treasuryAnnouncementKey
        End Get
        Set(ByVal value As Long)
            Me._treasuryAnnouncementKey = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property treasuryAnnouncementKeySpecified() As Boolean
        Get
            Return Me._treasuryAnnouncementKeySpecified
        End Get
        Set(ByVal value As Boolean)
            Me._treasuryAnnouncementKeySpecified = value
        End Set
    End Property


    Public Property positionId() As String
        Get
            Return Me._positionId
        End Get
        Set(ByVal value As String)
            Me._positionId = value
        End Set
    End Property

    Public Property positionType() As TradePositionType
        Get
            Return Me._positionType
        End Get
        Set(ByVal value As TradePositionType)
            Me._positionType = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property positionTypeSpecified() As Boolean
        Get
            Return Me._positionTypeSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._positionTypeSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' parentTradeId is stored as given. The class does not check that it names another trade
    ''' or that it differs from tradeId.
    ''' </summary>
    Public Property parentTradeId() As String
        Get
            Return Me._parentTradeId
        End Get
        Set(ByVal value As String)
            Me._parentTradeId = value
        End Set
    End Property
End Class
