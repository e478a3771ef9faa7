#Region "Journal Entry Support"


''' <summary>
''' Holds one ledger movement in the shared namespace. It carries a type, a date-only effective
''' date, an amount, a rate, a currency, a comment, an optional trade reference and an optional
''' full timestamp. Only the timestamp has a Specified partner. The other value-type members are
''' always written, as 0 or the default date when unset.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038"), _
 System.ComponentModel.DesignerCategory("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType([Namespace]:="http://currenex.com/webservice/shared")> _
Public Class JournalEntry
    Private _type As JournalEntryType

    ''' <summary>
    ''' effectiveDate is date-only and always sent, while timestamp keeps the full date and time
    ''' but is sent only when timestampSpecified is True.
    ''' </summary>
    Private _effectiveDate As Date

    Private _amount As Decimal

    ''' <summary>
    ''' rate has no flag, so an entry with no conversion still carries a rate, which is 0 if it
    ''' was never set.
    ''' </summary>
    Private _rate As Decimal

    Private _currency As String

    Private _comment As String

    ''' <summary>
    ''' tradeId is a free string. The class does not check that it matches any Trade.tradeId.
    ''' </summary>
    Private _tradeId As String

    Private _timestamp As Date

    Private _timestampSpecified As Boolean

    Public Property type() As JournalEntryType
        Get
            Return Me._type
        End Get
        Set(ByVal value As JournalEntryType)
            Me._type = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public Property effectiveDate() As Date
        Get
            Return Me._effectiveDate
        End Get
        Set(ByVal value As Date)
            Me._effectiveDate = value
        End Set
    End Property

    Public Property amount() As Decimal
        Get
            Return Me._amount
        End Get
        Set(ByVal value As Decimal)
            Me._amount = value
        End Set
    End Property

    Public Property rate() As Decimal
        Get
            Return Me._rate
        End Get
        Set(ByVal value As Decimal)
            Me._rate = value
        End Set
    End Property

    Public Property currency() As String
        Get
            Return Me._currency
        End Get
        Set(ByVal value As String)
            Me._currency = value
        End Set
    End Property

    Public Property comment() As String
        Get
            Return Me._comment
        End Get
        Set(ByVal value As String)
            Me._comment = value
        End Set
    End Property

    Public Property tradeId() As String
        Get
            Return Me._tradeId
        End Get
        Set(ByVal value As String)
            Me._tradeId = value
        End Set
    End Property


    Public Property timestamp() As Date
        Get
            Return Me._timestamp
        End Get
        Set(ByVal value As Date)
            Me._timestamp = value
        End Set
    End Property

    ''' <summary>
    ''' The serializer links this flag to timestamp by name. Leave it False to omit the
    ''' timestamp, or set it True so the full date and time are written.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property timestampSpecified() As Boolean
        Get
            Return Me._timestampSpecified
        End Get
        Set(ByVal value As Boolean)
            Me._timestampSpecified = value
        End Set
    End Property
End Class
#End Region
