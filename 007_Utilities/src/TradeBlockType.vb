Option Strict On
Option Explicit On

''' <summary>
''' TradeBlockType describes a trade block: identifiers, three enum settings and a list of items in
''' the greenorder namespace.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
<System.SerializableAttribute()> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/greenorder")> _
Public Class TradeBlockType

    Private tradeIdField As String

    Private externalTradeRequestIdField As String

    ''' <summary>
    ''' The three enum fields have no flags and are always written, using the enum's zero value when
    ''' never set. Their types are written unqualified and resolve inside the Utilities namespace.
    ''' </summary>
    Private tradeBlockTypeField As TradeBlockTypeTradeBlockType

    Private tradeBlockAmountTypeField As TradeBlockTypeTradeBlockAmountType

    Private tradeBlockStatusField As TradeBlockTypeTradeBlockStatus

    Private tradeBlockItemField() As TradeBlockTypeTradeBlockItem

    Public Property tradeId() As String
        Get
            Return Me.tradeIdField
        End Get
        Set(ByVal value As String)
            Me.tradeIdField = value
        End Set
    End Property

    Public Property externalTradeRequestId() As String
        Get
            Return Me.externalTradeRequestIdField
        End Get
        Set(ByVal value As String)
            Me.externalTradeRequestIdField = value
        End Set
    End Property

    ''' <summary>
    ''' The property tradeBlockType shares its name with the enclosing class. In XML this is just an
    ''' element name and does not clash.
    ''' </summary>
    Public Property tradeBlockType() As TradeBlockTypeTradeBlockType
        Get
            Return Me.tradeBlockTypeField
        End Get
        Set(ByVal value As TradeBlockTypeTradeBlockType)
            Me.tradeBlockTypeField = value
        End Set
    End Property

    Public Property tradeBlockAmountType() As TradeBlockTypeTradeBlockAmountType
        Get
            Return Me.tradeBlockAmountTypeField
        End Get
        Set(ByVal value As TradeBlockTypeTradeBlockAmountType)
            Me.tradeBlockAmountTypeField = value
        End Set
    End Property

    Public Property tradeBlockStatus() As TradeBlockTypeTradeBlockStatus
        Get
            Return Me.tradeBlockStatusField
        End Get
        Set(ByVal value As TradeBlockTypeTradeBlockStatus)
            Me.tradeBlockStatusField = value
        End Set
    End Property

    ''' <summary>
    ''' Each item becomes a separate tradeBlockItem element with no wrapper. A Nothing array writes
    ''' none, and a block read with no items keeps the array Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("tradeBlockItem")> _
    Public Property tradeBlockItem() As TradeBlockTypeTradeBlockItem()
        Get
            Return Me.tradeBlockItemField
        End Get
        Set(ByVal value As TradeBlockTypeTradeBlockItem())
            Me.tradeBlockItemField = value
        End Set
    End Property
End Class
