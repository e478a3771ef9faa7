Option Strict Off
Option Explicit On


<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")>  _
Partial Public Class ConversionRate
    
    ''' <summary>
    ''' ConversionRate carries one rate for a currency pair on a trade date. The Serializable
    ''' attribute lets binary or SOAP formatters copy these private backing fields directly. The
    ''' XmlSerializer instead reads and writes the public properties, so every value here needs both
    ''' a field and a property to reach the wire. The same pattern runs through every class in this
    ''' namespace.
    ''' </summary>
    Private tradeDateField As Date
    
    ''' <summary>
    ''' currencyPair is a plain string here, not the structured CurrencyPair type that RollRate and
    ''' InstrumentSubscriptionsSubscription use. The class does no parsing or checking, so the text
    ''' is sent exactly as set, and Nothing removes the element from the XML.
    ''' </summary>
    Private currencyPairField As String
    
    ''' <summary>
    ''' rate is a Double, binary floating point, while most other amounts in these types are
    ''' Decimal. A value such as 0.1 has no exact Double form, so arithmetic done on it before
    ''' sending can drift in the last digits.
    ''' </summary>
    Private rateField As Double
    
    Private conversionTypeField As ConversionType
    
''' <summary>
''' With DataType "date" the serializer writes only the calendar part, in xs:date form. Any time of
''' day set here is dropped on the way out and reads back as midnight. An unset value is
''' Date.MinValue and is still written, because no tradeDateSpecified companion exists to suppress
''' it.
''' </summary>
<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public Property tradeDate() As Date
        Get
            ' DebuggerStepThrough on the class makes the debugger step over this accessor, and
            ' every other accessor here, instead of stepping into it.
            Return Me.tradeDateField
        End Get
        Set
            Me.tradeDateField = value
        End Set
    End Property
    
    Public Property currencyPair() As String
        Get
            Return Me.currencyPairField
        End Get
        Set
            Me.currencyPairField = value
        End Set
    End Property
    
    Public Property rate() As Double
        Get
            Return Me.rateField
        End Get
        Set
            Me.rateField = value
        End Set
    End Property
    
    ''' <summary>
    ''' conversionType is an enum, which is a value type, and it has no Specified flag, so the
    ''' serializer always includes it. A new ConversionRate holds the enum's zero value until it is
    ''' assigned, so set it explicitly before sending.
    ''' </summary>
    Public Property conversionType() As ConversionType
        Get
            Return Me.conversionTypeField
        End Get
        Set
            Me.conversionTypeField = value
        End Set
    End Property
End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")> _
    Partial Public Class DateTimePeriod

        ''' <summary>
        ''' DateTimePeriod is declared in the shared namespace, so its begin and end child elements
        ''' are qualified with that namespace even when the period sits inside a hubretail type. The
        ''' two fields are independent, and nothing here checks that begin comes before end.
        ''' </summary>
        Private beginField As Date

        Private endField As Date

        ''' <summary>
        ''' begin has no DataType override, unlike the date-only members elsewhere, so it is written
        ''' as a full xs:dateTime that includes the time of day. The DateTime Kind decides whether a
        ''' UTC marker or a local offset appears in the text.
        ''' </summary>
        Public Property begin() As Date
            Get
                Return Me.beginField
            End Get
            Set(ByVal value As Date)
                Me.beginField = value
            End Set
        End Property

        ''' <summary>
        ''' The brackets escape the Visual Basic keyword End. The property is still named end and
        ''' serializes as an end element, and without the brackets the declaration would not
        ''' compile.
        ''' </summary>
        Public Property [end]() As Date
            Get
                Return Me.endField
            End Get
            Set(ByVal value As Date)
                Me.endField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class RollGroup

        ''' <summary>
        ''' RollGroup pairs a group name with a bid markup and an offer markup. The name is the only
        ''' reference-type member, so a RollGroup whose name is Nothing is written without that
        ''' element. Both markups are still written, as 0 if they were never set.
        ''' </summary>
        Private rollGroupNameField As String

        ''' <summary>
        ''' Decimal keeps exact base-10 digits, so a markup of 0.00015 is sent as 0.00015 and not as
        ''' the nearest binary fraction. Any sign or size that Decimal can hold is accepted, because
        ''' this class enforces no range.
        ''' </summary>
        Private bidMarkupField As Decimal

        Private offerMarkupField As Decimal

        Public Property rollGroupName() As String
            Get
                Return Me.rollGroupNameField
            End Get
            Set(ByVal value As String)
                Me.rollGroupNameField = value
            End Set
        End Property

        Public Property bidMarkup() As Decimal
            Get
                Return Me.bidMarkupField
            End Get
            Set(ByVal value As Decimal)
                Me.bidMarkupField = value
            End Set
        End Property

        ''' <summary>
        ''' offerMarkup is independent of bidMarkup. No rule such as bid below offer is checked when
        ''' either one is set.
        ''' </summary>
        Public Property offerMarkup() As Decimal
            Get
                Return Me.offerMarkupField
            End Get
            Set(ByVal value As Decimal)
                Me.offerMarkupField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class InterestRate

        ''' <summary>
        ''' InterestRate pairs a currency string with an interest figure. No format, length or case
        ''' is enforced on currency, so whatever text is assigned is what the service receives.
        ''' </summary>
        Private currencyField As String

        Private interestField As Decimal

        Public Property currency() As String
            Get
                Return Me.currencyField
            End Get
            Set(ByVal value As String)
                Me.currencyField = value
            End Set
        End Property

        ''' <summary>
        ''' interest is always serialized because a Decimal with no Specified flag cannot be left
        ''' out. There is no way to send an InterestRate that omits the figure; an unset one goes
        ''' out as 0.
        ''' </summary>
        Public Property interest() As Decimal
            Get
                Return Me.interestField
            End Get
            Set(ByVal value As Decimal)
                Me.interestField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class RollRate

        ''' <summary>
        ''' RollRate takes its instrument as a structured CurrencyPair. When instrument is Nothing,
        ''' the whole instrument element is left out. When it is set, its base and term children are
        ''' written in CurrencyPair's shared namespace, not the hubretail namespace of RollRate.
        ''' </summary>
        Private instrumentField As CurrencyPair

        Private bidPointsField As Decimal

        Private offerPointsField As Decimal

        Public Property instrument() As CurrencyPair
            Get
                Return Me.instrumentField
            End Get
            Set(ByVal value As CurrencyPair)
                Me.instrumentField = value
            End Set
        End Property

        ''' <summary>
        ''' bidPoints and offerPoints are stored separately as Decimals. No relation between them,
        ''' and no range for either, is checked here; an unset value is written as 0.
        ''' </summary>
        Public Property bidPoints() As Decimal
            Get
                Return Me.bidPointsField
            End Get
            Set(ByVal value As Decimal)
                Me.bidPointsField = value
            End Set
        End Property

        Public Property offerPoints() As Decimal
            Get
                Return Me.offerPointsField
            End Get
            Set(ByVal value As Decimal)
                Me.offerPointsField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")> _
    Partial Public Class CurrencyPair

        ''' <summary>
        ''' CurrencyPair is used by both RollRate and InstrumentSubscriptionsSubscription, so a
        ''' change to this type alters the XML of both. Instances are mutable references: assigning
        ''' one object to two parents makes them share it, and a later edit through either parent
        ''' shows in both.
        ''' </summary>
        Private baseField As String

        Private termField As String

        ''' <summary>
        ''' base and term are two separate strings, and nothing checks that they differ, are
        ''' non-empty or have any particular length. Each one that is Nothing is left out of the
        ''' XML, while an empty string is still written as an empty element.
        ''' </summary>
        Public Property base() As String
            Get
                Return Me.baseField
            End Get
            Set(ByVal value As String)
                Me.baseField = value
            End Set
        End Property

        Public Property term() As String
            Get
                Return Me.termField
            End Get
            Set(ByVal value As String)
                Me.termField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class AddAccountProfile

        ''' <summary>
        ''' AddAccountProfile holds the settings for a login added to an existing account and
        ''' reaches the service through AddAccountLogin.accountProfile. Its strings are left out of
        ''' the XML when Nothing. Its enum, Boolean and Integer members are value types that are
        ''' always written, except PIN, which is governed by PINSpecified.
        ''' </summary>
        Private loginIDField As String

        ''' <summary>
        ''' password is held and serialized exactly as assigned. This class applies no
        ''' transformation to it, so the text set here is the text in the request body.
        ''' </summary>
        Private passwordField As String

        Private digiSerialIdField As String

        Private accountStatusField As AccountStatus

        Private accountTypeField As AccountType

        Private accountUsageField As AccountUsage

        Private accountLockedField As Boolean

        ''' <summary>
        ''' PIN is held as an Integer, so leading zeros cannot be represented: a PIN entered as 0042
        ''' is stored as 42 and written as 42. Values outside the Integer range cannot be assigned
        ''' at all.
        ''' </summary>
        Private PINField As Integer

        ''' <summary>
        ''' PINFieldSpecified backs the PINSpecified flag and starts as False. A fresh
        ''' AddAccountProfile therefore sends no PIN element at all, even though PINField holds 0.
        ''' </summary>
        Private PINFieldSpecified As Boolean

        Private userGroupField As String

        Public Property loginID() As String
            Get
                Return Me.loginIDField
            End Get
            Set(ByVal value As String)
                Me.loginIDField = value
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

        Public Property digiSerialId() As String
            Get
                Return Me.digiSerialIdField
            End Get
            Set(ByVal value As String)
                Me.digiSerialIdField = value
            End Set
        End Property

        ''' <summary>
        ''' accountStatus, accountType and accountUsage are enums with no Specified companions, so
        ''' all three are always written. A new instance holds each enum's zero value until it is
        ''' assigned.
        ''' </summary>
        Public Property accountStatus() As AccountStatus
            Get
                Return Me.accountStatusField
            End Get
            Set(ByVal value As AccountStatus)
                Me.accountStatusField = value
            End Set
        End Property

        Public Property accountType() As AccountType
            Get
                Return Me.accountTypeField
            End Get
            Set(ByVal value As AccountType)
                Me.accountTypeField = value
            End Set
        End Property

        Public Property accountUsage() As AccountUsage
            Get
                Return Me.accountUsageField
            End Get
            Set(ByVal value As AccountUsage)
                Me.accountUsageField = value
            End Set
        End Property

        ''' <summary>
        ''' accountLocked is always written because Boolean has no Specified companion here. A
        ''' profile that never sets it sends False, which is a concrete value and not an absence.
        ''' </summary>
        Public Property accountLocked() As Boolean
            Get
                Return Me.accountLockedField
            End Get
            Set(ByVal value As Boolean)
                Me.accountLockedField = value
            End Set
        End Property

        Public Property PIN() As Integer
            Get
                Return Me.PINField
            End Get
            Set(ByVal value As Integer)
                Me.PINField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer pairs a property named PIN with one named PINSpecified. It writes the PIN
        ''' element only when this flag is True, and when reading it sets the flag True if a PIN
        ''' element was present. XmlIgnore keeps the flag itself off the wire. Assigning PIN alone
        ''' sends nothing, so also set PINSpecified to True.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PINSpecified() As Boolean
            Get
                Return Me.PINFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.PINFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' userGroup is a free-form string. When it is Nothing the element is omitted, so the
        ''' request carries no user group at all rather than an empty one.
        ''' </summary>
        Public Property userGroup() As String
            Get
                Return Me.userGroupField
            End Get
            Set(ByVal value As String)
                Me.userGroupField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class AddAccountLogin

        ''' <summary>
        ''' AddAccountLogin is the request object that ties a new login to an account. accountID
        ''' names the target account, accountProfile carries the login's settings and
        ''' contactInformation its contact details. Either nested object may be Nothing, in which
        ''' case its element is omitted rather than sent empty.
        ''' </summary>
        Private accountIDField As String

        Private accountProfileField As AddAccountProfile

        Private contactInformationField As AccountContactInformation

        Public Property accountID() As String
            Get
                Return Me.accountIDField
            End Get
            Set(ByVal value As String)
                Me.accountIDField = value
            End Set
        End Property

        ''' <summary>
        ''' The setter keeps the reference it is given and does not copy the object. Changes made to
        ''' the profile after assignment but before serialization still appear in the request.
        ''' </summary>
        Public Property accountProfile() As AddAccountProfile
            Get
                Return Me.accountProfileField
            End Get
            Set(ByVal value As AddAccountProfile)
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
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class AccountContactInformation

        ''' <summary>
        ''' AccountContactInformation is reused by AddAccountLogin, EditAccount, CreateAccount and
        ''' AccountAccountLogin, so adding or renaming a property here changes the XML of all four.
        ''' All six members are unchecked strings. One set to Nothing is dropped from the output,
        ''' while an empty string is still written as an empty element.
        ''' </summary>
        Private firstNameField As String

        Private lastNameField As String

        Private eMailField As String

        Private addressField As String

        Private phoneField As String

        Private countryField As String

        Public Property firstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set(ByVal value As String)
                Me.firstNameField = value
            End Set
        End Property

        Public Property lastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set(ByVal value As String)
                Me.lastNameField = value
            End Set
        End Property

        ''' <summary>
        ''' eMail is taken as given, with no format check. The element name keeps the property's
        ''' exact casing, eMail, because the serializer derives element names from property names.
        ''' </summary>
        Public Property eMail() As String
            Get
                Return Me.eMailField
            End Get
            Set(ByVal value As String)
                Me.eMailField = value
            End Set
        End Property

        ''' <summary>
        ''' address is a single string rather than separate parts. Any structure inside it, such as
        ''' street and city, is up to the caller and is sent as one text value.
        ''' </summary>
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

        ''' <summary>
        ''' country is a free-form string. No code list or length is enforced here, so whatever
        ''' representation the caller chooses goes out unchanged.
        ''' </summary>
        Public Property country() As String
            Get
                Return Me.countryField
            End Get
            Set(ByVal value As String)
                Me.countryField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class EditAccountProfile

        ''' <summary>
        ''' EditAccountProfile changes an existing login and is sent inside
        ''' EditAccount.accountProfile. String members left as Nothing are simply not sent. The
        ''' Date, enum and Boolean members are value types without Specified flags, so every edit
        ''' request carries them whether or not the caller meant to change them.
        ''' </summary>
        Private updatePasswordField As String

        Private passwordExpireDateField As Date

        Private marginGroupField As String

        Private rollGroupField As String

        Private houseCommissionGroupField As String

        Private partyGroupField As String

        Private userGroupField As String

        Private introBrokerField As String

        Private repNameField As String

        Private spreadGroupField As String

        Private accountStatusField As AccountStatus

        Private accountUsageField As AccountUsage

        Private accountLockedField As Boolean

        ''' <summary>
        ''' updatePIN follows the same Specified pattern as PIN in AddAccountProfile. It is written
        ''' only when updatePINSpecified is True, so an edit leaves the PIN element out by default.
        ''' </summary>
        Private updatePINField As Integer

        Private updatePINFieldSpecified As Boolean

        ''' <summary>
        ''' updatePassword is omitted when Nothing, which lets an edit carry no password element at
        ''' all. An empty string, by contrast, sends an empty updatePassword element.
        ''' </summary>
        Public Property updatePassword() As String
            Get
                Return Me.updatePasswordField
            End Get
            Set(ByVal value As String)
                Me.updatePasswordField = value
            End Set
        End Property

        ''' <summary>
        ''' passwordExpireDate is date-only on the wire and has no Specified companion. An unset
        ''' value goes out as Date.MinValue, so a caller that only wants to change, for example,
        ''' marginGroup still sends Date.MinValue here unless it copies the current expiry in.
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

        ''' <summary>
        ''' The group members marginGroup, rollGroup, houseCommissionGroup, partyGroup, userGroup
        ''' and spreadGroup are plain names. None is checked against the groups that exist, and each
        ''' one left as Nothing is simply absent from the request.
        ''' </summary>
        Public Property marginGroup() As String
            Get
                Return Me.marginGroupField
            End Get
            Set(ByVal value As String)
                Me.marginGroupField = value
            End Set
        End Property

        Public Property rollGroup() As String
            Get
                Return Me.rollGroupField
            End Get
            Set(ByVal value As String)
                Me.rollGroupField = value
            End Set
        End Property

        Public Property houseCommissionGroup() As String
            Get
                Return Me.houseCommissionGroupField
            End Get
            Set(ByVal value As String)
                Me.houseCommissionGroupField = value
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

        Public Property introBroker() As String
            Get
                Return Me.introBrokerField
            End Get
            Set(ByVal value As String)
                Me.introBrokerField = value
            End Set
        End Property

        Public Property repName() As String
            Get
                Return Me.repNameField
            End Get
            Set(ByVal value As String)
                Me.repNameField = value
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

        Public Property accountUsage() As AccountUsage
            Get
                Return Me.accountUsageField
            End Get
            Set(ByVal value As AccountUsage)
                Me.accountUsageField = value
            End Set
        End Property

        ''' <summary>
        ''' accountLocked is always sent, so an edit object built from scratch sends False. The
        ''' field has no way to say "unchanged" in the XML.
        ''' </summary>
        Public Property accountLocked() As Boolean
            Get
                Return Me.accountLockedField
            End Get
            Set(ByVal value As Boolean)
                Me.accountLockedField = value
            End Set
        End Property

        Public Property updatePIN() As Integer
            Get
                Return Me.updatePINField
            End Get
            Set(ByVal value As Integer)
                Me.updatePINField = value
            End Set
        End Property

        ''' <summary>
        ''' updatePINSpecified is ignored by the serializer and defaults to False. That makes
        ''' updatePIN the only value-type member of this class an edit can omit; set this True
        ''' together with updatePIN to send a new PIN.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property updatePINSpecified() As Boolean
            Get
                Return Me.updatePINFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.updatePINFieldSpecified = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class EditAccount

        ''' <summary>
        ''' EditAccount is the top-level change request for an existing account. accountID,
        ''' accountName and loginID identify what is edited, while the nested profile, contact
        ''' details, instrument choice, liquidity providers and sub-funds carry the changes. Any
        ''' reference member left as Nothing is omitted from the XML.
        ''' </summary>
        Private accountIDField As String

        Private accountNameField As String

        Private loginIDField As String

        Private accountProfileField As EditAccountProfile

        Private contactInformationField As AccountContactInformation

        ''' <summary>
        ''' itemField holds one of two alternative payloads, a String or an InstrumentSubscriptions
        ''' object. It is typed Object so that either one fits.
        ''' </summary>
        Private itemField As Object

        Private liquidityProvidersField() As String

        Private subFundsField() As Fund

        Public Property accountID() As String
            Get
                Return Me.accountIDField
            End Get
            Set(ByVal value As String)
                Me.accountIDField = value
            End Set
        End Property

        Public Property accountName() As String
            Get
                Return Me.accountNameField
            End Get
            Set(ByVal value As String)
                Me.accountNameField = value
            End Set
        End Property

        Public Property loginID() As String
            Get
                Return Me.loginIDField
            End Get
            Set(ByVal value As String)
                Me.loginIDField = value
            End Set
        End Property

        ''' <summary>
        ''' accountProfile is held by reference. The same EditAccountProfile assigned to two
        ''' EditAccount objects is shared by both, so an edit through one shows in the other.
        ''' </summary>
        Public Property accountProfile() As EditAccountProfile
            Get
                Return Me.accountProfileField
            End Get
            Set(ByVal value As EditAccountProfile)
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

        ''' <summary>
        ''' The two XmlElement attributes make Item an XML choice. The serializer picks the element
        ''' name from the runtime type: a String is written as instrumentProfile and an
        ''' InstrumentSubscriptions as instrumentSubscriptions, and reading maps each name back to
        ''' its type. Any other type, such as an Integer, makes serialization throw an
        ''' InvalidOperationException, and because the property is typed Object the compiler cannot
        ''' catch that. Nothing omits the choice entirely.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("instrumentProfile", GetType([String])), _
         System.Xml.Serialization.XmlElementAttribute("instrumentSubscriptions", GetType(InstrumentSubscriptions))> _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As Object)
                Me.itemField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlArrayItem wraps the array: the output is one liquidityProviders element with a
        ''' selectedMaker child for each string. Nothing omits the wrapper, while an empty array
        ''' writes an empty liquidityProviders element. With IsNullable False, a Nothing entry is
        ''' not written as a nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("selectedMaker", IsNullable:=False)> _
        Public Property liquidityProviders() As String()
            Get
                Return Me.liquidityProvidersField
            End Get
            Set(ByVal value As String())
                Me.liquidityProvidersField = value
            End Set
        End Property

        ''' <summary>
        ''' Each Fund is written as a Funds element in the accadminshared namespace, while the
        ''' subFunds wrapper stays in hubretail. Each Fund's own name and action children are also
        ''' in accadminshared, taken from the Fund type. A reader matching on namespace as well as
        ''' name must therefore expect both namespaces.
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
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class InstrumentSubscriptions

        ''' <summary>
        ''' InstrumentSubscriptions gives the Item choice in EditAccount and CreateAccount a
        ''' distinct type, which is what selects the instrumentSubscriptions element name.
        ''' </summary>
        Private subscriptionField() As InstrumentSubscriptionsSubscription

        ''' <summary>
        ''' XmlElement on an array writes each entry as a repeated subscription element directly
        ''' inside instrumentSubscriptions, with no extra wrapper. Nothing or an empty array both
        ''' produce an instrumentSubscriptions element with no subscription children.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("subscription")> _
        Public Property subscription() As InstrumentSubscriptionsSubscription()
            Get
                ' The getter returns the array itself, not a copy. Replacing an entry through it
                ' changes this object's data directly.
                Return Me.subscriptionField
            End Get
            Set(ByVal value As InstrumentSubscriptionsSubscription())
                Me.subscriptionField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class InstrumentSubscriptionsSubscription

        ''' <summary>
        ''' AnonymousType True marks this as a schema type defined inline under its parent element,
        ''' with no type name of its own. The same class serves both as the entries inside
        ''' InstrumentSubscriptions and as the item type of Account.instrumentSubscriptions, so a
        ''' change here affects both.
        ''' </summary>
        Private instrumentField As CurrencyPair

        Private subscribeField As Boolean

        Private priceRoundingMethodField As PriceRoundingMethod

        Public Property instrument() As CurrencyPair
            Get
                Return Me.instrumentField
            End Get
            Set(ByVal value As CurrencyPair)
                Me.instrumentField = value
            End Set
        End Property

        ''' <summary>
        ''' subscribe is always written, so each entry states explicitly whether the instrument is
        ''' on or off. A new entry defaults to False.
        ''' </summary>
        Public Property subscribe() As Boolean
            Get
                Return Me.subscribeField
            End Get
            Set(ByVal value As Boolean)
                Me.subscribeField = value
            End Set
        End Property

        ''' <summary>
        ''' priceRoundingMethod is an enum with no Specified flag and is always sent. A new entry
        ''' carries the enum's zero value unless it is set.
        ''' </summary>
        Public Property priceRoundingMethod() As PriceRoundingMethod
            Get
                Return Me.priceRoundingMethodField
            End Get
            Set(ByVal value As PriceRoundingMethod)
                Me.priceRoundingMethodField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/accadminshared")> _
    Partial Public Class Fund

        ''' <summary>
        ''' Fund names a sub-fund and the action to apply to it. Its accadminshared namespace
        ''' matches the Funds item elements that EditAccount and CreateAccount use for their
        ''' subFunds arrays.
        ''' </summary>
        Private nameField As String

        Private actionField As SubFundActions

        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property

        ''' <summary>
        ''' action is always written because SubFundActions is a value type with no Specified flag.
        ''' Each Fund in a request therefore carries an explicit action, the enum's zero value if
        ''' none was assigned.
        ''' </summary>
        Public Property action() As SubFundActions
            Get
                Return Me.actionField
            End Get
            Set(ByVal value As SubFundActions)
                Me.actionField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class AccountLoginProfile

        ''' <summary>
        ''' AccountLoginProfile describes one login as reported on an Account and is reached through
        ''' AccountAccountLogin. It has no password, PIN or lock members. It adds
        ''' houseCommissionType, houseCommissionAmount and tradingMode, which the add and edit
        ''' profiles lack.
        ''' </summary>
        Private loginIDField As String

        Private passwordExpireDateField As Date

        Private marginGroupField As String

        Private rollGroupField As String

        Private spreadGroupField As String

        Private houseCommissionGroupField As String

        ''' <summary>
        ''' houseCommissionType and houseCommissionAmount are stored separately. This class enforces
        ''' no link between the kind of commission and the amount.
        ''' </summary>
        Private houseCommissionTypeField As AccountLoginProfileHouseCommissionType

        Private houseCommissionAmountField As Double

        Private tradingModeField As String

        Private accountStatusField As AccountStatus

        Private accountTypeField As AccountType

        Private accountUsageField As AccountUsage

        Public Property loginID() As String
            Get
                Return Me.loginIDField
            End Get
            Set(ByVal value As String)
                Me.loginIDField = value
            End Set
        End Property

        ''' <summary>
        ''' passwordExpireDate is date-only, so any time of day is lost and the value reads back at
        ''' midnight. When the element is absent, the property keeps Date.MinValue, which callers
        ''' can test for.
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

        Public Property marginGroup() As String
            Get
                Return Me.marginGroupField
            End Get
            Set(ByVal value As String)
                Me.marginGroupField = value
            End Set
        End Property

        Public Property rollGroup() As String
            Get
                Return Me.rollGroupField
            End Get
            Set(ByVal value As String)
                Me.rollGroupField = value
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

        Public Property houseCommissionGroup() As String
            Get
                Return Me.houseCommissionGroupField
            End Get
            Set(ByVal value As String)
                Me.houseCommissionGroupField = value
            End Set
        End Property

        Public Property houseCommissionType() As AccountLoginProfileHouseCommissionType
            Get
                Return Me.houseCommissionTypeField
            End Get
            Set(ByVal value As AccountLoginProfileHouseCommissionType)
                Me.houseCommissionTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' houseCommissionAmount is a Double, unlike the Decimal amounts in Commission and
        ''' CommissionUploadError. With Option Strict Off, Visual Basic converts between them
        ''' implicitly, and a Double beyond Decimal's range, or NaN, throws an OverflowException
        ''' during that conversion.
        ''' </summary>
        Public Property houseCommissionAmount() As Double
            Get
                Return Me.houseCommissionAmountField
            End Get
            Set(ByVal value As Double)
                Me.houseCommissionAmountField = value
            End Set
        End Property

        ''' <summary>
        ''' tradingMode is a free-form string here, not an enum, so any text that arrives is
        ''' accepted without checking.
        ''' </summary>
        Public Property tradingMode() As String
            Get
                Return Me.tradingModeField
            End Get
            Set(ByVal value As String)
                Me.tradingModeField = value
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

        Public Property accountType() As AccountType
            Get
                Return Me.accountTypeField
            End Get
            Set(ByVal value As AccountType)
                Me.accountTypeField = value
            End Set
        End Property

        Public Property accountUsage() As AccountUsage
            Get
                Return Me.accountUsageField
            End Get
            Set(ByVal value As AccountUsage)
                Me.accountUsageField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class Account

        ''' <summary>
        ''' Account is the read model of an account: its identity, its logins, its instrument
        ''' subscriptions and its selected liquidity providers. It is the only type here that holds
        ''' several logins, each as an AccountAccountLogin that pairs a profile with contact
        ''' details.
        ''' </summary>
        Private accountIDField As String

        Private accountNameField As String

        Private accountLoginField() As AccountAccountLogin

        Private instrumentSubscriptionsField() As InstrumentSubscriptionsSubscription

        Private liquidityProvidersField() As String

        Public Property accountID() As String
            Get
                Return Me.accountIDField
            End Get
            Set(ByVal value As String)
                Me.accountIDField = value
            End Set
        End Property

        Public Property accountName() As String
            Get
                Return Me.accountNameField
            End Get
            Set(ByVal value As String)
                Me.accountNameField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlElement on an array means no wrapper: each login is a repeated accountLogin element
        ''' directly inside the account. Two logins produce two sibling accountLogin elements, and
        ''' Nothing or an empty array produces none. A new Account holds Nothing here, so check for
        ''' Nothing before looping.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("accountLogin")> _
        Public Property accountLogin() As AccountAccountLogin()
            Get
                ' The getter hands out the array itself. A caller that replaces an entry changes
                ' this Account's logins directly.
                Return Me.accountLoginField
            End Get
            Set(ByVal value As AccountAccountLogin())
                Me.accountLoginField = value
            End Set
        End Property

        ''' <summary>
        ''' Here the subscriptions are wrapped by XmlArrayItem, giving an instrumentSubscriptions
        ''' element with subscription children. That is the same shape the InstrumentSubscriptions
        ''' type produces through its flat array, but here the array holds the entry type directly,
        ''' with no InstrumentSubscriptions object in between.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("subscription", IsNullable:=False)> _
        Public Property instrumentSubscriptions() As InstrumentSubscriptionsSubscription()
            Get
                Return Me.instrumentSubscriptionsField
            End Get
            Set(ByVal value As InstrumentSubscriptionsSubscription())
                Me.instrumentSubscriptionsField = value
            End Set
        End Property

        ''' <summary>
        ''' This uses the same selectedMaker wrapping as EditAccount and CreateAccount, so a
        ''' provider list read from an Account can be assigned straight to their liquidityProviders
        ''' properties. Doing so shares the array rather than copying it.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("selectedMaker", IsNullable:=False)> _
        Public Property liquidityProviders() As String()
            Get
                Return Me.liquidityProvidersField
            End Get
            Set(ByVal value As String())
                Me.liquidityProvidersField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class AccountAccountLogin

        ''' <summary>
        ''' AccountAccountLogin is anonymous in the schema and appears only as an accountLogin
        ''' element inside Account. Both parts are references that stay Nothing when their elements
        ''' are absent, so check each one before use.
        ''' </summary>
        Private accountLoginProfileField As AccountLoginProfile

        Private contactInformationField As AccountContactInformation

        Public Property accountLoginProfile() As AccountLoginProfile
            Get
                Return Me.accountLoginProfileField
            End Get
            Set(ByVal value As AccountLoginProfile)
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
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class CreateAccountProfile

        ''' <summary>
        ''' CreateAccountProfile carries every setting for a new account and its first login:
        ''' identity, password, group assignments, home currency, trading mode, status, type, usage,
        ''' lock and an optional PIN. It reaches the service through CreateAccount.accountProfile.
        ''' </summary>
        Private accountIDField As String

        Private accountNameField As String

        ''' <summary>
        ''' overrideLoginID is an ordinary optional string. When it is Nothing the element is not
        ''' sent; this class does not decide what login name results.
        ''' </summary>
        Private overrideLoginIDField As String

        Private passwordField As String

        Private digiSerialIdField As String

        Private marginGroupField As String

        Private rollGroupField As String

        Private houseCommissionGroupField As String

        Private partyGroupField As String

        Private userGroupField As String

        Private introBrokerField As String

        Private repNameField As String

        Private spreadGroupField As String

        ''' <summary>
        ''' The field and property use the spelling homeCurreny, and because the serializer takes
        ''' element names from property names, the element is homeCurreny too. Renaming the property
        ''' without an XmlElement attribute that keeps the old name would change what goes on the
        ''' wire.
        ''' </summary>
        Private homeCurrenyField As String

        Private tradingModeField As String

        Private accountStatusField As AccountStatus

        Private accountTypeField As AccountType

        Private accountUsageField As AccountUsage

        ''' <summary>
        ''' accountLocked, accountStatus, accountType and accountUsage have no Specified flags, so a
        ''' create request always carries them. Leaving them unset sends False and each enum's zero
        ''' value.
        ''' </summary>
        Private accountLockedField As Boolean

        Private PINField As Integer

        ''' <summary>
        ''' PINFieldSpecified starts False, so a new account request carries no PIN unless
        ''' PINSpecified is set True alongside PIN. A PIN of 0 can be sent only with the flag set.
        ''' </summary>
        Private PINFieldSpecified As Boolean

        Public Property accountID() As String
            Get
                Return Me.accountIDField
            End Get
            Set(ByVal value As String)
                Me.accountIDField = value
            End Set
        End Property

        Public Property accountName() As String
            Get
                Return Me.accountNameField
            End Get
            Set(ByVal value As String)
                Me.accountNameField = value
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

        Public Property digiSerialId() As String
            Get
                Return Me.digiSerialIdField
            End Get
            Set(ByVal value As String)
                Me.digiSerialIdField = value
            End Set
        End Property

        Public Property marginGroup() As String
            Get
                Return Me.marginGroupField
            End Get
            Set(ByVal value As String)
                Me.marginGroupField = value
            End Set
        End Property

        Public Property rollGroup() As String
            Get
                Return Me.rollGroupField
            End Get
            Set(ByVal value As String)
                Me.rollGroupField = value
            End Set
        End Property

        Public Property houseCommissionGroup() As String
            Get
                Return Me.houseCommissionGroupField
            End Get
            Set(ByVal value As String)
                Me.houseCommissionGroupField = value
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

        Public Property introBroker() As String
            Get
                Return Me.introBrokerField
            End Get
            Set(ByVal value As String)
                Me.introBrokerField = value
            End Set
        End Property

        Public Property repName() As String
            Get
                Return Me.repNameField
            End Get
            Set(ByVal value As String)
                Me.repNameField = value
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

        Public Property homeCurreny() As String
            Get
                Return Me.homeCurrenyField
            End Get
            Set(ByVal value As String)
                Me.homeCurrenyField = value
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

        Public Property accountStatus() As AccountStatus
            Get
                Return Me.accountStatusField
            End Get
            Set(ByVal value As AccountStatus)
                Me.accountStatusField = value
            End Set
        End Property

        Public Property accountType() As AccountType
            Get
                Return Me.accountTypeField
            End Get
            Set(ByVal value As AccountType)
                Me.accountTypeField = value
            End Set
        End Property

        Public Property accountUsage() As AccountUsage
            Get
                Return Me.accountUsageField
            End Get
            Set(ByVal value As AccountUsage)
                Me.accountUsageField = value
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

        Public Property PIN() As Integer
            Get
                Return Me.PINField
            End Get
            Set(ByVal value As Integer)
                Me.PINField = value
            End Set
        End Property

        ''' <summary>
        ''' As in AddAccountProfile, this flag is ignored by the serializer itself. It gates the PIN
        ''' element on write and is set True on read when a PIN element was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PINSpecified() As Boolean
            Get
                Return Me.PINFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.PINFieldSpecified = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class CreateAccount

        ''' <summary>
        ''' CreateAccount is the top-level request for a new account. It has the same members as
        ''' EditAccount except accountID, accountName and loginID, which for a new account live
        ''' inside CreateAccountProfile instead.
        ''' </summary>
        Private accountProfileField As CreateAccountProfile

        Private contactInformationField As AccountContactInformation

        Private itemField As Object

        Private liquidityProvidersField() As String

        Private subFundsField() As Fund

        Public Property accountProfile() As CreateAccountProfile
            Get
                Return Me.accountProfileField
            End Get
            Set(ByVal value As CreateAccountProfile)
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

        ''' <summary>
        ''' This is the same choice as EditAccount.Item, with the attributes listed in the other
        ''' order. For serializing, the order does not matter, because the element name comes from
        ''' the runtime type: String maps to instrumentProfile and InstrumentSubscriptions to
        ''' instrumentSubscriptions. Any other type throws.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("instrumentSubscriptions", GetType(InstrumentSubscriptions)), _
         System.Xml.Serialization.XmlElementAttribute("instrumentProfile", GetType([String]))> _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As Object)
                Me.itemField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("selectedMaker", IsNullable:=False)> _
        Public Property liquidityProviders() As String()
            Get
                Return Me.liquidityProvidersField
            End Get
            Set(ByVal value As String())
                Me.liquidityProvidersField = value
            End Set
        End Property

        ''' <summary>
        ''' subFunds uses the same Funds items in the accadminshared namespace as EditAccount, so a
        ''' Fund array can be reused between the two requests; assigning it shares the array.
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
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class CommissionUploadError

        ''' <summary>
        ''' CommissionUploadError reports one rejected commission. It carries the same type,
        ''' accountId and amount members as Commission, with reason in place of comment. If two
        ''' submitted commissions share all three values, an error cannot tell them apart.
        ''' </summary>
        Private typeField As CommissionType

        Private accountIdField As String

        Private amountField As Decimal

        Private reasonField As String

        Public Property type() As CommissionType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As CommissionType)
                Me.typeField = value
            End Set
        End Property

        Public Property accountId() As String
            Get
                Return Me.accountIdField
            End Get
            Set(ByVal value As String)
                Me.accountIdField = value
            End Set
        End Property

        ''' <summary>
        ''' amount is a Decimal, so it reads back with exact base-10 digits, matching the Commission
        ''' amount it reports on.
        ''' </summary>
        Public Property amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set(ByVal value As Decimal)
                Me.amountField = value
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
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class Commission

        ''' <summary>
        ''' Commission is one commission entry keyed by account: a CommissionType, an accountId, a
        ''' Decimal amount and free-text comment. amount may be zero or negative, because no range
        ''' is checked here, and it is always written.
        ''' </summary>
        Private typeField As CommissionType

        Private accountIdField As String

        Private amountField As Decimal

        Private commentField As String

        Public Property type() As CommissionType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As CommissionType)
                Me.typeField = value
            End Set
        End Property

        Public Property accountId() As String
            Get
                Return Me.accountIdField
            End Get
            Set(ByVal value As String)
                Me.accountIdField = value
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
        ''' comment is omitted when Nothing. It is the only member that differs from
        ''' CommissionUploadError, which has reason in its place.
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
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class MarginGroupError

        ''' <summary>
        ''' MarginGroupError pairs a margin group id with a reason text. Its marginGroupId holds the
        ''' same kind of id as MarginGroup.marginGroupId, and both strings are omitted when Nothing.
        ''' </summary>
        Private marginGroupIdField As String

        Private reasonField As String

        Public Property marginGroupId() As String
            Get
                Return Me.marginGroupIdField
            End Get
            Set(ByVal value As String)
                Me.marginGroupIdField = value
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
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class MarginGroup

        ''' <summary>
        ''' MarginGroup holds an id, an optional default rate and a list of per-pair MarginRate
        ''' entries. Only the default rate can be left out explicitly; the array is left out when it
        ''' is Nothing.
        ''' </summary>
        Private marginGroupIdField As String

        Private defaultRateField As Decimal

        ''' <summary>
        ''' defaultRateFieldSpecified starts False, so a MarginGroup sends no defaultRate element
        ''' until defaultRateSpecified is set True.
        ''' </summary>
        Private defaultRateFieldSpecified As Boolean

        Private marginRatesField() As MarginRate

        Public Property marginGroupId() As String
            Get
                Return Me.marginGroupIdField
            End Get
            Set(ByVal value As String)
                Me.marginGroupIdField = value
            End Set
        End Property

        Public Property defaultRate() As Decimal
            Get
                Return Me.defaultRateField
            End Get
            Set(ByVal value As Decimal)
                Me.defaultRateField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer writes defaultRate only when this flag is True, and sets the flag True
        ''' when a defaultRate element is read. On received data it therefore separates a real 0
        ''' from a missing rate: defaultRate 0 with the flag False means no rate was given.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property defaultRateSpecified() As Boolean
            Get
                Return Me.defaultRateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.defaultRateFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Rates are wrapped: one marginRates element with a marginRate child per entry. Each
        ''' entry's base, term and rate children are in MarginRate's shared namespace, not the
        ''' hubretail namespace of this class.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("marginRate", IsNullable:=False)> _
        Public Property marginRates() As MarginRate()
            Get
                Return Me.marginRatesField
            End Get
            Set(ByVal value As MarginRate())
                Me.marginRatesField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")> _
    Partial Public Class MarginRate

        ''' <summary>
        ''' MarginRate keeps base and term as two strings instead of embedding CurrencyPair, so code
        ''' moving between the two types must copy both fields across. Nothing checks that a pair
        ''' appears only once in a group's array.
        ''' </summary>
        Private baseField As String

        Private termField As String

        Private rateField As Decimal

        Public Property base() As String
            Get
                Return Me.baseField
            End Get
            Set(ByVal value As String)
                Me.baseField = value
            End Set
        End Property

        Public Property term() As String
            Get
                Return Me.termField
            End Get
            Set(ByVal value As String)
                Me.termField = value
            End Set
        End Property

        ''' <summary>
        ''' rate is a Decimal with no Specified flag, so every MarginRate entry carries a rate, 0 if
        ''' it was never set.
        ''' </summary>
        Public Property rate() As Decimal
            Get
                Return Me.rateField
            End Get
            Set(ByVal value As Decimal)
                Me.rateField = value
            End Set
        End Property
    End Class
    

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/hubretail")> _
    Partial Public Class UploadError

        ''' <summary>
        ''' UploadError reports a failed upload for one account: its accountId, the kind of upload
        ''' as an UploadErrorUploadType, and the reason text. uploadType is always written, while
        ''' the two strings are omitted when Nothing.
        ''' </summary>
        Private accountIdField As String

        Private uploadTypeField As UploadErrorUploadType

        Private errorReasonField As String

        Public Property accountId() As String
            Get
                Return Me.accountIdField
            End Get
            Set(ByVal value As String)
                Me.accountIdField = value
            End Set
        End Property

        Public Property uploadType() As UploadErrorUploadType
            Get
                Return Me.uploadTypeField
            End Get
            Set(ByVal value As UploadErrorUploadType)
                Me.uploadTypeField = value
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
    
