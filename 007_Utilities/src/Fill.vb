''' <summary>
''' Holds one execution fill. The constructor fixes price, dates, side and IDs, while Size,
''' CounterAmount, CounterParty and IsStatusReport stay writable afterwards.
''' </summary>
Public Class Fill
    Dim _execId As String
    Dim _linkId As String
    Dim _price As Double
    ''' <summary>
    ''' Unsigned, so a size can never be negative, though zero is allowed.
    ''' </summary>
    Dim _size As UInt64
    Dim _ValueDate As DateTime
    Dim _TransactTime As DateTime
    ''' <summary>
    ''' No constructor argument or setter writes this field, so RejectReason returns Nothing.
    ''' </summary>
    Dim _RejectReason As String
    Dim _BuySell As QuickFixEngineConstants.SideType
    ''' <summary>
    ''' Stays False unless a caller marks the fill through IsStatusReport.
    ''' </summary>
    Private _isStatusReport As Boolean = False
    private _counterAmount As Double
    private _counterParty as String

    ''' <summary>
    ''' The constructor does not set the counter fields, the reject reason or the status flag, and
    ''' linkId comes last in the argument list.
    ''' </summary>
    Sub New(ByVal execId As String, ByVal price As Double, ByVal size As UInt64, ByVal ValueDate As DateTime, ByVal TransactTime As DateTime, ByVal BuySell As QuickFixEngineConstants.SideType, ByVal linkId As String)
        _execId = execId
        _price = price
        _size = size
        _ValueDate = ValueDate
        _TransactTime = TransactTime
        _BuySell = BuySell
        _linkId = linkId
    End Sub
    Public ReadOnly Property Price() As Double
        Get
            Return _price
        End Get
    End Property
    ''' <summary>
    ''' Writable, unlike Price, so callers can change the quantity after construction.
    ''' </summary>
    Public Property Size() As UInt64
        Get
            Return _size
        End Get
        Set(ByVal value As UInt64)
            _size = value
        End Set
    End Property

    ''' <summary>
    ''' Not set by the constructor, so it stays 0 until assigned.
    ''' </summary>
    Public Property CounterAmount() As Double
        Get
            Return _counterAmount
        End Get
        Set(ByVal value As Double)
            _counterAmount = value
        End Set
    End Property

    ''' <summary>
    ''' Holds Nothing until assigned.
    ''' </summary>
    Public Property CounterParty() As String
        Get
            Return _counterParty
        End Get
        Set(ByVal value As String)
            _counterParty = value
        End Set
    End Property

    Public ReadOnly Property ValueDate() As DateTime

        Get
            Return _ValueDate
        End Get
    End Property

    Public ReadOnly Property TransactTime() As DateTime

        Get
            Return _TransactTime
        End Get
    End Property

    Public ReadOnly Property RejectReason() As String

        Get
            Return _RejectReason
        End Get
    End Property

    Public ReadOnly Property BuySell() As QuickFixEngineConstants.SideType

        Get
            Return _BuySell
        End Get

    End Property
    Public ReadOnly Property ExecId() As String
        Get
            Return _execId
        End Get
    End Property
    Public ReadOnly Property LinkId() As String
        Get
            Return _linkId
        End Get
    End Property

    Public Property IsStatusReport() As Boolean
        Get
            Return _isStatusReport
        End Get
        Set(ByVal value As Boolean)
            _isStatusReport = value
        End Set
    End Property
End Class
