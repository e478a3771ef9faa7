''' <summary>
''' Treasury holds one government security position: identifier, tenor, par amount, dates, coupon,
''' quantity, price and settlement amount. XmlSerializer maps each public property to a child
''' element in the download namespace and writes them in declaration order, so moving a property
''' changes the element order a schema sequence expects. Reference-typed members left as Nothing are
''' omitted from the output. Value-typed members without a companion Specified flag are always
''' written, even when nothing was ever assigned to them.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download")> _
Public Class Treasury

  ''' <summary>
  ''' A null cusip produces no cusip element at all. No format or length check is made here.
  ''' </summary>
  Private cusipField As String
  ''' <summary>
  ''' Enum with no Specified partner, so a tenor element is always emitted; an instance nobody
  ''' filled in writes the enum's default value.
  ''' </summary>
  Private tenorField As GovTenorPeriod
  ''' <summary>
  ''' Always written. An unset value goes out as 0 rather than being omitted, so a reader cannot
  ''' tell zero from missing.
  ''' </summary>
  Private parAmountField As Decimal
  Private auctionDateField As DateTime
  ''' <summary>
  ''' Gates auctionDateField. XmlSerializer writes auctionDate only while this is True, and sets it
  ''' to True when it reads the element. Assigning the date alone is not enough to send it.
  ''' </summary>
  Private auctionDateFieldSpecified As Boolean
  Private settlementDateField As DateTime
  ''' <summary>
  ''' Unlike the auction and maturity dates, settlementDate has no Specified flag, so it is always
  ''' written; left unset it goes out as the date part of DateTime.MinValue.
  ''' </summary>
  Private maturityDateField As DateTime
  Private maturityDateFieldSpecified As Boolean
  ''' <summary>
  ''' Two independent PaymentDate objects, each with its own unadjusted date and adjustment rules;
  ''' either may be Nothing and is then left out.
  ''' </summary>
  Private interestDate1Field As PaymentDate
  Private interestDate2Field As PaymentDate
  ''' <summary>
  ''' Always written. Decimals are formatted with the invariant culture, so the separator is a
  ''' period whatever the machine's locale.
  ''' </summary>
  Private couponField As Decimal
  Private quantityField As Decimal
  Private treasuryPriceField As TreasuryPrice
  Private settlementAmountField As SettlementAmount

  ''' <summary>
  ''' Leaves every field at its default. XmlSerializer needs a public parameterless constructor to
  ''' create instances while reading.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  Public Property cusip() As String
    Get
      Return Me.cusipField
    End Get
    Set(ByVal value As String)
      Me.cusipField = value
    End Set
  End Property

  Public Property tenor() As GovTenorPeriod
    Get
      Return Me.tenorField
    End Get
    Set(ByVal value As GovTenorPeriod)
      Me.tenorField = value
    End Set
  End Property

  Public Property parAmount() As Decimal
    Get
      Return Me.parAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.parAmountField = value
    End Set
  End Property

  ''' <summary>
  ''' DataType "date" maps to xs:date, so only the calendar date is written and any time of day is
  ''' dropped; after reading, the time part is midnight.
  ''' </summary>
  <System.Xml.Serialization.XmlElement(DataType:="date")> _
  Public Property auctionDate() As DateTime
    Get
      Return Me.auctionDateField
    End Get
    Set(ByVal value As DateTime)
      Me.auctionDateField = value
    End Set
  End Property

  ''' <summary>
  ''' XmlIgnore keeps the flag itself out of the XML; its only job is to gate auctionDate as
  ''' described at its field.
  ''' </summary>
  <System.Xml.Serialization.XmlIgnore()> _
  Public Property auctionDateSpecified() As Boolean
    Get
      Return Me.auctionDateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.auctionDateFieldSpecified = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="date")> _
  Public Property settlementDate() As DateTime
    Get
      Return Me.settlementDateField
    End Get
    Set(ByVal value As DateTime)
      Me.settlementDateField = value
    End Set
  End Property

  ''' <summary>
  ''' Same xs:date mapping as auctionDate, but this element is written only when
  ''' maturityDateSpecified is True.
  ''' </summary>
  <System.Xml.Serialization.XmlElement(DataType:="date")> _
  Public Property maturityDate() As DateTime
    Get
      Return Me.maturityDateField
    End Get
    Set(ByVal value As DateTime)
      Me.maturityDateField = value
    End Set
  End Property

  ''' <summary>
  ''' Must be set to True alongside maturityDate, or the date is silently left out of the output.
  ''' </summary>
  <System.Xml.Serialization.XmlIgnore()> _
  Public Property maturityDateSpecified() As Boolean
    Get
      Return Me.maturityDateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.maturityDateFieldSpecified = value
    End Set
  End Property

  Public Property interestDate1() As PaymentDate
    Get
      Return Me.interestDate1Field
    End Get
    Set(ByVal value As PaymentDate)
      Me.interestDate1Field = value
    End Set
  End Property

  Public Property interestDate2() As PaymentDate
    Get
      Return Me.interestDate2Field
    End Get
    Set(ByVal value As PaymentDate)
      Me.interestDate2Field = value
    End Set
  End Property

  Public Property coupon() As Decimal
    Get
      Return Me.couponField
    End Get
    Set(ByVal value As Decimal)
      Me.couponField = value
    End Set
  End Property

  Public Property quantity() As Decimal
    Get
      Return Me.quantityField
    End Get
    Set(ByVal value As Decimal)
      Me.quantityField = value
    End Set
  End Property

  ''' <summary>
  ''' Nested object serialized as its own child element; Nothing omits it.
  ''' </summary>
  Public Property treasuryPrice() As TreasuryPrice
    Get
      Return Me.treasuryPriceField
    End Get
    Set(ByVal value As TreasuryPrice)
      Me.treasuryPriceField = value
    End Set
  End Property

  Public Property settlementAmount() As SettlementAmount
    Get
      Return Me.settlementAmountField
    End Get
    Set(ByVal value As SettlementAmount)
      Me.settlementAmountField = value
    End Set
  End Property

End Class

''' <summary>
''' PaymentDate pairs a raw date with the DateAdjustments rules attached to it. Nothing here applies
''' those rules, so the stored date stays unadjusted.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class PaymentDate

  ''' <summary>
  ''' No Specified flag, so unadjustedDate is always written, as xs:date.
  ''' </summary>
  Private unadjustedDateField As DateTime
  Private dateAdjustmentsField As DateAdjustments

  Public Sub New()
    MyBase.New()
  End Sub

  <System.Xml.Serialization.XmlElement(DataType:="date")> _
  Public Property unadjustedDate() As DateTime
    Get
      Return Me.unadjustedDateField
    End Get
    Set(ByVal value As DateTime)
      Me.unadjustedDateField = value
    End Set
  End Property

  Public Property dateAdjustments() As DateAdjustments
    Get
      Return Me.dateAdjustmentsField
    End Get
    Set(ByVal value As DateAdjustments)
      Me.dateAdjustmentsField = value
    End Set
  End Property

End Class

''' <summary>
''' DateAdjustments holds a convention string plus one of two alternative child elements chosen
''' through Item.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class DateAdjustments

  ''' <summary>
  ''' Free text; no check is made against any list of conventions.
  ''' </summary>
  Private businessDayConventionField As String
  ''' <summary>
  ''' Holds a DateAdjustmentsBusinessCenter, a DateAdjustmentsBusinessCentersReference, or Nothing.
  ''' </summary>
  Private itemField As Object

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property businessDayConvention() As String
    Get
      Return Me.businessDayConventionField
    End Get
    Set(ByVal value As String)
      Me.businessDayConventionField = value
    End Set
  End Property

  ''' <summary>
  ''' The two XmlElement attributes form an XML choice. On writing, the runtime type of Item picks
  ''' the element name, for example a DateAdjustmentsBusinessCentersReference is written as
  ''' businessCentersReference. On reading, the element name picks the type. Assigning any other
  ''' type, such as a String, makes XmlSerializer throw an InvalidOperationException when
  ''' serializing. Nothing writes neither element.
  ''' </summary>
  <System.Xml.Serialization.XmlElement("businessCenter", GetType(DateAdjustmentsBusinessCenter)), _
   System.Xml.Serialization.XmlElement("businessCentersReference", GetType(DateAdjustmentsBusinessCentersReference))> _
  Public Property Item() As Object
    Get
      Return Me.itemField
    End Get
    Set(ByVal value As Object)
      Me.itemField = value
    End Set
  End Property

End Class

''' <summary>
''' AnonymousType True means the schema declares this type inline under its element instead of as a
''' named type.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/download"), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class DateAdjustmentsBusinessCenter

  Private businessCenterField() As String
  Private idField As String

  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' XmlElement on an array flattens it. Each entry becomes a sibling businessCenter element with
  ''' no wrapper element, so an array of two codes writes two consecutive businessCenter elements.
  ''' Nothing writes none.
  ''' </summary>
  <System.Xml.Serialization.XmlElement("businessCenter")> _
  Public Property businessCenter() As String()
    Get
      Return Me.businessCenterField
    End Get
    Set(ByVal value As String())
      Me.businessCenterField = value
    End Set
  End Property

  ''' <summary>
  ''' Written as an attribute on the element rather than as a child element; a null id omits the
  ''' attribute.
  ''' </summary>
  <System.Xml.Serialization.XmlAttribute()> _
  Public Property id() As String
    Get
      Return Me.idField
    End Get
    Set(ByVal value As String)
      Me.idField = value
    End Set
  End Property

End Class

<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/download"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class DateAdjustmentsBusinessCentersReference

  Private hrefField As String

  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Written as an attribute. XmlSerializer does not resolve it to any object; it stays a plain
  ''' string after reading.
  ''' </summary>
  <System.Xml.Serialization.XmlAttribute()> _
  Public Property href() As String
    Get
      Return Me.hrefField
    End Get
    Set(ByVal value As String)
      Me.hrefField = value
    End Set
  End Property

End Class

''' <summary>
''' Product tags a set of instruments with an optional product type. The instruments themselves live
''' in Items as a mixed array.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code")> _
Public Class Product

  Private productTypeField As ProductType
  ''' <summary>
  ''' productType is written only while this is True; setting the enum alone sends nothing.
  ''' </summary>
  Private productTypeFieldSpecified As Boolean
  Private itemsField() As Object

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property productType() As ProductType
    Get
      Return Me.productTypeField
    End Get
    Set(ByVal value As ProductType)
      Me.productTypeField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlIgnore()> _
  Public Property productTypeSpecified() As Boolean
    Get
      Return Me.productTypeFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.productTypeFieldSpecified = value
    End Set
  End Property

  ''' <summary>
  ''' Each entry is written as a treasury, fxLeg or deposit element according to its runtime type,
  ''' in array order and with no wrapper. A product with two FxLeg entries therefore writes two
  ''' fxLeg elements. Reading collects the elements in document order. Any other type in the array
  ''' causes serialization to throw.
  ''' </summary>
  <System.Xml.Serialization.XmlElement("treasury", GetType(Treasury)), _
   System.Xml.Serialization.XmlElement("fxLeg", GetType(FxLeg)), _
   System.Xml.Serialization.XmlElement("deposit", GetType(Deposit))> _
  Public Property Items() As Object()
    Get
      Return Me.itemsField
    End Get
    Set(ByVal value As Object())
      Me.itemsField = value
    End Set
  End Property

End Class

''' <summary>
''' CashFlow is one amount in one currency, with a party reference, an optional value date and an
''' optional settlement instruction.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class CashFlow

  ''' <summary>
  ''' Plain string; no currency code check is made here.
  ''' </summary>
  Private currencyField As String
  ''' <summary>
  ''' Always written; an unset amount appears as 0.
  ''' </summary>
  Private amountField As Decimal
  ''' <summary>
  ''' Typed Object with no XmlElement type list, so XmlSerializer records the runtime type with an
  ''' xsi:type attribute. A type the serializer was not built to know makes serialization fail.
  ''' </summary>
  Private buyerPartyReferenceField As Object
  Private valueDateField As DateTime
  ''' <summary>
  ''' Gates valueDate: it is sent only when this is True, and set to True when the element is read.
  ''' </summary>
  Private valueDateFieldSpecified As Boolean
  ''' <summary>
  ''' Declared as SettlementInstruction1 but serialized under the XML type name
  ''' SettlementInstruction.
  ''' </summary>
  Private settlementInstructionField As SettlementInstruction1

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property currency() As String
    Get
      Return Me.currencyField
    End Get
    Set(ByVal value As String)
      Me.currencyField = value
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

  Public Property buyerPartyReference() As Object
    Get
      Return Me.buyerPartyReferenceField
    End Get
    Set(ByVal value As Object)
      Me.buyerPartyReferenceField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="date")> _
  Public Property valueDate() As DateTime
    Get
      Return Me.valueDateField
    End Get
    Set(ByVal value As DateTime)
      Me.valueDateField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlIgnore()> _
  Public Property valueDateSpecified() As Boolean
    Get
      Return Me.valueDateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.valueDateFieldSpecified = value
    End Set
  End Property

  Public Property settlementInstruction() As SettlementInstruction1
    Get
      Return Me.settlementInstructionField
    End Get
    Set(ByVal value As SettlementInstruction1)
      Me.settlementInstructionField = value
    End Set
  End Property

End Class

''' <summary>
''' TypeName makes the schema type SettlementInstruction even though the class is named
''' SettlementInstruction1. Renaming the class leaves the XML unchanged; changing TypeName changes
''' the contract.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType(TypeName:="SettlementInstruction", [Namespace]:="http://currenex.com/webservice/download"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class SettlementInstruction1

  ''' <summary>
  ''' Every member is a string. Null members are omitted from the output, so only the parts actually
  ''' supplied appear.
  ''' </summary>
  Private beneficiaryNameField As String
  Private beneficiaryBICField As String
  Private beneficiaryAccountNumberField As String
  Private beneficiaryInformationField As String
  Private field83JSWIFTInformationField As String
  Private bankNameField As String
  Private bankBICField As String
  Private bankAccountNumberField As String
  Private bankClearingRoutingCodeField As String
  Private intermediaryBankNameField As String
  Private intermediaryBankBICField As String
  Private intermediaryBankClearingCodeField As String
  Private counterpartySettlementMemoField As String
  Private internalSettlementMemoField As String

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property beneficiaryName() As String
    Get
      Return Me.beneficiaryNameField
    End Get
    Set(ByVal value As String)
      Me.beneficiaryNameField = value
    End Set
  End Property

  ''' <summary>
  ''' DataType normalizedString maps to xs:normalizedString, which by the schema excludes carriage
  ''' return, line feed and tab characters. Values with line breaks do not fit that type.
  ''' </summary>
  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property beneficiaryBIC() As String
    Get
      Return Me.beneficiaryBICField
    End Get
    Set(ByVal value As String)
      Me.beneficiaryBICField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property beneficiaryAccountNumber() As String
    Get
      Return Me.beneficiaryAccountNumberField
    End Get
    Set(ByVal value As String)
      Me.beneficiaryAccountNumberField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property beneficiaryInformation() As String
    Get
      Return Me.beneficiaryInformationField
    End Get
    Set(ByVal value As String)
      Me.beneficiaryInformationField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property field83JSWIFTInformation() As String
    Get
      Return Me.field83JSWIFTInformationField
    End Get
    Set(ByVal value As String)
      Me.field83JSWIFTInformationField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property bankName() As String
    Get
      Return Me.bankNameField
    End Get
    Set(ByVal value As String)
      Me.bankNameField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property bankBIC() As String
    Get
      Return Me.bankBICField
    End Get
    Set(ByVal value As String)
      Me.bankBICField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property bankAccountNumber() As String
    Get
      Return Me.bankAccountNumberField
    End Get
    Set(ByVal value As String)
      Me.bankAccountNumberField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property bankClearingRoutingCode() As String
    Get
      Return Me.bankClearingRoutingCodeField
    End Get
    Set(ByVal value As String)
      Me.bankClearingRoutingCodeField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property intermediaryBankName() As String
    Get
      Return Me.intermediaryBankNameField
    End Get
    Set(ByVal value As String)
      Me.intermediaryBankNameField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property intermediaryBankBIC() As String
    Get
      Return Me.intermediaryBankBICField
    End Get
    Set(ByVal value As String)
      Me.intermediaryBankBICField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property intermediaryBankClearingCode() As String
    Get
      Return Me.intermediaryBankClearingCodeField
    End Get
    Set(ByVal value As String)
      Me.intermediaryBankClearingCodeField = value
    End Set
  End Property

  ''' <summary>
  ''' The memos use the same normalizedString type, so multi-line memo text does not fit the schema
  ''' either.
  ''' </summary>
  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property counterpartySettlementMemo() As String
    Get
      Return Me.counterpartySettlementMemoField
    End Get
    Set(ByVal value As String)
      Me.counterpartySettlementMemoField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property internalSettlementMemo() As String
    Get
      Return Me.internalSettlementMemoField
    End Get
    Set(ByVal value As String)
      Me.internalSettlementMemoField = value
    End Set
  End Property

End Class

''' <summary>
''' FxLeg exchanges two CashFlow objects on one value date at one rate. Nothing here ties the
''' amounts to the rate: setting cashFlow1, cashFlow2 and exchangeRate does not check or recompute
''' any of them, so the caller keeps them consistent.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class FxLeg

  Private cashFlow1Field As CashFlow
  Private cashFlow2Field As CashFlow
  ''' <summary>
  ''' Always written, unlike the optional value date on each CashFlow. The leg date and the cash
  ''' flow dates are separate fields, and nothing keeps them equal.
  ''' </summary>
  Private valueDateField As DateTime
  Private exchangeRateField As ExchangeRate

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property cashFlow1() As CashFlow
    Get
      Return Me.cashFlow1Field
    End Get
    Set(ByVal value As CashFlow)
      Me.cashFlow1Field = value
    End Set
  End Property

  Public Property cashFlow2() As CashFlow
    Get
      Return Me.cashFlow2Field
    End Get
    Set(ByVal value As CashFlow)
      Me.cashFlow2Field = value
    End Set
  End Property

  ''' <summary>
  ''' xs:date, so any time of day is dropped.
  ''' </summary>
  <System.Xml.Serialization.XmlElement(DataType:="date")> _
  Public Property valueDate() As DateTime
    Get
      Return Me.valueDateField
    End Get
    Set(ByVal value As DateTime)
      Me.valueDateField = value
    End Set
  End Property

  Public Property exchangeRate() As ExchangeRate
    Get
      Return Me.exchangeRateField
    End Get
    Set(ByVal value As ExchangeRate)
      Me.exchangeRateField = value
    End Set
  End Property

End Class

''' <summary>
''' ExchangeRate holds a currency pair, a quote basis, the rate, and optional spotRate and points.
''' No code links these values: setting spotRate and points does not update rate, and the reverse
''' does not happen either.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download")> _
Public Class ExchangeRate

  Private currency1Field As String
  Private currency2Field As String
  ''' <summary>
  ''' Enum without a Specified flag, so it is always written.
  ''' </summary>
  Private quoteBasisField As QuoteBasis
  Private rateField As Decimal
  Private spotRateField As Decimal
  ''' <summary>
  ''' spotRate is written only while this is True.
  ''' </summary>
  Private spotRateFieldSpecified As Boolean
  Private pointsField As Decimal
  ''' <summary>
  ''' points is likewise written only while this is True; otherwise a reader sees no points element.
  ''' </summary>
  Private pointsFieldSpecified As Boolean

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property currency1() As String
    Get
      Return Me.currency1Field
    End Get
    Set(ByVal value As String)
      Me.currency1Field = value
    End Set
  End Property

  Public Property currency2() As String
    Get
      Return Me.currency2Field
    End Get
    Set(ByVal value As String)
      Me.currency2Field = value
    End Set
  End Property

  Public Property quoteBasis() As QuoteBasis
    Get
      Return Me.quoteBasisField
    End Get
    Set(ByVal value As QuoteBasis)
      Me.quoteBasisField = value
    End Set
  End Property

  Public Property rate() As Decimal
    Get
      Return Me.rateField
    End Get
    Set(ByVal value As Decimal)
      Me.rateField = value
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

  <System.Xml.Serialization.XmlIgnore()> _
  Public Property spotRateSpecified() As Boolean
    Get
      Return Me.spotRateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.spotRateFieldSpecified = value
    End Set
  End Property

  Public Property points() As Decimal
    Get
      Return Me.pointsField
    End Get
    Set(ByVal value As Decimal)
      Me.pointsField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlIgnore()> _
  Public Property pointsSpecified() As Boolean
    Get
      Return Me.pointsFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.pointsFieldSpecified = value
    End Set
  End Property

End Class

''' <summary>
''' OffsettingTradeInfo points at another party's trade and carries a full Product of its own, so an
''' offset can hold its own treasury, fxLeg or deposit items.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class OffsettingTradeInfo

  ''' <summary>
  ''' Object with no type list; written with xsi:type, the same way as the party references in
  ''' CashFlow.
  ''' </summary>
  Private otherPartyReferenceField As Object
  Private otherPartyTradeIdentifierField As PartyTradeIdentifier
  Private offsetProductField As Product

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property otherPartyReference() As Object
    Get
      Return Me.otherPartyReferenceField
    End Get
    Set(ByVal value As Object)
      Me.otherPartyReferenceField = value
    End Set
  End Property

  Public Property otherPartyTradeIdentifier() As PartyTradeIdentifier
    Get
      Return Me.otherPartyTradeIdentifierField
    End Get
    Set(ByVal value As PartyTradeIdentifier)
      Me.otherPartyTradeIdentifierField = value
    End Set
  End Property

  Public Property offsetProduct() As Product
    Get
      Return Me.offsetProductField
    End Get
    Set(ByVal value As Product)
      Me.offsetProductField = value
    End Set
  End Property

End Class

''' <summary>
''' OtherPartyPayment records a payment between two party references with a type, amount, unadjusted
''' date and optional adjusted date.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class OtherPartyPayment

  ''' <summary>
  ''' Both party references are typed Object and serialize with xsi:type. Nothing checks that payer
  ''' and receiver differ.
  ''' </summary>
  Private payerPartyReferenceField As Object
  Private receiverPartyReferenceField As Object
  Private paymentTypeField As String
  Private paymentAmountField As Money
  ''' <summary>
  ''' paymentDate keeps the raw date and its rules; adjustedPaymentDate is a separate optional
  ''' value. Nothing here computes one from the other.
  ''' </summary>
  Private paymentDateField As PaymentDate
  Private adjustedPaymentDateField As DateTime
  ''' <summary>
  ''' Gates adjustedPaymentDate: it is written only while this is True.
  ''' </summary>
  Private adjustedPaymentDateFieldSpecified As Boolean

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property payerPartyReference() As Object
    Get
      Return Me.payerPartyReferenceField
    End Get
    Set(ByVal value As Object)
      Me.payerPartyReferenceField = value
    End Set
  End Property

  Public Property receiverPartyReference() As Object
    Get
      Return Me.receiverPartyReferenceField
    End Get
    Set(ByVal value As Object)
      Me.receiverPartyReferenceField = value
    End Set
  End Property

  Public Property paymentType() As String
    Get
      Return Me.paymentTypeField
    End Get
    Set(ByVal value As String)
      Me.paymentTypeField = value
    End Set
  End Property

  Public Property paymentAmount() As Money
    Get
      Return Me.paymentAmountField
    End Get
    Set(ByVal value As Money)
      Me.paymentAmountField = value
    End Set
  End Property

  Public Property paymentDate() As PaymentDate
    Get
      Return Me.paymentDateField
    End Get
    Set(ByVal value As PaymentDate)
      Me.paymentDateField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="date")> _
  Public Property adjustedPaymentDate() As DateTime
    Get
      Return Me.adjustedPaymentDateField
    End Get
    Set(ByVal value As DateTime)
      Me.adjustedPaymentDateField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlIgnore()> _
  Public Property adjustedPaymentDateSpecified() As Boolean
    Get
      Return Me.adjustedPaymentDateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.adjustedPaymentDateFieldSpecified = value
    End Set
  End Property

End Class

''' <summary>
''' MmRequest describes a money market request: a loan/deposit choice, a Money amount, and start and
''' end expressed as Tenor1 values.
''' </summary>
<System.Serializable(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class MmRequest

  Private loanDepositField As MmRequestLoanDeposit
  Private amountField As Money
  Private initialDateField As Tenor1
  Private maturityDateField As Tenor1

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property loanDeposit() As MmRequestLoanDeposit
    Get
      Return Me.loanDepositField
    End Get
    Set(ByVal value As MmRequestLoanDeposit)
      Me.loanDepositField = value
    End Set
  End Property

  Public Property amount() As Money
    Get
      Return Me.amountField
    End Get
    Set(ByVal value As Money)
      Me.amountField = value
    End Set
  End Property

  ''' <summary>
  ''' XmlSerializer takes the element name from the property, so this is written and expected as
  ''' InitialDate with a capital I, unlike its lower-case siblings. Changing the casing changes the
  ''' XML element name.
  ''' </summary>
  Public Property InitialDate() As Tenor1
    Get
      Return Me.initialDateField
    End Get
    Set(ByVal value As Tenor1)
      Me.initialDateField = value
    End Set
  End Property

  Public Property maturityDate() As Tenor1
    Get
      Return Me.maturityDateField
    End Get
    Set(ByVal value As Tenor1)
      Me.maturityDateField = value
    End Set
  End Property

End Class

''' <summary>
''' MarketQuote pairs a party reference, serialized with xsi:type, and a Quote1.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download")> _
Public Class MarketQuote

  Private marketQuotePartyReferenceField As Object
  Private quoteField As Quote1

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property marketQuotePartyReference() As Object
    Get
      Return Me.marketQuotePartyReferenceField
    End Get
    Set(ByVal value As Object)
      Me.marketQuotePartyReferenceField = value
    End Set
  End Property

  Public Property quote() As Quote1
    Get
      Return Me.quoteField
    End Get
    Set(ByVal value As Quote1)
      Me.quoteField = value
    End Set
  End Property

End Class

''' <summary>
''' The brackets are needed because Event is a Visual Basic keyword; the XML type name is still
''' Event.
''' </summary>
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code")> _
Public Class [Event]

  Private eventTypeField As EventEventType
  ''' <summary>
  ''' No DataType, so this is written as a full xs:dateTime. The DateTime Kind decides the suffix:
  ''' Utc adds Z, Local adds an offset, and Unspecified adds neither.
  ''' </summary>
  Private eventDateTimeField As DateTime
  Private amendmentField As Amendment
  Private isPossibleDuplicateField As Boolean
  ''' <summary>
  ''' Together with isPossibleDuplicateField this gives three states: the element absent (flag
  ''' False), an explicit false, or an explicit true.
  ''' </summary>
  Private isPossibleDuplicateFieldSpecified As Boolean

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property eventType() As EventEventType
    Get
      Return Me.eventTypeField
    End Get
    Set(ByVal value As EventEventType)
      Me.eventTypeField = value
    End Set
  End Property

  Public Property eventDateTime() As DateTime
    Get
      Return Me.eventDateTimeField
    End Get
    Set(ByVal value As DateTime)
      Me.eventDateTimeField = value
    End Set
  End Property

  Public Property amendment() As Amendment
    Get
      Return Me.amendmentField
    End Get
    Set(ByVal value As Amendment)
      Me.amendmentField = value
    End Set
  End Property

  Public Property isPossibleDuplicate() As Boolean
    Get
      Return Me.isPossibleDuplicateField
    End Get
    Set(ByVal value As Boolean)
      Me.isPossibleDuplicateField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlIgnore()> _
  Public Property isPossibleDuplicateSpecified() As Boolean
    Get
      Return Me.isPossibleDuplicateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.isPossibleDuplicateFieldSpecified = value
    End Set
  End Property

End Class

<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download")> _
Public Class Amendment

  ''' <summary>
  ''' The property over this field is bracketed as [date] because Date is a Visual Basic keyword;
  ''' the element is still named date. With no DataType it is written as a full xs:dateTime.
  ''' </summary>
  Private dateField As DateTime
  Private amenderCommentField() As AttributedComment

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property [date]() As DateTime
    Get
      Return Me.dateField
    End Get
    Set(ByVal value As DateTime)
      Me.dateField = value
    End Set
  End Property

  ''' <summary>
  ''' Flattened: each comment becomes a repeated amenderComment element with no wrapper; Nothing
  ''' writes none.
  ''' </summary>
  <System.Xml.Serialization.XmlElement("amenderComment")> _
  Public Property amenderComment() As AttributedComment()
    Get
      Return Me.amenderCommentField
    End Get
    Set(ByVal value As AttributedComment())
      Me.amenderCommentField = value
    End Set
  End Property

End Class

''' <summary>
''' AttributedComment pairs a comment string with the User who wrote it; either can be Nothing and
''' is then omitted.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/download"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class AttributedComment

  Private amenderField As User
  Private commentField As String

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property amender() As User
    Get
      Return Me.amenderField
    End Get
    Set(ByVal value As User)
      Me.amenderField = value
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

End Class

''' <summary>
''' DefinedField1 is a name/value pair of strings, serialized under the XML type name DefinedField,
''' with both values typed as xs:normalizedString.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType(TypeName:="DefinedField", [Namespace]:="http://currenex.com/webservice/download"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Class DefinedField1

  Private fieldNameField As String
  Private fieldValueField As String

  Public Sub New()
    MyBase.New()
  End Sub

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property fieldName() As String
    Get
      Return Me.fieldNameField
    End Get
    Set(ByVal value As String)
      Me.fieldNameField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="normalizedString")> _
  Public Property fieldValue() As String
    Get
      Return Me.fieldValueField
    End Get
    Set(ByVal value As String)
      Me.fieldValueField = value
    End Set
  End Property

End Class

''' <summary>
''' DraftAllocationType1 sits in the hubshared XML namespace, not the download namespace, under the
''' type name DraftAllocationType. Its elements are therefore qualified differently from the trade
''' types.
''' </summary>
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.Xml.Serialization.XmlType(TypeName:="DraftAllocationType", [Namespace]:="hubshared"), _
 System.ComponentModel.DesignerCategory("code")> _
Public Class DraftAllocationType1

  Private accountField As String
  ''' <summary>
  ''' amount and buySell are value types with no Specified flag, so both are always written.
  ''' </summary>
  Private amountField As Decimal
  Private buySellField As BuySell1
  Private takerCategoryField As String
  ''' <summary>
  ''' The three identifiers are plain strings; no uniqueness or format check is made here.
  ''' </summary>
  Private takerAllocationIdField As String
  Private allocationIdField As String

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property account() As String
    Get
      Return Me.accountField
    End Get
    Set(ByVal value As String)
      Me.accountField = value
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

  Public Property buySell() As BuySell1
    Get
      Return Me.buySellField
    End Get
    Set(ByVal value As BuySell1)
      Me.buySellField = value
    End Set
  End Property

  Public Property takerCategory() As String
    Get
      Return Me.takerCategoryField
    End Get
    Set(ByVal value As String)
      Me.takerCategoryField = value
    End Set
  End Property

  Public Property takerAllocationId() As String
    Get
      Return Me.takerAllocationIdField
    End Get
    Set(ByVal value As String)
      Me.takerAllocationIdField = value
    End Set
  End Property

  Public Property allocationId() As String
    Get
      Return Me.allocationIdField
    End Get
    Set(ByVal value As String)
      Me.allocationIdField = value
    End Set
  End Property

End Class

''' <summary>
''' UserDefinedFieldType1 holds a name, a stored value and a display value as three independent
''' strings, under the type name UserDefinedFieldType in the hubshared namespace.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(TypeName:="UserDefinedFieldType", [Namespace]:="hubshared")> _
Public Class UserDefinedFieldType1

  Private nameField As String
  Private valueField As String
  Private displayValueField As String

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property name() As String
    Get
      Return Me.nameField
    End Get
    Set(ByVal value As String)
      Me.nameField = value
    End Set
  End Property

  ''' <summary>
  ''' Inside the setter, value refers to the incoming parameter rather than to this property, so
  ''' Me.valueField = value stores the new value.
  ''' </summary>
  Public Property value() As String
    Get
      Return Me.valueField
    End Get
    Set(ByVal value As String)
      Me.valueField = value
    End Set
  End Property

  Public Property displayValue() As String
    Get
      Return Me.displayValueField
    End Get
    Set(ByVal value As String)
      Me.displayValueField = value
    End Set
  End Property

End Class

''' <summary>
''' ExpirationType1 lives in the shared namespace under the type name ExpirationType. Nothing here
''' enforces which of timeToLiveSeconds or expirationDate goes with a given expirationType; both can
''' be set or left empty.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(TypeName:="ExpirationType", [Namespace]:="http://currenex.com/webservice/shared")> _
Public Class ExpirationType1

  Private expirationTypeField As ExpirationEnum
  Private timeToLiveSecondsField As String
  Private expirationDateField As DateTime
  Private expirationDateFieldSpecified As Boolean

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property expirationType() As ExpirationEnum
    Get
      Return Me.expirationTypeField
    End Get
    Set(ByVal value As ExpirationEnum)
      Me.expirationTypeField = value
    End Set
  End Property

  ''' <summary>
  ''' xs:integer has no size limit, so it is held as a String. Callers must supply integer text such
  ''' as "30"; no numeric conversion happens here.
  ''' </summary>
  <System.Xml.Serialization.XmlElement(DataType:="integer")> _
  Public Property timeToLiveSeconds() As String
    Get
      Return Me.timeToLiveSecondsField
    End Get
    Set(ByVal value As String)
      Me.timeToLiveSecondsField = value
    End Set
  End Property

  ''' <summary>
  ''' No DataType, so this is a full xs:dateTime. It is written only when expirationDateSpecified is
  ''' True.
  ''' </summary>
  Public Property expirationDate() As DateTime
    Get
      Return Me.expirationDateField
    End Get
    Set(ByVal value As DateTime)
      Me.expirationDateField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlIgnore()> _
  Public Property expirationDateSpecified() As Boolean
    Get
      Return Me.expirationDateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.expirationDateFieldSpecified = value
    End Set
  End Property

End Class

''' <summary>
''' commissionError pairs a trade identifier with a reason string in the trades namespace; null
''' members are omitted.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/trades"), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class commissionError

  Private tradeIdField As String
  Private errorReasonField As String

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property tradeId() As String
    Get
      Return Me.tradeIdField
    End Get
    Set(ByVal value As String)
      Me.tradeIdField = value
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
''' commissionDetails records one commission against a trade identifier in the trades namespace.
''' commissionAmount is always written, while effectDate and commissionType are optional and each is
''' gated by its own Specified flag.
''' </summary>
<System.Serializable(), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/trades")> _
Public Class commissionDetails

  Private tradeIdField As String
  Private commissionAmountField As Decimal
  Private commissionCurrencyField As String
  Private commissionDescriptionField As String
  Private effectDateField As DateTime
  ''' <summary>
  ''' effectDate is an xs:date written only while this is True.
  ''' </summary>
  Private effectDateFieldSpecified As Boolean
  ''' <summary>
  ''' transDate has no DataType and no Specified flag, so it is always written as a full
  ''' xs:dateTime, even when unset.
  ''' </summary>
  Private transDateField As DateTime
  Private commissionTypeField As CommissionType
  ''' <summary>
  ''' commissionType is written only while this is True; otherwise the enum value is not sent.
  ''' </summary>
  Private commissionTypeFieldSpecified As Boolean

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property tradeId() As String
    Get
      Return Me.tradeIdField
    End Get
    Set(ByVal value As String)
      Me.tradeIdField = value
    End Set
  End Property

  Public Property commissionAmount() As Decimal
    Get
      Return Me.commissionAmountField
    End Get
    Set(ByVal value As Decimal)
      Me.commissionAmountField = value
    End Set
  End Property

  Public Property commissionCurrency() As String
    Get
      Return Me.commissionCurrencyField
    End Get
    Set(ByVal value As String)
      Me.commissionCurrencyField = value
    End Set
  End Property

  Public Property commissionDescription() As String
    Get
      Return Me.commissionDescriptionField
    End Get
    Set(ByVal value As String)
      Me.commissionDescriptionField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlElement(DataType:="date")> _
  Public Property effectDate() As DateTime
    Get
      Return Me.effectDateField
    End Get
    Set(ByVal value As DateTime)
      Me.effectDateField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlIgnore()> _
  Public Property effectDateSpecified() As Boolean
    Get
      Return Me.effectDateFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.effectDateFieldSpecified = value
    End Set
  End Property

  Public Property transDate() As DateTime
    Get
      Return Me.transDateField
    End Get
    Set(ByVal value As DateTime)
      Me.transDateField = value
    End Set
  End Property

  Public Property commissionType() As CommissionType
    Get
      Return Me.commissionTypeField
    End Get
    Set(ByVal value As CommissionType)
      Me.commissionTypeField = value
    End Set
  End Property

  <System.Xml.Serialization.XmlIgnore()> _
  Public Property commissionTypeSpecified() As Boolean
    Get
      Return Me.commissionTypeFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.commissionTypeFieldSpecified = value
    End Set
  End Property

End Class
