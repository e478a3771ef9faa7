Option Strict On
Option Explicit On

''' <summary>
''' The attributes map this class to the hubshared XML namespace and make it binary-serializable,
''' and the debugger steps over its one-line accessors. It extends AComplexOrderType, and
''' XmlSerializer writes the inherited members before the ones declared here.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")> _
Public Class OcoOrderType
    Inherits Utilities.AComplexOrderType

    ''' <summary>
    ''' The backing fields hold wire values directly. No accessor checks or converts anything, so
    ''' any rate or amount the caller sets is sent exactly as given.
    ''' </summary>
    Private openAmountField As Decimal

    Private buySellField As Utilities.BuySell1

    Private leg1LimitRateField As Decimal

    Private leg2openAmountField As Decimal

    Private leg2OrderTypeField As Utilities.EspOrderType

    Private leg2LimitRateField As Decimal

    ''' <summary>
    ''' Only the second leg's limit rate and side are optional. Each has a flag, and the serializer
    ''' writes the value only while its flag is True.
    ''' </summary>
    Private leg2LimitRateFieldSpecified As Boolean

    Private leg2StopRateField As Decimal

    Private leg2StopSideField As Utilities.PriceSideType

    Private leg2BuySellField As Utilities.BuySell1

    Private leg2BuySellFieldSpecified As Boolean

    ''' <summary>
    ''' openAmount, buySell, leg1LimitRate, leg2openAmount, leg2OrderType, leg2StopRate and
    ''' leg2StopSide have no Specified partner, so they are always written, even at zero or at the
    ''' enum's zero value. If one of these elements is missing on reading, its default stays, so an
    ''' unset amount cannot be told apart from a real 0.
    ''' </summary>
    Public Property openAmount() As Decimal
        Get
            Return Me.openAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.openAmountField = value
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

    Public Property leg1LimitRate() As Decimal
        Get
            Return Me.leg1LimitRateField
        End Get
        Set(ByVal value As Decimal)
            Me.leg1LimitRateField = value
        End Set
    End Property

    Public Property leg2openAmount() As Decimal
        Get
            Return Me.leg2openAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.leg2openAmountField = value
        End Set
    End Property

    Public Property leg2OrderType() As Utilities.EspOrderType
        Get
            Return Me.leg2OrderTypeField
        End Get
        Set(ByVal value As Utilities.EspOrderType)
            Me.leg2OrderTypeField = value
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

    ''' <summary>
    ''' XmlIgnore keeps this flag out of the XML. The serializer links it to leg2LimitRate only
    ''' through the Specified suffix, so renaming either property breaks the pair. Assigning
    ''' leg2LimitRate does not set the flag: a rate of 1.25 with the flag still False is dropped
    ''' from the output. On reading, the flag becomes True when the element is present.
    ''' </summary>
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

    Public Property leg2StopSide() As Utilities.PriceSideType
        Get
            Return Me.leg2StopSideField
        End Get
        Set(ByVal value As Utilities.PriceSideType)
            Me.leg2StopSideField = value
        End Set
    End Property

    Public Property leg2BuySell() As Utilities.BuySell1
        Get
            Return Me.leg2BuySellField
        End Get
        Set(ByVal value As Utilities.BuySell1)
            Me.leg2BuySellField = value
        End Set
    End Property

    ''' <summary>
    ''' The second leg's side follows the same rule. Unless this is set to True, leg2BuySell is
    ''' never sent, whatever value it holds.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property leg2BuySellSpecified() As Boolean
        Get
            Return Me.leg2BuySellFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.leg2BuySellFieldSpecified = value
        End Set
    End Property
End Class
