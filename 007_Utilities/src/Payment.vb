Imports System.Xml

''' <summary>
''' Describes one payment leg belonging to a Trade. Its date, amount and the two Boolean
''' indicators are optional through Specified partners, and currencyCode, paymentType and the
''' nested SettlementInstruction carry no flag. A reader must check each flag before trusting
''' the matching value, because absent elements leave defaults such as 0 or False behind.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/trades")> _
Public Class Payment
    Private _currencyCode As String

    Private _paymentType As PaymentType

    ''' <summary>
    ''' paymentDate is date-only and optional. It is sent only when paymentDateSpecified is
    ''' True, and any time of day on the value is dropped.
    ''' </summary>
    Private _paymentDate As Date

    Private _paymentDateSpecified As Boolean

    ''' <summary>
    ''' With paymentAmount = 500 and the flag left False, nothing is written. Only after the
    ''' flag is set to True does &lt;paymentAmount&gt;500&lt;/paymentAmount&gt; appear.
    ''' </summary>
    Private _paymentAmount As Decimal

    Private _paymentAmountSpecified As Boolean

    ''' <summary>
    ''' isFinal and isCustomer each have a flag, so a reader gets three states for each: absent,
    ''' false or true.
    ''' </summary>
    Private _isFinal As Boolean

    Private _isFinalSpecified As Boolean

    Private _isCustomer As Boolean

    Private _isCustomerSpecified As Boolean

    ''' <summary>
    ''' The settlement instruction nests as a child element holding its own string fields, and
    ''' it is absent from the XML when this reference is Nothing.
    ''' </summary>
    Private _settlementInstruction As SettlementInstruction

    Public Property currencyCode() As String
        Get
            Return Me._currencyCode
        End Get
        Set(ByVal value As String)
            Me._currencyCode = value
        End Set
    End Property

    Public Property paymentType() As PaymentType
        Get
            Return Me._paymentType
        End Get
        Set(ByVal value As PaymentType)
            Me._paymentType = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property paymentDate() As Date
        Get
            Return Me._paymentDate
        End Get
        Set(ByVal value As Date)
            Me._paymentDate = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property paymentDateSpecified() As Boolean
        Get
            Return Me._paymentDateSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._paymentDateSpecified = value
        End Set
    End Property


    Public Property paymentAmount() As Decimal
        Get
            Return Me._paymentAmount
        End Get
        Set(ByVal value As Decimal)
            Me._paymentAmount = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property paymentAmountSpecified() As Boolean
        Get
            Return Me._paymentAmountSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._paymentAmountSpecified = value
        End Set
    End Property

    Public Property isFinal() As Boolean
        Get
            Return Me._isFinal
        End Get
        Set(ByVal value As Boolean)
            Me._isFinal = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property isFinalSpecified() As Boolean
        Get
            Return Me._isFinalSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._isFinalSpecified = value
        End Set
    End Property

    Public Property isCustomer() As Boolean
        Get
            Return Me._isCustomer
        End Get
        Set(ByVal value As Boolean)
            Me._isCustomer = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property isCustomerSpecified() As Boolean
        Get
            Return Me._isCustomerSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._isCustomerSpecified = value
        End Set
    End Property

    Public Property settlementInstruction() As SettlementInstruction
        Get
            Return Me._settlementInstruction
        End Get
        Set(ByVal value As SettlementInstruction)
            Me._settlementInstruction = value
        End Set
    End Property


End Class
