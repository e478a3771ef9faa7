Option Strict On
Option Explicit On

''' <summary>
''' AnonymousType=True means the schema type has no name of its own; it is defined inline within the
''' tradeBlockItem element. The class is therefore reached only through
''' TradeBlockType.tradeBlockItem.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://currenex.com/webservice/greenorder")> _
Public Class TradeBlockTypeTradeBlockItem

    Private takerTradeIdField As String

    ''' <summary>
    ''' buySell uses the same BuySell enum as Order, not BuySell1. It has no flag, so it is always
    ''' written.
    ''' </summary>
    Private buySellField As BuySell

    Private amountField As Decimal

    ''' <summary>
    ''' amount, farAmount, percent, valueDate and points are optional through their flags. Nothing
    ''' here requires an item to carry an amount rather than a percent, or forbids both.
    ''' </summary>
    Private amountFieldSpecified As Boolean

    Private farAmountField As Decimal

    Private farAmountFieldSpecified As Boolean

    Private percentField As Decimal

    Private percentFieldSpecified As Boolean

    ''' <summary>
    ''' valueDate has a flag, unlike Order.valueDate, so an item can give only tenorCode and leave
    ''' the date out.
    ''' </summary>
    Private valueDateField As Date

    Private valueDateFieldSpecified As Boolean

    Private tenorCodeField As String

    Private pointsField As Decimal

    Private pointsFieldSpecified As Boolean

    Private priceCommentField As String

    ''' <summary>
    ''' fundSubId, priceComment, customerCategory and customerFarCategory are strings. Each is
    ''' omitted when Nothing.
    ''' </summary>
    Private fundSubIdField As String

    Private customerCategoryField As String

    Private customerFarCategoryField As String

    Public Property takerTradeId() As String
        Get
            Return Me.takerTradeIdField
        End Get
        Set(ByVal value As String)
            Me.takerTradeIdField = value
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
    ''' Setting amount = 1000000 leaves amountSpecified False, so no amount element is written until
    ''' the flag is also set.
    ''' </summary>
    Public Property amount() As Decimal
        Get
            Return Me.amountField
        End Get
        Set(ByVal value As Decimal)
            Me.amountField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property amountSpecified() As Boolean
        Get
            Return Me.amountFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.amountFieldSpecified = value
        End Set
    End Property

    Public Property farAmount() As Decimal
        Get
            Return Me.farAmountField
        End Get
        Set(ByVal value As Decimal)
            Me.farAmountField = value
        End Set
    End Property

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
    ''' percent is written only while percentSpecified is True, whether or not amount was also set.
    ''' </summary>
    Public Property percent() As Decimal
        Get
            Return Me.percentField
        End Get
        Set(ByVal value As Decimal)
            Me.percentField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property percentSpecified() As Boolean
        Get
            Return Me.percentFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.percentFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' DataType "date" writes only the day of valueDate and drops the time.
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

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property valueDateSpecified() As Boolean
        Get
            Return Me.valueDateFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.valueDateFieldSpecified = value
        End Set
    End Property

    Public Property tenorCode() As String
        Get
            Return Me.tenorCodeField
        End Get
        Set(ByVal value As String)
            Me.tenorCodeField = value
        End Set
    End Property

    ''' <summary>
    ''' points is optional in the same way. Without pointsSpecified set to True, a value such as
    ''' 12.5 is not sent.
    ''' </summary>
    Public Property points() As Decimal
        Get
            Return Me.pointsField
        End Get
        Set(ByVal value As Decimal)
            Me.pointsField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property pointsSpecified() As Boolean
        Get
            Return Me.pointsFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.pointsFieldSpecified = value
        End Set
    End Property

    Public Property priceComment() As String
        Get
            Return Me.priceCommentField
        End Get
        Set(ByVal value As String)
            Me.priceCommentField = value
        End Set
    End Property

    Public Property fundSubId() As String
        Get
            Return Me.fundSubIdField
        End Get
        Set(ByVal value As String)
            Me.fundSubIdField = value
        End Set
    End Property

    Public Property customerCategory() As String
        Get
            Return Me.customerCategoryField
        End Get
        Set(ByVal value As String)
            Me.customerCategoryField = value
        End Set
    End Property

    ''' <summary>
    ''' customerFarCategory stands beside customerCategory for the far leg. Both travel
    ''' independently, and no accessor links either one to farAmount.
    ''' </summary>
    Public Property customerFarCategory() As String
        Get
            Return Me.customerFarCategoryField
        End Get
        Set(ByVal value As String)
            Me.customerFarCategoryField = value
        End Set
    End Property
End Class
