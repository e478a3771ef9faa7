#Region " REFERENCES "
Imports System.ComponentModel
Imports System.Xml.Serialization
#End Region


#Region " OrderType "
#Region " AIfDoneOrderType "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared"), System.Xml.Serialization.XmlInclude(GetType(IfDoneOrderType)), _
 System.Xml.Serialization.XmlInclude(GetType(IfDoneOcoOrderType))> _
Public Partial Class AIfDoneOrderType
  Inherits AComplexOrderType

  ''' <summary>
  ''' AIfDoneOrderType holds the first leg shared by IfDoneOrderType and IfDoneOcoOrderType. Its
  ''' XmlInclude attributes let XmlSerializer accept either subclass wherever this type is
  ''' declared, and mark the instance with xsi:type. XmlSerializer writes base members first. So
  ''' the AComplexOrderType elements come first, then these leg-1 elements, then the subclass
  ''' elements. leg1OpenAmount has no Specified partner, so it is written on every call, as 0 if
  ''' never set.
  ''' </summary>
  Private leg1OpenAmountField As Decimal

  ''' <summary>
  ''' There is no leg1BuySellSpecified flag, so this element is always emitted. A caller that
  ''' never assigns it still sends the default value of BuySell1.
  ''' </summary>
  Private leg1BuySellField As BuySell1

  ''' <summary>
  ''' This element is always emitted as well. Nothing in this class ties leg1OrderType to which of
  ''' leg1LimitRate or leg1StopRate is flagged as specified; keeping them consistent is the
  ''' caller's job.
  ''' </summary>
  Private leg1OrderTypeField As EspOrderType

  ''' <summary>
  ''' This field is optional on the wire. XmlSerializer writes it only when
  ''' leg1LimitRateFieldSpecified is True. Example: leg1LimitRate = 1.25 with the flag False
  ''' produces no leg1LimitRate element at all.
  ''' </summary>
  Private leg1LimitRateField As Decimal

  ''' <summary>
  ''' This flag backs leg1LimitRateSpecified, the property XmlSerializer checks by the
  ''' member-name-plus-Specified convention. When reading XML that contains leg1LimitRate, the
  ''' serializer sets it to True. When the element is absent, it stays False and the rate stays 0.
  ''' </summary>
  Private leg1LimitRateFieldSpecified As Boolean

  ''' <summary>
  ''' Like the limit rate, this value reaches the XML only when its companion flag is True. A stop
  ''' rate of 0 with the flag set is written as 0, not left out.
  ''' </summary>
  Private leg1StopRateField As Decimal

  Private leg1StopRateFieldSpecified As Boolean

  ''' <summary>
  ''' This value is written only when leg1StopSideFieldSpecified is True. If the flag is left
  ''' False, the side is dropped even after it has been assigned.
  ''' </summary>
  Private leg1StopSideField As PriceSideType

  Private leg1StopSideFieldSpecified As Boolean

  '''<remarks/>
  Public Property leg1OpenAmount() As Decimal
    Get
      ' The class carries DebuggerStepThrough, so the debugger steps over these accessors. To
      ' watch values change, put breakpoints at the callers instead.
      Return Me.leg1OpenAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.leg1OpenAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg1BuySell() As BuySell1
    Get
      Return Me.leg1BuySellField
    End Get
    Set(ByVal value As BuySell1)
      Me.leg1BuySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg1OrderType() As EspOrderType
    Get
      Return Me.leg1OrderTypeField
    End Get
    Set(ByVal value As EspOrderType)
      Me.leg1OrderTypeField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg1LimitRate() As Decimal
    Get
      Return Me.leg1LimitRateField
    End Get
    Set(ByVal value As Decimal)
      ' Assigning a rate here leaves leg1LimitRateSpecified untouched. Callers must set that
      ' flag as well, or the rate silently never leaves the process.
      Me.leg1LimitRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property leg1LimitRateSpecified() As Boolean
    Get
      ' XmlIgnore keeps the flag itself out of the XML. XmlSerializer still reads it before
      ' writing leg1LimitRate and sets it when it finds that element during reading.
      Return Me.leg1LimitRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.leg1LimitRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg1StopRate() As Decimal
    Get
      Return Me.leg1StopRateField
    End Get
    Set(ByVal value As Decimal)
      ' As with the limit rate, storing a value does not mark it as specified. Set
      ' leg1StopRateSpecified to True in the same step.
      Me.leg1StopRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property leg1StopRateSpecified() As Boolean
    Get
      Return Me.leg1StopRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.leg1StopRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg1StopSide() As PriceSideType
    Get
      Return Me.leg1StopSideField
    End Get
    Set(ByVal value As PriceSideType)
      Me.leg1StopSideField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property leg1StopSideSpecified() As Boolean
    Get
      ' Reading this after deserialization tells whether the incoming XML actually carried
      ' leg1StopSide. It separates an absent side from one that holds the default value.
      Return Me.leg1StopSideFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.leg1StopSideFieldSpecified = value
    End Set
  End Property
End Class
#End Region
#Region " IfDoneOcoOrderType "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")> _
Public Partial Class IfDoneOcoOrderType
  Inherits AIfDoneOrderType

  ''' <summary>
  ''' IfDoneOcoOrderType adds a second group of oco elements to the first leg. They are written
  ''' after the leg-1 elements because this class derives from AIfDoneOrderType. Only
  ''' ocoLeg2LimitRate has a Specified flag. Every other member here is always serialized, even
  ''' when left at its default.
  ''' </summary>
  Private ocoOpenAmountField As Decimal

  ''' <summary>
  ''' Always written, since there is no Specified flag, so an unset side is still sent.
  ''' </summary>
  Private ocoBuySellField As BuySell1

  ''' <summary>
  ''' Unlike leg1LimitRate, this rate has no Specified flag. It is always written, and 0 is sent
  ''' when nothing was assigned.
  ''' </summary>
  Private ocoLimitRateField As Decimal

  ''' <summary>
  ''' This amount is always written. No check here relates it to leg1OpenAmount or ocoOpenAmount.
  ''' </summary>
  Private ocoLeg2OpenAmountField As Decimal

  Private ocoLeg2OrderTypeField As EspOrderType

  ''' <summary>
  ''' This is the one optional oco value. It appears in the XML only when
  ''' ocoLeg2LimitRateFieldSpecified is True.
  ''' </summary>
  Private ocoLeg2LimitRateField As Decimal

  Private ocoLeg2LimitRateFieldSpecified As Boolean

  ''' <summary>
  ''' This rate has no Specified flag, so it is always emitted. Example: a caller that only sets
  ''' ocoLeg2LimitRate and its flag still sends ocoLeg2StopRate as 0.
  ''' </summary>
  Private ocoLeg2StopRateField As Decimal

  ''' <summary>
  ''' This side is always emitted. Unlike leg1StopSide in the base class, it cannot be left out of
  ''' the XML.
  ''' </summary>
  Private ocoLeg2StopSideField As PriceSideType

  Private ocoLeg2BuySellField As BuySell1

  '''<remarks/>
  Public Property ocoOpenAmount() As Decimal
    Get
      Return Me.ocoOpenAmountField
    End Get
    Set(ByVal value As Decimal)
      ' The setter stores the value as given, with no sign or range check. Negative or zero
      ' amounts pass through to the XML unchanged.
      Me.ocoOpenAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoBuySell() As BuySell1
    Get
      Return Me.ocoBuySellField
    End Get
    Set(ByVal value As BuySell1)
      Me.ocoBuySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLimitRate() As Decimal
    Get
      Return Me.ocoLimitRateField
    End Get
    Set(ByVal value As Decimal)
      Me.ocoLimitRateField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2OpenAmount() As Decimal
    Get
      Return Me.ocoLeg2OpenAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.ocoLeg2OpenAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2OrderType() As EspOrderType
    Get
      Return Me.ocoLeg2OrderTypeField
    End Get
    Set(ByVal value As EspOrderType)
      Me.ocoLeg2OrderTypeField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2LimitRate() As Decimal
    Get
      Return Me.ocoLeg2LimitRateField
    End Get
    Set(ByVal value As Decimal)
      ' Setting the rate alone is not enough. ocoLeg2LimitRateSpecified must also be True, or
      ' the serializer skips this element.
      Me.ocoLeg2LimitRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property ocoLeg2LimitRateSpecified() As Boolean
    Get
      ' XmlIgnore hides this flag from the XML. XmlSerializer pairs it with ocoLeg2LimitRate by
      ' name, both when writing and when reading.
      Return Me.ocoLeg2LimitRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.ocoLeg2LimitRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2StopRate() As Decimal
    Get
      Return Me.ocoLeg2StopRateField
    End Get
    Set(ByVal value As Decimal)
      ' The stored value is always serialized, because no companion flag exists for
      ' ocoLeg2StopRate.
      Me.ocoLeg2StopRateField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2StopSide() As PriceSideType
    Get
      Return Me.ocoLeg2StopSideField
    End Get
    Set(ByVal value As PriceSideType)
      Me.ocoLeg2StopSideField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2BuySell() As BuySell1
    Get
      Return Me.ocoLeg2BuySellField
    End Get
    Set(ByVal value As BuySell1)
      Me.ocoLeg2BuySellField = value
    End Set
  End Property
End Class
#End Region
#Region " IfDoneOrderType "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")> _
Public Partial Class IfDoneOrderType
  Inherits AIfDoneOrderType

  ''' <summary>
  ''' IfDoneOrderType supplies the second leg of an if-done order as plain leg2 elements, written
  ''' after the leg-1 elements of the base class. The amount, side and order type are always sent.
  ''' The limit rate, stop rate and stop side are each emitted only when their own Specified flag
  ''' is True.
  ''' </summary>
  Private leg2OpenAmountField As Decimal

  ''' <summary>
  ''' Always written, since there is no Specified flag for leg2BuySell.
  ''' </summary>
  Private leg2BuySellField As BuySell1

  ''' <summary>
  ''' This rate is optional on the wire and is written only when leg2LimitRateFieldSpecified is
  ''' True.
  ''' </summary>
  Private leg2LimitRateField As Decimal

  Private leg2LimitRateFieldSpecified As Boolean

  ''' <summary>
  ''' Written only when leg2StopRateFieldSpecified is True. An order can send a limit rate, a stop
  ''' rate, both or neither, depending on the two flags.
  ''' </summary>
  Private leg2StopRateField As Decimal

  Private leg2StopRateFieldSpecified As Boolean

  ''' <summary>
  ''' Always written. It appears in the XML after the two leg-2 rates because elements follow
  ''' property declaration order.
  ''' </summary>
  Private leg2OrderTypeField As EspOrderType

  ''' <summary>
  ''' Written only when leg2StopSideFieldSpecified is True, which matches the optional stop side
  ''' on the first leg.
  ''' </summary>
  Private leg2StopSideField As PriceSideType

  Private leg2StopSideFieldSpecified As Boolean

  '''<remarks/>
  Public Property leg2OpenAmount() As Decimal
    Get
      Return Me.leg2OpenAmountField
    End Get
    Set(ByVal value As Decimal)
      ' The setter stores any decimal, including 0 or negative values, without checking it.
      Me.leg2OpenAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2BuySell() As BuySell1
    Get
      Return Me.leg2BuySellField
    End Get
    Set(ByVal value As BuySell1)
      Me.leg2BuySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2LimitRate() As Decimal
    Get
      Return Me.leg2LimitRateField
    End Get
    Set(ByVal value As Decimal)
      ' Assigning a rate does not set leg2LimitRateSpecified. Callers must set both, or the
      ' element is skipped.
      Me.leg2LimitRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property leg2LimitRateSpecified() As Boolean
    Get
      Return Me.leg2LimitRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.leg2LimitRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2StopRate() As Decimal
    Get
      Return Me.leg2StopRateField
    End Get
    Set(ByVal value As Decimal)
      ' As with the limit rate, the value is dropped from the XML unless leg2StopRateSpecified
      ' is also set to True.
      Me.leg2StopRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property leg2StopRateSpecified() As Boolean
    Get
      ' After deserialization, a True here means the incoming XML contained leg2StopRate. False
      ' means the 0 in leg2StopRate came from the default, not from the message.
      Return Me.leg2StopRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.leg2StopRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2OrderType() As EspOrderType
    Get
      Return Me.leg2OrderTypeField
    End Get
    Set(ByVal value As EspOrderType)
      Me.leg2OrderTypeField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2StopSide() As PriceSideType
    Get
      Return Me.leg2StopSideField
    End Get
    Set(ByVal value As PriceSideType)
      Me.leg2StopSideField = value
    End Set
  End Property

  '''<remarks/>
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
#End Region
#Region " MultiMarketOrderType "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")> _
Public Partial Class MultiMarketOrderType
  Inherits AComplexOrderType

  ''' <summary>
  ''' MultiMarketOrderType derives directly from AComplexOrderType and adds one side, an open
  ''' amount, an optional limit rate and fill data. Only limitRate is optional. openAmount,
  ''' buySell, isSubmitToCx and filledAmount are always written, and makerPartyId is written
  ''' whenever it is not Nothing.
  ''' </summary>
  Private openAmountField As Decimal

  Private buySellField As BuySell1

  ''' <summary>
  ''' This rate is written only when limitRateFieldSpecified is True. With the flag False, no
  ''' limitRate element is sent, whatever this field holds.
  ''' </summary>
  Private limitRateField As Decimal

  Private limitRateFieldSpecified As Boolean

  ''' <summary>
  ''' A Boolean with no Specified flag, so it is always sent as true or false. Leaving it unset
  ''' sends false.
  ''' </summary>
  Private isSubmitToCxField As Boolean

  ''' <summary>
  ''' Always serialized. An order with no fills carries filledAmount as 0 rather than leaving the
  ''' element out.
  ''' </summary>
  Private filledAmountField As Decimal

  ''' <summary>
  ''' A string element. XmlSerializer leaves it out when the value is Nothing, but writes an empty
  ''' element for an empty string.
  ''' </summary>
  Private makerPartyIdField As String

  '''<remarks/>
  Public Property openAmount() As Decimal
    Get
      Return Me.openAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.openAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property buySell() As BuySell1
    Get
      Return Me.buySellField
    End Get
    Set(ByVal value As BuySell1)
      Me.buySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property limitRate() As Decimal
    Get
      Return Me.limitRateField
    End Get
    Set(ByVal value As Decimal)
      ' Storing a limit rate does not mark it as specified. Set limitRateSpecified to True as
      ' well, or the rate is not sent.
      Me.limitRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property limitRateSpecified() As Boolean
    Get
      Return Me.limitRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.limitRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property isSubmitToCx() As Boolean
    Get
      Return Me.isSubmitToCxField
    End Get
    Set(ByVal value As Boolean)
      Me.isSubmitToCxField = value
    End Set
  End Property

  '''<remarks/>
  Public Property filledAmount() As Decimal
    Get
      Return Me.filledAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.filledAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property makerPartyId() As String
    Get
      Return Me.makerPartyIdField
    End Get
    Set(ByVal value As String)
      ' The value is stored as given, with no trimming or format check.
      Me.makerPartyIdField = value
    End Set
  End Property
End Class
#End Region
#Region " PeggedOrderType "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")> _
Public Partial Class PeggedOrderType
  Inherits AComplexOrderType

  ''' <summary>
  ''' PeggedOrderType describes a pegged order with its own amount, peg and pip settings, and
  ''' derives directly from AComplexOrderType. showAmount and worstRate are the only optional
  ''' elements. The pip counts, protectionPct, isFallBack and filledAmount are always written, at
  ''' their defaults if never set.
  ''' </summary>
  Private openAmountField As Decimal

  ''' <summary>
  ''' Written only when showAmountFieldSpecified is True. With the flag False, the XML carries no
  ''' showAmount element at all.
  ''' </summary>
  Private showAmountField As Decimal

  Private showAmountFieldSpecified As Boolean

  Private pegTypeField As PegType

  Private buySellField As BuySell1

  ''' <summary>
  ''' An Integer with no Specified flag, so it is always written, as 0 when unset.
  ''' </summary>
  Private offsetPipsField As Integer

  ''' <summary>
  ''' Always written, as 0 when unset, like offsetPips. No range check is made in the setter.
  ''' </summary>
  Private discretionPipsField As Integer

  ''' <summary>
  ''' Always written. No check here limits this decimal to any range, so any value assigned is
  ''' serialized as is.
  ''' </summary>
  Private protectionPctField As Decimal

  Private isFallBackField As Boolean

  ''' <summary>
  ''' Written only when worstRateFieldSpecified is True. Otherwise the rate is omitted even if it
  ''' is nonzero.
  ''' </summary>
  Private worstRateField As Decimal

  Private worstRateFieldSpecified As Boolean

  Private filledAmountField As Decimal

  '''<remarks/>
  Public Property openAmount() As Decimal
    Get
      Return Me.openAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.openAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property showAmount() As Decimal
    Get
      Return Me.showAmountField
    End Get
    Set(ByVal value As Decimal)
      ' Setting showAmount alone does not send it. showAmountSpecified must also be True.
      Me.showAmountField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property showAmountSpecified() As Boolean
    Get
      Return Me.showAmountFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.showAmountFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property pegType() As PegType
    Get
      Return Me.pegTypeField
    End Get
    Set(ByVal value As PegType)
      Me.pegTypeField = value
    End Set
  End Property

  '''<remarks/>
  Public Property buySell() As BuySell1
    Get
      Return Me.buySellField
    End Get
    Set(ByVal value As BuySell1)
      Me.buySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property offsetPips() As Integer
    Get
      Return Me.offsetPipsField
    End Get
    Set(ByVal value As Integer)
      Me.offsetPipsField = value
    End Set
  End Property

  '''<remarks/>
  Public Property discretionPips() As Integer
    Get
      Return Me.discretionPipsField
    End Get
    Set(ByVal value As Integer)
      Me.discretionPipsField = value
    End Set
  End Property

  '''<remarks/>
  Public Property protectionPct() As Decimal
    Get
      Return Me.protectionPctField
    End Get
    Set(ByVal value As Decimal)
      Me.protectionPctField = value
    End Set
  End Property

  '''<remarks/>
  Public Property isFallBack() As Boolean
    Get
      Return Me.isFallBackField
    End Get
    Set(ByVal value As Boolean)
      Me.isFallBackField = value
    End Set
  End Property

  '''<remarks/>
  Public Property worstRate() As Decimal
    Get
      Return Me.worstRateField
    End Get
    Set(ByVal value As Decimal)
      ' Like showAmount, this value reaches the XML only together with worstRateSpecified set to
      ' True.
      Me.worstRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property worstRateSpecified() As Boolean
    Get
      Return Me.worstRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.worstRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property filledAmount() As Decimal
    Get
      Return Me.filledAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.filledAmountField = value
    End Set
  End Property
End Class
#End Region
#End Region

#Region " CoOrderType "
#Region " AComplexOrderType "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared"), System.Xml.Serialization.XmlInclude(GetType(AIfDoneOrderType)), _
 System.Xml.Serialization.XmlInclude(GetType(MultiMarketOrderType)), _
 System.Xml.Serialization.XmlInclude(GetType(StopOrderType)), System.Xml.Serialization.XmlInclude(GetType(SlicedOrderType)), _
 System.Xml.Serialization.XmlInclude(GetType(OcoOrderType)), System.Xml.Serialization.XmlInclude(GetType(PeggedOrderType)), _
 System.Xml.Serialization.XmlInclude(GetType(IfDoneOrderType)), System.Xml.Serialization.XmlInclude(GetType(IfDoneOcoOrderType))> _
Public Partial Class AComplexOrderType

  ''' <summary>
  ''' AComplexOrderType is the root of the order hierarchy, and its elements are written before
  ''' those of any subclass. Its XmlInclude list names every order type so that a member declared
  ''' as AComplexOrderType can carry any of them, tagged with xsi:type. IfDoneOrderType and
  ''' IfDoneOcoOrderType are listed here directly as well as through AIfDoneOrderType. id and
  ''' submitDate are the only optional members.
  ''' </summary>
  Private idField As Long

  ''' <summary>
  ''' id is written only when this flag is True. With it False, even a nonzero id is left out.
  ''' When reading XML that contains id, the serializer sets both id and this flag.
  ''' </summary>
  Private idFieldSpecified As Boolean

  ''' <summary>
  ''' userId and account are strings. XmlSerializer omits each element when its value is Nothing
  ''' and writes an empty element for an empty string.
  ''' </summary>
  Private userIdField As String

  Private accountField As String

  ''' <summary>
  ''' The date is written only when submitDateFieldSpecified is True. The DataType "date" on the
  ''' property means only the calendar day is written. A time of day held here is lost, and a
  ''' value read back has a midnight time.
  ''' </summary>
  Private submitDateField As Date

  Private submitDateFieldSpecified As Boolean

  ''' <summary>
  ''' A Boolean with no Specified flag, so it is always sent, as false when never set.
  ''' </summary>
  Private isTradeCcyBaseField As Boolean

  Private instrIdField As String

  ''' <summary>
  ''' amount, minAmount and maxAmount are always written, as 0 when unset. This class does not
  ''' check that minAmount is no greater than amount or maxAmount.
  ''' </summary>
  Private amountField As Decimal

  Private minAmountField As Decimal

  Private maxAmountField As Decimal

  ''' <summary>
  ''' Stored and serialized as given. This class sets no default for expiration.
  ''' </summary>
  Private expirationField As ExpirationType

  ''' <summary>
  ''' Stored as given. No transition rules between status values are enforced in this class.
  ''' </summary>
  Private statusField As CoStatusType

  '''<remarks/>
  Public Property id() As Long
    Get
      Return Me.idField
    End Get
    Set(ByVal value As Long)
      ' The setter does not touch idSpecified. Callers sending an id must also set that flag.
      Me.idField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property idSpecified() As Boolean
    Get
      Return Me.idFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.idFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property userId() As String
    Get
      Return Me.userIdField
    End Get
    Set(ByVal value As String)
      Me.userIdField = value
    End Set
  End Property

  '''<remarks/>
  Public Property account() As String
    Get
      Return Me.accountField
    End Get
    Set(ByVal value As String)
      Me.accountField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
  Public Property submitDate() As Date
    Get
      ' The full Date is kept in memory, and only the serializer drops the time part. Code that
      ' reads this property before serialization still sees the time of day.
      Return Me.submitDateField
    End Get
    Set(ByVal value As Date)
      Me.submitDateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property submitDateSpecified() As Boolean
    Get
      Return Me.submitDateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.submitDateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property isTradeCcyBase() As Boolean
    Get
      Return Me.isTradeCcyBaseField
    End Get
    Set(ByVal value As Boolean)
      Me.isTradeCcyBaseField = value
    End Set
  End Property

  '''<remarks/>
  Public Property instrId() As String
    Get
      Return Me.instrIdField
    End Get
    Set(ByVal value As String)
      Me.instrIdField = value
    End Set
  End Property

  '''<remarks/>
  Public Property amount() As Decimal
    Get
      Return Me.amountField
    End Get
    Set(ByVal value As Decimal)
      ' No validation is done on assignment. A negative or zero amount is stored and sent
      ' unchanged.
      Me.amountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property minAmount() As Decimal
    Get
      Return Me.minAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.minAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property maxAmount() As Decimal
    Get
      Return Me.maxAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.maxAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property expiration() As ExpirationType
    Get
      Return Me.expirationField
    End Get
    Set(ByVal value As ExpirationType)
      Me.expirationField = value
    End Set
  End Property

  '''<remarks/>
  Public Property status() As CoStatusType
    Get
      Return Me.statusField
    End Get
    Set(ByVal value As CoStatusType)
      Me.statusField = value
    End Set
  End Property
End Class
#End Region
#Region " IfDoneOcoOrderType1 "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="IfDoneOcoOrderType", [Namespace]:="http://currenex.com/webservice/shared")> _
Public Partial Class IfDoneOcoOrderType1
  Inherits AIfDoneOrderType1

  ''' <summary>
  ''' IfDoneOcoOrderType1 uses the same XML type name as IfDoneOcoOrderType but sits in the second
  ''' namespace. XmlSerializer therefore treats the two as different types. It derives from
  ''' AIfDoneOrderType1, and its members use BuySell, EspOrderType1 and PriceSideType1 instead of
  ''' the types used by the hubshared classes. Unlike its counterpart, it has no ocoOpenAmount or
  ''' ocoLeg2OpenAmount members.
  ''' </summary>
  Private ocoBuySellField As BuySell

  ''' <summary>
  ''' This rate has no Specified flag, so it is always written, as 0 when unset.
  ''' </summary>
  Private ocoLimitRateField As Decimal

  Private ocoLeg2OrderTypeField As EspOrderType1

  ''' <summary>
  ''' The only optional oco value in this class. It is written only when
  ''' ocoLeg2LimitRateFieldSpecified is True.
  ''' </summary>
  Private ocoLeg2LimitRateField As Decimal

  Private ocoLeg2LimitRateFieldSpecified As Boolean

  ''' <summary>
  ''' Always written, since there is no companion flag. Example: leaving it unset while sending a
  ''' limit rate still produces ocoLeg2StopRate 0.
  ''' </summary>
  Private ocoLeg2StopRateField As Decimal

  Private ocoLeg2StopSideField As PriceSideType1

  Private ocoLeg2BuySellField As BuySell

  '''<remarks/>
  Public Property ocoBuySell() As BuySell
    Get
      Return Me.ocoBuySellField
    End Get
    Set(ByVal value As BuySell)
      Me.ocoBuySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLimitRate() As Decimal
    Get
      Return Me.ocoLimitRateField
    End Get
    Set(ByVal value As Decimal)
      Me.ocoLimitRateField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2OrderType() As EspOrderType1
    Get
      Return Me.ocoLeg2OrderTypeField
    End Get
    Set(ByVal value As EspOrderType1)
      Me.ocoLeg2OrderTypeField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2LimitRate() As Decimal
    Get
      Return Me.ocoLeg2LimitRateField
    End Get
    Set(ByVal value As Decimal)
      ' Assigning the rate leaves ocoLeg2LimitRateSpecified unchanged. Both must be set for the
      ' element to be sent.
      Me.ocoLeg2LimitRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property ocoLeg2LimitRateSpecified() As Boolean
    Get
      Return Me.ocoLeg2LimitRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.ocoLeg2LimitRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2StopRate() As Decimal
    Get
      Return Me.ocoLeg2StopRateField
    End Get
    Set(ByVal value As Decimal)
      Me.ocoLeg2StopRateField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2StopSide() As PriceSideType1
    Get
      Return Me.ocoLeg2StopSideField
    End Get
    Set(ByVal value As PriceSideType1)
      Me.ocoLeg2StopSideField = value
    End Set
  End Property

  '''<remarks/>
  Public Property ocoLeg2BuySell() As BuySell
    Get
      Return Me.ocoLeg2BuySellField
    End Get
    Set(ByVal value As BuySell)
      Me.ocoLeg2BuySellField = value
    End Set
  End Property
End Class
#End Region
#Region " MultiMarketOrderType1 "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="MultiMarketOrderType", [Namespace]:="http://currenex.com/webservice/shared")> _
Public Partial Class MultiMarketOrderType1
  Inherits AComplexOrderType1

  ''' <summary>
  ''' MultiMarketOrderType1 maps to the MultiMarketOrderType name in the second namespace and
  ''' derives from AComplexOrderType1. Compared with the hubshared class, it has no openAmount
  ''' member and adds isInternal. limitRate is the only optional element, and makerPartyId is left
  ''' out only when it is Nothing.
  ''' </summary>
  Private buySellField As BuySell

  ''' <summary>
  ''' Written only when limitRateFieldSpecified is True.
  ''' </summary>
  Private limitRateField As Decimal

  Private limitRateFieldSpecified As Boolean

  Private isSubmitToCxField As Boolean

  ''' <summary>
  ''' Always written as true or false, as isSubmitToCx is. Leaving it unset sends false.
  ''' </summary>
  Private isInternalField As Boolean

  Private filledAmountField As Decimal

  Private makerPartyIdField As String

  '''<remarks/>
  Public Property buySell() As BuySell
    Get
      Return Me.buySellField
    End Get
    Set(ByVal value As BuySell)
      Me.buySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property limitRate() As Decimal
    Get
      Return Me.limitRateField
    End Get
    Set(ByVal value As Decimal)
      ' Setting the rate does not mark it as specified. limitRateSpecified must also be True.
      Me.limitRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property limitRateSpecified() As Boolean
    Get
      Return Me.limitRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.limitRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property isSubmitToCx() As Boolean
    Get
      Return Me.isSubmitToCxField
    End Get
    Set(ByVal value As Boolean)
      Me.isSubmitToCxField = value
    End Set
  End Property

  '''<remarks/>
  Public Property isInternal() As Boolean
    Get
      Return Me.isInternalField
    End Get
    Set(ByVal value As Boolean)
      Me.isInternalField = value
    End Set
  End Property

  '''<remarks/>
  Public Property filledAmount() As Decimal
    Get
      Return Me.filledAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.filledAmountField = value
    End Set
  End Property

  '''<remarks/>
  Public Property makerPartyId() As String
    Get
      Return Me.makerPartyIdField
    End Get
    Set(ByVal value As String)
      Me.makerPartyIdField = value
    End Set
  End Property
End Class
#End Region
#Region " PeggedOrderType1 "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="PeggedOrderType", [Namespace]:="http://currenex.com/webservice/shared")> _
Public Partial Class PeggedOrderType1
  Inherits AComplexOrderType1

  ''' <summary>
  ''' PeggedOrderType1 maps to the PeggedOrderType name in the second namespace and derives from
  ''' AComplexOrderType1. It has the same peg members as PeggedOrderType except openAmount, and
  ''' uses PegType1 and BuySell for its typed members. showAmount and worstRate stay optional
  ''' through their Specified flags.
  ''' </summary>
  Private showAmountField As Decimal

  ''' <summary>
  ''' With this flag False, showAmount is left out of the XML even when it holds a value.
  ''' </summary>
  Private showAmountFieldSpecified As Boolean

  Private pegTypeField As PegType1

  Private buySellField As BuySell

  ''' <summary>
  ''' offsetPips and discretionPips are Integers with no Specified flags, so both are always
  ''' written, as 0 when unset.
  ''' </summary>
  Private offsetPipsField As Integer

  Private discretionPipsField As Integer

  Private protectionPctField As Decimal

  Private isFallBackField As Boolean

  ''' <summary>
  ''' Written only when worstRateFieldSpecified is True.
  ''' </summary>
  Private worstRateField As Decimal

  Private worstRateFieldSpecified As Boolean

  Private filledAmountField As Decimal

  '''<remarks/>
  Public Property showAmount() As Decimal
    Get
      Return Me.showAmountField
    End Get
    Set(ByVal value As Decimal)
      ' Assigning showAmount does not send it by itself. Set showAmountSpecified to True as
      ' well.
      Me.showAmountField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property showAmountSpecified() As Boolean
    Get
      Return Me.showAmountFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.showAmountFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property pegType() As PegType1
    Get
      Return Me.pegTypeField
    End Get
    Set(ByVal value As PegType1)
      Me.pegTypeField = value
    End Set
  End Property

  '''<remarks/>
  Public Property buySell() As BuySell
    Get
      Return Me.buySellField
    End Get
    Set(ByVal value As BuySell)
      Me.buySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property offsetPips() As Integer
    Get
      Return Me.offsetPipsField
    End Get
    Set(ByVal value As Integer)
      Me.offsetPipsField = value
    End Set
  End Property

  '''<remarks/>
  Public Property discretionPips() As Integer
    Get
      Return Me.discretionPipsField
    End Get
    Set(ByVal value As Integer)
      Me.discretionPipsField = value
    End Set
  End Property

  '''<remarks/>
  Public Property protectionPct() As Decimal
    Get
      Return Me.protectionPctField
    End Get
    Set(ByVal value As Decimal)
      Me.protectionPctField = value
    End Set
  End Property

  '''<remarks/>
  Public Property isFallBack() As Boolean
    Get
      Return Me.isFallBackField
    End Get
    Set(ByVal value As Boolean)
      Me.isFallBackField = value
    End Set
  End Property

  '''<remarks/>
  Public Property worstRate() As Decimal
    Get
      Return Me.worstRateField
    End Get
    Set(ByVal value As Decimal)
      Me.worstRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property worstRateSpecified() As Boolean
    Get
      Return Me.worstRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.worstRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property filledAmount() As Decimal
    Get
      Return Me.filledAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.filledAmountField = value
    End Set
  End Property
End Class
#End Region
#Region " SlicedOrderType1 "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="SlicedOrderType", [Namespace]:="http://currenex.com/webservice/shared")> _
Public Partial Class SlicedOrderType1
  Inherits AComplexOrderType1

  ''' <summary>
  ''' SlicedOrderType1 maps to the SlicedOrderType name in the second namespace and derives from
  ''' AComplexOrderType1. buySell, numSlices, isInternal, limitRate and filledAmount are always
  ''' written. avgIntervalLen, intervalOffset, sliceAmount and maxTobPct are each sent only when
  ''' their own Specified flag is True.
  ''' </summary>
  Private buySellField As BuySell

  ''' <summary>
  ''' An Integer with no Specified flag, so it is always sent, as 0 when unset. The setter does
  ''' not check that it is positive.
  ''' </summary>
  Private numSlicesField As Integer

  Private isInternalField As Boolean

  ''' <summary>
  ''' A Long written only when avgIntervalLenFieldSpecified is True.
  ''' </summary>
  Private avgIntervalLenField As Long

  Private avgIntervalLenFieldSpecified As Boolean

  ''' <summary>
  ''' Written only when intervalOffsetFieldSpecified is True. Otherwise it is omitted whatever
  ''' value this field holds.
  ''' </summary>
  Private intervalOffsetField As Decimal

  Private intervalOffsetFieldSpecified As Boolean

  ''' <summary>
  ''' Optional, and written only when sliceAmountFieldSpecified is True. This class does not
  ''' relate sliceAmount to numSlices or to the base amount.
  ''' </summary>
  Private sliceAmountField As Decimal

  Private sliceAmountFieldSpecified As Boolean

  ''' <summary>
  ''' Unlike in MultiMarketOrderType1 and StopOrderType1, limitRate here has no Specified flag. It
  ''' is always written, as 0 when never set.
  ''' </summary>
  Private limitRateField As Decimal

  ''' <summary>
  ''' Written only when maxTobPctFieldSpecified is True. No range check is made on the percentage.
  ''' </summary>
  Private maxTobPctField As Decimal

  Private maxTobPctFieldSpecified As Boolean

  Private filledAmountField As Decimal

  '''<remarks/>
  Public Property buySell() As BuySell
    Get
      Return Me.buySellField
    End Get
    Set(ByVal value As BuySell)
      Me.buySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property numSlices() As Integer
    Get
      Return Me.numSlicesField
    End Get
    Set(ByVal value As Integer)
      Me.numSlicesField = value
    End Set
  End Property

  '''<remarks/>
  Public Property isInternal() As Boolean
    Get
      Return Me.isInternalField
    End Get
    Set(ByVal value As Boolean)
      Me.isInternalField = value
    End Set
  End Property

  '''<remarks/>
  Public Property avgIntervalLen() As Long
    Get
      Return Me.avgIntervalLenField
    End Get
    Set(ByVal value As Long)
      ' Storing a value does not set avgIntervalLenSpecified. Each optional member in this class
      ' needs its flag set separately.
      Me.avgIntervalLenField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property avgIntervalLenSpecified() As Boolean
    Get
      Return Me.avgIntervalLenFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.avgIntervalLenFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property intervalOffset() As Decimal
    Get
      Return Me.intervalOffsetField
    End Get
    Set(ByVal value As Decimal)
      Me.intervalOffsetField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property intervalOffsetSpecified() As Boolean
    Get
      Return Me.intervalOffsetFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.intervalOffsetFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property sliceAmount() As Decimal
    Get
      Return Me.sliceAmountField
    End Get
    Set(ByVal value As Decimal)
      ' Setting sliceAmount alone leaves it out of the XML until sliceAmountSpecified is also
      ' True.
      Me.sliceAmountField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property sliceAmountSpecified() As Boolean
    Get
      Return Me.sliceAmountFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.sliceAmountFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property limitRate() As Decimal
    Get
      Return Me.limitRateField
    End Get
    Set(ByVal value As Decimal)
      Me.limitRateField = value
    End Set
  End Property

  '''<remarks/>
  Public Property maxTobPct() As Decimal
    Get
      Return Me.maxTobPctField
    End Get
    Set(ByVal value As Decimal)
      Me.maxTobPctField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property maxTobPctSpecified() As Boolean
    Get
      Return Me.maxTobPctFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.maxTobPctFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property filledAmount() As Decimal
    Get
      Return Me.filledAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.filledAmountField = value
    End Set
  End Property
End Class
#End Region
#Region " OcoOrderType1 "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="OcoOrderType", [Namespace]:="http://currenex.com/webservice/shared")> _
Public Partial Class OcoOrderType1
  Inherits AComplexOrderType1

  ''' <summary>
  ''' OcoOrderType1 maps to the OcoOrderType name in the second namespace and derives from
  ''' AComplexOrderType1. It carries one buySell and leg1LimitRate for the first leg, then the
  ''' leg-2 order type, rates, side and buy/sell. leg2LimitRate and leg2BuySell are optional.
  ''' leg2StopRate and leg2StopSide are always written.
  ''' </summary>
  Private buySellField As BuySell

  ''' <summary>
  ''' Always written, since no leg1LimitRateSpecified flag exists in this class.
  ''' </summary>
  Private leg1LimitRateField As Decimal

  Private leg2OrderTypeField As EspOrderType1

  ''' <summary>
  ''' Written only when leg2LimitRateFieldSpecified is True.
  ''' </summary>
  Private leg2LimitRateField As Decimal

  Private leg2LimitRateFieldSpecified As Boolean

  ''' <summary>
  ''' This rate has no Specified flag, so it is always emitted, as 0 when not set.
  ''' </summary>
  Private leg2StopRateField As Decimal

  Private leg2StopSideField As PriceSideType1

  ''' <summary>
  ''' Unlike ocoLeg2BuySell in IfDoneOcoOrderType1, this side is optional. It is written only when
  ''' leg2BuySellFieldSpecified is True.
  ''' </summary>
  Private leg2BuySellField As BuySell

  Private leg2BuySellFieldSpecified As Boolean

  Private isInternalField As Boolean

  '''<remarks/>
  Public Property buySell() As BuySell
    Get
      Return Me.buySellField
    End Get
    Set(ByVal value As BuySell)
      Me.buySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg1LimitRate() As Decimal
    Get
      Return Me.leg1LimitRateField
    End Get
    Set(ByVal value As Decimal)
      Me.leg1LimitRateField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2OrderType() As EspOrderType1
    Get
      Return Me.leg2OrderTypeField
    End Get
    Set(ByVal value As EspOrderType1)
      Me.leg2OrderTypeField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2LimitRate() As Decimal
    Get
      Return Me.leg2LimitRateField
    End Get
    Set(ByVal value As Decimal)
      Me.leg2LimitRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property leg2LimitRateSpecified() As Boolean
    Get
      Return Me.leg2LimitRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.leg2LimitRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2StopRate() As Decimal
    Get
      Return Me.leg2StopRateField
    End Get
    Set(ByVal value As Decimal)
      Me.leg2StopRateField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2StopSide() As PriceSideType1
    Get
      Return Me.leg2StopSideField
    End Get
    Set(ByVal value As PriceSideType1)
      Me.leg2StopSideField = value
    End Set
  End Property

  '''<remarks/>
  Public Property leg2BuySell() As BuySell
    Get
      Return Me.leg2BuySellField
    End Get
    Set(ByVal value As BuySell)
      ' Assigning a side does not set leg2BuySellSpecified. Without that flag, the side is not
      ' sent.
      Me.leg2BuySellField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property leg2BuySellSpecified() As Boolean
    Get
      Return Me.leg2BuySellFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.leg2BuySellFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property isInternal() As Boolean
    Get
      Return Me.isInternalField
    End Get
    Set(ByVal value As Boolean)
      Me.isInternalField = value
    End Set
  End Property
End Class
#End Region
#Region " StopOrderType1 "
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"), System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="StopOrderType", [Namespace]:="http://currenex.com/webservice/shared")> _
Public Partial Class StopOrderType1
  Inherits AComplexOrderType1

  ''' <summary>
  ''' StopOrderType1 maps to the StopOrderType name in the second namespace and derives from
  ''' AComplexOrderType1. Most of its rates are optional: triggeredRate, triggeredDate, stopRate,
  ''' limitRate, trailBy and maxSlippage are each written only when their Specified flag is True.
  ''' buySell, triggerSide and isInternal are always written, and additionalTerms is left out only
  ''' when it is Nothing.
  ''' </summary>
  Private triggeredRateField As Decimal

  ''' <summary>
  ''' When reading, this flag is True only if the incoming XML carried triggeredRate. It separates
  ''' a missing rate from a 0 in triggeredRate.
  ''' </summary>
  Private triggeredRateFieldSpecified As Boolean

  ''' <summary>
  ''' Written only when triggeredDateFieldSpecified is True. The DataType "date" on the property
  ''' keeps only the calendar day, so a time of day set here is lost.
  ''' </summary>
  Private triggeredDateField As Date

  Private triggeredDateFieldSpecified As Boolean

  ''' <summary>
  ''' Written only when stopRateFieldSpecified is True. A stop rate left unflagged is not sent,
  ''' even when nonzero.
  ''' </summary>
  Private stopRateField As Decimal

  Private stopRateFieldSpecified As Boolean

  ''' <summary>
  ''' Written only when limitRateFieldSpecified is True, independently of the stop rate flag.
  ''' </summary>
  Private limitRateField As Decimal

  Private limitRateFieldSpecified As Boolean

  Private buySellField As BuySell

  ''' <summary>
  ''' Always written, since there is no triggerSideSpecified flag.
  ''' </summary>
  Private triggerSideField As PriceSideType1

  ''' <summary>
  ''' A string element that XmlSerializer omits when the value is Nothing. An empty string is
  ''' written as an empty element.
  ''' </summary>
  Private additionalTermsField As String

  ''' <summary>
  ''' Written only when trailByFieldSpecified is True.
  ''' </summary>
  Private trailByField As Decimal

  Private trailByFieldSpecified As Boolean

  ''' <summary>
  ''' An Integer written only when maxSlippageFieldSpecified is True. Otherwise 0 and an unset
  ''' value look the same in memory.
  ''' </summary>
  Private maxSlippageField As Integer

  Private maxSlippageFieldSpecified As Boolean

  Private isInternalField As Boolean

  '''<remarks/>
  Public Property triggeredRate() As Decimal
    Get
      Return Me.triggeredRateField
    End Get
    Set(ByVal value As Decimal)
      Me.triggeredRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property triggeredRateSpecified() As Boolean
    Get
      Return Me.triggeredRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.triggeredRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
  Public Property triggeredDate() As Date
    Get
      Return Me.triggeredDateField
    End Get
    Set(ByVal value As Date)
      Me.triggeredDateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property triggeredDateSpecified() As Boolean
    Get
      Return Me.triggeredDateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.triggeredDateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property stopRate() As Decimal
    Get
      Return Me.stopRateField
    End Get
    Set(ByVal value As Decimal)
      ' Setting stopRate does not mark it as specified. stopRateSpecified must also be True for
      ' it to be sent.
      Me.stopRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property stopRateSpecified() As Boolean
    Get
      Return Me.stopRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.stopRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property limitRate() As Decimal
    Get
      Return Me.limitRateField
    End Get
    Set(ByVal value As Decimal)
      Me.limitRateField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property limitRateSpecified() As Boolean
    Get
      Return Me.limitRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.limitRateFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property buySell() As BuySell
    Get
      Return Me.buySellField
    End Get
    Set(ByVal value As BuySell)
      Me.buySellField = value
    End Set
  End Property

  '''<remarks/>
  Public Property triggerSide() As PriceSideType1
    Get
      Return Me.triggerSideField
    End Get
    Set(ByVal value As PriceSideType1)
      Me.triggerSideField = value
    End Set
  End Property

  '''<remarks/>
  Public Property additionalTerms() As String
    Get
      Return Me.additionalTermsField
    End Get
    Set(ByVal value As String)
      Me.additionalTermsField = value
    End Set
  End Property

  '''<remarks/>
  Public Property trailBy() As Decimal
    Get
      Return Me.trailByField
    End Get
    Set(ByVal value As Decimal)
      ' As with the other optional rates, trailBySpecified must be set alongside this value, or
      ' the serializer skips it.
      Me.trailByField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property trailBySpecified() As Boolean
    Get
      Return Me.trailByFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.trailByFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property maxSlippage() As Integer
    Get
      Return Me.maxSlippageField
    End Get
    Set(ByVal value As Integer)
      Me.maxSlippageField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.XmlIgnoreAttribute()> _
  Public Property maxSlippageSpecified() As Boolean
    Get
      Return Me.maxSlippageFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.maxSlippageFieldSpecified = value
    End Set
  End Property

  '''<remarks/>
  Public Property isInternal() As Boolean
    Get
      Return Me.isInternalField
    End Get
    Set(ByVal value As Boolean)
      Me.isInternalField = value
    End Set
  End Property
End Class
#End Region
#End Region
