''' <summary>
''' Equality and ToString use only CurrencyPair, so list searches and removals match any quote for
''' the same pair, whatever its bank or price.
''' </summary>
<CLSCompliant(True)> _
Public Class MarketDataItem
    Private _Bid As Decimal
    Private _Offer As Decimal
    Private _CurrencyPair As String
    Private _UpdateTypeChar As String
    Private _BidLastUpdated As DateTime
    Private _offerLastUpdated As DateTime
    Private _MDEntryOriginator As String
    Private _Amount As Double
    Private _BaseCurrency As String
    Private _MDEntryId As String
    Private _action As MDUPDATEACTION

    ''' <summary>
    ''' The numbers match the update action characters that UpdateType maps to them.
    ''' </summary>
    Enum MDUPDATEACTION As Integer
        [NEW] = 0
        CHANGE = 1
        DELETE = 2
        ' Other names of the members above (same value)
        New_ = [NEW]
    End Enum

    Public Property Bid() As Decimal
        Get
            Return _Bid
        End Get
        Set(ByVal value As Decimal)
            _Bid = value
        End Set
    End Property

    ''' <summary>
    ''' Set directly and independent of UpdateType, which is derived from UpdateTypeChar instead.
    ''' </summary>
    Public Property action() As MDUPDATEACTION
        Get
            Return _action
        End Get

        Set(ByVal value As MDUPDATEACTION)
            _action = value
        End Set
    End Property

    Public Property Offer() As Decimal
        Get
            Return _Offer
        End Get
        Set(ByVal value As Decimal)
            _Offer = value
        End Set
    End Property

    Public Property CurrencyPair() As String
        Get
            Return _CurrencyPair
        End Get
        Set(ByVal value As String)
            _CurrencyPair = value
        End Set
    End Property

    ''' <summary>
    ''' Neither timestamp changes when Bid or Offer is set; callers must update them separately.
    ''' </summary>
    Public Property BidLastUpdated() As DateTime
        Get
            Return _BidLastUpdated
        End Get
        Set(ByVal value As DateTime)
            _BidLastUpdated = value
        End Set
    End Property

    Public Property OfferLastUpdated() As DateTime
        Get
            Return _offerLastUpdated
        End Get
        Set(ByVal value As DateTime)
            _offerLastUpdated = value
        End Set
    End Property

    Public WriteOnly Property UpdateTypeChar() As String
        Set(ByVal value As String)
            _UpdateTypeChar = value
        End Set
    End Property

    ''' <summary>
    ''' Maps by character: 0 gives NEW, 1 gives CHANGE and 2 gives DELETE. Any other value, including Nothing,
    ''' leaves the Select without a Return, so the property yields the enum default 0, which is NEW.
    ''' </summary>
    Public ReadOnly Property UpdateType() As MDUPDATEACTION
        Get
            Select Case _UpdateTypeChar
                Case "0"
                    Return MDUPDATEACTION.[NEW]
                Case "1"
                    Return MDUPDATEACTION.CHANGE
                Case "2"
                    Return MDUPDATEACTION.DELETE
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Stored in the entry originator field; there is no separate bank field.
    ''' </summary>
    Public Property Bank() As String
        Get
            Return _MDEntryOriginator
        End Get
        Set(ByVal value As String)
            _MDEntryOriginator = value
        End Set
    End Property

    Public Property Amount() As Double
        Get
            Return _Amount
        End Get
        Set(ByVal value As Double)
            _Amount = value
        End Set
    End Property

    Public Property BaseCurrency() As String
        Get
            Return _BaseCurrency
        End Get
        Set(ByVal value As String)
            _BaseCurrency = value
        End Set
    End Property

    Public Property EntryId() As String
        Get
            Return _MDEntryId
        End Get
        Set(ByVal value As String)
            _MDEntryId = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the pair, so a list or combo box that shows these items displays the pair name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _CurrencyPair
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        ' DBNull gives False. Any other object that is not a MarketDataItem makes DirectCast
        ' throw, and Nothing makes the next line throw when it reads CurrencyPair.
        If obj Is DBNull.Value Then Return False

        Dim item As MarketDataItem = DirectCast(obj, MarketDataItem)
        Return item.CurrencyPair = _CurrencyPair
    End Function

End Class
