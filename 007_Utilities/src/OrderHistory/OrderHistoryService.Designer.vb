Namespace OrderHistory

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class IfDoneOE
        Inherits AIfDoneOE

        Private l2OTField As OrderType

        Private l2BuySellField As BuySell

        Private l2LimitRateField As System.Nullable(Of Decimal)

        Private l2StopRateField As System.Nullable(Of Decimal)

        Private l2StopSideField As System.Nullable(Of PriceSideType1)

        Private l2AvailAmtField As System.Nullable(Of Decimal)

        Public Property l2OT() As OrderType
            Get
                Return Me.l2OTField
            End Get
            Set
                Me.l2OTField = value
            End Set
        End Property

        Public Property l2BuySell() As BuySell
            Get
                Return Me.l2BuySellField
            End Get
            Set
                Me.l2BuySellField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property l2LimitRate() As System.Nullable(Of Decimal)
            Get
                Return Me.l2LimitRateField
            End Get
            Set
                Me.l2LimitRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property l2StopRate() As System.Nullable(Of Decimal)
            Get
                Return Me.l2StopRateField
            End Get
            Set
                Me.l2StopRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property l2StopSide() As System.Nullable(Of PriceSideType1)
            Get
                Return Me.l2StopSideField
            End Get
            Set
                Me.l2StopSideField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property l2AvailAmt() As System.Nullable(Of Decimal)
            Get
                Return Me.l2AvailAmtField
            End Get
            Set
                Me.l2AvailAmtField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class MarketOE
        Inherits AOrderEvent
    End Class

    <System.Xml.Serialization.XmlIncludeAttribute(GetType(TrailingStopOE)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StopLimitOE)),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class StopOE
        Inherits AOrderEvent

        Private stopRateField As System.Nullable(Of Decimal)

        Private priceSideField As PriceSideType1

        Private trigRateField As System.Nullable(Of Decimal)

        Private trigDateField As System.Nullable(Of Date)

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property stopRate() As System.Nullable(Of Decimal)
            Get
                Return Me.stopRateField
            End Get
            Set
                Me.stopRateField = value
            End Set
        End Property

        Public Property priceSide() As PriceSideType1
            Get
                Return Me.priceSideField
            End Get
            Set
                Me.priceSideField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property trigRate() As System.Nullable(Of Decimal)
            Get
                Return Me.trigRateField
            End Get
            Set
                Me.trigRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=true)>  _
        Public Property trigDate() As System.Nullable(Of Date)
            Get
                Return Me.trigDateField
            End Get
            Set
                Me.trigDateField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class TrailingStopOE
        Inherits StopOE

        Private limitRateField As System.Nullable(Of Decimal)

        Private trailByField As System.Nullable(Of Decimal)

        Private slippageField As Integer

        Private initStopRateField As System.Nullable(Of Decimal)

        Private offsetPipsField As System.Nullable(Of Decimal)

        Private limitPtsField As System.Nullable(Of Decimal)

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property limitRate() As System.Nullable(Of Decimal)
            Get
                Return Me.limitRateField
            End Get
            Set
                Me.limitRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property trailBy() As System.Nullable(Of Decimal)
            Get
                Return Me.trailByField
            End Get
            Set
                Me.trailByField = value
            End Set
        End Property

        Public Property slippage() As Integer
            Get
                Return Me.slippageField
            End Get
            Set
                Me.slippageField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property initStopRate() As System.Nullable(Of Decimal)
            Get
                Return Me.initStopRateField
            End Get
            Set
                Me.initStopRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property offsetPips() As System.Nullable(Of Decimal)
            Get
                Return Me.offsetPipsField
            End Get
            Set
                Me.offsetPipsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property limitPts() As System.Nullable(Of Decimal)
            Get
                Return Me.limitPtsField
            End Get
            Set
                Me.limitPtsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class StopLimitOE
        Inherits StopOE

        Private limitRateField As Decimal

        Private limitPtsField As System.Nullable(Of Decimal)

        Public Property limitRate() As Decimal
            Get
                Return Me.limitRateField
            End Get
            Set
                Me.limitRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property limitPts() As System.Nullable(Of Decimal)
            Get
                Return Me.limitPtsField
            End Get
            Set
                Me.limitPtsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class LimitOE
        Inherits AOrderEvent

        Private rateField As Decimal

        Private ptsField As System.Nullable(Of Decimal)

        Public Property rate() As Decimal
            Get
                Return Me.rateField
            End Get
            Set
                Me.rateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property pts() As System.Nullable(Of Decimal)
            Get
                Return Me.ptsField
            End Get
            Set
                Me.ptsField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class DiscretionaryOE
        Inherits AOrderEvent

        Private rateField As Decimal

        Private ptsField As System.Nullable(Of Decimal)

        Private showField As System.Nullable(Of Decimal)

        Private advRateField As System.Nullable(Of Decimal)

        Public Property rate() As Decimal
            Get
                Return Me.rateField
            End Get
            Set
                Me.rateField = value
            End Set
        End Property

        Public Property pts() As System.Nullable(Of Decimal)
            Get
                Return Me.ptsField
            End Get
            Set
                Me.ptsField = value
            End Set
        End Property

        Public Property show() As System.Nullable(Of Decimal)
            Get
                Return Me.showField
            End Get
            Set
                Me.showField = value
            End Set
        End Property

        Public Property advRate() As System.Nullable(Of Decimal)
            Get
                Return Me.advRateField
            End Get
            Set
                Me.advRateField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class ordersHistoryRequest

        Private dtPeriodField As DateTimePeriod

        Public Property dtPeriod() As DateTimePeriod
            Get
                Return Me.dtPeriodField
            End Get
            Set
                Me.dtPeriodField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class ordersHistoryResponse

        Private itemField As Object

        <System.Xml.Serialization.XmlElementAttribute("success", GetType(ordersHistoryResponseSuccess)),  _
         System.Xml.Serialization.XmlElementAttribute("error", GetType(ordersHistoryResponseError))>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class ordersHistoryResponseError

        Private reasonField As String

        Public Property reason() As String
            Get
                Return Me.reasonField
            End Get
            Set
                Me.reasonField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://currenex.com/webservice/orderhistory")>  _
    Public Class ordersHistoryResponseSuccess

        Private truncatedField As Boolean

        Private ordersField() As AOrderEvent

        Public Property truncated() As Boolean
            Get
                Return Me.truncatedField
            End Get
            Set
                Me.truncatedField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("orders", IsNullable:=true)>  _
        Public Property orders() As AOrderEvent()
            Get
                Return Me.ordersField
            End Get
            Set
                Me.ordersField = value
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class OrdersHistoryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ordersHistoryResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ordersHistoryResponse)
            End Get
        End Property
    End Class

End Namespace
