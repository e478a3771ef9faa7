Imports Utilities

Public Class CurrencyItem

    Protected m_currency As String

    Protected _baseCurrency As String
    Protected _termCurrency As String
    ''' <summary>
    ''' Assigning this through PositionItem calls the UpdatePosition hook.
    ''' </summary>
    Protected _posItem As positionItem
    Protected _spread As Double
    ''' <summary>
    ''' Source of every price: Bid, Offer, the sizes and MarketDepth all read through it. A derived
    ''' class must assign it before any of them are used.
    ''' </summary>
    Protected _dataStorage As DataSource
    ''' <summary>
    ''' Set to FOREX in the constructor, and nothing here changes it.
    ''' </summary>
    Protected _type As InstrumentType

    Public Sub New()
        _type = InstrumentType.FOREX
    End Sub

    Public ReadOnly Property Type() As InstrumentType
        Get
            Return _type
        End Get
    End Property


    Public ReadOnly Property MarketDepth() As MarketLevel
        Get
            Return DataStorage.MarketDepth
        End Get
    End Property
    Public ReadOnly Property DataStorage() As DataSource
        Get
            Return _dataStorage
        End Get
    End Property

    ''' <summary>
    ''' Writing Bid or Offer changes only the top-of-book record. Spread is not recalculated until
    ''' CalculateSpread runs.
    ''' </summary>
    Public Property Bid() As Decimal
        Get
            Return _dataStorage.TopOfBook.Bid
        End Get
        Set(ByVal value As Decimal)
            _dataStorage.TopOfBook.Bid = value
        End Set
    End Property

    Public Property Offer() As Decimal
        Get
            Return _dataStorage.TopOfBook.Offer
        End Get
        Set(ByVal value As Decimal)
            _dataStorage.TopOfBook.Offer = value
        End Set
    End Property

    Public ReadOnly Property BidSize() As Double
        Get
            Return _dataStorage.BidSize
        End Get
    End Property

    Public ReadOnly Property OfferSize() As Double
        Get
            Return _dataStorage.OfferSize
        End Get
    End Property

    ''' <summary>
    ''' Takes the absolute bid/offer gap, scales it by 10 to the PipLocation and rounds to one
    ''' decimal. For 1.1000/1.1003 with PipLocation 4 this gives 0.0003 × 10000 = 3.0.
    ''' </summary>
    Protected Sub CalculateSpread()
        _spread = Math.Round(Math.Abs(_dataStorage.TopOfBook.Bid - _dataStorage.TopOfBook.Offer) * (10 ^ CDbl(PipLocation())), 1)
    End Sub

    ''' <summary>
    ''' Scales by 10 to the minus PipLocation, so 2 with PipLocation 4 becomes 0.0002. A null input
    ''' returns null.
    ''' </summary>
    Public Function ConvertSlippageToPips(ByVal slippage As Double?) As Double?
        If slippage Is Nothing Then Return Nothing
        Dim t As Double = 10 ^ -PipLocation()
        Return t * slippage
    End Function

    Public Property PositionItem() As positionItem
        Get
            Return _posItem
        End Get
        Set(ByVal value As positionItem)
            _posItem = value
            UpdatePosition()
        End Set
    End Property

    Public ReadOnly Property Spread() As Double
        Get
            Return _spread
        End Get
    End Property

    Public ReadOnly Property Currency() As String
        Get
            Return m_currency
        End Get
    End Property

    Public Property BaseCurrency() As String
        Get

            Return _baseCurrency
        End Get
        Set(ByVal value As String)
            _baseCurrency = value
        End Set
    End Property

    Public Property TermCurrency() As String
        Get
            Return _termCurrency
        End Get
        Set(ByVal value As String)
            _termCurrency = value
        End Set
    End Property
    Public Overridable Function GetFullBook(ByVal type As ChartDataType, ByVal args As Graphable.RealTimeDataArgs) As Object
        Return Nothing
    End Function
    Public Overridable Sub UpdatePosition()

    End Sub

    Public Overridable Sub DisplayAt(ByVal pos As Integer)

    End Sub

    Public Overridable Sub BidChanged()

    End Sub

    Public Overridable Sub OfferChanged()

    End Sub

    ''' <summary>
    ''' The base versions of NumberDecimalPlaces and RoundingMethod return the default value of
    ''' their return type.
    ''' </summary>
    Public Overridable Function NumberDecimalPlaces() As Integer

    End Function

    ''' <summary>
    ''' Returns 0 here, which makes both pip scalings a factor of 1 unless overridden.
    ''' </summary>
    Public Overridable Function PipLocation() As Integer
        Return Nothing
    End Function

    Public Overridable Function GetPriceHelper(ByVal pos As QuickFixEngineConstants.SideType) As PriceHelper
        Return Nothing
    End Function

    Public Overridable Function RoundingMethod() As CurrencyPairInformationRoundingMethod

    End Function

    Public Sub GetPositionInfoString(ByRef header As String, ByRef footer As String)

        ' Header and footer are left as passed in when no position is held.
        If Not _posItem Is Nothing Then positionItem.GetPositionInfoString(_posItem, header, footer)

    End Sub
End Class
