Option Strict On
Option Explicit On

''' <summary>
''' The stop order maps to the hubshared namespace under AComplexOrderType. Inherited members come
''' first in the XML, then these in property order.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")> _
Public Class StopOrderType
    Inherits Utilities.AComplexOrderType

    ''' <summary>
    ''' openAmount, buySell and triggerSide are always written. triggeredRate, triggeredDate,
    ''' stopRate, limitRate, trailBy and maxSlippage each carry a Specified flag, which must be True
    ''' for the value to be sent.
    ''' </summary>
    Private openAmountField As Decimal

    Private triggeredRateField As Decimal

    Private triggeredRateFieldSpecified As Boolean

    ''' <summary>
    ''' triggeredDate is serialized as an XML date, so only its day part travels.
    ''' </summary>
    Private triggeredDateField As Date

    Private triggeredDateFieldSpecified As Boolean

    Private stopRateField As Decimal

    Private stopRateFieldSpecified As Boolean

    Private limitRateField As Decimal

    Private limitRateFieldSpecified As Boolean

    Private buySellField As Utilities.BuySell1

    Private triggerSideField As Utilities.PriceSideType

    ''' <summary>
    ''' additionalTerms is a reference type, so it needs no flag. A Nothing value omits the element,
    ''' while an empty string writes an empty element.
    ''' </summary>
    Private additionalTermsField As String

    Private trailByField As Decimal

    Private trailByFieldSpecified As Boolean

    Private maxSlippageField As Integer

    Private maxSlippageFieldSpecified As Boolean

    Public Property openAmount() As Decimal
        Get
            Return Me.openAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.openAmountField = value
        End Set
    End Property

    Public Property triggeredRate() As Decimal
        Get
            Return Me.triggeredRateField
        End Get
        Set(ByVal value As Decimal)
            Me.triggeredRateField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps each flag out of the XML. The serializer pairs a flag with its value only by
    ''' the name plus Specified. On reading, a flag becomes True exactly when its element was
    ''' present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property triggeredRateSpecified() As Boolean
        Get
            Return Me.triggeredRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.triggeredRateFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' DataType "date" writes the value as yyyy-MM-dd and drops the time of day. A value read back
    ''' therefore always has a midnight time part.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property triggeredDate() As Date
        Get
            Return Me.triggeredDateField
        End Get
        Set(ByVal value As Date)
            Me.triggeredDateField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property triggeredDateSpecified() As Boolean
        Get
            Return Me.triggeredDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.triggeredDateFieldSpecified = value
        End Set
    End Property

    Public Property stopRate() As Decimal
        Get
            Return Me.stopRateField
        End Get
        Set(ByVal value As Decimal)
            Me.stopRateField = value
        End Set
    End Property

    ''' <summary>
    ''' stopRate and limitRate have independent flags. The code lets the caller send either one,
    ''' both or neither; nothing here enforces a combination.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property stopRateSpecified() As Boolean
        Get
            Return Me.stopRateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.stopRateFieldSpecified = value
        End Set
    End Property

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

    Public Property buySell() As Utilities.BuySell1
        Get
            Return Me.buySellField
        End Get
        Set(ByVal value As Utilities.BuySell1)
            Me.buySellField = value
        End Set
    End Property

    Public Property triggerSide() As Utilities.PriceSideType
        Get
            Return Me.triggerSideField
        End Get
        Set(ByVal value As Utilities.PriceSideType)
            Me.triggerSideField = value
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

    ''' <summary>
    ''' trailBy is written only when trailBySpecified is True. Setting trailBy = 0.0025 alone sends
    ''' nothing.
    ''' </summary>
    Public Property trailBy() As Decimal
        Get
            Return Me.trailByField
        End Get
        Set(ByVal value As Decimal)
            Me.trailByField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property trailBySpecified() As Boolean
        Get
            Return Me.trailByFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.trailByFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' maxSlippage is an Integer, unlike the Decimal rates. It is omitted unless
    ''' maxSlippageSpecified is True.
    ''' </summary>
    Public Property maxSlippage() As Integer
        Get
            Return Me.maxSlippageField
        End Get
        Set(ByVal value As Integer)
            Me.maxSlippageField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property maxSlippageSpecified() As Boolean
        Get
            Return Me.maxSlippageFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.maxSlippageFieldSpecified = value
        End Set
    End Property
End Class
