Namespace MoneyManager
''' <summary>
''' Holds optional integer lot sizes for ordinary currency pairs, gold and silver, and picks the one
''' that applies to a pair from its base currency. When that size is unset it falls back to 1.
''' AllocationGroup loads and saves these values and uses the chosen size to scale LAMM allocations.
''' </summary>
Public Class LotSizes
    Implements IEquatable(Of LotSizes)

    Private Const CONST_GOLD = "XAU"
    Private Const CONST_SILVER = "XAG"
    Private _currency As Integer?
    Private _gold As Integer?
    Private _silver As Integer?

    Public Property Currency() As Integer?
        Get
            Return _currency
        End Get
        Set(ByVal value As Integer?)
            _currency = value
        End Set
    End Property

    Public Property Gold() As Integer?
        Get
            Return _gold
        End Get
        Set(ByVal value As Integer?)
            _gold = value
        End Set
    End Property

    Public Property Silver() As Integer?
        Get
            Return _silver
        End Get
        Set(ByVal value As Integer?)
            _silver = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses by the result of Utils.BaseCurrency: XAU uses Gold, XAG uses Silver, and anything
    ''' else uses Currency. With Gold 5 and Currency unset, an XAU-based pair gives 5 and any other
    ''' pair gives 1.
    ''' </summary>
    Public Function GetApplicableLotSize(ByVal currencyPair As String) As Integer
        Select Case Utilities.Utils.BaseCurrency(currencyPair)
            Case CONST_GOLD
                Return If(Gold Is Nothing, 1, Gold.Value)
            Case CONST_SILVER
                Return If(Silver Is Nothing, 1, Silver.Value)
            Case Else
                Return If(Currency Is Nothing, 1, Currency.Value)
        End Select
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lotSize As LotSizes = CType(obj, LotSizes)

        If lotSize Is Nothing Then Return False
        Return Equals(lotSize)
    End Function

    ''' <summary>
    ''' Nullable Equals treats two unset values as equal and an unset value as different from any
    ''' number.
    ''' </summary>
    Public Overloads Function Equals(other As LotSizes) As Boolean Implements IEquatable(Of LotSizes).Equals
        If Not Currency.Equals(other.Currency) Then Return False
        If Not Gold.Equals(other.Gold) Then Return False
        If Not Silver.Equals(other.Silver) Then Return False

        Return True
    End Function

End Class
End Namespace
