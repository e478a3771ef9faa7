Imports Views
Imports Utilities
Imports Foundation
Imports Microsoft.VisualBasic

''' <summary>
''' Figures for one currency pair, exposed through IPositionView. The stop-loss and take-profit
''' levels are derived on each read from ActiveOrder, not stored.
''' </summary>
Public Class positionItem
    Implements Views.IPositionView

    Public Class FillItem 'used for qrc messaging
        Public price As Double
        Public size As Double
        Public Sub New()
        End Sub

        Public Sub New(ByVal t_price As Double, ByVal t_size As Double)
            Me.price = t_price
            Me.size = t_size
        End Sub

    End Class

    Private _currency As String
    ''' <summary>
    ''' The previous amount and VWAP are only set by callers; nothing in this class derives
    ''' them.
    ''' </summary>
    Private _previousamount As Double
    Private _previousvwap As Double
    Private _amount As Double
    Private _vwap As Decimal
    Private _profit As Double
    ''' <summary>
    ''' Nothing means no rate is available, which GetPositionInfoString shows as the norate text
    ''' instead of a number.
    ''' </summary>
    Private _unrealized As Double?
    Private _unrealizedHome As Double
    ''' <summary>
    ''' Created empty in the constructor and exposed by reference, so callers add fills to them
    ''' directly.
    ''' </summary>
    Private _buyCollection As Microsoft.VisualBasic.Collection
    Private _sellCollection As Microsoft.VisualBasic.Collection
    Private _baseCurrency As String = String.Empty
    Private _termCurrency As String
    Private _marginRequirement As Double
    Private _profitHome As Double
    Private _positionId As String
    Private _takeProfitRate, _stopLossRate As Decimal
    ''' <summary>
    ''' Public delta fields that this class never reads or writes.
    ''' </summary>
    Public deltaUnrealizedHome As Double
    Public deltaUnrealizedTerm As Double?
    Public deltaMarginRequirement As Double
    Public deltaRealizedHome As Double
    Public deltaRealizedTerm As Double
    ''' <summary>
    ''' One shared sentinel instance, so setting any of its properties changes it for every
    ''' caller that holds it.
    ''' </summary>
    Public Shared ReadOnly NO_POSITION As positionItem = New positionItem("null position object")
    ''' <summary>
    ''' The order whose prices feed StopLossProtectionRate and TakeProfitProtectionRate.
    ''' </summary>
    Private _referencingOrder As BaseOrderType

    ''' <summary>
    ''' Sets only the pair and the two collections; the other figures start at zero or Nothing,
    ''' and _baseCurrency starts as an empty string.
    ''' </summary>
    Public Sub New(ByVal pair As String)
        _currency = pair
        _buyCollection = New Collection
        _sellCollection = New Collection
    End Sub

    Public Property MarginRequirement() As Double Implements Views.IPositionView.MarginRequirement
        Get
            Return _marginRequirement
        End Get
        Set(ByVal value As Double)
            _marginRequirement = value
        End Set
    End Property

    ReadOnly Property Currency() As String Implements Views.IPositionView.Currency
        Get
            Return _currency
        End Get
    End Property

    Public Property PreviousAmount() As Double
        Get
            Return _previousamount
        End Get
        Set(ByVal value As Double)
            _previousamount = value
        End Set
    End Property

    Public Property PreviousVWAP() As Double
        Get
            Return _previousvwap
        End Get
        Set(ByVal value As Double)
            _previousvwap = value
        End Set
    End Property

    ''' <summary>
    ''' The signed amount held: Size, Amount and NetPosition name the same value.
    ''' </summary>
    Public Property Size() As Double Implements Views.IPositionView.Size
        Get
            Return _amount
        End Get
        Set(ByVal value As Double)
            _amount = value
        End Set
    End Property

    Public Property Vwap() As Decimal Implements Views.IPositionView.Vwap
        Get
            Return _vwap
        End Get
        Set(ByVal value As Decimal)
            _vwap = value
        End Set
    End Property

    Public Property Realized() As Double Implements Views.IPositionView.Realized
        Get
            Return _profit
        End Get
        Set(ByVal value As Double)
            _profit = value
        End Set
    End Property

    Public ReadOnly Property Amount() As Double
        Get
            Return _amount
        End Get
    End Property

    Public ReadOnly Property NetPosition() As Double
        Get
            Return _amount
        End Get
    End Property

    ''' <summary>
    ''' The realized profit in the term currency, the same value as Realized.
    ''' </summary>
    Public ReadOnly Property ProfitTerm() As Double
        Get
            Return _profit
        End Get
    End Property

    Public Property ProfitHome() As Double
        Get
            Return _profitHome
        End Get
        Set(ByVal value As Double)
            _profitHome = value
        End Set
    End Property

    Public Property UnrealizedTerm() As Double? Implements Views.IPositionView.UnrealizedTerm
        Get
            Return _unrealized
        End Get
        Set(ByVal value As Double?)
            _unrealized = value
        End Set
    End Property

    Public Property UnrealizedHome() As Double Implements Views.IPositionView.UnrealizedHome
        Get
            Return _unrealizedHome
        End Get
        Set(ByVal value As Double)
            _unrealizedHome = value
        End Set
    End Property

    ReadOnly Property BuyCollection() As Collection
        Get
            Return _buyCollection
        End Get
    End Property

    ReadOnly Property SellCollection() As Collection
        Get
            Return _sellCollection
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

    Public Property PositionID() As String Implements Views.IPositionView.PositionID
        Get
            Return _positionId
        End Get
        Set(ByVal value As String)
            _positionId = value
        End Set
    End Property

    Public Property ActiveOrder() As BaseOrderType
        Get
            Return _referencingOrder
        End Get
        Set(ByVal value As BaseOrderType)
            _referencingOrder = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses the stop price by order type. Stop orders give StopPrice, a trailing stop gives
    ''' TrailTriggerPrice, TrailBeforeOCO gives Leg2.StopPrice, OCO1 reads its Leg2, and OCO2
    ''' gives Leg2.Leg2.StopPrice. With no order or no stop leg it returns 0.
    ''' </summary>
    Public ReadOnly Property StopLossProtectionRate() As Decimal
        Get
            If Not (ActiveOrder Is Nothing) Then
                Select Case ActiveOrder.OrderType
                    Case QuickFixEngineConstants.OrderType.StopLimit, QuickFixEngineConstants.OrderType.StopMarket
                        Return CDec(ActiveOrder.StopPrice)
                    Case QuickFixEngineConstants.OrderType.TrailingStop
                        Return CDec(ActiveOrder.TrailTriggerPrice)
                    Case QuickFixEngineConstants.OrderType.TrailBeforeOCO
                        Return CDec(ActiveOrder.Leg2.StopPrice)
                    Case QuickFixEngineConstants.OrderType.OCO1
                        ' If Leg2 is neither a stop nor a trailing stop, the case falls
                        ' through to the final Return 0.
                        If ActiveOrder.Leg2.OrderType = QuickFixEngineConstants.OrderType.StopLimit _
                        Or ActiveOrder.Leg2.OrderType = QuickFixEngineConstants.OrderType.StopMarket Then
                            Return CDec(ActiveOrder.Leg2.StopPrice)
                        ElseIf ActiveOrder.Leg2.OrderType = QuickFixEngineConstants.OrderType.TrailingStop Then
                            Return CDec(ActiveOrder.Leg2.TrailTriggerPrice)
                        End If

                    Case QuickFixEngineConstants.OrderType.OCO2
                        Return CDec(ActiveOrder.Leg2.Leg2.StopPrice)

                    Case Else
                        Return 0
                End Select
            End If
            Return 0
        End Get

    End Property

    ''' <summary>
    ''' Chooses the limit price by order type. Limit orders give LimitPrice, TrailBeforeOCO
    ''' gives Leg1.LimitPrice, OCO1 gives Leg2.LimitPrice when Leg2 is a limit type, and OCO2
    ''' gives Leg2.Leg1.LimitPrice. Anything else gives 0.
    ''' </summary>
    Public ReadOnly Property TakeProfitProtectionRate() As Decimal
        Get
            If Not (ActiveOrder Is Nothing) Then
                Select Case ActiveOrder.OrderType
                    Case QuickFixEngineConstants.OrderType.Limit, QuickFixEngineConstants.OrderType.LimitStopLimit
                        Return CDec(ActiveOrder.LimitPrice)
                    Case QuickFixEngineConstants.OrderType.TrailBeforeOCO
                        Return CDec(ActiveOrder.Leg1.LimitPrice)
                    Case QuickFixEngineConstants.OrderType.OCO1
                        If ActiveOrder.Leg2.OrderType = QuickFixEngineConstants.OrderType.LimitStopLimit _
                        Or ActiveOrder.Leg2.OrderType = QuickFixEngineConstants.OrderType.Limit Then
                            Return CDec(ActiveOrder.Leg2.LimitPrice)
                        End If
                    Case QuickFixEngineConstants.OrderType.OCO2
                        Return CDec(ActiveOrder.Leg2.Leg1.LimitPrice)
                    Case Else
                        Return 0
                End Select
            End If
            Return 0
        End Get
    End Property

    'custom formatting for this as per meeting 7/7
    Public Shared Sub GetPositionInfoString(ByVal pos As IPositionView, ByRef header As String, ByRef footer As String)
        ' When pos is Nothing, header and footer keep whatever the caller passed in.
        If Not pos Is Nothing Then
            header = pos.Currency + " " + My.Resources.currentposition

            ' Utils returns a code point for the base currency's symbol; CChar keeps only the
            ' first character of the converted string.
            Dim amountstring As String = CChar(Char.ConvertFromUtf32(Utilities.Utils.CurrencySymbol(Utilities.Utils.BaseCurrency(pos.Currency))))
            ' This pattern groups thousands and keeps two decimals: 1234567.5 gives
            ' "1,234,567.50" and -1500 gives "-1,500.00".
            amountstring = amountstring + Format(pos.Size, "#,###,###,###0.00")
            footer = My.Resources.amount & ": " & amountstring & ", "
            Dim termCCY As String
            Dim unRealized As String
            If Not pos.UnrealizedTerm.HasValue Then
                unRealized = My.Resources.norate
            Else
                unRealized = Format(pos.UnrealizedTerm, "#,###,###,###0.00")
            End If
            termCCY = CChar(Char.ConvertFromUtf32(Utilities.Utils.CurrencySymbol(Utilities.Utils.TermCurrency(pos.Currency))))

            ' The footer reads amount label, colon, base symbol and amount, a comma, then the
            ' unrealized label, the term symbol and either the value or the norate text.
            footer = footer + My.Resources.unrealizedpl + " " & termCCY & unRealized
        End If

    End Sub

End Class
