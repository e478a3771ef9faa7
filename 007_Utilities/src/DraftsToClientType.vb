Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' Holds one trade draft for the draft XML namespace, with a near leg and an optional far leg.
''' Each optional value-type member is paired with a Boolean Specified flag. The serializer
''' writes that member only while its flag is True, and sets the flag to True when it reads the
''' element back. Strings and object members are left out of the XML when they are Nothing. The
''' serializer writes elements in the order the properties are declared, so reordering the
''' properties changes the XML.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/draft")> _
Public Class DraftType

    ''' <summary>
    ''' The identifier is a string with no flag, so a Nothing value produces no element rather
    ''' than an empty one.
    ''' </summary>
    Private draftIdField As String

    Private takerTradeIdField As String

    ''' <summary>
    ''' Has no Specified flag, so the serializer always writes it. A draft that never sets
    ''' tradeType goes out with the enum's zero value.
    ''' </summary>
    Private tradeTypeField As DraftTypeTradeType

    ''' <summary>
    ''' Only reaches the XML while buySellFieldSpecified is True. Assigning buySell alone leaves
    ''' it out.
    ''' </summary>
    Private buySellField As BuySell

    ''' <summary>
    ''' Starts False on a new draft. A caller that sets buySell must also set buySellSpecified
    ''' to True, or the side is dropped silently. After reading XML it is True only if a buySell
    ''' element was present.
    ''' </summary>
    Private buySellFieldSpecified As Boolean

    Private subFundField As String

    Private dealtCurrencyField As String

    Private contraCurrencyField As String

    ''' <summary>
    ''' Has no Specified flag, so it is always written. An unset draft sends 0 and never an
    ''' absent element, so the receiver cannot tell "not given" from zero.
    ''' </summary>
    Private dealtAmountField As Decimal

    ''' <summary>
    ''' Amount for the far leg. Because it is gated by the flag below, a draft with no far leg
    ''' can carry 0 here harmlessly: with the flag False, farDealtAmount = 500000 still produces
    ''' no element.
    ''' </summary>
    Private farDealtAmountField As Decimal

    Private farDealtAmountFieldSpecified As Boolean

    ''' <summary>
    ''' Unlike farTenor, the near tenor has no flag and is always serialized, so every draft
    ''' states a near-leg tenor even if it is only the default enum value.
    ''' </summary>
    Private tenorField As Tenor

    ''' <summary>
    ''' Far-leg tenor. It is written only with farTenorFieldSpecified True, so a draft without a
    ''' far leg sends no far tenor at all.
    ''' </summary>
    Private farTenorField As Tenor

    Private farTenorFieldSpecified As Boolean

    ''' <summary>
    ''' A Date cannot be Nothing. When the element is absent, this stays at Date's default value
    ''' and valueDateFieldSpecified stays False, so readers must check the flag before using the
    ''' date.
    ''' </summary>
    Private valueDateField As Date

    Private valueDateFieldSpecified As Boolean

    ''' <summary>
    ''' Same pattern as valueDate for the far leg. It is ignored on output unless
    ''' farValueDateFieldSpecified is True.
    ''' </summary>
    Private farValueDateField As Date

    Private farValueDateFieldSpecified As Boolean

    ''' <summary>
    ''' Optional enum. It is serialized only with pendingActionFieldSpecified True, so a freshly
    ''' created draft states no pending action.
    ''' </summary>
    Private pendingActionField As DraftTypePendingAction

    Private pendingActionFieldSpecified As Boolean

    ''' <summary>
    ''' A plain Boolean cannot show "absent", so the companion flag tells False apart from "not
    ''' sent". With the flag False, isDeliverable = False and isDeliverable = True both produce
    ''' no element.
    ''' </summary>
    Private isDeliverableField As Boolean

    Private isDeliverableFieldSpecified As Boolean

    Private tradeCommentsField As String

    ''' <summary>
    ''' A nested object rather than a value type, so it needs no flag. Nothing means no
    ''' pricingInput element. When present, its own optional members follow the same Specified
    ''' rules.
    ''' </summary>
    Private pricingInputField As DraftTypePricingInput

    ''' <summary>
    ''' Free-form name/value pairs. Nothing and an empty array both produce no elements, and
    ''' reading XML with none leaves this Nothing rather than an empty array.
    ''' </summary>
    Private definedFieldsField() As DraftTypeDefinedFields

    ''' <summary>
    ''' The property name is the XML element name, and matching is case-sensitive. Renaming any
    ''' property in these classes changes the wire format unless an XmlElement name is added.
    ''' </summary>
    Public Property draftId() As String
        Get
            Return Me.draftIdField
        End Get
        Set(ByVal value As String)
            Me.draftIdField = value
        End Set
    End Property

    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set(ByVal value As String)
            Me.takerTradeIdField = value
        End Set
    End Property

    Public Property tradeType() As DraftTypeTradeType
        Get
            Return Me.tradeTypeField
        End Get
        Set(ByVal value As DraftTypeTradeType)
            Me.tradeTypeField = value
        End Set
    End Property

    Public Property buySell() As BuySell
        Get
            Return Me.buySellField
        End Get
        Set(ByVal value As BuySell)
            Me.buySellField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML. The serializer links it to buySell only
    ''' through the name pattern "buySell" + "Specified", so renaming either property breaks the
    ''' pairing and the side is then always written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property buySellSpecified() As Boolean
        Get
            Return Me.buySellFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.buySellFieldSpecified = value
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

    Public Property dealtCurrency() As String
        Get
            Return Me.dealtCurrencyField
        End Get
        Set(ByVal value As String)
            Me.dealtCurrencyField = value
        End Set
    End Property

    Public Property contraCurrency() As String
        Get
            Return Me.contraCurrencyField
        End Get
        Set(ByVal value As String)
            Me.contraCurrencyField = value
        End Set
    End Property

    ''' <summary>
    ''' Always serialized, even at 0. See dealtAmountField.
    ''' </summary>
    Public Property dealtAmount() As Decimal
        Get
            Return Me.dealtAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.dealtAmountField = value
        End Set
    End Property

    ''' <summary>
    ''' Only written while farDealtAmountSpecified is True. Setting the amount alone has no
    ''' effect on the XML.
    ''' </summary>
    Public Property farDealtAmount() As Decimal
        Get
            Return Me.farDealtAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.farDealtAmountField = value
        End Set
    End Property

    ''' <summary>
    ''' Set this to True together with farDealtAmount for a far leg. After reading, False means
    ''' the far amount element was missing, and farDealtAmount is then 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farDealtAmountSpecified() As Boolean
        Get
            Return Me.farDealtAmountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.farDealtAmountFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' No Specified companion exists, so the near tenor is always part of the output.
    ''' </summary>
    Public Property tenor() As Tenor
        Get
            Return Me.tenorField
        End Get
        Set(ByVal value As Tenor)
            Me.tenorField = value
        End Set
    End Property

    Public Property farTenor() As Tenor
        Get
            Return Me.farTenorField
        End Get
        Set(ByVal value As Tenor)
            Me.farTenorField = value
        End Set
    End Property

    ''' <summary>
    ''' Gates farTenor the same way farDealtAmountSpecified gates the far amount. The far-leg
    ''' members each have their own flag, so a caller can send a far tenor without a far value
    ''' date or the reverse.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property farTenorSpecified() As Boolean
        Get
            Return Me.farTenorFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.farTenorFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' DataType "date" writes only the calendar date as an XML date. Any time-of-day part is
    ''' dropped, so a value with a time comes back at midnight after a round trip.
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
    ''' Must be True for valueDate to be written. When reading, a False value means valueDate
    ''' holds the Date default, not a real value date.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property valueDateSpecified() As Boolean
        Get
            Return Me.valueDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.valueDateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized as a date-only value, like valueDate, and subject to the same time-of-day
    ''' loss.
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

    ''' <summary>
    ''' Gates farValueDate. Leaving it False keeps a near-only draft free of a spurious default
    ''' far date.
    ''' </summary>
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
    ''' Readers should consult pendingActionSpecified first: when the element was absent, this
    ''' returns the enum's zero value, which looks like a real action.
    ''' </summary>
    Public Property pendingAction() As DraftTypePendingAction
        Get
            Return Me.pendingActionField
        End Get
        Set(ByVal value As DraftTypePendingAction)
            Me.pendingActionField = value
        End Set
    End Property

    ''' <summary>
    ''' Becomes True on deserialization only if the pendingAction element was present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property pendingActionSpecified() As Boolean
        Get
            Return Me.pendingActionFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.pendingActionFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Meaningful only when isDeliverableSpecified is True. Otherwise the False returned here
    ''' may simply mean "not sent".
    ''' </summary>
    Public Property isDeliverable() As Boolean
        Get
            Return Me.isDeliverableField
        End Get
        Set(ByVal value As Boolean)
            Me.isDeliverableField = value
        End Set
    End Property

    ''' <summary>
    ''' Both the value and this flag have to be set for the deliverable choice to reach the XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property isDeliverableSpecified() As Boolean
        Get
            Return Me.isDeliverableFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.isDeliverableFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Free text. Nothing gives no element and an empty string gives an empty element, so the
    ''' two are sent differently.
    ''' </summary>
    Public Property tradeComments() As String
        Get
            Return Me.tradeCommentsField
        End Get
        Set(ByVal value As String)
            Me.tradeCommentsField = value
        End Set
    End Property

    ''' <summary>
    ''' Assign a DraftTypePricingInput to send pricing instructions. Leaving it Nothing omits
    ''' the whole pricingInput element.
    ''' </summary>
    Public Property pricingInput() As DraftTypePricingInput
        Get
            Return Me.pricingInputField
        End Get
        Set(ByVal value As DraftTypePricingInput)
            Me.pricingInputField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlElement on an array writes each item as its own sibling definedFields element with no
    ''' wrapper element. Two entries produce two consecutive definedFields elements directly
    ''' under the draft.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("definedFields")> _
    Public Property definedFields() As DraftTypeDefinedFields()
        Get
            Return Me.definedFieldsField
        End Get
        Set(ByVal value() As DraftTypeDefinedFields)
            Me.definedFieldsField = value
        End Set
    End Property
End Class

''' <summary>
''' Pricing instructions nested inside DraftType.pricingInput. AnonymousType means the schema
''' defines this type inline under that element, so it is not used as a top-level type of its
''' own. Only pricingType and the reference members are always present; every other value member
''' has a Specified flag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/draft")> _
Public Class DraftTypePricingInput
    ''' <summary>
    ''' No flag, so pricingType is always written. An unset instance sends the enum's zero
    ''' value.
    ''' </summary>
    Private pricingTypeField As DraftTypePricingInputPricingType

    ''' <summary>
    ''' Optional text. It is omitted when Nothing.
    ''' </summary>
    Private pricingCommentField As String

    ''' <summary>
    ''' Only written with referenceRateFieldSpecified True. A rate of 0 with the flag True is
    ''' sent as 0, not omitted.
    ''' </summary>
    Private referenceRateField As Decimal

    Private referenceRateFieldSpecified As Boolean

    ''' <summary>
    ''' Boolean with a flag, so "not a fast quote" (False, flag True) differs from "not stated"
    ''' (flag False).
    ''' </summary>
    Private isFastQuoteField As Boolean

    Private isFastQuoteFieldSpecified As Boolean

    ''' <summary>
    ''' Optional enum. It is gated by quoteTypeFieldSpecified.
    ''' </summary>
    Private quoteTypeField As DraftTypePricingInputQuoteType

    Private quoteTypeFieldSpecified As Boolean

    ''' <summary>
    ''' Optional enum. It is gated by orderTypeFieldSpecified, separately from quoteType, so
    ''' either can be sent alone.
    ''' </summary>
    Private orderTypeField As DraftTypePricingInputOrderType

    Private orderTypeFieldSpecified As Boolean

    ''' <summary>
    ''' String with no flag. Nothing omits the element.
    ''' </summary>
    Private benchmarkNameField As String

    ''' <summary>
    ''' Optional date-only expiry. The default Date value is held here whenever
    ''' expirationDateFieldSpecified is False.
    ''' </summary>
    Private expirationDateField As Date

    Private expirationDateFieldSpecified As Boolean

    ''' <summary>
    ''' The spelling limtRate is the element name used on the wire, so it must stay exactly as
    ''' it stands.
    ''' </summary>
    Private limtRateField As Decimal

    Private limtRateFieldSpecified As Boolean

    ''' <summary>
    ''' Gated by its own flag, independent of limtRate, so a caller may send a rate, points,
    ''' both or neither.
    ''' </summary>
    Private limitPointsField As Decimal

    Private limitPointsFieldSpecified As Boolean

    ''' <summary>
    ''' Paired with allowPartialFillFieldSpecified so that an explicit False can be told apart
    ''' from no instruction.
    ''' </summary>
    Private allowPartialFillField As Boolean

    Private allowPartialFillFieldSpecified As Boolean

    ''' <summary>
    ''' Repeated string elements with no wrapper. Nothing or an empty array sends none.
    ''' </summary>
    Private bankListNamesField() As String

    ''' <summary>
    ''' Always serialized. See pricingTypeField.
    ''' </summary>
    Public Property pricingType() As DraftTypePricingInputPricingType
        Get
            Return Me.pricingTypeField
        End Get
        Set(ByVal value As DraftTypePricingInputPricingType)
            Me.pricingTypeField = value
        End Set
    End Property

    Public Property pricingComment() As String
        Get
            Return Me.pricingCommentField
        End Get
        Set(ByVal value As String)
            Me.pricingCommentField = value
        End Set
    End Property

    ''' <summary>
    ''' Written only when referenceRateSpecified is True.
    ''' </summary>
    Public Property referenceRate() As Decimal
        Get
            Return Me.referenceRateField
        End Get
        Set(ByVal value As Decimal)
            Me.referenceRateField = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True alongside referenceRate. The serializer sets it when a referenceRate element
    ''' is read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property referenceRateSpecified() As Boolean
        Get
            Return Me.referenceRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.referenceRateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Output depends on isFastQuoteSpecified, not on this value alone.
    ''' </summary>
    Public Property isFastQuote() As Boolean
        Get
            Return Me.isFastQuoteField
        End Get
        Set(ByVal value As Boolean)
            Me.isFastQuoteField = value
        End Set
    End Property

    ''' <summary>
    ''' Must be True for isFastQuote to appear.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property isFastQuoteSpecified() As Boolean
        Get
            Return Me.isFastQuoteFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.isFastQuoteFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the enum's zero value when no quoteType element was read. Check
    ''' quoteTypeSpecified.
    ''' </summary>
    Public Property quoteType() As DraftTypePricingInputQuoteType
        Get
            Return Me.quoteTypeField
        End Get
        Set(ByVal value As DraftTypePricingInputQuoteType)
            Me.quoteTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' Gates quoteType on write and reports its presence on read.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property quoteTypeSpecified() As Boolean
        Get
            Return Me.quoteTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.quoteTypeFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the enum's zero value when no orderType element was read. Check
    ''' orderTypeSpecified.
    ''' </summary>
    Public Property orderType() As DraftTypePricingInputOrderType
        Get
            Return Me.orderTypeField
        End Get
        Set(ByVal value As DraftTypePricingInputOrderType)
            Me.orderTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' Gates orderType on write and reports its presence on read.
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

    Public Property benchmarkName() As String
        Get
            Return Me.benchmarkNameField
        End Get
        Set(ByVal value As String)
            Me.benchmarkNameField = value
        End Set
    End Property

    ''' <summary>
    ''' Date-only serialization: the time of day is not written, so an expiry set with a time
    ''' comes back at midnight.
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

    ''' <summary>
    ''' Leave False to send an order with no expiration date.
    ''' </summary>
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
    ''' Keep the property name as it stands: it is the element name the serializer reads and
    ''' writes.
    ''' </summary>
    Public Property limtRate() As Decimal
        Get
            Return Me.limtRateField
        End Get
        Set(ByVal value As Decimal)
            Me.limtRateField = value
        End Set
    End Property

    ''' <summary>
    ''' Must be True for limtRate to be sent. After reading, False leaves limtRate at 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property limtRateSpecified() As Boolean
        Get
            Return Me.limtRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.limtRateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Written only when limitPointsSpecified is True.
    ''' </summary>
    Public Property limitPoints() As Decimal
        Get
            Return Me.limitPointsField
        End Get
        Set(ByVal value As Decimal)
            Me.limitPointsField = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True to send limitPoints. It is independent of limtRateSpecified.
    ''' </summary>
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
    ''' Only reaches the XML together with allowPartialFillSpecified = True.
    ''' </summary>
    Public Property allowPartialFill() As Boolean
        Get
            Return Me.allowPartialFillField
        End Get
        Set(ByVal value As Boolean)
            Me.allowPartialFillField = value
        End Set
    End Property

    ''' <summary>
    ''' False means no partial-fill instruction is sent at all, which is different from sending
    ''' False.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property allowPartialFillSpecified() As Boolean
        Get
            Return Me.allowPartialFillFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.allowPartialFillFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' Each array item becomes a separate bankListNames element directly under pricingInput.
    ''' Two names produce two such elements, and no names produce none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bankListNames")> _
    Public Property bankListNames() As String()
        Get
            Return Me.bankListNamesField
        End Get
        Set(ByVal value() As String)
            Me.bankListNamesField = value
        End Set
    End Property
End Class

''' <summary>
''' One name/value pair inside DraftType.definedFields. Nothing here enforces unique names, so
''' repeated names are kept in array order.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/draft")> _
Public Class DraftTypeDefinedFields
    ''' <summary>
    ''' Both members are strings with no flags. A Nothing name or value simply omits that
    ''' element from the pair.
    ''' </summary>
    Private definedFieldNameField As String

    Private definedFieldValueField As String

    Public Property definedFieldName() As String
        Get
            Return Me.definedFieldNameField
        End Get
        Set(ByVal value As String)
            Me.definedFieldNameField = value
        End Set
    End Property

    Public Property definedFieldValue() As String
        Get
            Return Me.definedFieldValueField
        End Get
        Set(ByVal value As String)
            Me.definedFieldValueField = value
        End Set
    End Property
End Class

''' <summary>
''' Groups one draft with its spot/forward legs and its allocations. It is a named type in the
''' draft namespace, unlike its two nested item types. Each array is written as repeated
''' elements with no wrapper.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/draft")> _
Public Class DraftsDetails
    ''' <summary>
    ''' The draft itself. Nothing omits the draft element entirely.
    ''' </summary>
    Private draftField As DraftType

    ''' <summary>
    ''' Spot/forward legs. They are written as repeated spotForward elements and left Nothing
    ''' after reading if none were present.
    ''' </summary>
    Private spotForwardField() As DraftsDetailsSpotForward

    ''' <summary>
    ''' Allocations. They are written as repeated allocation elements and left Nothing after
    ''' reading if none were present.
    ''' </summary>
    Private allocationField() As DraftsDetailsAllocation

    Public Property draft() As DraftType
        Get
            Return Me.draftField
        End Get
        Set(ByVal value As DraftType)
            Me.draftField = value
        End Set
    End Property

    ''' <summary>
    ''' Each array item serializes as its own spotForward element. Nothing and an empty array
    ''' both produce none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("spotForward")> _
    Public Property spotForward() As DraftsDetailsSpotForward()
        Get
            Return Me.spotForwardField
        End Get
        Set(ByVal value() As DraftsDetailsSpotForward)
            Me.spotForwardField = value
        End Set
    End Property

    ''' <summary>
    ''' Each array item serializes as its own allocation element. Nothing and an empty array
    ''' both produce none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("allocation")> _
    Public Property allocation() As DraftsDetailsAllocation()
        Get
            Return Me.allocationField
        End Get
        Set(ByVal value() As DraftsDetailsAllocation)
            Me.allocationField = value
        End Set
    End Property
End Class

''' <summary>
''' One leg inside DraftsDetails.spotForward. Only valueDate is optional. tenor, buySell and
''' amount are value types with no flags, so each leg always states them.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/draft")> _
Public Class DraftsDetailsSpotForward
    Private takerTradeIdField As String

    ''' <summary>
    ''' Always written, even when unset.
    ''' </summary>
    Private tenorField As Tenor

    ''' <summary>
    ''' Date-only and optional. It holds the Date default whenever valueDateFieldSpecified is
    ''' False.
    ''' </summary>
    Private valueDateField As Date

    Private valueDateFieldSpecified As Boolean

    ''' <summary>
    ''' Unlike DraftType.buySell, this has no Specified flag, so every leg always sends a side.
    ''' </summary>
    Private buySellField As BuySell

    ''' <summary>
    ''' Always written, so an unset leg sends an amount of 0.
    ''' </summary>
    Private amountField As Decimal

    Private subFundField As String

    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set(ByVal value As String)
            Me.takerTradeIdField = value
        End Set
    End Property

    Public Property tenor() As Tenor
        Get
            Return Me.tenorField
        End Get
        Set(ByVal value As Tenor)
            Me.tenorField = value
        End Set
    End Property

    ''' <summary>
    ''' Only the date part is serialized. The time of day is discarded.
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
    ''' Set to True to include valueDate. When the element is missing on read, this stays False.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property valueDateSpecified() As Boolean
        Get
            Return Me.valueDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.valueDateFieldSpecified = value
        End Set
    End Property

    Public Property buySell() As BuySell
        Get
            Return Me.buySellField
        End Get
        Set(ByVal value As BuySell)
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
''' One allocation inside DraftsDetails.allocation. The near amount and side are always written.
''' The far amount is gated by a flag. The two category strings fall back to "STANDARD" through
''' matching initializers and DefaultValue attributes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/draft")> _
Public Class DraftsDetailsAllocation
    Private takerTradeIdField As String

    Private subFundField As String

    ''' <summary>
    ''' Always serialized. An unset allocation sends 0.
    ''' </summary>
    Private amountField As Decimal

    Private buySellField As BuySell

    ''' <summary>
    ''' Written only when farAmountFieldSpecified is True.
    ''' </summary>
    Private farAmountField As Decimal

    Private farAmountFieldSpecified As Boolean

    ''' <summary>
    ''' The initializer must equal the DefaultValue on category. The serializer omits the
    ''' element when the value equals "STANDARD", and the reader gets it back only through this
    ''' initializer. If the two differ, an omitted category would read back as something other
    ''' than what was sent.
    ''' </summary>
    Private categoryField As String = "STANDARD"

    ''' <summary>
    ''' Same coupling as categoryField, applied to farCategory.
    ''' </summary>
    Private farCategoryField As String = "STANDARD"

    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set(ByVal value As String)
            Me.takerTradeIdField = value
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

    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property

    Public Property buySell() As BuySell
        Get
            Return Me.buySellField
        End Get
        Set(ByVal value As BuySell)
            Me.buySellField = value
        End Set
    End Property

    ''' <summary>
    ''' Only sent with farAmountSpecified True, so 0 here is harmless for a near-only
    ''' allocation.
    ''' </summary>
    Public Property farAmount() As Decimal
        Get
            Return Me.farAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.farAmountField = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True to include farAmount. It is False after reading when no farAmount element
    ''' was present.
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

    ''' <summary>
    ''' With DefaultValue("STANDARD"), the serializer writes nothing when the value is exactly
    ''' "STANDARD". The comparison is case-sensitive, so "standard" is still written. Setting
    ''' category to Nothing also writes nothing and reads back as "STANDARD".
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute("STANDARD")> _
    Public Property category() As String
        Get
            Return Me.categoryField
        End Get
        Set(ByVal value As String)
            Me.categoryField = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same default rule as category: "STANDARD" is omitted on output and restored
    ''' from the field initializer on input.
    ''' </summary>
    <System.ComponentModel.DefaultValueAttribute("STANDARD")> _
    Public Property farCategory() As String
        Get
            Return Me.farCategoryField
        End Get
        Set(ByVal value As String)
            Me.farCategoryField = value
        End Set
    End Property
End Class

''' <summary>
''' Daily settlement limit information in the credit-query namespace. It mixes child elements
''' (the limit and the counterparty list) with XML attributes (id, ownerId, dslRef). Only dslRef
''' is a value type, so it is the one attribute that is always present.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/creditquery")> _
Public Class DslInfoType
    ''' <summary>
    ''' Nested limit. Nothing omits its element.
    ''' </summary>
    Private dailySettlementLimitField As DslInfoTypeDailySettlementLimit

    ''' <summary>
    ''' Serialized inside a counterParties wrapper element with one settlementPair child per
    ''' item.
    ''' </summary>
    Private counterPartiesField() As DslInfoTypeSettlementPair

    Private idField As String

    Private ownerIdField As String

    ''' <summary>
    ''' Always emitted as an attribute, so an unset instance carries 0.
    ''' </summary>
    Private dslRefField As Long

    Public Property dailySettlementLimit() As DslInfoTypeDailySettlementLimit
        Get
            Return Me.dailySettlementLimitField
        End Get
        Set(ByVal value As DslInfoTypeDailySettlementLimit)
            Me.dailySettlementLimitField = value
        End Set
    End Property

    ''' <summary>
    ''' The XmlArrayItem name makes each pair a settlementPair child of a single counterParties
    ''' wrapper. IsNullable False means Nothing items are not written as nil elements. A Nothing
    ''' array omits the wrapper, while an empty array writes an empty wrapper and reads back as
    ''' an empty array.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("settlementPair", IsNullable:=False)> _
    Public Property counterParties() As DslInfoTypeSettlementPair()
        Get
            Return Me.counterPartiesField
        End Get
        Set(ByVal value() As DslInfoTypeSettlementPair)
            Me.counterPartiesField = value
        End Set
    End Property

    ''' <summary>
    ''' Written as an XML attribute rather than an element. A Nothing id omits the attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property id() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal value As String)
            Me.idField = value
        End Set
    End Property

    ''' <summary>
    ''' Attribute, omitted when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property ownerId() As String
        Get
            Return Me.ownerIdField
        End Get
        Set(ByVal value As String)
            Me.ownerIdField = value
        End Set
    End Property

    ''' <summary>
    ''' Form Qualified puts the attribute in the type's namespace, so it carries a namespace
    ''' prefix, unlike the unqualified id and ownerId. XML that has dslRef without that
    ''' namespace will not bind here and leaves it at 0.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Qualified)> _
    Public Property dslRef() As Long
        Get
            Return Me.dslRefField
        End Get
        Set(ByVal value As Long)
            Me.dslRefField = value
        End Set
    End Property
End Class

''' <summary>
''' The limit for a DslInfoType, expressed entirely as two attributes with no child elements.
''' Neither member has a flag, so both attributes are always written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/creditquery")> _
Public Class DslInfoTypeDailySettlementLimit
    ''' <summary>
    ''' Enum attribute, always present. An unset instance sends the enum's zero value.
    ''' </summary>
    Private settlementLimitTypeField As DslInfoTypeDailySettlementLimitSettlementLimitType

    ''' <summary>
    ''' Decimal attribute, always present, so an unset limit reads as amount 0.
    ''' </summary>
    Private amountField As Decimal

    ''' <summary>
    ''' XmlAttribute places this on the dailySettlementLimit element itself.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property settlementLimitType() As DslInfoTypeDailySettlementLimitSettlementLimitType
        Get
            Return Me.settlementLimitTypeField
        End Get
        Set(ByVal value As DslInfoTypeDailySettlementLimitSettlementLimitType)
            Me.settlementLimitTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlAttribute places this on the same element as settlementLimitType.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property
End Class

''' <summary>
''' One counterparty pair within DslInfoType.counterParties. Both identifiers are plain strings,
''' and a Nothing identifier simply omits that element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/creditquery")> _
Public Class DslInfoTypeSettlementPair
    Private entity1IdField As String

    Private entity2IdField As String

    ''' <summary>
    ''' The capitalised property name makes the element name Entity1Id. XML names are
    ''' case-sensitive, so entity1Id in incoming XML would not bind.
    ''' </summary>
    Public Property Entity1Id() As String
        Get
            Return Me.entity1IdField
        End Get
        Set(ByVal value As String)
            Me.entity1IdField = value
        End Set
    End Property

    ''' <summary>
    ''' Likewise yields an Entity2Id element, matched case-sensitively.
    ''' </summary>
    Public Property Entity2Id() As String
        Get
            Return Me.entity2IdField
        End Get
        Set(ByVal value As String)
            Me.entity2IdField = value
        End Set
    End Property
End Class

''' <summary>
''' Pairs an instrument with a minimum amount in the retail namespace. Both members are plain
''' elements with no Specified flags.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/retail")> _
Public Class InstrumentMinAmt
    ''' <summary>
    ''' Written as an instrument element holding a CurrencyPair.
    ''' </summary>
    Private instrumentField As CurrencyPair

    ''' <summary>
    ''' Unlike the Decimal amounts elsewhere, this is a binary Double. A value such as 0.1 is
    ''' held only approximately, so comparing it with Decimal amounts requires a conversion.
    ''' </summary>
    Private minAmountField As Double

    Public Property instrument() As CurrencyPair
        Get
            Return Me.instrumentField
        End Get
        Set(ByVal value As CurrencyPair)
            Me.instrumentField = value
        End Set
    End Property

    ''' <summary>
    ''' Always serialized, so an unset minimum is sent as 0.
    ''' </summary>
    Public Property minAmount() As Double
        Get
            Return Me.minAmountField
        End Get
        Set(ByVal value As Double)
            Me.minAmountField = value
        End Set
    End Property
End Class

''' <summary>
''' Notification targets for the retail namespace. Both members are free-form strings with no
''' format check here, and a Nothing value omits its element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/retail")> _
Public Class NotificationDetails
    Private notificationEmailField As String

    Private notificationSmsNoField As String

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
''' One day's totals for an account in the retail namespace. Every numeric member is a Decimal
''' with no flag, so all totals are always written and a missing value cannot be told apart from
''' 0.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/retail")> _
Public Class DailySummary
    Private accountIDField As String

    ''' <summary>
    ''' Date-only value. Any time of day is dropped when it is written.
    ''' </summary>
    Private dateField As Date

    ''' <summary>
    ''' Like every total in this class, this has no Specified flag and is always present in the
    ''' XML.
    ''' </summary>
    Private totalField As Decimal

    Private totalRealizedPLField As Decimal

    Private totalUnrealizedPLField As Decimal

    Private totalCommissionField As Decimal

    Private totalRollInterestField As Decimal

    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set(ByVal value As String)
            Me.accountIDField = value
        End Set
    End Property

    ''' <summary>
    ''' The brackets only escape the Visual Basic keyword. The element name is still "date",
    ''' serialized as a date with no time part.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property [date]() As Date
        Get
            Return Me.dateField
        End Get
        Set(ByVal value As Date)
            Me.dateField = value
        End Set
    End Property

    Public Property total() As Decimal
        Get
            Return Me.totalField
        End Get
        Set(ByVal value As Decimal)
            Me.totalField = value
        End Set
    End Property

    Public Property totalRealizedPL() As Decimal
        Get
            Return Me.totalRealizedPLField
        End Get
        Set(ByVal value As Decimal)
            Me.totalRealizedPLField = value
        End Set
    End Property

    Public Property totalUnrealizedPL() As Decimal
        Get
            Return Me.totalUnrealizedPLField
        End Get
        Set(ByVal value As Decimal)
            Me.totalUnrealizedPLField = value
        End Set
    End Property

    Public Property totalCommission() As Decimal
        Get
            Return Me.totalCommissionField
        End Get
        Set(ByVal value As Decimal)
            Me.totalCommissionField = value
        End Set
    End Property

    Public Property totalRollInterest() As Decimal
        Get
            Return Me.totalRollInterestField
        End Get
        Set(ByVal value As Decimal)
            Me.totalRollInterestField = value
        End Set
    End Property
End Class

''' <summary>
''' One account's daily summaries for a period. It carries a DatePeriod, a run time and repeated
''' summary elements, one DailySummary per day returned.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/retail")> _
Public Class AccountDailySummaryReport
    Private accountIDField As String

    ''' <summary>
    ''' Nothing omits returnPeriod. When present, its bounds may be absent individually; see
    ''' DatePeriod.
    ''' </summary>
    Private returnPeriodField As DatePeriod

    ''' <summary>
    ''' A Long with no flag, so it is always written, 0 when unset. Its unit is not defined by
    ''' this class.
    ''' </summary>
    Private runTimeField As Long

    ''' <summary>
    ''' Array of daily rows. It is Nothing after reading when no summary elements were present.
    ''' </summary>
    Private summaryField() As DailySummary

    Public Property accountID() As String
        Get
            Return Me.accountIDField
        End Get
        Set(ByVal value As String)
            Me.accountIDField = value
        End Set
    End Property

    Public Property returnPeriod() As DatePeriod
        Get
            Return Me.returnPeriodField
        End Get
        Set(ByVal value As DatePeriod)
            Me.returnPeriodField = value
        End Set
    End Property

    Public Property runTime() As Long
        Get
            Return Me.runTimeField
        End Get
        Set(ByVal value As Long)
            Me.runTimeField = value
        End Set
    End Property

    ''' <summary>
    ''' Each DailySummary becomes a separate summary element with no wrapper. An empty or
    ''' Nothing array produces none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("summary")> _
    Public Property summary() As DailySummary()
        Get
            Return Me.summaryField
        End Get
        Set(ByVal value() As DailySummary)
            Me.summaryField = value
        End Set
    End Property
End Class

''' <summary>
''' Optional date range in the shared namespace, also used by both report classes. Each bound
''' has its own Specified flag, so a period can be open at either end or have no bounds at all.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")> _
Public Class DatePeriod
    ''' <summary>
    ''' Holds the Date default when no begin element was read.
    ''' </summary>
    Private beginField As Date

    ''' <summary>
    ''' Must be True for begin to be written. It is independent of endFieldSpecified.
    ''' </summary>
    Private beginFieldSpecified As Boolean

    Private endField As Date

    Private endFieldSpecified As Boolean

    ''' <summary>
    ''' Only the date part of begin is written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property begin() As Date
        Get
            Return Me.beginField
        End Get
        Set(ByVal value As Date)
            Me.beginField = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True to send begin.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property beginSpecified() As Boolean
        Get
            Return Me.beginFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.beginFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' The brackets escape the Visual Basic keyword End. The element is still named "end" and
    ''' is date-only.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property [end]() As Date
        Get
            Return Me.endField
        End Get
        Set(ByVal value As Date)
            Me.endField = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True to send end. When it is False, end holds the Date default and should be
    ''' ignored.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property endSpecified() As Boolean
        Get
            Return Me.endFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.endFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' An account equity statement in the shared namespace. Every monetary member is a Decimal with
''' no flag, so each one is always written and an unset figure reads as 0. Only accountID,
''' returnPeriod, currency and the position list can be absent. Positions appear as repeated
''' position elements.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")> _
Public Class AccountEquityReport
    Private accountIDField As String

    Private returnPeriodField As DatePeriod

    ''' <summary>
    ''' Always written, as in AccountDailySummaryReport. Its unit is not defined here.
    ''' </summary>
    Private runTimeField As Long

    ''' <summary>
    ''' This and every other balance, equity, margin and total field is written unconditionally.
    ''' </summary>
    Private beginningBalanceField As Decimal

    Private beginningEquityField As Decimal

    Private beginningMarginRequiredField As Decimal

    Private endingBalanceField As Decimal

    Private endingEquityField As Decimal

    Private endingMarginRequiredField As Decimal

    Private endingFreeCashField As Decimal

    Private totalDepositsField As Decimal

    Private totalWithdrawalsField As Decimal

    Private totalRealizedPLField As Decimal

    Private totalUnrealizedPLField As Decimal

    Private totalMarketToMarketPLField As Decimal

    Private totalCommissionField As Decimal

    Private totalRollInterestField As Decimal

    Private totalCashInterestField As Decimal

    ''' <summary>
    ''' Plain string. It is omitted when Nothing.
    ''' </summary>
    Private currencyField As String

    ''' <summary>
    ''' Open positions, filled from repeated position elements. It is Nothing after reading if
    ''' none were present.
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

    Public Property returnPeriod() As DatePeriod
        Get
            Return Me.returnPeriodField
        End Get
        Set(ByVal value As DatePeriod)
            Me.returnPeriodField = value
        End Set
    End Property

    Public Property runTime() As Long
        Get
            Return Me.runTimeField
        End Get
        Set(ByVal value As Long)
            Me.runTimeField = value
        End Set
    End Property

    Public Property beginningBalance() As Decimal
        Get
            Return Me.beginningBalanceField
        End Get
        Set(ByVal value As Decimal)
            Me.beginningBalanceField = value
        End Set
    End Property

    Public Property beginningEquity() As Decimal
        Get
            Return Me.beginningEquityField
        End Get
        Set(ByVal value As Decimal)
            Me.beginningEquityField = value
        End Set
    End Property

    Public Property beginningMarginRequired() As Decimal
        Get
            Return Me.beginningMarginRequiredField
        End Get
        Set(ByVal value As Decimal)
            Me.beginningMarginRequiredField = value
        End Set
    End Property

    Public Property endingBalance() As Decimal
        Get
            Return Me.endingBalanceField
        End Get
        Set(ByVal value As Decimal)
            Me.endingBalanceField = value
        End Set
    End Property

    Public Property endingEquity() As Decimal
        Get
            Return Me.endingEquityField
        End Get
        Set(ByVal value As Decimal)
            Me.endingEquityField = value
        End Set
    End Property

    Public Property endingMarginRequired() As Decimal
        Get
            Return Me.endingMarginRequiredField
        End Get
        Set(ByVal value As Decimal)
            Me.endingMarginRequiredField = value
        End Set
    End Property

    Public Property endingFreeCash() As Decimal
        Get
            Return Me.endingFreeCashField
        End Get
        Set(ByVal value As Decimal)
            Me.endingFreeCashField = value
        End Set
    End Property

    Public Property totalDeposits() As Decimal
        Get
            Return Me.totalDepositsField
        End Get
        Set(ByVal value As Decimal)
            Me.totalDepositsField = value
        End Set
    End Property

    Public Property totalWithdrawals() As Decimal
        Get
            Return Me.totalWithdrawalsField
        End Get
        Set(ByVal value As Decimal)
            Me.totalWithdrawalsField = value
        End Set
    End Property

    Public Property totalRealizedPL() As Decimal
        Get
            Return Me.totalRealizedPLField
        End Get
        Set(ByVal value As Decimal)
            Me.totalRealizedPLField = value
        End Set
    End Property

    Public Property totalUnrealizedPL() As Decimal
        Get
            Return Me.totalUnrealizedPLField
        End Get
        Set(ByVal value As Decimal)
            Me.totalUnrealizedPLField = value
        End Set
    End Property

    Public Property totalMarketToMarketPL() As Decimal
        Get
            Return Me.totalMarketToMarketPLField
        End Get
        Set(ByVal value As Decimal)
            Me.totalMarketToMarketPLField = value
        End Set
    End Property

    Public Property totalCommission() As Decimal
        Get
            Return Me.totalCommissionField
        End Get
        Set(ByVal value As Decimal)
            Me.totalCommissionField = value
        End Set
    End Property

    Public Property totalRollInterest() As Decimal
        Get
            Return Me.totalRollInterestField
        End Get
        Set(ByVal value As Decimal)
            Me.totalRollInterestField = value
        End Set
    End Property

    Public Property totalCashInterest() As Decimal
        Get
            Return Me.totalCashInterestField
        End Get
        Set(ByVal value As Decimal)
            Me.totalCashInterestField = value
        End Set
    End Property

    Public Property currency() As String
        Get
            Return Me.currencyField
        End Get
        Set(ByVal value As String)
            Me.currencyField = value
        End Set
    End Property

    ''' <summary>
    ''' Each Position is written as its own position element directly under the report. Nothing
    ''' and an empty array both produce none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("position")> _
    Public Property position() As Position()
        Get
            Return Me.positionField
        End Get
        Set(ByVal value() As Position)
            Me.positionField = value
        End Set
    End Property
End Class

''' <summary>
''' One position in the shared namespace. positionSize, unrealizedPL and averageRate are always
''' written. The realized P/L figures, margin figures and conversion rates each have their own
''' Specified flag and appear only when set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/shared")> _
Public Class Position
    Private positionIdField As String

    Private baseCurrencyField As String

    Private termCurrencyField As String

    ''' <summary>
    ''' No flag, so a position always states its size, 0 if unset.
    ''' </summary>
    Private positionSizeField As Decimal

    ''' <summary>
    ''' Always written, unlike realizedPL, which is optional.
    ''' </summary>
    Private unrealizedPLField As Decimal

    ''' <summary>
    ''' Written only with realizedPLFieldSpecified True. After reading, a False flag means this
    ''' 0 is not a reported value.
    ''' </summary>
    Private realizedPLField As Decimal

    Private realizedPLFieldSpecified As Boolean

    ''' <summary>
    ''' Optional. It is gated by its own flag, independent of realizedPL, so either figure can
    ''' appear alone.
    ''' </summary>
    Private realizedPLHomeField As Decimal

    Private realizedPLHomeFieldSpecified As Boolean

    ''' <summary>
    ''' Optional. It is written only when marginRequirementFieldSpecified is True.
    ''' </summary>
    Private marginRequirementField As Decimal

    Private marginRequirementFieldSpecified As Boolean

    ''' <summary>
    ''' Optional and gated by its own flag, so a margin requirement can be sent without a rate
    ''' or the reverse.
    ''' </summary>
    Private marginRateField As Decimal

    Private marginRateFieldSpecified As Boolean

    ''' <summary>
    ''' Always written, so an unset position reports an average rate of 0.
    ''' </summary>
    Private averageRateField As Decimal

    ''' <summary>
    ''' Optional. This and the two rates that follow each have their own flag, so any subset of
    ''' the three conversion rates may be present.
    ''' </summary>
    Private baseTermsRateField As Decimal

    Private baseTermsRateFieldSpecified As Boolean

    Private termsHomeRateField As Decimal

    Private termsHomeRateFieldSpecified As Boolean

    Private baseHomeRateField As Decimal

    Private baseHomeRateFieldSpecified As Boolean

    Public Property positionId() As String
        Get
            Return Me.positionIdField
        End Get
        Set(ByVal value As String)
            Me.positionIdField = value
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

    Public Property positionSize() As Decimal
        Get
            Return Me.positionSizeField
        End Get
        Set(ByVal value As Decimal)
            Me.positionSizeField = value
        End Set
    End Property

    Public Property unrealizedPL() As Decimal
        Get
            Return Me.unrealizedPLField
        End Get
        Set(ByVal value As Decimal)
            Me.unrealizedPLField = value
        End Set
    End Property

    Public Property realizedPL() As Decimal
        Get
            Return Me.realizedPLField
        End Get
        Set(ByVal value As Decimal)
            Me.realizedPLField = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True with realizedPL to include it. The serializer sets it when reading a
    ''' realizedPL element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property realizedPLSpecified() As Boolean
        Get
            Return Me.realizedPLFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.realizedPLFieldSpecified = value
        End Set
    End Property

    Public Property realizedPLHome() As Decimal
        Get
            Return Me.realizedPLHomeField
        End Get
        Set(ByVal value As Decimal)
            Me.realizedPLHomeField = value
        End Set
    End Property

    ''' <summary>
    ''' Gates realizedPLHome only.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property realizedPLHomeSpecified() As Boolean
        Get
            Return Me.realizedPLHomeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.realizedPLHomeFieldSpecified = value
        End Set
    End Property

    Public Property marginRequirement() As Decimal
        Get
            Return Me.marginRequirementField
        End Get
        Set(ByVal value As Decimal)
            Me.marginRequirementField = value
        End Set
    End Property

    ''' <summary>
    ''' Gates marginRequirement only.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property marginRequirementSpecified() As Boolean
        Get
            Return Me.marginRequirementFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.marginRequirementFieldSpecified = value
        End Set
    End Property

    Public Property marginRate() As Decimal
        Get
            Return Me.marginRateField
        End Get
        Set(ByVal value As Decimal)
            Me.marginRateField = value
        End Set
    End Property

    ''' <summary>
    ''' Gates marginRate only.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property marginRateSpecified() As Boolean
        Get
            Return Me.marginRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.marginRateFieldSpecified = value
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

    Public Property baseTermsRate() As Decimal
        Get
            Return Me.baseTermsRateField
        End Get
        Set(ByVal value As Decimal)
            Me.baseTermsRateField = value
        End Set
    End Property

    ''' <summary>
    ''' Gates baseTermsRate only. When it is False, baseTermsRate is 0 and was not supplied.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property baseTermsRateSpecified() As Boolean
        Get
            Return Me.baseTermsRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.baseTermsRateFieldSpecified = value
        End Set
    End Property

    Public Property termsHomeRate() As Decimal
        Get
            Return Me.termsHomeRateField
        End Get
        Set(ByVal value As Decimal)
            Me.termsHomeRateField = value
        End Set
    End Property

    ''' <summary>
    ''' Gates termsHomeRate only.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property termsHomeRateSpecified() As Boolean
        Get
            Return Me.termsHomeRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.termsHomeRateFieldSpecified = value
        End Set
    End Property

    Public Property baseHomeRate() As Decimal
        Get
            Return Me.baseHomeRateField
        End Get
        Set(ByVal value As Decimal)
            Me.baseHomeRateField = value
        End Set
    End Property

    ''' <summary>
    ''' Gates baseHomeRate only. Check it before using baseHomeRate in any conversion.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property baseHomeRateSpecified() As Boolean
        Get
            Return Me.baseHomeRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.baseHomeRateFieldSpecified = value
        End Set
    End Property
End Class
