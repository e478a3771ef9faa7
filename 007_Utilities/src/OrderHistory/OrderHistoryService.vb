Namespace OrderHistory

    ''' <summary>
    ''' Holds the fields of an if-done order whose follow-on part is a one-cancels-other pair, on
    ''' top of what AIfDoneOE supplies. XmlType puts the element in the order-history namespace, so
    ''' XmlSerializer only matches incoming elements that carry that namespace. DebuggerStepThrough
    ''' makes the debugger skip over these plain accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")> _
    <System.SerializableAttribute()> _
    Public Class IfDoneOcoOE
        Inherits AIfDoneOE

        ''' <summary>
        ''' This is a non-nullable enum, so it is always written. When the element is missing on
        ''' read, it stays at the enum's zero value rather than Nothing.
        ''' </summary>
        Private ocoL1BuySellField As BuySell

        ''' <summary>
        ''' With IsNullable on a Nullable field, Nothing is written as an empty element marked
        ''' xsi:nil instead of being left out. An xsi:nil element reads back as Nothing.
        ''' </summary>
        Private ocoL1LimitRateField As System.Nullable(Of Decimal)

        Private ocoL1AvailAmtField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' Unlike the first leg, the second leg records its own order type plus a stop rate and
        ''' stop side, so stop details can only be read from the ocoL2 members.
        ''' </summary>
        Private ocoL2OTField As OrderType

        Private ocoL2BuySellField As BuySell

        Private ocoL2LimitRateField As System.Nullable(Of Decimal)

        Private ocoL2StopRateField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' Nothing here means the side came as xsi:nil, which is distinct from the enum's zero
        ''' member.
        ''' </summary>
        Private ocoL2StopSideField As System.Nullable(Of PriceSideType1)

        Private ocoL2AvailAmtField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' XmlSerializer writes these properties in declaration order, so moving one changes the
        ''' element sequence the service receives.
        ''' </summary>
        Public Property ocoL1BuySell() As BuySell
            Get
                Return Me.ocoL1BuySellField
            End Get
            Set(ByVal value As BuySell)
                Me.ocoL1BuySellField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property ocoL1LimitRate() As System.Nullable(Of Decimal)
            Get
                Return Me.ocoL1LimitRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.ocoL1LimitRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property ocoL1AvailAmt() As System.Nullable(Of Decimal)
            Get
                Return Me.ocoL1AvailAmtField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.ocoL1AvailAmtField = value
            End Set
        End Property

        Public Property ocoL2OT() As OrderType
            Get
                Return Me.ocoL2OTField
            End Get
            Set(ByVal value As OrderType)
                Me.ocoL2OTField = value
            End Set
        End Property

        Public Property ocoL2BuySell() As BuySell
            Get
                Return Me.ocoL2BuySellField
            End Get
            Set(ByVal value As BuySell)
                Me.ocoL2BuySellField = value
            End Set
        End Property

        ''' <summary>
        ''' Same nil handling as ocoL1LimitRate: Nothing is written as xsi:nil and read back as
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property ocoL2LimitRate() As System.Nullable(Of Decimal)
            Get
                Return Me.ocoL2LimitRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.ocoL2LimitRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property ocoL2StopRate() As System.Nullable(Of Decimal)
            Get
                Return Me.ocoL2StopRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.ocoL2StopRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property ocoL2StopSide() As System.Nullable(Of PriceSideType1)
            Get
                Return Me.ocoL2StopSideField
            End Get
            Set(ByVal value As System.Nullable(Of PriceSideType1))
                Me.ocoL2StopSideField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property ocoL2AvailAmt() As System.Nullable(Of Decimal)
            Get
                Return Me.ocoL2AvailAmtField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.ocoL2AvailAmtField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One-cancels-other event derived directly from AOrderEvent. Here l1LimitRate, l2StopRate,
    ''' l2StopSide and l2BuySell are plain value types, so they are always serialized and read as
    ''' zero or the first enum member when absent. IfDoneOcoOE above makes the matching rates and
    ''' stop side nullable instead.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")> _
    <System.SerializableAttribute()> _
    Public Class OcoOE
        Inherits AOrderEvent

        Private l1LimitRateField As Decimal

        Private l2OTField As OrderType

        Private l2LimitRateField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' This is a plain Decimal beside a nullable l2LimitRate, so an absent stop rate and a stop
        ''' rate of 0 both read as 0D. Callers can't tell them apart from this field alone.
        ''' </summary>
        Private l2StopRateField As Decimal

        Private l2StopSideField As PriceSideType1

        Private l2BuySellField As BuySell

        Private limitPtsField As System.Nullable(Of Decimal)

        Private trigRateField As System.Nullable(Of Decimal)

        Private trigDateField As System.Nullable(Of Date)

        ''' <summary>
        ''' leg is Nothing when xsi:nil arrives. Check HasValue before reading Value, which throws
        ''' InvalidOperationException on Nothing.
        ''' </summary>
        Private legField As System.Nullable(Of LegType)

        Private l2AvailAmtField As System.Nullable(Of Decimal)

        Public Property l1LimitRate() As Decimal
            Get
                Return Me.l1LimitRateField
            End Get
            Set(ByVal value As Decimal)
                Me.l1LimitRateField = value
            End Set
        End Property

        Public Property l2OT() As OrderType
            Get
                Return Me.l2OTField
            End Get
            Set(ByVal value As OrderType)
                Me.l2OTField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property l2LimitRate() As System.Nullable(Of Decimal)
            Get
                Return Me.l2LimitRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.l2LimitRateField = value
            End Set
        End Property

        Public Property l2StopRate() As Decimal
            Get
                Return Me.l2StopRateField
            End Get
            Set(ByVal value As Decimal)
                Me.l2StopRateField = value
            End Set
        End Property

        Public Property l2StopSide() As PriceSideType1
            Get
                Return Me.l2StopSideField
            End Get
            Set(ByVal value As PriceSideType1)
                Me.l2StopSideField = value
            End Set
        End Property

        Public Property l2BuySell() As BuySell
            Get
                Return Me.l2BuySellField
            End Get
            Set(ByVal value As BuySell)
                Me.l2BuySellField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property limitPts() As System.Nullable(Of Decimal)
            Get
                Return Me.limitPtsField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.limitPtsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property trigRate() As System.Nullable(Of Decimal)
            Get
                Return Me.trigRateField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.trigRateField = value
            End Set
        End Property

        ''' <summary>
        ''' DataType date makes XmlSerializer write only the calendar date as yyyy-MM-dd. A trigger
        ''' time of 14:30 is therefore dropped on write, and the value reads back at midnight.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date", IsNullable:=true)> _
        Public Property trigDate() As System.Nullable(Of Date)
            Get
                Return Me.trigDateField
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                Me.trigDateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property leg() As System.Nullable(Of LegType)
            Get
                Return Me.legField
            End Get
            Set(ByVal value As System.Nullable(Of LegType))
                Me.legField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property l2AvailAmt() As System.Nullable(Of Decimal)
            Get
                Return Me.l2AvailAmtField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.l2AvailAmtField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Iceberg event where rate and show are required Decimals and pts is the only nullable member.
    ''' DiscretionaryOE, by contrast, keeps show nullable.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://currenex.com/webservice/orderhistory")> _
    <System.SerializableAttribute()> _
    Public Class IcebergOE
        Inherits AOrderEvent

        Private rateField As Decimal

        Private ptsField As System.Nullable(Of Decimal)

        ''' <summary>
        ''' Always written; a missing show element leaves 0D, so a show size of zero and no show
        ''' size look the same.
        ''' </summary>
        Private showField As Decimal

        Public Property rate() As Decimal
            Get
                Return Me.rateField
            End Get
            Set(ByVal value As Decimal)
                Me.rateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> _
        Public Property pts() As System.Nullable(Of Decimal)
            Get
                Return Me.ptsField
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                Me.ptsField = value
            End Set
        End Property

        Public Property show() As Decimal
            Get
                Return Me.showField
            End Get
            Set(ByVal value As Decimal)
                Me.showField = value
            End Set
        End Property
    End Class
End Namespace
