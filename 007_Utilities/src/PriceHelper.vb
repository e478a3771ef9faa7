Imports Utilities.BaseOrderType
Imports Utilities.Utils
Imports Foundation.ArithmeticHelper
Imports QuickFix

''' <summary>
''' Works out take-profit (limit) and stop (trigger) rates for one side of a currency pair by moving
''' a reference rate by a number of pips of size pipIncrement. When no reference rate is given, the
''' live bid or offer is used, chosen by side. Default pip counts come from WhiteLabelSupport at
''' construction. The one-argument LimitRate and TriggerRate apply those defaults and keep the last
''' result in fields, and helper methods convert slippage and discretion between pips and rates.
''' </summary>
Public Class PriceHelper
    Private _takeProfitPrice As Double
    Private _takeLossPrice As Double
    Dim DEFAULT_MULTIPLE As Double = 10
    Private _side As QuickFixEngineConstants.SideType
    Private _currentbid As Double
    Private _currentOffer As Double
    Private _purchasePrice As Double

    Private _pipIncrement As Double
    Private _pipLocation As Integer
    Private _roundingMethod As CurrencyPairInformationRoundingMethod
    Private _numberDecimalPlaces As Integer
    ''' <summary>
    ''' 5 under HalfPip rounding and 1 otherwise; only Increment reads it.
    ''' </summary>
    Private _multiplyFactor As Double = 1
    Private _takeLossPips As Integer
    Private _takeProfitPips As Integer

    Public Sub New(ByVal sd As QuickFixEngineConstants.SideType, ByVal currentBid As Double, ByVal currentoffer As Double, ByVal pipIncrement As Double, ByVal pipLocation As Integer, ByVal numDecimals As Integer, ByVal roundingMethod As CurrencyPairInformationRoundingMethod)
        Dim increment As Double

        _side = sd
        _roundingMethod = roundingMethod
        _pipIncrement = pipIncrement
        _currentbid = currentBid
        _currentOffer = currentoffer
        _pipLocation = pipLocation
        _purchasePrice = 0
        _numberDecimalPlaces = numDecimals
        increment = 1.0
        If (_roundingMethod = CurrencyPairInformationRoundingMethod.HalfPip) Then
            _multiplyFactor = 5
        End If
        ' Default pip offsets that the one-argument LimitRate and TriggerRate use.
        _takeLossPips = WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.TAKELOSS_PIPS)
        _takeProfitPips = WhiteLabelSupport.WhiteLabelInteger(WhiteLabelSupport.DataBaseItem.TAKEPROFIT_PIPS)
    End Sub

    Public Property RoundingMethod() As CurrencyPairInformationRoundingMethod
        Get
            Return _roundingMethod
        End Get
        Set(ByVal value As CurrencyPairInformationRoundingMethod)
            _roundingMethod = value
        End Set
    End Property

    Public ReadOnly Property NumPip() As Integer
        Get
            Return _pipLocation
        End Get
    End Property

    Public ReadOnly Property DecimalPlaces() As Integer
        Get
            Return _numberDecimalPlaces
        End Get
    End Property

    Public ReadOnly Property PipIncrement() As Double
        Get
            Return _pipIncrement
        End Get
    End Property

    Public Property PurchasePrice() As Double
        Get
            Return _purchasePrice
        End Get
        Set(ByVal value As Double)
            _purchasePrice = value
        End Set
    End Property

    Private Function GetPrice(ByVal referencerate As Decimal) As Decimal
        ' Zero or a negative value means no rate was given, so the live rate is used instead.
        If referencerate <= 0 Then
            Return GetReferenceRate()
        Else
            Return referencerate
        End If
    End Function

    Public Function GetReferenceRate() As Decimal
        ' Sell uses the bid; Buy or any other side uses the offer.
        If (_side = QuickFixEngineConstants.SideType.Sell) Then
            Return CType(_currentbid, Decimal)
        End If
        Return CType(_currentOffer, Decimal)

    End Function

    Public Function Increment() As Double
        ' half pip is different from fractional pip;  one unit of half pip is 0.05 pips or 5 points
        ' fractional pip is 1/10 of a pip
        Dim n As Integer
        Dim unit As Double
        n = DecimalPlaces
        ' The unit comes from Foundation.Utils.GetInverse of DecimalPlaces and is then scaled by
        ' _multiplyFactor.
        unit = Foundation.Utils.GetInverse(n)
        Return unit * _multiplyFactor

    End Function

    Public Sub PriceIncrement(ByRef price As Double, ByVal pips As Integer)
        ' A negative pips value moves the price the other way.
        price += _pipIncrement * pips
    End Sub

    Public Sub PriceDecrement(ByRef price As Double, ByVal pips As Integer)
        price -= _pipIncrement * pips
    End Sub

    Default Public ReadOnly Property LimitRate(ByVal referencerate As Decimal) As Decimal
        Get
            Return Me.LimitRate(referencerate, _takeProfitPips)
        End Get
    End Property

    Default Public ReadOnly Property LimitRate(ByVal referencerate As Decimal, ByVal pips As Integer) As Decimal
        Get
            _takeProfitPrice = GetPrice(referencerate)

            ' A negative pip increment skips the offset and returns the reference rate itself.
            If _pipIncrement >= 0 Then
                _takeProfitPrice = CalculateLimitRate(_takeProfitPrice, pips, _side)
            End If

            Return _takeProfitPrice
        End Get
    End Property

    ''' <summary>
    ''' Sell raises the rate and Buy lowers it: Buy at 1.3000 with pipIncrement 0.0001 and 20 pips
    ''' gives 1.2980. The round trip through Decimal keeps at most 15 significant digits, which
    ''' trims binary noise left by the arithmetic.
    ''' </summary>
    Public Function CalculateLimitRate(ByVal baseRate As Double, ByVal pipsOffSet As Integer, ByVal priceSide As QuickFixEngineConstants.SideType) As Double
        CalculateLimitRate = baseRate
        If (priceSide = QuickFixEngineConstants.SideType.Sell) Then
            PriceIncrement(CalculateLimitRate, pipsOffSet)
        Else
            PriceDecrement(CalculateLimitRate, pipsOffSet)
        End If
        Return CDbl(CDec(CalculateLimitRate))
    End Function

    Public ReadOnly Property TriggerRate(ByVal referencerate As Double) As Decimal
        Get
            ' The Double rate converts to Decimal to reach the two-argument overload.
            Return Me.TriggerRate(referencerate, _takeLossPips)
        End Get
    End Property

    Public ReadOnly Property TriggerRate(ByVal referencerate As Decimal, ByVal pips As Integer) As Decimal
        Get
            _takeLossPrice = GetPrice(referencerate)

            If _pipIncrement >= 0 Then
                _takeLossPrice = CalculateTriggerRate(CDec(_takeLossPrice), pips, _side)
            End If

            Return _takeLossPrice
        End Get
    End Property

    ''' <summary>
    ''' Moves the rate the opposite way to CalculateLimitRate: Buy at 1.3000 with 30 pips of 0.0001
    ''' gives 1.3030, and Sell gives 1.2970. This path has no Decimal round trip.
    ''' </summary>
    Public Function CalculateTriggerRate(ByVal baseRate As Double, ByVal pipsOffSet As Integer, ByVal priceSide As QuickFixEngineConstants.SideType) As Double
        CalculateTriggerRate = baseRate
        If (priceSide = QuickFixEngineConstants.SideType.Sell) Then
            PriceDecrement(CalculateTriggerRate, pipsOffSet)
        Else
            PriceIncrement(CalculateTriggerRate, pipsOffSet)
        End If
    End Function

    Public Property Position() As QuickFixEngineConstants.SideType
        Get
            Return _side
        End Get
        Set(ByVal value As QuickFixEngineConstants.SideType)
            _side = value
        End Set
    End Property

    Public Function GetStopLimitPrice(ByVal s As QuickFixEngineConstants.SideType, ByVal triggerRate As Double, ByVal maxslippage As Double) As Double
        ' UNSET_VALUE means no slippage limit and returns 0 rather than a price.
        If (maxslippage = UNSET_VALUE) Then Return 0

        ' A Buy trigger of 1.3030 with 5 pips of slippage and increment 0.0001 gives 1.3035; other
        ' sides subtract.
        If s = QuickFixEngineConstants.SideType.Buy Then
            Return triggerRate + maxslippage * PipIncrement
        End If
        Return triggerRate - maxslippage * PipIncrement

    End Function

    Public Function GetOffsetRate(ByVal discretionaryPips As Double) As Double
        Return discretionaryPips * PipIncrement
    End Function

    Public Function GetOffsetPips(ByVal discretionaryRate As Double) As Double
        ' The inverse of GetOffsetRate: 0.0003 with increment 0.0001 gives 3. A zero increment
        ' gives Infinity or NaN, because Double division does not throw.
        Return discretionaryRate / PipIncrement
    End Function
End Class
