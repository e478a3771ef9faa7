Option Strict On
Option Explicit On

''' <summary>
''' The sliced order maps to the hubshared namespace below AComplexOrderType. The serializer writes
''' the inherited members first, then these in property order, so reordering the properties changes
''' the element order on the wire.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="hubshared")> _
Public Class SlicedOrderType
    Inherits Utilities.AComplexOrderType

    Private openAmountField As Decimal

    Private buySellField As Utilities.BuySell1

    ''' <summary>
    ''' numSlices, limitRate, filledAmount, openAmount and buySell have no flag, so they are always
    ''' written. An unset numSlices goes out as 0 and reads back the same as a real zero.
    ''' </summary>
    Private numSlicesField As Integer

    ''' <summary>
    ''' avgIntervalLen is a Long and sliceAmount a Decimal, and both are optional through their
    ''' Specified flags. No accessor checks that numSlices times sliceAmount matches openAmount.
    ''' </summary>
    Private avgIntervalLenField As Long

    Private avgIntervalLenFieldSpecified As Boolean

    Private sliceAmountField As Decimal

    Private sliceAmountFieldSpecified As Boolean

    Private limitRateField As Decimal

    Private filledAmountField As Decimal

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

    Public Property numSlices() As Integer
        Get
            Return Me.numSlicesField
        End Get
        Set(ByVal value As Integer)
            Me.numSlicesField = value
        End Set
    End Property

    Public Property avgIntervalLen() As Long
        Get
            Return Me.avgIntervalLenField
        End Get
        Set(ByVal value As Long)
            Me.avgIntervalLenField = value
        End Set
    End Property

    ''' <summary>
    ''' This flag decides whether avgIntervalLen is written. The reader sets it True when the
    ''' element is present, but code that builds an order must set it by hand: avgIntervalLen = 30
    ''' with this False sends no interval at all.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property avgIntervalLenSpecified() As Boolean
        Get
            Return Me.avgIntervalLenFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.avgIntervalLenFieldSpecified = value
        End Set
    End Property

    Public Property sliceAmount() As Decimal
        Get
            Return Me.sliceAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.sliceAmountField = value
        End Set
    End Property

    ''' <summary>
    ''' sliceAmount follows the same rule. Setting the amount leaves this flag unchanged, so both
    ''' must be set for the amount to be sent.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property sliceAmountSpecified() As Boolean
        Get
            Return Me.sliceAmountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.sliceAmountFieldSpecified = value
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

    ''' <summary>
    ''' filledAmount is written on every serialization, including requests where it is still 0.
    ''' Nothing here compares it with openAmount.
    ''' </summary>
    Public Property filledAmount() As Decimal
        Get
            Return Me.filledAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.filledAmountField = value
        End Set
    End Property
End Class
