Imports System.Xml.Serialization

''' <summary>
''' Carries the criteria for a trade summary request. Every value-type criterion is paired with a
''' Boolean ...Specified flag, so the criterion can be left out of the XML instead of being sent as
''' 0 or False. XmlSerializer writes an element such as minAmount only when its flag is True. When
''' it reads the element back, it sets the flag to True. String criteria need no flag, because a
''' Nothing string is simply not written.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/trades")> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class TradeSummaryFilter
    
    ''' <summary>
    ''' The two period fields have no Specified companion, so whatever they hold goes straight to
    ''' the serializer with no separate on/off switch.
    ''' </summary>
    Private summaryPeriodField As DatePeriod
    
    Private valueDatePeriodField As DatePeriod
    
    ''' <summary>
    ''' userID, tradeID, fundSub and counterparty are plain strings. A Nothing value produces no
    ''' element at all, while an empty string still produces an empty element. Clearing a criterion
    ''' therefore means setting it to Nothing, not to "".
    ''' </summary>
    Private userIDField As String
    
    Private tradeIDField As String
    
    Private fundSubField As String
    
    Private counterpartyField As String
    
    ''' <summary>
    ''' Holds the lower amount bound, which is sent only while minAmountFieldSpecified is True.
    ''' Example: to send a lower bound of 1000000 and no upper bound, set minAmount = 1000000 and
    ''' minAmountSpecified = True, and leave maxAmountSpecified False. Only the minAmount element is
    ''' written, and the 0 held in maxAmountField never reaches the service.
    ''' </summary>
    Private minAmountField As Decimal
    
    ''' <summary>
    ''' The value and its flag are independent. Assigning minAmount does not touch this flag, so a
    ''' bound assigned on its own is silently dropped from the request.
    ''' </summary>
    Private minAmountFieldSpecified As Boolean
    
    ''' <summary>
    ''' Upper counterpart of minAmountField, with the same pairing rule against
    ''' maxAmountFieldSpecified. Nothing here checks that the upper bound is at least the lower
    ''' bound.
    ''' </summary>
    Private maxAmountField As Decimal
    
    Private maxAmountFieldSpecified As Boolean
    
    ''' <summary>
    ''' baseCurrency and termCurrency are free strings. No format or length is enforced on this
    ''' side, so whatever text is assigned is what gets written.
    ''' </summary>
    Private baseCurrencyField As String
    
    Private termCurrencyField As String
    
    ''' <summary>
    ''' Rate bounds follow the same scheme as the amount bounds. With minRate = 1.25 and
    ''' minRateSpecified = True, but maxRateSpecified left False, only minRate is written.
    ''' </summary>
    Private minRateField As Decimal
    
    Private minRateFieldSpecified As Boolean
    
    Private maxRateField As Decimal
    
    Private maxRateFieldSpecified As Boolean
    
    ''' <summary>
    ''' The state criterion is withheld until treasuryStateFieldSpecified is True. This lets the
    ''' request distinguish "no state filter" from a filter on the type's default value, which is
    ''' what the field holds before any assignment.
    ''' </summary>
    Private treasuryStateField As TreasuryState
    
    Private treasuryStateFieldSpecified As Boolean
    
    ''' <summary>
    ''' Same withholding rule as treasuryStateField, controlled by treasuryTenorCodeFieldSpecified.
    ''' </summary>
    Private treasuryTenorCodeField As TreasuryTenorCode
    
    Private treasuryTenorCodeFieldSpecified As Boolean
    
    ''' <summary>
    ''' The get... and isHedgeRequest members below form a block of tri-state switches. Each Boolean
    ''' plus its flag gives three outcomes on the wire: element omitted when the flag is False,
    ''' written as false, or written as true. Setting only the Boolean to True, without the flag,
    ''' sends nothing.
    ''' </summary>
    Private getIncompleteDefinedFieldsField As Boolean
    
    Private getIncompleteDefinedFieldsFieldSpecified As Boolean
    
    ''' <summary>
    ''' Tri-state switch, serialized under the element name getUnfinalizedSIs exactly as spelled.
    ''' </summary>
    Private getUnfinalizedSIsField As Boolean
    
    Private getUnfinalizedSIsFieldSpecified As Boolean
    
    ''' <summary>
    ''' Tri-state switch. Its element appears only while getQuotesFieldSpecified is True.
    ''' </summary>
    Private getQuotesField As Boolean
    
    Private getQuotesFieldSpecified As Boolean
    
    ''' <summary>
    ''' Tri-state switch, independent of getIncompleteDefinedFields. Both can be specified in one
    ''' request and are written separately.
    ''' </summary>
    Private getDefinedFieldsField As Boolean
    
    Private getDefinedFieldsFieldSpecified As Boolean
    
    ''' <summary>
    ''' Tri-state switch, paired with getPaymentsFieldSpecified.
    ''' </summary>
    Private getPaymentsField As Boolean
    
    Private getPaymentsFieldSpecified As Boolean
    
    ''' <summary>
    ''' Tri-state switch, paired with getMissedOppsFieldSpecified.
    ''' </summary>
    Private getMissedOppsField As Boolean
    
    Private getMissedOppsFieldSpecified As Boolean
    
    ''' <summary>
    ''' Tri-state flag. Unlike the get... switches, its name marks the request kind rather than
    ''' extra data to return, but it is serialized the same way.
    ''' </summary>
    Private isHedgeRequestField As Boolean
    
    Private isHedgeRequestFieldSpecified As Boolean
    
    ''' <summary>
    ''' Get and Set simply store and return the field, with no validation or copying, so the caller
    ''' and this object share any object assigned here.
    ''' </summary>
    Public Property summaryPeriod() As DatePeriod
        Get
            Return Me.summaryPeriodField
        End Get
        Set
            ' These Set blocks declare no parameter and use Visual Basic's implicit value
            ' parameter. They behave the same as the explicit ByVal form used by the classes
            ' further down.
            Me.summaryPeriodField = value
        End Set
    End Property
    
    Public Property valueDatePeriod() As DatePeriod
        Get
            Return Me.valueDatePeriodField
        End Get
        Set
            Me.valueDatePeriodField = value
        End Set
    End Property
    
    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set
            Me.userIDField = value
        End Set
    End Property
    
    Public Property tradeID() As String
        Get
            Return Me.tradeIDField
        End Get
        Set
            Me.tradeIDField = value
        End Set
    End Property
    
    Public Property fundSub() As String
        Get
            Return Me.fundSubField
        End Get
        Set
            Me.fundSubField = value
        End Set
    End Property
    
    Public Property counterparty() As String
        Get
            Return Me.counterpartyField
        End Get
        Set
            Me.counterpartyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Assigning this property does not set minAmountSpecified. Callers must set both for the bound
    ''' to be sent.
    ''' </summary>
    Public Property minAmount() As Decimal
        Get
            Return Me.minAmountField
        End Get
        Set
            Me.minAmountField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag itself off the wire, but XmlSerializer still finds it by name as
    ''' minAmount plus "Specified". Renaming either property breaks the pairing, and minAmount would
    ''' then be written on every request, including its 0 default.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property minAmountSpecified() As Boolean
        Get
            Return Me.minAmountFieldSpecified
        End Get
        Set
            Me.minAmountFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' Must be paired with maxAmountSpecified = True to be sent.
    ''' </summary>
    Public Property maxAmount() As Decimal
        Get
            Return Me.maxAmountField
        End Get
        Set
            Me.maxAmountField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same name-based pairing as minAmountSpecified. The name must stay maxAmount plus
    ''' "Specified".
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property maxAmountSpecified() As Boolean
        Get
            Return Me.maxAmountFieldSpecified
        End Get
        Set
            Me.maxAmountFieldSpecified = value
        End Set
    End Property
    
    Public Property baseCurrency() As String
        Get
            Return Me.baseCurrencyField
        End Get
        Set
            Me.baseCurrencyField = value
        End Set
    End Property
    
    Public Property termCurrency() As String
        Get
            Return Me.termCurrencyField
        End Get
        Set
            Me.termCurrencyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Sent only when minRateSpecified is True, because the Decimal default of 0 cannot mean
    ''' "absent".
    ''' </summary>
    Public Property minRate() As Decimal
        Get
            Return Me.minRateField
        End Get
        Set
            Me.minRateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Name-based companion of minRate. It is not written itself.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property minRateSpecified() As Boolean
        Get
            Return Me.minRateFieldSpecified
        End Get
        Set
            Me.minRateFieldSpecified = value
        End Set
    End Property
    
    Public Property maxRate() As Decimal
        Get
            Return Me.maxRateField
        End Get
        Set
            Me.maxRateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Name-based companion of maxRate. After a read, it is True exactly when a maxRate element was
    ''' present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property maxRateSpecified() As Boolean
        Get
            Return Me.maxRateFieldSpecified
        End Get
        Set
            Me.maxRateFieldSpecified = value
        End Set
    End Property
    
    Public Property treasuryState() As TreasuryState
        Get
            Return Me.treasuryStateField
        End Get
        Set
            Me.treasuryStateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Controls whether treasuryState is written. On a read, it reports whether the element was
    ''' present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property treasuryStateSpecified() As Boolean
        Get
            Return Me.treasuryStateFieldSpecified
        End Get
        Set
            Me.treasuryStateFieldSpecified = value
        End Set
    End Property
    
    Public Property treasuryTenorCode() As TreasuryTenorCode
        Get
            Return Me.treasuryTenorCodeField
        End Get
        Set
            Me.treasuryTenorCodeField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Controls whether treasuryTenorCode is written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property treasuryTenorCodeSpecified() As Boolean
        Get
            Return Me.treasuryTenorCodeFieldSpecified
        End Get
        Set
            Me.treasuryTenorCodeFieldSpecified = value
        End Set
    End Property
    
    Public Property getIncompleteDefinedFields() As Boolean
        Get
            Return Me.getIncompleteDefinedFieldsField
        End Get
        Set
            Me.getIncompleteDefinedFieldsField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Without this flag set, getIncompleteDefinedFields is never sent, whatever its value.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property getIncompleteDefinedFieldsSpecified() As Boolean
        Get
            Return Me.getIncompleteDefinedFieldsFieldSpecified
        End Get
        Set
            Me.getIncompleteDefinedFieldsFieldSpecified = value
        End Set
    End Property
    
    Public Property getUnfinalizedSIs() As Boolean
        Get
            Return Me.getUnfinalizedSIsField
        End Get
        Set
            Me.getUnfinalizedSIsField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property getUnfinalizedSIsSpecified() As Boolean
        Get
            Return Me.getUnfinalizedSIsFieldSpecified
        End Get
        Set
            Me.getUnfinalizedSIsFieldSpecified = value
        End Set
    End Property
    
    Public Property getQuotes() As Boolean
        Get
            Return Me.getQuotesField
        End Get
        Set
            Me.getQuotesField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Pairs with getQuotes, which makes getQuotes able to send an explicit false.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property getQuotesSpecified() As Boolean
        Get
            Return Me.getQuotesFieldSpecified
        End Get
        Set
            Me.getQuotesFieldSpecified = value
        End Set
    End Property
    
    Public Property getDefinedFields() As Boolean
        Get
            Return Me.getDefinedFieldsField
        End Get
        Set
            Me.getDefinedFieldsField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property getDefinedFieldsSpecified() As Boolean
        Get
            Return Me.getDefinedFieldsFieldSpecified
        End Get
        Set
            Me.getDefinedFieldsFieldSpecified = value
        End Set
    End Property
    
    Public Property getPayments() As Boolean
        Get
            Return Me.getPaymentsField
        End Get
        Set
            Me.getPaymentsField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property getPaymentsSpecified() As Boolean
        Get
            Return Me.getPaymentsFieldSpecified
        End Get
        Set
            Me.getPaymentsFieldSpecified = value
        End Set
    End Property
    
    Public Property getMissedOpps() As Boolean
        Get
            Return Me.getMissedOppsField
        End Get
        Set
            Me.getMissedOppsField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property getMissedOppsSpecified() As Boolean
        Get
            Return Me.getMissedOppsFieldSpecified
        End Get
        Set
            Me.getMissedOppsFieldSpecified = value
        End Set
    End Property
    
    Public Property isHedgeRequest() As Boolean
        Get
            Return Me.isHedgeRequestField
        End Get
        Set
            Me.isHedgeRequestField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Last tri-state pair in the filter, the same pattern as the get... switches.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property isHedgeRequestSpecified() As Boolean
        Get
            Return Me.isHedgeRequestFieldSpecified
        End Get
        Set
            Me.isHedgeRequestFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Snapshot of one margin account's balances. The Decimal members have no Specified flags, so they
''' are always written. On a read, a missing element leaves them at 0, which cannot be told apart
''' from a real zero balance or ratio. Positions arrive as a flat list of repeated position
''' elements.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class BalanceInformation
    ''' <summary>
    ''' accountID, partyID and homeCurrency are strings. When Nothing, they produce no element.
    ''' </summary>
    Private accountIDField As String

    Private partyIDField As String

    Private homeCurrencyField As String

    ''' <summary>
    ''' Always serialized, because there is no accountStatusSpecified companion.
    ''' </summary>
    Private accountStatusField As MarginAccountStatus

    ''' <summary>
    ''' openingCashDeposit, accountBalance and accountEquityRatio are stored exactly as received.
    ''' Nothing here derives one from another or from the positions.
    ''' </summary>
    Private openingCashDepositField As Decimal

    Private accountBalanceField As Decimal

    Private accountEquityRatioField As Decimal

    ''' <summary>
    ''' Holds the account's positions. It stays Nothing until assigned or filled by deserialization.
    ''' </summary>
    Private positionField() As Position

    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set(ByVal value As String)
            Me.accountIDField = value
        End Set
    End Property

    Public Property partyID() As String
        Get
            Return Me.partyIDField
        End Get
        Set(ByVal value As String)
            Me.partyIDField = value
        End Set
    End Property

    Public Property homeCurrency() As String
        Get
            Return Me.homeCurrencyField
        End Get
        Set(ByVal value As String)
            Me.homeCurrencyField = value
        End Set
    End Property

    Public Property accountStatus() As MarginAccountStatus
        Get
            Return Me.accountStatusField
        End Get
        Set(ByVal value As MarginAccountStatus)
            Me.accountStatusField = value
        End Set
    End Property

    Public Property openingCashDeposit() As Decimal
        Get
            Return Me.openingCashDepositField
        End Get
        Set(ByVal value As Decimal)
            Me.openingCashDepositField = value
        End Set
    End Property

    Public Property accountBalance() As Decimal
        Get
            Return Me.accountBalanceField
        End Get
        Set(ByVal value As Decimal)
            Me.accountBalanceField = value
        End Set
    End Property

    Public Property accountEquityRatio() As Decimal
        Get
            Return Me.accountEquityRatioField
        End Get
        Set(ByVal value As Decimal)
            Me.accountEquityRatioField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement on an array makes the entries repeated sibling position elements with no wrapping
    ''' element. Example: three positions are written as three position elements directly inside the
    ''' balance element. A Nothing array and an empty array both produce no elements, so a reader
    ''' cannot tell them apart and should allow for Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("position")> _
    Public Property position() As Position()
        Get
            Return Me.positionField
        End Get
        Set(ByVal value As Position())
            Me.positionField = value
        End Set
    End Property
End Class

''' <summary>
''' Links one user identifier to one account identifier. Either string left as Nothing is omitted
''' from the XML.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class UserAccount
    Private userIDField As String

    Private accountIDField As String

    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set(ByVal value As String)
            Me.userIDField = value
        End Set
    End Property

    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set(ByVal value As String)
            Me.accountIDField = value
        End Set
    End Property
End Class

''' <summary>
''' One resolution rule for a margin group: a threshold type, a numeric level and a decimal
''' threshold. All three are value types without Specified flags, so each is always written, even
''' when left at its default of 0.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/retail")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class ResolutionThreshold
    Private thresholdTypeField As ResolutionThresholdThresholdType

    ''' <summary>
    ''' An Integer level that is always sent. An unset instance sends level 0.
    ''' </summary>
    Private thresholdLevelField As Integer

    ''' <summary>
    ''' Written as given. Nothing here checks its range or sign.
    ''' </summary>
    Private thresholdField As Decimal

    Public Property thresholdType() As ResolutionThresholdThresholdType
        Get
            Return Me.thresholdTypeField
        End Get
        Set(ByVal value As ResolutionThresholdThresholdType)
            Me.thresholdTypeField = value
        End Set
    End Property

    Public Property thresholdLevel() As Integer
        Get
            Return Me.thresholdLevelField
        End Get
        Set(ByVal value As Integer)
            Me.thresholdLevelField = value
        End Set
    End Property

    Public Property threshold() As Decimal
        Get
            Return Me.thresholdField
        End Get
        Set(ByVal value As Decimal)
            Me.thresholdField = value
        End Set
    End Property
End Class

''' <summary>
''' One alert rule for a margin group: an AccountFieldType, a level and optional lower and upper
''' bounds. Example: with lowerBound = 0.5 and lowerBoundSpecified = True, but upperBoundSpecified
''' left False, only the lowerBound element is written, giving a one-sided bound.
''' </summary>
<System.Serializable()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/retail")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Class AlertThreshold
    ''' <summary>
    ''' The field name ends in FieldField because the property it backs is itself called
    ''' accountField. The property name, not this field, sets the element name.
    ''' </summary>
    Private accountFieldField As AccountFieldType

    ''' <summary>
    ''' Always written, like ResolutionThreshold's level.
    ''' </summary>
    Private thresholdLevelField As Integer

    ''' <summary>
    ''' Sent only when lowerBoundFieldSpecified is True.
    ''' </summary>
    Private lowerBoundField As Decimal

    Private lowerBoundFieldSpecified As Boolean

    ''' <summary>
    ''' Sent only when upperBoundFieldSpecified is True. No check ensures it exceeds lowerBound.
    ''' </summary>
    Private upperBoundField As Decimal

    Private upperBoundFieldSpecified As Boolean

    Public Property accountField() As AccountFieldType
        Get
            Return Me.accountFieldField
        End Get
        Set(ByVal value As AccountFieldType)
            Me.accountFieldField = value
        End Set
    End Property

    Public Property thresholdLevel() As Integer
        Get
            Return Me.thresholdLevelField
        End Get
        Set(ByVal value As Integer)
            Me.thresholdLevelField = value
        End Set
    End Property

    Public Property lowerBound() As Decimal
        Get
            Return Me.lowerBoundField
        End Get
        Set(ByVal value As Decimal)
            Me.lowerBoundField = value
        End Set
    End Property

    ''' <summary>
    ''' Name-based companion of lowerBound for XmlSerializer. It is ignored as an element of its
    ''' own.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property lowerBoundSpecified() As Boolean
        Get
            Return Me.lowerBoundFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.lowerBoundFieldSpecified = value
        End Set
    End Property

    Public Property upperBound() As Decimal
        Get
            Return Me.upperBoundField
        End Get
        Set(ByVal value As Decimal)
            Me.upperBoundField = value
        End Set
    End Property

    ''' <summary>
    ''' Name-based companion of upperBound. After a read, it is False when the service sent no upper
    ''' bound.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property upperBoundSpecified() As Boolean
        Get
            Return Me.upperBoundFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.upperBoundFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Account settings: identity, status, currency and mode strings, an optional enabled and
''' commissions switch, and a nested margin group. The two position limits are kept as strings
''' because they are typed as XML integer. This keeps any value the schema allows intact, but
''' callers must parse them before using them as numbers.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/retail")> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class AccountDetails
    Private accountIDField As String

    Private partyIDField As String

    ''' <summary>
    ''' Sent only when enabledFieldSpecified is True. After a read, check enabledSpecified before
    ''' trusting a False here.
    ''' </summary>
    Private enabledField As Boolean

    Private enabledFieldSpecified As Boolean

    Private homeCurrencyField As String

    ''' <summary>
    ''' tradingMode, accountType and otherOwners are free strings with no fixed set of values
    ''' enforced by this class.
    ''' </summary>
    Private tradingModeField As String

    Private accountTypeField As String

    Private otherOwnersField As String

    Private emailField As String

    ''' <summary>
    ''' The nested margin group. When Nothing, no marginGroup element is written.
    ''' </summary>
    Private marginGroupField As AccountDetailsMarginGroup

    ''' <summary>
    ''' Optional like enabledField, controlled by commissionsEnabledFieldSpecified.
    ''' </summary>
    Private commissionsEnabledField As Boolean

    Private commissionsEnabledFieldSpecified As Boolean

    ''' <summary>
    ''' The two max-positions limits are strings carrying XML integer values, and a Nothing string
    ''' omits the element.
    ''' </summary>
    Private maxPositionsWarningField As String

    Private maxPositionsAbsoluteField As String

    Private commissionGrNameField As String

    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set(ByVal value As String)
            Me.accountIDField = value
        End Set
    End Property

    Public Property partyID() As String
        Get
            Return Me.partyIDField
        End Get
        Set(ByVal value As String)
            Me.partyIDField = value
        End Set
    End Property

    Public Property enabled() As Boolean
        Get
            Return Me.enabledField
        End Get
        Set(ByVal value As Boolean)
            Me.enabledField = value
        End Set
    End Property

    ''' <summary>
    ''' Pairs with enabled by name. Without it set, enabled is never written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property enabledSpecified() As Boolean
        Get
            Return Me.enabledFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.enabledFieldSpecified = value
        End Set
    End Property

    Public Property homeCurrency() As String
        Get
            Return Me.homeCurrencyField
        End Get
        Set(ByVal value As String)
            Me.homeCurrencyField = value
        End Set
    End Property

    Public Property tradingMode() As String
        Get
            Return Me.tradingModeField
        End Get
        Set(ByVal value As String)
            Me.tradingModeField = value
        End Set
    End Property

    Public Property accountType() As String
        Get
            Return Me.accountTypeField
        End Get
        Set(ByVal value As String)
            Me.accountTypeField = value
        End Set
    End Property

    Public Property otherOwners() As String
        Get
            Return Me.otherOwnersField
        End Get
        Set(ByVal value As String)
            Me.otherOwnersField = value
        End Set
    End Property

    Public Property email() As String
        Get
            Return Me.emailField
        End Get
        Set(ByVal value As String)
            Me.emailField = value
        End Set
    End Property

    Public Property marginGroup() As AccountDetailsMarginGroup
        Get
            Return Me.marginGroupField
        End Get
        Set(ByVal value As AccountDetailsMarginGroup)
            Me.marginGroupField = value
        End Set
    End Property

    Public Property commissionsEnabled() As Boolean
        Get
            Return Me.commissionsEnabledField
        End Get
        Set(ByVal value As Boolean)
            Me.commissionsEnabledField = value
        End Set
    End Property

    ''' <summary>
    ''' Pairs with commissionsEnabled by name.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property commissionsEnabledSpecified() As Boolean
        Get
            Return Me.commissionsEnabledFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.commissionsEnabledFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' DataType integer maps the element to xs:integer while keeping a String property. Example: a
    ''' value of "250" is written as 250 and read back as the text "250", not as a number.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Property maxPositionsWarning() As String
        Get
            Return Me.maxPositionsWarningField
        End Get
        Set(ByVal value As String)
            Me.maxPositionsWarningField = value
        End Set
    End Property

    ''' <summary>
    ''' Same string-for-integer mapping as maxPositionsWarning.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public Property maxPositionsAbsolute() As String
        Get
            Return Me.maxPositionsAbsoluteField
        End Get
        Set(ByVal value As String)
            Me.maxPositionsAbsoluteField = value
        End Set
    End Property

    Public Property commissionGrName() As String
        Get
            Return Me.commissionGrNameField
        End Get
        Set(ByVal value As String)
            Me.commissionGrNameField = value
        End Set
    End Property
End Class

''' <summary>
''' Margin settings nested inside AccountDetails. AnonymousType means the schema defines this type
''' inline under the marginGroup element rather than as a named type. defaultMarginRate is always
''' written. The three arrays each serialize as flat repeated elements.
''' </summary>
<System.Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/retail")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class AccountDetailsMarginGroup
    ''' <summary>
    ''' Group identifier string. It is omitted when Nothing.
    ''' </summary>
    Private groupIdField As String

    ''' <summary>
    ''' Always sent, because there is no Specified flag, so an unset group sends 0.
    ''' </summary>
    Private defaultMarginRateField As Decimal

    ''' <summary>
    ''' Per-entry rates held alongside the default rate. No lookup or fallback between them happens
    ''' here.
    ''' </summary>
    Private marginRateField() As MarginRate

    Private alertThresholdField() As AlertThreshold

    Private resolutionThresholdField() As ResolutionThreshold

    Public Property groupId() As String
        Get
            Return Me.groupIdField
        End Get
        Set(ByVal value As String)
            Me.groupIdField = value
        End Set
    End Property

    Public Property defaultMarginRate() As Decimal
        Get
            Return Me.defaultMarginRateField
        End Get
        Set(ByVal value As Decimal)
            Me.defaultMarginRateField = value
        End Set
    End Property

    ''' <summary>
    ''' Entries are written as repeated marginRate elements with no wrapper. Nothing and empty
    ''' arrays both write nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("marginRate")> _
    Public Property marginRate() As MarginRate()
        Get
            Return Me.marginRateField
        End Get
        Set(ByVal value As MarginRate())
            Me.marginRateField = value
        End Set
    End Property

    ''' <summary>
    ''' Repeated alertThreshold elements, each an AlertThreshold with its own optional bounds.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("alertThreshold")> _
    Public Property alertThreshold() As AlertThreshold()
        Get
            Return Me.alertThresholdField
        End Get
        Set(ByVal value As AlertThreshold())
            Me.alertThresholdField = value
        End Set
    End Property

    ''' <summary>
    ''' Repeated resolutionThreshold elements, each always carrying all three ResolutionThreshold
    ''' values.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("resolutionThreshold")> _
    Public Property resolutionThreshold() As ResolutionThreshold()
        Get
            Return Me.resolutionThresholdField
        End Get
        Set(ByVal value As ResolutionThreshold())
            Me.resolutionThresholdField = value
        End Set
    End Property
End Class

''' <summary>
''' Contact and notification settings for one user. notificationEnabled is optional through its
''' Specified flag, and the remaining members are strings that are omitted when Nothing.
''' </summary>
<System.Serializable()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/retail")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Class UserDetails
    Private userIDField As String

    Private partyIDField As String

    Private nameField As String

    Private addressField As String

    Private phoneField As String

    ''' <summary>
    ''' Written only when notificationEnabledFieldSpecified is True, which lets an update leave the
    ''' setting out rather than force it to False.
    ''' </summary>
    Private notificationEnabledField As Boolean

    Private notificationEnabledFieldSpecified As Boolean

    ''' <summary>
    ''' notificationEmail and notificationSmsNo are stored as given. Nothing checks them against
    ''' notificationEnabled or their format.
    ''' </summary>
    Private notificationEmailField As String

    Private notificationSmsNoField As String

    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set(ByVal value As String)
            Me.userIDField = value
        End Set
    End Property

    Public Property partyID() As String
        Get
            Return Me.partyIDField
        End Get
        Set(ByVal value As String)
            Me.partyIDField = value
        End Set
    End Property

    Public Property name() As String
        Get
            Return Me.nameField
        End Get
        Set(ByVal value As String)
            Me.nameField = value
        End Set
    End Property

    Public Property address() As String
        Get
            Return Me.addressField
        End Get
        Set(ByVal value As String)
            Me.addressField = value
        End Set
    End Property

    Public Property phone() As String
        Get
            Return Me.phoneField
        End Get
        Set(ByVal value As String)
            Me.phoneField = value
        End Set
    End Property

    Public Property notificationEnabled() As Boolean
        Get
            Return Me.notificationEnabledField
        End Get
        Set(ByVal value As Boolean)
            Me.notificationEnabledField = value
        End Set
    End Property

    ''' <summary>
    ''' Name-based companion of notificationEnabled. It is not an element itself.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property notificationEnabledSpecified() As Boolean
        Get
            Return Me.notificationEnabledFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.notificationEnabledFieldSpecified = value
        End Set
    End Property

    Public Property notificationEmail() As String
        Get
            Return Me.notificationEmailField
        End Get
        Set(ByVal value As String)
            Me.notificationEmailField = value
        End Set
    End Property

    Public Property notificationSmsNo() As String
        Get
            Return Me.notificationSmsNoField
        End Get
        Set(ByVal value As String)
            Me.notificationSmsNoField = value
        End Set
    End Property
End Class

''' <summary>
''' Wraps a single trade identifier so that RebookTrades.tradeIds can serialize each one as its own
''' element with a tradeId child.
''' </summary>
<System.Serializable()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:= _
    "http://currenex.com/webservice/cancelrebook")> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Class RebookTradeId
    ''' <summary>
    ''' A Nothing value leaves the wrapping element with no tradeId child.
    ''' </summary>
    Private tradeIdField As String

    Public Property tradeId() As String
        Get
            Return Me.tradeIdField
        End Get
        Set(ByVal value As String)
            Me.tradeIdField = value
        End Set
    End Property
End Class

''' <summary>
''' A rebook request: the taker's currencies and side, a value date, the maker party, the trades
''' concerned and a sub-fund. Its value-type members have no Specified flags, so takerBuySell,
''' isBaseSpecified1 and valueDate are always sent, even when never assigned.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:= _
    "http://currenex.com/webservice/cancelrebook")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Class RebookTrades
    Private takerDealtCurrencyField As String

    Private takerContraCurrencyField As String

    ''' <summary>
    ''' Always serialized. An unassigned instance sends the BuySell type's default value.
    ''' </summary>
    Private takerBuySellField As BuySell

    ''' <summary>
    ''' An ordinary data field, even though its element name ends in "Specified". It is always
    ''' written rather than acting as a switch for another member.
    ''' </summary>
    Private isBaseSpecified1Field As Boolean

    ''' <summary>
    ''' Always written. Unless assigned, it holds Date.MinValue, whose date is what gets sent.
    ''' </summary>
    Private valueDateField As Date

    Private makerPartyIdField As String

    ''' <summary>
    ''' The trades to rebook. A Nothing array sends no tradeIds elements at all.
    ''' </summary>
    Private tradeIdsField() As RebookTradeId

    Private subFundField As String

    Public Property takerDealtCurrency() As String
        Get
            Return Me.takerDealtCurrencyField
        End Get
        Set(ByVal value As String)
            Me.takerDealtCurrencyField = value
        End Set
    End Property

    Public Property takerContraCurrency() As String
        Get
            Return Me.takerContraCurrencyField
        End Get
        Set(ByVal value As String)
            Me.takerContraCurrencyField = value
        End Set
    End Property

    Public Property takerBuySell() As BuySell
        Get
            Return Me.takerBuySellField
        End Get
        Set(ByVal value As BuySell)
            Me.takerBuySellField = value
        End Set
    End Property

    ''' <summary>
    ''' The property carries a trailing 1, while XmlElement keeps the element named isBaseSpecified,
    ''' so the wire name and the member name differ. Changing the attribute text changes the element
    ''' the service sees.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("isBaseSpecified")> _
    Public Property isBaseSpecified1() As Boolean
        Get
            Return Me.isBaseSpecified1Field
        End Get
        Set(ByVal value As Boolean)
            Me.isBaseSpecified1Field = value
        End Set
    End Property

    ''' <summary>
    ''' DataType date writes only the date part. A value carrying a time of day is written as its
    ''' date alone and reads back at midnight.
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

    Public Property makerPartyId() As String
        Get
            Return Me.makerPartyIdField
        End Get
        Set(ByVal value As String)
            Me.makerPartyIdField = value
        End Set
    End Property

    ''' <summary>
    ''' Each array entry becomes a sibling tradeIds element with no wrapper. Example: two IDs
    ''' produce two tradeIds elements, each holding one tradeId.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("tradeIds")> _
    Public Property tradeIds() As RebookTradeId()
        Get
            Return Me.tradeIdsField
        End Get
        Set(ByVal value As RebookTradeId())
            Me.tradeIdsField = value
        End Set
    End Property

    Public Property subFund() As String
        Get
            Return Me.subFundField
        End Get
        Set(ByVal value As String)
            Me.subFundField = value
        End Set
    End Property
End Class

''' <summary>
''' One liquidity provider's part in a missed opportunity: bank and bank user identity, two Boolean
''' states and a priority. The Booleans and the Integer are always written. bankUserFirstName is the
''' only member sent as an explicit nil when Nothing, while the other strings are simply omitted.
''' </summary>
<System.Serializable()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:= _
    "http://currenex.com/webservice/activity")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Class MissedOppActivity
    Private bankIdField As String

    Private bankNameField As String

    Private bankUserIdField As String

    Private bankUserFirstNameField As String

    Private bankUserLastNameField As String

    ''' <summary>
    ''' Always sent. An unassigned instance reports False.
    ''' </summary>
    Private tradingField As Boolean

    ''' <summary>
    ''' Integer priority that is always serialized. No ordering of entries by this value happens in
    ''' this class.
    ''' </summary>
    Private bankUserPriorityField As Integer

    ''' <summary>
    ''' Always sent, like tradingField.
    ''' </summary>
    Private sentField As Boolean

    Public Property bankId() As String
        Get
            Return Me.bankIdField
        End Get
        Set(ByVal value As String)
            Me.bankIdField = value
        End Set
    End Property

    Public Property bankName() As String
        Get
            Return Me.bankNameField
        End Get
        Set(ByVal value As String)
            Me.bankNameField = value
        End Set
    End Property

    Public Property bankUserId() As String
        Get
            Return Me.bankUserIdField
        End Get
        Set(ByVal value As String)
            Me.bankUserIdField = value
        End Set
    End Property

    ''' <summary>
    ''' IsNullable makes a Nothing first name appear as an element marked xsi:nil instead of being
    ''' left out, while a Nothing last name is left out entirely.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
    Public Property bankUserFirstName() As String
        Get
            Return Me.bankUserFirstNameField
        End Get
        Set(ByVal value As String)
            Me.bankUserFirstNameField = value
        End Set
    End Property

    Public Property bankUserLastName() As String
        Get
            Return Me.bankUserLastNameField
        End Get
        Set(ByVal value As String)
            Me.bankUserLastNameField = value
        End Set
    End Property

    Public Property trading() As Boolean
        Get
            Return Me.tradingField
        End Get
        Set(ByVal value As Boolean)
            Me.tradingField = value
        End Set
    End Property

    Public Property bankUserPriority() As Integer
        Get
            Return Me.bankUserPriorityField
        End Get
        Set(ByVal value As Integer)
            Me.bankUserPriorityField = value
        End Set
    End Property

    Public Property sent() As Boolean
        Get
            Return Me.sentField
        End Get
        Set(ByVal value As Boolean)
            Me.sentField = value
        End Set
    End Property
End Class

''' <summary>
''' One trade with its missed-opportunity entries. Identifiers, currencies, action and amount are
''' carried as strings. The trade time is a nullable Date, so a missing time stays Nothing rather
''' than becoming Date.MinValue. Each related provider entry is a MissedOppActivity in a flat
''' repeated list.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:= _
    "http://currenex.com/webservice/activity")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Class MissedOppTradeActivity
    ''' <summary>
    ''' makerId is nillable, so Nothing is sent as an xsi:nil element.
    ''' </summary>
    Private makerIdField As String

    Private takerIdField As String

    Private tradeIdField As String

    Private tradeTypeCodeField As String

    Private actionField As String

    Private baseCurrencyCodeField As String

    Private termsCurrencyCodeField As String

    ''' <summary>
    ''' The trade date is kept as raw text, next to a typed tradeDateTime. The two are stored
    ''' separately, and nothing here keeps them consistent.
    ''' </summary>
    Private tradeDateField As String

    ''' <summary>
    ''' Nullable, so "no time" is Nothing rather than a sentinel date.
    ''' </summary>
    Private tradeDateTimeField As System.Nullable(Of Date)

    ''' <summary>
    ''' The amount is held as text, so no decimal parsing or rounding occurs in this class.
    ''' </summary>
    Private usdEnteredAmountField As String

    Private missedOppsField() As MissedOppActivity

    ''' <summary>
    ''' A Nothing maker is written as an explicit nil element, unlike takerId, which is omitted when
    ''' Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
    Public Property makerId() As String
        Get
            Return Me.makerIdField
        End Get
        Set(ByVal value As String)
            Me.makerIdField = value
        End Set
    End Property

    Public Property takerId() As String
        Get
            Return Me.takerIdField
        End Get
        Set(ByVal value As String)
            Me.takerIdField = value
        End Set
    End Property

    Public Property tradeId() As String
        Get
            Return Me.tradeIdField
        End Get
        Set(ByVal value As String)
            Me.tradeIdField = value
        End Set
    End Property

    Public Property tradeTypeCode() As String
        Get
            Return Me.tradeTypeCodeField
        End Get
        Set(ByVal value As String)
            Me.tradeTypeCodeField = value
        End Set
    End Property

    Public Property action() As String
        Get
            Return Me.actionField
        End Get
        Set(ByVal value As String)
            Me.actionField = value
        End Set
    End Property

    Public Property baseCurrencyCode() As String
        Get
            Return Me.baseCurrencyCodeField
        End Get
        Set(ByVal value As String)
            Me.baseCurrencyCodeField = value
        End Set
    End Property

    Public Property termsCurrencyCode() As String
        Get
            Return Me.termsCurrencyCodeField
        End Get
        Set(ByVal value As String)
            Me.termsCurrencyCodeField = value
        End Set
    End Property

    ''' <summary>
    ''' Nillable text date. Nothing is written as xsi:nil, and an empty string as an empty element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
    Public Property tradeDate() As String
        Get
            Return Me.tradeDateField
        End Get
        Set(ByVal value As String)
            Me.tradeDateField = value
        End Set
    End Property

    ''' <summary>
    ''' IsNullable together with Nullable(Of Date) writes a Nothing value as xsi:nil and reads an
    ''' xsi:nil element back as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
    Public Property tradeDateTime() As System.Nullable(Of Date)
        Get
            Return Me.tradeDateTimeField
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me.tradeDateTimeField = value
        End Set
    End Property

    Public Property usdEnteredAmount() As String
        Get
            Return Me.usdEnteredAmountField
        End Get
        Set(ByVal value As String)
            Me.usdEnteredAmountField = value
        End Set
    End Property

    ''' <summary>
    ''' Written as repeated missedOpps elements directly under the trade, one per MissedOppActivity,
    ''' with no wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("missedOpps")> _
    Public Property missedOpps() As MissedOppActivity()
        Get
            Return Me.missedOppsField
        End Get
        Set(ByVal value As MissedOppActivity())
            Me.missedOppsField = value
        End Set
    End Property
End Class

''' <summary>
''' Trade activity statistics for one currency pair and maker/taker combination. The counts are Long
''' and the amounts and percentages are Decimal, all without Specified flags, so every statistic is
''' always written and a missing element reads as 0. The values are stored as received: no
''' percentage is computed from the counts here.
''' </summary>
<System.Serializable()> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:= _
    "http://currenex.com/webservice/activity")> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class TradeActivity
    ''' <summary>
    ''' currencyPairId, baseCurrency and termCurrency are separate strings, and nothing here checks
    ''' that they agree.
    ''' </summary>
    Private currencyPairIdField As String

    Private baseCurrencyField As String

    Private termCurrencyField As String

    Private makerIdField As String

    Private takerIdField As String

    Private tradeTypeCodeField As String

    ''' <summary>
    ''' Long counts give room beyond Integer's range, for totals above about 2.1 billion.
    ''' </summary>
    Private noOfRequestedTradesField As Long

    Private noOfQuotedTradesField As Long

    Private noOfTradesDoneField As Long

    ''' <summary>
    ''' Stored as supplied. Nothing here derives it from noOfTradesDone and noOfRequestedTrades.
    ''' </summary>
    Private percentTradesDoneField As Decimal

    ''' <summary>
    ''' The USD-equivalent figures are Decimal, so no binary floating-point rounding is introduced
    ''' when they are stored or written.
    ''' </summary>
    Private usdEquivalentAmountField As Decimal

    Private usdEquivalentQuotedAmountField As Decimal

    Private usdEquivalentPercentDoneField As Decimal

    Public Property currencyPairId() As String
        Get
            Return Me.currencyPairIdField
        End Get
        Set(ByVal value As String)
            Me.currencyPairIdField = value
        End Set
    End Property

    Public Property baseCurrency() As String
        Get
            Return Me.baseCurrencyField
        End Get
        Set(ByVal value As String)
            Me.baseCurrencyField = value
        End Set
    End Property

    Public Property termCurrency() As String
        Get
            Return Me.termCurrencyField
        End Get
        Set(ByVal value As String)
            Me.termCurrencyField = value
        End Set
    End Property

    Public Property makerId() As String
        Get
            Return Me.makerIdField
        End Get
        Set(ByVal value As String)
            Me.makerIdField = value
        End Set
    End Property

    Public Property takerId() As String
        Get
            Return Me.takerIdField
        End Get
        Set(ByVal value As String)
            Me.takerIdField = value
        End Set
    End Property

    Public Property tradeTypeCode() As String
        Get
            Return Me.tradeTypeCodeField
        End Get
        Set(ByVal value As String)
            Me.tradeTypeCodeField = value
        End Set
    End Property

    Public Property noOfRequestedTrades() As Long
        Get
            Return Me.noOfRequestedTradesField
        End Get
        Set(ByVal value As Long)
            Me.noOfRequestedTradesField = value
        End Set
    End Property

    Public Property noOfQuotedTrades() As Long
        Get
            Return Me.noOfQuotedTradesField
        End Get
        Set(ByVal value As Long)
            Me.noOfQuotedTradesField = value
        End Set
    End Property

    Public Property noOfTradesDone() As Long
        Get
            Return Me.noOfTradesDoneField
        End Get
        Set(ByVal value As Long)
            Me.noOfTradesDoneField = value
        End Set
    End Property

    Public Property percentTradesDone() As Decimal
        Get
            Return Me.percentTradesDoneField
        End Get
        Set(ByVal value As Decimal)
            Me.percentTradesDoneField = value
        End Set
    End Property

    Public Property usdEquivalentAmount() As Decimal
        Get
            Return Me.usdEquivalentAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.usdEquivalentAmountField = value
        End Set
    End Property

    Public Property usdEquivalentQuotedAmount() As Decimal
        Get
            Return Me.usdEquivalentQuotedAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.usdEquivalentQuotedAmountField = value
        End Set
    End Property

    Public Property usdEquivalentPercentDone() As Decimal
        Get
            Return Me.usdEquivalentPercentDoneField
        End Get
        Set(ByVal value As Decimal)
            Me.usdEquivalentPercentDoneField = value
        End Set
    End Property
End Class

''' <summary>
''' Login request body. AnonymousType means it is defined inline under its element in the schema.
''' loginType starts at GetOrCreateSession both by its field initializer and by DefaultValue, and
''' XmlSerializer omits the element whenever the value equals that default.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/shared"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class loginRequest

    Private userIDField As String

    ''' <summary>
    ''' password and oneTimePassword are plain strings, written as given, and omitted when Nothing.
    ''' </summary>
    Private passwordField As String

    Private oneTimePasswordField As String

    ''' <summary>
    ''' The initializer must match the DefaultValue on loginType. If the initializer were changed to
    ''' another value while the attribute stayed the same, a request explicitly set to
    ''' GetOrCreateSession would be omitted and read back as the new initializer value.
    ''' </summary>
    Private loginTypeField As loginRequestLoginType = loginRequestLoginType.GetOrCreateSession

    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set(ByVal value As String)
            Me.userIDField = value
        End Set
    End Property

    Public Property password() As String
        Get
            Return Me.passwordField
        End Get
        Set(ByVal value As String)
            Me.passwordField = value
        End Set
    End Property

    Public Property oneTimePassword() As String
        Get
            Return Me.oneTimePasswordField
        End Get
        Set(ByVal value As String)
            Me.oneTimePasswordField = value
        End Set
    End Property

    ''' <summary>
    ''' Because of DefaultValue, a request with loginType = GetOrCreateSession contains no loginType
    ''' element at all. Any other value is written explicitly.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute(loginRequestLoginType.GetOrCreateSession)> _
    Public Property loginType() As loginRequestLoginType
        Get
            Return Me.loginTypeField
        End Get
        Set(ByVal value As loginRequestLoginType)
            Me.loginTypeField = value
        End Set
    End Property
End Class

''' <summary>
''' Login reply. sessionTicket is the string handed back for the session, webserviceSession is
''' always present, and expires is optional. Check expiresSpecified before using expires.
''' </summary>
<System.SerializableAttribute(), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/shared"), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class loginResponse

    Private userIDField As String

    ''' <summary>
    ''' Kept as an opaque string. Nothing here inspects or changes it.
    ''' </summary>
    Private sessionTicketField As String

    ''' <summary>
    ''' Always read and written. An absent element reads as False.
    ''' </summary>
    Private webserviceSessionField As Boolean

    ''' <summary>
    ''' Meaningful only when expiresFieldSpecified is True. Otherwise it holds Date.MinValue.
    ''' </summary>
    Private expiresField As Date

    Private expiresFieldSpecified As Boolean

    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set(ByVal value As String)
            Me.userIDField = value
        End Set
    End Property

    Public Property sessionTicket() As String
        Get
            Return Me.sessionTicketField
        End Get
        Set(ByVal value As String)
            Me.sessionTicketField = value
        End Set
    End Property

    Public Property webserviceSession() As Boolean
        Get
            Return Me.webserviceSessionField
        End Get
        Set(ByVal value As Boolean)
            Me.webserviceSessionField = value
        End Set
    End Property

    Public Property expires() As Date
        Get
            Return Me.expiresField
        End Get
        Set(ByVal value As Date)
            Me.expiresField = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True on a read only when the reply contained an expires element. When it is False,
    ''' expires is Date.MinValue, not a real expiry.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property expiresSpecified() As Boolean
        Get
            Return Me.expiresFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.expiresFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Logout request body, carrying only the user identifier. A Nothing userID produces an element
''' with no child.
''' </summary>
<System.SerializableAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/shared"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class logoutRequest

    Private userIDField As String

    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set(ByVal value As String)
            Me.userIDField = value
        End Set
    End Property
End Class

''' <summary>
''' Password change request body. It carries the user, the old and new passwords and an optional
''' one-time password, all as strings that are omitted when Nothing. Nothing here compares the old
''' and new values or checks password rules.
''' </summary>
<System.SerializableAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/shared"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Public Class changePasswordRequest

    Private userIDField As String

    Private oldPasswordField As String

    Private newPasswordField As String

    ''' <summary>
    ''' Optional. When Nothing, no oneTimePassword element is written.
    ''' </summary>
    Private oneTimePasswordField As String

    Public Property userID() As String
        Get
            Return Me.userIDField
        End Get
        Set(ByVal value As String)
            Me.userIDField = value
        End Set
    End Property

    Public Property oldPassword() As String
        Get
            Return Me.oldPasswordField
        End Get
        Set(ByVal value As String)
            Me.oldPasswordField = value
        End Set
    End Property

    Public Property newPassword() As String
        Get
            Return Me.newPasswordField
        End Get
        Set(ByVal value As String)
            Me.newPasswordField = value
        End Set
    End Property

    Public Property oneTimePassword() As String
        Get
            Return Me.oneTimePasswordField
        End Get
        Set(ByVal value As String)
            Me.oneTimePasswordField = value
        End Set
    End Property
End Class
