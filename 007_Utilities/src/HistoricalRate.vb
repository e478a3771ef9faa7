''' <summary>
''' OpenPosition is a plain value holder. XmlSerializer writes each public read/write property as a
''' child element named exactly like the property, in declaration order, in the hubretail namespace
''' given by XmlType. Renaming or reordering a property therefore changes the XML the service
''' receives. Serializable also lets a BinaryFormatter copy the private backing fields directly.
''' </summary>
<System.SerializableAttribute(), _
System.Diagnostics.DebuggerStepThroughAttribute(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
Public Class OpenPosition

    ''' <summary>
    ''' A Nothing account produces no element on write. A missing element on read leaves this field
    ''' Nothing.
    ''' </summary>
    Private accountField As String

    Private ccyPairField As CurrencyPair

    ''' <summary>
    ''' amount and vwap are Decimals with no companion Specified flag, so both are always written.
    ''' An unset one goes out as 0, and the reader cannot tell "not given" from zero.
    ''' </summary>
    Private amountField As Decimal

    Private vwapField As Decimal

    Public Property account() As String
        Get
            Return Me.accountField
        End Get
        Set(ByVal value As String)
            Me.accountField = value
        End Set
    End Property

    Public Property ccyPair() As CurrencyPair
        Get
            Return Me.ccyPairField
        End Get
        Set(ByVal value As CurrencyPair)
            Me.ccyPairField = value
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

    Public Property vwap() As Decimal
        Get
            Return Me.vwapField
        End Get
        Set(ByVal value As Decimal)
            Me.vwapField = value
        End Set
    End Property
End Class

''' <summary>
''' CashDeposit uses the same property-to-element mapping as OpenPosition. action is its only
''' optional value-type member, and the separate actionSpecified flag decides whether it appears at
''' all.
''' </summary>
<System.SerializableAttribute(), _
System.Diagnostics.DebuggerStepThroughAttribute(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
Public Class CashDeposit
    Inherits Object

    Private accountField As String

    ''' <summary>
    ''' homeCurrency is a free string: nothing in this class checks its content or length, and a
    ''' Nothing value simply omits the element.
    ''' </summary>
    Private homeCurrencyField As String

    Private amountField As Decimal

    ''' <summary>
    ''' The enum starts at its zero-valued member. That value is only written when actionSpecified
    ''' is True; otherwise no action element is emitted, whatever the field holds.
    ''' </summary>
    Private actionField As CashAction

    ''' <summary>
    ''' XmlSerializer pairs this flag with action purely by name: the member name plus "Specified".
    ''' Renaming either side alone breaks the pairing, and action would then be written every time.
    ''' </summary>
    Private actionFieldSpecified As Boolean

    Private commentField As String

    Public Property account() As String
        Get
            Return Me.accountField
        End Get
        Set(ByVal value As String)
            Me.accountField = value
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

    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property

    ''' <summary>
    ''' Setting action does not touch actionSpecified; callers must set both. Example: action
    ''' assigned but actionSpecified left False gives XML with account, homeCurrency, amount and
    ''' comment but no action element.
    ''' </summary>
    Public Property action() As CashAction
        Get
            Return Me.actionField
        End Get
        Set(ByVal value As CashAction)
            Me.actionField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag itself off the wire. On read, the serializer sets it True when an
    ''' action element is present, so False after deserialization means the element was absent, not
    ''' that it held the zero value.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property actionSpecified() As Boolean
        Get
            Return Me.actionFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.actionFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' comment is omitted from the XML when Nothing, and is otherwise written as element text in
    ''' the order shown, last among the members.
    ''' </summary>
    Public Property comment() As String
        Get
            Return Me.commentField
        End Get
        Set(ByVal value As String)
            Me.commentField = value
        End Set
    End Property

End Class

''' <summary>
''' AccountSetupError reports one problem per instance for one account. errorLevel and errorType
''' have no Specified flags, so they are always written; a fresh instance reports the zero-valued
''' member of each enum.
''' </summary>
<System.SerializableAttribute(), _
System.Diagnostics.DebuggerStepThroughAttribute(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
Public Class AccountSetupError

    Private accountIDField As String

    Private errorLevelField As AccountSetupErrorErrorLevel

    Private errorTypeField As AccountSetupErrorErrorType

    ''' <summary>
    ''' errorReason is free text, written only when not Nothing.
    ''' </summary>
    Private errorReasonField As String

    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set(ByVal value As String)
            Me.accountIDField = value
        End Set
    End Property

    Public Property errorLevel() As AccountSetupErrorErrorLevel
        Get
            Return Me.errorLevelField
        End Get
        Set(ByVal value As AccountSetupErrorErrorLevel)
            Me.errorLevelField = value
        End Set
    End Property

    Public Property errorType() As AccountSetupErrorErrorType
        Get
            Return Me.errorTypeField
        End Get
        Set(ByVal value As AccountSetupErrorErrorType)
            Me.errorTypeField = value
        End Set
    End Property

    Public Property errorReason() As String
        Get
            Return Me.errorReasonField
        End Get
        Set(ByVal value As String)
            Me.errorReasonField = value
        End Set
    End Property

End Class

''' <summary>
''' SettAccountLoginProfile carries the settlementhub namespace, so its child elements are qualified
''' with that namespace rather than hubretail, even when it sits inside types from other namespaces.
''' </summary>
<System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/settlementhub")> _
Public Class SettAccountLoginProfile

    Private loginIDField As String

    ''' <summary>
    ''' passwordExpireDate has no Specified flag, so it is always written. An unset value is
    ''' Date.MinValue and goes out as day one of year one.
    ''' </summary>
    Private passwordExpireDateField As Date

    Private spreadGroupField As String

    ''' <summary>
    ''' accountStatus is always written as well; the zero-valued enum member is sent when nothing
    ''' was assigned.
    ''' </summary>
    Private accountStatusField As AccountStatus

    Public Property loginID() As String
        Get
            Return Me.loginIDField
        End Get
        Set(ByVal value As String)
            Me.loginIDField = value
        End Set
    End Property

    ''' <summary>
    ''' DataType "date" maps the property to xs:date, so only the calendar day is written. A value
    ''' at 17:45 on some day is sent as that day alone and reads back at 00:00; any time-of-day
    ''' logic must not depend on this value.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property passwordExpireDate() As Date
        Get
            Return Me.passwordExpireDateField
        End Get
        Set(ByVal value As Date)
            Me.passwordExpireDateField = value
        End Set
    End Property

    Public Property spreadGroup() As String
        Get
            Return Me.spreadGroupField
        End Get
        Set(ByVal value As String)
            Me.spreadGroupField = value
        End Set
    End Property

    Public Property accountStatus() As AccountStatus
        Get
            Return Me.accountStatusField
        End Get
        Set(ByVal value As AccountStatus)
            Me.accountStatusField = value
        End Set
    End Property

End Class

''' <summary>
''' SettAccount holds an account ID plus three lists in two XML shapes. accountLogin is flattened
''' into repeated sibling elements. The other two use a wrapper element in settlementhub whose items
''' are qualified with the hubretail namespace.
''' </summary>
<System.SerializableAttribute(), _
   System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/settlementhub")> _
Public Class SettAccount
    Inherits Object

    Private accountIDField As String

    ''' <summary>
    ''' These arrays are returned and stored by reference with no copy. Changing an element of an
    ''' array obtained from a getter changes this object's content before it is serialized.
    ''' </summary>
    Private accountLoginField As SettAccountAccountLogin()

    Private instrumentSubscriptionsField As InstrumentSubscriptionsSubscription()

    Private liquidityProvidersField As String()

    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set(ByVal value As String)
            Me.accountIDField = value
        End Set
    End Property

    ''' <summary>
    ''' With XmlElement on an array, each login is written as its own sibling accountLogin element,
    ''' with no enclosing wrapper. On write, Nothing and an empty array both produce zero
    ''' accountLogin elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("accountLogin")> _
    Public Property accountLogin() As SettAccountAccountLogin()
        Get
            Return Me.accountLoginField
        End Get
        Set(ByVal value As SettAccountAccountLogin())
            Me.accountLoginField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlArrayItem gives an instrumentSubscriptions wrapper holding one subscription element per
    ''' entry, named and namespaced as stated here. IsNullable False means Nothing entries are not
    ''' written as xsi:nil items.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("subscription", [Namespace]:="http://currenex.com/webservice/hubretail", IsNullable:=False)> _
    Public Property instrumentSubscriptions() As InstrumentSubscriptionsSubscription()
        Get
            Return Me.instrumentSubscriptionsField
        End Get
        Set(ByVal value As InstrumentSubscriptionsSubscription())
            Me.instrumentSubscriptionsField = value
        End Set
    End Property

    ''' <summary>
    ''' Each provider string becomes the text of a selectedMaker item inside the liquidityProviders
    ''' wrapper, again in the hubretail namespace. The order of the array is the order of the items.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("selectedMaker", [Namespace]:="http://currenex.com/webservice/hubretail", IsNullable:=False)> _
    Public Property liquidityProviders() As String()
        Get
            Return Me.liquidityProvidersField
        End Get
        Set(ByVal value As String())
            Me.liquidityProvidersField = value
        End Set
    End Property

End Class

''' <summary>
''' AnonymousType True maps this class to a type declared inline inside the accountLogin element
''' rather than a named schema type. It pairs one login profile with one contact-information block,
''' and SettAccount holds one of these per login.
''' </summary>
<System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/settlementhub")> _
Public Class SettAccountAccountLogin
    Inherits Object

    Private accountLoginProfileField As SettAccountLoginProfile

    Private contactInformationField As AccountContactInformation

    ''' <summary>
    ''' If accountLoginProfile is Nothing, the login element carries only its contact information;
    ''' the two halves are set independently.
    ''' </summary>
    Public Property accountLoginProfile() As SettAccountLoginProfile
        Get
            Return Me.accountLoginProfileField
        End Get
        Set(ByVal value As SettAccountLoginProfile)
            Me.accountLoginProfileField = value
        End Set
    End Property

    Public Property contactInformation() As AccountContactInformation
        Get
            Return Me.contactInformationField
        End Get
        Set(ByVal value As AccountContactInformation)
            Me.contactInformationField = value
        End Set
    End Property

End Class

''' <summary>
''' PermissionsProfile holds 26 Boolean flags, three Double amounts and an optional Tenor. Only
''' Tenor has a Specified flag, so every flag and amount is written on every send. A fresh instance
''' sends all flags False and all amounts 0, stated explicitly rather than omitted.
''' </summary>
<System.SerializableAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/settlementhub")> _
Public Class PermissionsProfile
    Inherits Object

    ''' <summary>
    ''' The flags serialize in the order declared below, each as an element named after its
    ''' property. Inserting a new flag in the middle shifts the position of every later element.
    ''' </summary>
    Private allowExecuteSpotFwdField As Boolean

    Private allowChatField As Boolean

    Private allowViewAllChatField As Boolean

    Private allowExecuteSwapField As Boolean

    Private allowAllTradesViewField As Boolean

    Private allowReportingField As Boolean

    Private allowViewBankInfoField As Boolean

    Private allowEspOrdersField As Boolean

    Private allowUpdateBankListsField As Boolean

    Private allowViewEspOrdersField As Boolean

    Private allowUseBankListField As Boolean

    Private allowTakerPricesField As Boolean

    Private allowUseSubFundField As Boolean

    Private allowRFEField As Boolean

    Private allowIOCOrdersField As Boolean

    Private allowDownloadTradeField As Boolean

    Private allowStopLossOrdersField As Boolean

    Private allowIceBergOrdersField As Boolean

    Private allowViewTickerField As Boolean

    Private allowCancelRebookField As Boolean

    Private allowPasswordChangeField As Boolean

    ''' <summary>
    ''' cancelOnDisconnect breaks the allow prefix but is serialized exactly like the other flags:
    ''' always present, False by default.
    ''' </summary>
    Private cancelOnDisconnectField As Boolean

    Private allowAutomatedProcessField As Boolean

    Private allowConditionalComplexOrdersField As Boolean

    Private allowPeggedOrdersField As Boolean

    Private allowSliceOrdersField As Boolean

    ''' <summary>
    ''' The three amounts are Double, unlike the Decimal amounts in the order and position types.
    ''' They are written in floating-point text form and are 0 when unset.
    ''' </summary>
    Private warningAmountField As Double

    Private rFSAbsoluteLimitField As Double

    Private eSPAbsoluteLimitField As Double

    Private tenorField As Tenor

    Private tenorFieldSpecified As Boolean

    Public Property allowExecuteSpotFwd() As Boolean
        Get
            Return Me.allowExecuteSpotFwdField
        End Get
        Set(ByVal value As Boolean)
            Me.allowExecuteSpotFwdField = value
        End Set
    End Property

    Public Property allowChat() As Boolean
        Get
            Return Me.allowChatField
        End Get
        Set(ByVal value As Boolean)
            Me.allowChatField = value
        End Set
    End Property

    Public Property allowViewAllChat() As Boolean
        Get
            Return Me.allowViewAllChatField
        End Get
        Set(ByVal value As Boolean)
            Me.allowViewAllChatField = value
        End Set
    End Property

    Public Property allowExecuteSwap() As Boolean
        Get
            Return Me.allowExecuteSwapField
        End Get
        Set(ByVal value As Boolean)
            Me.allowExecuteSwapField = value
        End Set
    End Property

    Public Property allowAllTradesView() As Boolean
        Get
            Return Me.allowAllTradesViewField
        End Get
        Set(ByVal value As Boolean)
            Me.allowAllTradesViewField = value
        End Set
    End Property

    Public Property allowReporting() As Boolean
        Get
            Return Me.allowReportingField
        End Get
        Set(ByVal value As Boolean)
            Me.allowReportingField = value
        End Set
    End Property

    Public Property allowViewBankInfo() As Boolean
        Get
            Return Me.allowViewBankInfoField
        End Get
        Set(ByVal value As Boolean)
            Me.allowViewBankInfoField = value
        End Set
    End Property

    Public Property allowEspOrders() As Boolean
        Get
            Return Me.allowEspOrdersField
        End Get
        Set(ByVal value As Boolean)
            Me.allowEspOrdersField = value
        End Set
    End Property

    Public Property allowUpdateBankLists() As Boolean
        Get
            Return Me.allowUpdateBankListsField
        End Get
        Set(ByVal value As Boolean)
            Me.allowUpdateBankListsField = value
        End Set
    End Property

    Public Property allowViewEspOrders() As Boolean
        Get
            Return Me.allowViewEspOrdersField
        End Get
        Set(ByVal value As Boolean)
            Me.allowViewEspOrdersField = value
        End Set
    End Property

    Public Property allowUseBankList() As Boolean
        Get
            Return Me.allowUseBankListField
        End Get
        Set(ByVal value As Boolean)
            Me.allowUseBankListField = value
        End Set
    End Property

    Public Property allowTakerPrices() As Boolean
        Get
            Return Me.allowTakerPricesField
        End Get
        Set(ByVal value As Boolean)
            Me.allowTakerPricesField = value
        End Set
    End Property

    Public Property allowUseSubFund() As Boolean
        Get
            Return Me.allowUseSubFundField
        End Get
        Set(ByVal value As Boolean)
            Me.allowUseSubFundField = value
        End Set
    End Property

    Public Property allowRFE() As Boolean
        Get
            Return Me.allowRFEField
        End Get
        Set(ByVal value As Boolean)
            Me.allowRFEField = value
        End Set
    End Property

    Public Property allowIOCOrders() As Boolean
        Get
            Return Me.allowIOCOrdersField
        End Get
        Set(ByVal value As Boolean)
            Me.allowIOCOrdersField = value
        End Set
    End Property

    Public Property allowDownloadTrade() As Boolean
        Get
            Return Me.allowDownloadTradeField
        End Get
        Set(ByVal value As Boolean)
            Me.allowDownloadTradeField = value
        End Set
    End Property

    Public Property allowStopLossOrders() As Boolean
        Get
            Return Me.allowStopLossOrdersField
        End Get
        Set(ByVal value As Boolean)
            Me.allowStopLossOrdersField = value
        End Set
    End Property

    Public Property allowIceBergOrders() As Boolean
        Get
            Return Me.allowIceBergOrdersField
        End Get
        Set(ByVal value As Boolean)
            Me.allowIceBergOrdersField = value
        End Set
    End Property

    Public Property allowViewTicker() As Boolean
        Get
            Return Me.allowViewTickerField
        End Get
        Set(ByVal value As Boolean)
            Me.allowViewTickerField = value
        End Set
    End Property

    Public Property allowCancelRebook() As Boolean
        Get
            Return Me.allowCancelRebookField
        End Get
        Set(ByVal value As Boolean)
            Me.allowCancelRebookField = value
        End Set
    End Property

    Public Property allowPasswordChange() As Boolean
        Get
            Return Me.allowPasswordChangeField
        End Get
        Set(ByVal value As Boolean)
            Me.allowPasswordChangeField = value
        End Set
    End Property

    Public Property cancelOnDisconnect() As Boolean
        Get
            Return Me.cancelOnDisconnectField
        End Get
        Set(ByVal value As Boolean)
            Me.cancelOnDisconnectField = value
        End Set
    End Property

    Public Property allowAutomatedProcess() As Boolean
        Get
            Return Me.allowAutomatedProcessField
        End Get
        Set(ByVal value As Boolean)
            Me.allowAutomatedProcessField = value
        End Set
    End Property

    Public Property allowConditionalComplexOrders() As Boolean
        Get
            Return Me.allowConditionalComplexOrdersField
        End Get
        Set(ByVal value As Boolean)
            Me.allowConditionalComplexOrdersField = value
        End Set
    End Property

    Public Property allowPeggedOrders() As Boolean
        Get
            Return Me.allowPeggedOrdersField
        End Get
        Set(ByVal value As Boolean)
            Me.allowPeggedOrdersField = value
        End Set
    End Property

    Public Property allowSliceOrders() As Boolean
        Get
            Return Me.allowSliceOrdersField
        End Get
        Set(ByVal value As Boolean)
            Me.allowSliceOrdersField = value
        End Set
    End Property

    Public Property warningAmount() As Double
        Get
            Return Me.warningAmountField
        End Get
        Set(ByVal value As Double)
            Me.warningAmountField = value
        End Set
    End Property

    ''' <summary>
    ''' The element name follows the property, so this goes out as RFSAbsoluteLimit with a capital
    ''' R, not as the lower-case backing field name. The same holds for ESPAbsoluteLimit below.
    ''' </summary>
    Public Property RFSAbsoluteLimit() As Double
        Get
            Return Me.rFSAbsoluteLimitField
        End Get
        Set(ByVal value As Double)
            Me.rFSAbsoluteLimitField = value
        End Set
    End Property

    Public Property ESPAbsoluteLimit() As Double
        Get
            Return Me.eSPAbsoluteLimitField
        End Get
        Set(ByVal value As Double)
            Me.eSPAbsoluteLimitField = value
        End Set
    End Property

    ''' <summary>
    ''' The property shares its name with its type, which Visual Basic allows. The element is
    ''' written as Tenor only when TenorSpecified is True.
    ''' </summary>
    Public Property Tenor() As Tenor
        Get
            Return Me.tenorField
        End Get
        Set(ByVal value As Tenor)
            Me.tenorField = value
        End Set
    End Property

    ''' <summary>
    ''' The serializer finds this flag by the exact name Tenor plus "Specified". Renaming one of the
    ''' pair without the other makes Tenor unconditional on the wire.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property TenorSpecified() As Boolean
        Get
            Return Me.tenorFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.tenorFieldSpecified = value
        End Set
    End Property

End Class

''' <summary>
''' CreateSettAccountProfile holds the identity and grouping fields for a new account. String
''' members are omitted when Nothing. accountStatus and accountLocked are always written, and PIN is
''' the one optional value-type member.
''' </summary>
<System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/settlementhub")> _
Public Class CreateSettAccountProfile
    Inherits Object

    Private accountIDField As String

    ''' <summary>
    ''' overrideLoginID is an optional string; left as Nothing, the element is not sent at all.
    ''' </summary>
    Private overrideLoginIDField As String

    ''' <summary>
    ''' password is held and serialized as ordinary element text when set, and omitted when Nothing.
    ''' </summary>
    Private passwordField As String

    Private partyGroupField As String

    Private userGroupField As String

    Private spreadGroupField As String

    Private accountStatusField As AccountStatus

    ''' <summary>
    ''' accountLocked has no Specified flag, so a profile built without touching it is sent with
    ''' accountLocked False.
    ''' </summary>
    Private accountLockedField As Boolean

    ''' <summary>
    ''' Zero is a legal Integer, so the field alone cannot mark a PIN as absent; PINSpecified
    ''' carries that. Example: PIN 0 with PINSpecified True sends a PIN element of 0, while
    ''' PINSpecified False sends none.
    ''' </summary>
    Private pINField As Integer

    Private pINFieldSpecified As Boolean

    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set(ByVal value As String)
            Me.accountIDField = value
        End Set
    End Property

    Public Property overrideLoginID() As String
        Get
            Return Me.overrideLoginIDField
        End Get
        Set(ByVal value As String)
            Me.overrideLoginIDField = value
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

    Public Property partyGroup() As String
        Get
            Return Me.partyGroupField
        End Get
        Set(ByVal value As String)
            Me.partyGroupField = value
        End Set
    End Property

    Public Property userGroup() As String
        Get
            Return Me.userGroupField
        End Get
        Set(ByVal value As String)
            Me.userGroupField = value
        End Set
    End Property

    Public Property spreadGroup() As String
        Get
            Return Me.spreadGroupField
        End Get
        Set(ByVal value As String)
            Me.spreadGroupField = value
        End Set
    End Property

    Public Property accountStatus() As AccountStatus
        Get
            Return Me.accountStatusField
        End Get
        Set(ByVal value As AccountStatus)
            Me.accountStatusField = value
        End Set
    End Property

    Public Property accountLocked() As Boolean
        Get
            Return Me.accountLockedField
        End Get
        Set(ByVal value As Boolean)
            Me.accountLockedField = value
        End Set
    End Property

    ''' <summary>
    ''' The element is named PIN in capitals after the property, not pIN after the field.
    ''' </summary>
    Public Property PIN() As Integer
        Get
            Return Me.pINField
        End Get
        Set(ByVal value As Integer)
            Me.pINField = value
        End Set
    End Property

    ''' <summary>
    ''' PINSpecified must be set True by the caller for PIN to be sent. On read it reports whether
    ''' the PIN element was present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PINSpecified() As Boolean
        Get
            Return Me.pINFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.pINFieldSpecified = value
        End Set
    End Property

End Class

''' <summary>
''' SettCreateAccount assembles a full account-creation request from a profile, contact details,
''' subscriptions, liquidity providers, permissions and sub-funds. The subscription and maker lists
''' use the same item names and hubretail namespace as SettAccount, so the same arrays serialize
''' identically in both.
''' </summary>
<System.SerializableAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/settlementhub")> _
Public Class SettCreateAccount
    Inherits Object

    ''' <summary>
    ''' accountProfile is a nested CreateSettAccountProfile. If it is Nothing, no accountProfile
    ''' element is written and none of its fields reach the XML.
    ''' </summary>
    Private accountProfileField As CreateSettAccountProfile

    Private contactInformationField As AccountContactInformation

    Private instrumentSubscriptionsField As InstrumentSubscriptionsSubscription()

    Private liquidityProvidersField As String()

    ''' <summary>
    ''' If permissionsProfile is Nothing, the whole permissions element is omitted. Assigning a new
    ''' PermissionsProfile instead sends all 26 flags as False.
    ''' </summary>
    Private permissionsProfileField As PermissionsProfile

    Private subFundsField As Fund()

    Public Property accountProfile() As CreateSettAccountProfile
        Get
            Return Me.accountProfileField
        End Get
        Set(ByVal value As CreateSettAccountProfile)
            Me.accountProfileField = value
        End Set
    End Property

    Public Property contactInformation() As AccountContactInformation
        Get
            Return Me.contactInformationField
        End Get
        Set(ByVal value As AccountContactInformation)
            Me.contactInformationField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlArrayItemAttribute("subscription", [Namespace]:="http://currenex.com/webservice/hubretail", IsNullable:=False)> _
    Public Property instrumentSubscriptions() As InstrumentSubscriptionsSubscription()
        Get
            Return Me.instrumentSubscriptionsField
        End Get
        Set(ByVal value As InstrumentSubscriptionsSubscription())
            Me.instrumentSubscriptionsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlArrayItemAttribute("selectedMaker", [Namespace]:="http://currenex.com/webservice/hubretail", IsNullable:=False)> _
    Public Property liquidityProviders() As String()
        Get
            Return Me.liquidityProvidersField
        End Get
        Set(ByVal value As String())
            Me.liquidityProvidersField = value
        End Set
    End Property

    Public Property permissionsProfile() As PermissionsProfile
        Get
            Return Me.permissionsProfileField
        End Get
        Set(ByVal value As PermissionsProfile)
            Me.permissionsProfileField = value
        End Set
    End Property

    ''' <summary>
    ''' Sub-funds go inside a subFunds wrapper in settlementhub, one Funds item per entry in the
    ''' accadminshared namespace. Note the plural item name Funds on each single entry.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Funds", [Namespace]:="http://currenex.com/webservice/accadminshared", IsNullable:=False)> _
    Public Property subFunds() As Fund()
        Get
            Return Me.subFundsField
        End Get
        Set(ByVal value As Fund())
            Me.subFundsField = value
        End Set
    End Property

End Class

''' <summary>
''' CancelOrdersResult reports one order's cancellation outcome in the huborder namespace. success
''' is always written, False by default, while orderId and reason appear only when not Nothing.
''' </summary>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.ComponentModel.DesignerCategoryAttribute("code"), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/huborder")> _
Public Class CancelOrdersResult

    Private orderIdField As String

    Private successField As Boolean

    ''' <summary>
    ''' reason is optional text and is dropped from the XML when Nothing, including when success is
    ''' True.
    ''' </summary>
    Private reasonField As String

    Public Property orderId() As String
        Get
            Return Me.orderIdField
        End Get
        Set(ByVal value As String)
            Me.orderIdField = value
        End Set
    End Property

    Public Property success() As Boolean
        Get
            Return Me.successField
        End Get
        Set(ByVal value As Boolean)
            Me.successField = value
        End Set
    End Property

    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set(ByVal value As String)
            Me.reasonField = value
        End Set
    End Property

End Class

''' <summary>
''' CancelOrders identifies an order to cancel by its ID, owning user and instrument. OrderType has
''' no Specified flag, so it is always sent, using the zero-valued enum member if never assigned; in
''' [Error] the same enum is optional.
''' </summary>
<System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/huborder")> _
Public Class CancelOrders
    Inherits Object

    Private orderIdField As String

    Private orderUserIdField As String

    Private instrIdField As String

    Private orderTypeField As OrderType

    Public Property orderId() As String
        Get
            Return Me.orderIdField
        End Get
        Set(ByVal value As String)
            Me.orderIdField = value
        End Set
    End Property

    Public Property orderUserId() As String
        Get
            Return Me.orderUserIdField
        End Get
        Set(ByVal value As String)
            Me.orderUserIdField = value
        End Set
    End Property

    Public Property instrId() As String
        Get
            Return Me.instrIdField
        End Get
        Set(ByVal value As String)
            Me.instrIdField = value
        End Set
    End Property

    ''' <summary>
    ''' The property is named like its type. Its element is OrderType with a capital O, which
    ''' differs from the lower-case orderType element in [Error]; the two are distinct names in XML.
    ''' </summary>
    Public Property OrderType() As OrderType
        Get
            Return Me.orderTypeField
        End Get
        Set(ByVal value As OrderType)
            Me.orderTypeField = value
        End Set
    End Property

End Class

''' <summary>
''' The brackets escape the Visual Basic keyword Error so it can be used as a class name. The XML
''' type name remains Error in the huborder namespace.
''' </summary>
<System.SerializableAttribute(), _
System.Diagnostics.DebuggerStepThroughAttribute(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
System.ComponentModel.DesignerCategoryAttribute("code"), _
System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/huborder")> _
Public Class [Error]
    Inherits Object

    Private reasonField As String

    ''' <summary>
    ''' orderType is written only when orderTypeSpecified is True, so an error can be reported with
    ''' just a reason.
    ''' </summary>
    Private orderTypeField As OrderType

    Private orderTypeFieldSpecified As Boolean

    Public Property reason() As String
        Get
            Return Me.reasonField
        End Get
        Set(ByVal value As String)
            Me.reasonField = value
        End Set
    End Property

    Public Property orderType() As OrderType
        Get
            Return Me.orderTypeField
        End Get
        Set(ByVal value As OrderType)
            Me.orderTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' On read, this flag becomes True only if an orderType element was present. It separates a
    ''' missing order type from the enum's zero-valued member.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property orderTypeSpecified() As Boolean
        Get
            Return Me.orderTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.orderTypeFieldSpecified = value
        End Set
    End Property

End Class

''' <summary>
''' ActiveOrderErrors wraps a single [Error], not an array, so one instance carries at most one
''' error element.
''' </summary>
<System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/huborder")> _
Public Class ActiveOrderErrors
    Inherits Object

    Private errorField As [Error]

    ''' <summary>
    ''' The bracketed property name again escapes the keyword. The element is written as lower-case
    ''' error and is omitted when Nothing.
    ''' </summary>
    Public Property [error]() As [Error]
        Get
            Return Me.errorField
        End Get
        Set(ByVal value As [Error])
            Me.errorField = value
        End Set
    End Property

End Class

''' <summary>
''' TypeName maps this class to AComplexOrderType in the shared namespace. Each XmlInclude registers
''' a subclass so a member typed as this base can hold any of them; the serializer writes an
''' xsi:type naming the subclass and uses it on read to pick the class. An unregistered subclass
''' makes serialization throw InvalidOperationException.
''' </summary>
<System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="AComplexOrderType", [Namespace]:="http://currenex.com/webservice/shared"), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.StopOrderType1)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.MultiMarketOrderType1)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.SlicedOrderType1)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.OcoOrderType1)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.PeggedOrderType1)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.IfDoneOcoOrderType1)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.IfDoneOrderType1)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.AIfDoneOrderType1))> _
Public Class AComplexOrderType1
    Inherits Object

    ''' <summary>
    ''' orderKey is a Long gated by orderKeySpecified, so a key of 0 can still be sent deliberately.
    ''' With the flag False the element is left out entirely.
    ''' </summary>
    Private orderKeyField As Long

    Private orderKeyFieldSpecified As Boolean

    Private ownerUserIdField As String

    Private subFundIdField As String

    Private routingUserIdField As String

    ''' <summary>
    ''' submitDate, cancelDate and startTime each pair a Date with its own Specified flag. Each one
    ''' is written as xs:date only when its flag is True.
    ''' </summary>
    Private submitDateField As Date

    Private submitDateFieldSpecified As Boolean

    Private partyOrderIdField As String

    Private prevPartyOrderIdField As String

    Private isBaseSpecifiedCurrencyField As Boolean

    Private instrumentIdField As String

    ''' <summary>
    ''' specifiedAmount, minAmount and maxAmount are always written and are 0 when unset. The
    ''' setters store any value, and nothing in this class relates min to max.
    ''' </summary>
    Private specifiedAmountField As Decimal

    Private minAmountField As Decimal

    Private maxAmountField As Decimal

    Private expirationField As ExpirationType1

    Private statusField As CoStatusType1

    ''' <summary>
    ''' The cancellation details are independent: cancelReason and cancelDate each need their own
    ''' Specified flag set, and cancelUserId is omitted only when Nothing. Setting one does not mark
    ''' the others.
    ''' </summary>
    Private cancelReasonField As CoCancelType

    Private cancelReasonFieldSpecified As Boolean

    Private cancelUserIdField As String

    Private cancelDateField As Date

    Private cancelDateFieldSpecified As Boolean

    Private startTimeField As Date

    Private startTimeFieldSpecified As Boolean

    ''' <summary>
    ''' bankListNames is flattened like accountLogin: one bankListNames element per string, with no
    ''' wrapper, and none at all for Nothing or an empty array.
    ''' </summary>
    Private bankListNamesField As String()

    ''' <summary>
    ''' isCancelOnDisconnect is always sent, False by default, independent of any account-level
    ''' cancelOnDisconnect flag in PermissionsProfile.
    ''' </summary>
    Private isCancelOnDisconnectField As Boolean

    ''' <summary>
    ''' stagedOrderKey follows the same pattern as orderKey: a Long sent only when
    ''' stagedOrderKeySpecified is True.
    ''' </summary>
    Private stagedOrderKeyField As Long

    Private stagedOrderKeyFieldSpecified As Boolean

    Public Property orderKey() As Long
        Get
            Return Me.orderKeyField
        End Get
        Set(ByVal value As Long)
            Me.orderKeyField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property orderKeySpecified() As Boolean
        Get
            Return Me.orderKeyFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.orderKeyFieldSpecified = value
        End Set
    End Property

    Public Property ownerUserId() As String
        Get
            Return Me.ownerUserIdField
        End Get
        Set(ByVal value As String)
            Me.ownerUserIdField = value
        End Set
    End Property

    Public Property subFundId() As String
        Get
            Return Me.subFundIdField
        End Get
        Set(ByVal value As String)
            Me.subFundIdField = value
        End Set
    End Property

    Public Property routingUserId() As String
        Get
            Return Me.routingUserIdField
        End Get
        Set(ByVal value As String)
            Me.routingUserIdField = value
        End Set
    End Property

    ''' <summary>
    ''' Only the day of submission is written; any time of day set here is lost on the round trip
    ''' and reads back as midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property submitDate() As Date
        Get
            Return Me.submitDateField
        End Get
        Set(ByVal value As Date)
            Me.submitDateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property submitDateSpecified() As Boolean
        Get
            Return Me.submitDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.submitDateFieldSpecified = value
        End Set
    End Property

    Public Property partyOrderId() As String
        Get
            Return Me.partyOrderIdField
        End Get
        Set(ByVal value As String)
            Me.partyOrderIdField = value
        End Set
    End Property

    Public Property prevPartyOrderId() As String
        Get
            Return Me.prevPartyOrderIdField
        End Get
        Set(ByVal value As String)
            Me.prevPartyOrderIdField = value
        End Set
    End Property

    ''' <summary>
    ''' isBaseSpecifiedCurrency is always written, False by default, so an order built without
    ''' setting it is sent with False.
    ''' </summary>
    Public Property isBaseSpecifiedCurrency() As Boolean
        Get
            Return Me.isBaseSpecifiedCurrencyField
        End Get
        Set(ByVal value As Boolean)
            Me.isBaseSpecifiedCurrencyField = value
        End Set
    End Property

    Public Property instrumentId() As String
        Get
            Return Me.instrumentIdField
        End Get
        Set(ByVal value As String)
            Me.instrumentIdField = value
        End Set
    End Property

    Public Property specifiedAmount() As Decimal
        Get
            Return Me.specifiedAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.specifiedAmountField = value
        End Set
    End Property

    Public Property minAmount() As Decimal
        Get
            Return Me.minAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.minAmountField = value
        End Set
    End Property

    Public Property maxAmount() As Decimal
        Get
            Return Me.maxAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.maxAmountField = value
        End Set
    End Property

    Public Property expiration() As ExpirationType1
        Get
            Return Me.expirationField
        End Get
        Set(ByVal value As ExpirationType1)
            Me.expirationField = value
        End Set
    End Property

    Public Property status() As CoStatusType1
        Get
            Return Me.statusField
        End Get
        Set(ByVal value As CoStatusType1)
            Me.statusField = value
        End Set
    End Property

    Public Property cancelReason() As CoCancelType
        Get
            Return Me.cancelReasonField
        End Get
        Set(ByVal value As CoCancelType)
            Me.cancelReasonField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property cancelReasonSpecified() As Boolean
        Get
            Return Me.cancelReasonFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cancelReasonFieldSpecified = value
        End Set
    End Property

    Public Property cancelUserId() As String
        Get
            Return Me.cancelUserIdField
        End Get
        Set(ByVal value As String)
            Me.cancelUserIdField = value
        End Set
    End Property

    ''' <summary>
    ''' Like submitDate, only the calendar day of the cancellation is written. cancelDateSpecified
    ''' must be True for any element to appear.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property cancelDate() As Date
        Get
            Return Me.cancelDateField
        End Get
        Set(ByVal value As Date)
            Me.cancelDateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property cancelDateSpecified() As Boolean
        Get
            Return Me.cancelDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.cancelDateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Although the name says time, DataType "date" makes the serializer send only the day. A start
    ''' at 09:30 is written as its date and reads back as 00:00.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property startTime() As Date
        Get
            Return Me.startTimeField
        End Get
        Set(ByVal value As Date)
            Me.startTimeField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property startTimeSpecified() As Boolean
        Get
            Return Me.startTimeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.startTimeFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement on the array flattens it, so each bank list name repeats the element name
    ''' bankListNames as its own sibling element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bankListNames")> _
    Public Property bankListNames() As String()
        Get
            Return Me.bankListNamesField
        End Get
        Set(ByVal value As String())
            Me.bankListNamesField = value
        End Set
    End Property

    Public Property isCancelOnDisconnect() As Boolean
        Get
            Return Me.isCancelOnDisconnectField
        End Get
        Set(ByVal value As Boolean)
            Me.isCancelOnDisconnectField = value
        End Set
    End Property

    Public Property stagedOrderKey() As Long
        Get
            Return Me.stagedOrderKeyField
        End Get
        Set(ByVal value As Long)
            Me.stagedOrderKeyField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property stagedOrderKeySpecified() As Boolean
        Get
            Return Me.stagedOrderKeyFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.stagedOrderKeyFieldSpecified = value
        End Set
    End Property

End Class

''' <summary>
''' AIfDoneOrderType1 maps to AIfDoneOrderType and adds the first leg's side, order type and
''' optional rates. Its base-class members serialize before these. Its own XmlInclude list lets
''' members typed as this class carry either of the two subclasses named there.
''' </summary>
<System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="AIfDoneOrderType", [Namespace]:="http://currenex.com/webservice/shared"), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.IfDoneOcoOrderType1)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(Utilities.IfDoneOrderType1))> _
Public Class AIfDoneOrderType1
    Inherits Utilities.AComplexOrderType1

    ''' <summary>
    ''' leg1BuySell and leg1OrderType have no Specified flags, so both are always written, using
    ''' their zero-valued enum members if never assigned.
    ''' </summary>
    Private leg1BuySellField As BuySell

    Private leg1OrderTypeField As EspOrderType1

    ''' <summary>
    ''' Each rate is gated on its own flag. Example: a leg with only a limit rate sets leg1LimitRate
    ''' and leg1LimitRateSpecified True and leaves leg1StopRateSpecified False, so only
    ''' leg1LimitRate appears in the XML.
    ''' </summary>
    Private leg1LimitRateField As Decimal

    Private leg1LimitRateFieldSpecified As Boolean

    Private leg1StopRateField As Decimal

    Private leg1StopRateFieldSpecified As Boolean

    ''' <summary>
    ''' leg1StopSide is sent only when leg1StopSideSpecified is True. Setting leg1StopRate does not
    ''' set the side's flag.
    ''' </summary>
    Private leg1StopSideField As PriceSideType1

    Private leg1StopSideFieldSpecified As Boolean

    Public Property leg1BuySell() As BuySell
        Get
            Return Me.leg1BuySellField
        End Get
        Set(ByVal value As BuySell)
            Me.leg1BuySellField = value
        End Set
    End Property

    Public Property leg1OrderType() As EspOrderType1
        Get
            Return Me.leg1OrderTypeField
        End Get
        Set(ByVal value As EspOrderType1)
            Me.leg1OrderTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a rate does not mark it as present; the matching Specified property must be set
    ''' too, or the value stays off the wire.
    ''' </summary>
    Public Property leg1LimitRate() As Decimal
        Get
            Return Me.leg1LimitRateField
        End Get
        Set(ByVal value As Decimal)
            Me.leg1LimitRateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property leg1LimitRateSpecified() As Boolean
        Get
            Return Me.leg1LimitRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.leg1LimitRateFieldSpecified = value
        End Set
    End Property

    Public Property leg1StopRate() As Decimal
        Get
            Return Me.leg1StopRateField
        End Get
        Set(ByVal value As Decimal)
            Me.leg1StopRateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property leg1StopRateSpecified() As Boolean
        Get
            Return Me.leg1StopRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.leg1StopRateFieldSpecified = value
        End Set
    End Property

    Public Property leg1StopSide() As PriceSideType1
        Get
            Return Me.leg1StopSideField
        End Get
        Set(ByVal value As PriceSideType1)
            Me.leg1StopSideField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property leg1StopSideSpecified() As Boolean
        Get
            Return Me.leg1StopSideFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.leg1StopSideFieldSpecified = value
        End Set
    End Property

End Class

''' <summary>
''' IfDoneOrderType1 maps to IfDoneOrderType and adds a second leg with the same gating rules as the
''' first. Elements are written as base members, then leg1 members, then leg2 members. Within leg2,
''' leg2OrderType comes after the rates, while leg1OrderType comes before them.
''' </summary>
<System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute(TypeName:="IfDoneOrderType", [Namespace]:="http://currenex.com/webservice/shared")> _
Public Class IfDoneOrderType1
    Inherits Utilities.AIfDoneOrderType1

    ''' <summary>
    ''' leg2BuySell and leg2OrderType are always written, whereas the leg2 rates and stop side
    ''' appear only when their flags are True.
    ''' </summary>
    Private leg2BuySellField As BuySell

    ''' <summary>
    ''' Example: a second leg with a stop rate and side sets leg2StopRate, leg2StopRateSpecified,
    ''' leg2StopSide and leg2StopSideSpecified. It leaves leg2LimitRateSpecified False, so no
    ''' leg2LimitRate element is written even if the field holds a value.
    ''' </summary>
    Private leg2LimitRateField As Decimal

    Private leg2LimitRateFieldSpecified As Boolean

    Private leg2StopRateField As Decimal

    Private leg2StopRateFieldSpecified As Boolean

    Private leg2OrderTypeField As EspOrderType1

    Private leg2StopSideField As PriceSideType1

    Private leg2StopSideFieldSpecified As Boolean

    Public Property leg2BuySell() As BuySell
        Get
            Return Me.leg2BuySellField
        End Get
        Set(ByVal value As BuySell)
            Me.leg2BuySellField = value
        End Set
    End Property

    Public Property leg2LimitRate() As Decimal
        Get
            Return Me.leg2LimitRateField
        End Get
        Set(ByVal value As Decimal)
            Me.leg2LimitRateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property leg2LimitRateSpecified() As Boolean
        Get
            Return Me.leg2LimitRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.leg2LimitRateFieldSpecified = value
        End Set
    End Property

    Public Property leg2StopRate() As Decimal
        Get
            Return Me.leg2StopRateField
        End Get
        Set(ByVal value As Decimal)
            Me.leg2StopRateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property leg2StopRateSpecified() As Boolean
        Get
            Return Me.leg2StopRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.leg2StopRateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Moving this declaration above the rates would change the order in which leg2OrderType is
    ''' written relative to leg2LimitRate and leg2StopRate.
    ''' </summary>
    Public Property leg2OrderType() As EspOrderType1
        Get
            Return Me.leg2OrderTypeField
        End Get
        Set(ByVal value As EspOrderType1)
            Me.leg2OrderTypeField = value
        End Set
    End Property

    Public Property leg2StopSide() As PriceSideType1
        Get
            Return Me.leg2StopSideField
        End Get
        Set(ByVal value As PriceSideType1)
            Me.leg2StopSideField = value
        End Set
    End Property

    ''' <summary>
    ''' On read, this flag is True only when a leg2StopSide element arrived. It is how a consumer
    ''' tells a missing side from the enum's zero-valued member.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property leg2StopSideSpecified() As Boolean
        Get
            Return Me.leg2StopSideFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.leg2StopSideFieldSpecified = value
        End Set
    End Property

End Class
