Imports Foundation
Imports Utilities

Public Class PositionTracker
    ''' <summary>
    ''' Pair-keyed map of stored leverage values; AddMarginRatio stores the reciprocal of the
    ''' ratio it is given, so an input of 0.02 is stored as 50. A stored 0 means no ratio, and
    ''' RecalculateMarginRequirement then skips the pair.
    ''' </summary>
    Protected _currMgr As CurrencyMgr
    Protected _marginRatio As New Dictionary(Of String, Double)
    ''' <summary>
    ''' Holds the reciprocal of the value assigned through DefaultMarginRatio. A pair uses it
    ''' only when the pair has no entry in _marginRatio.
    ''' </summary>
    Protected _defaultMarginRatio As Double
    Protected _accountBalance As Decimal
    ''' <summary>
    ''' With the default of -1000, GetMarginStatus compares against 1 - (-1000) = 1001, so none
    ''' of the three thresholds is ever reached until a real percent is assigned.
    ''' </summary>
    Protected _selloutPercent As Double = -1000
    Protected _liquidatePercent As Double = -1000
    Protected _alertPercent As Double = -1000
    Protected _initialized As Boolean
    Protected _homeCurrency As String = "USD"

    Private _realized As Double
    Private _totalUnrealizedHome As Double
    ''' <summary>
    ''' Nullable so that a missing term-currency amount can propagate through Utils.AddNullables
    ''' instead of being counted as zero.
    ''' </summary>
    Private _totalUnrealizedTerm As Double?
    Private _realizedHome As Double

    ''' <summary>
    ''' Two-level store: currency pair to (position id to position). In netting mode the id is
    ''' the pair itself, which is what GetPositionItem relies on.
    ''' </summary>
    Private _currencyHash As New Dictionary(Of String, Dictionary(Of String, positionItem))
    Private _tradingMode As TradingMode
    Private _trackInHomeBased As Boolean
    ''' <summary>
    ''' Refilled on every ProcessMarketUpdate. It holds only the positions touched by the latest
    ''' tick, and callers read it through ChangedPositions after that call returns.
    ''' </summary>
    Private _changedPositions As New ArrayList

    'Hash containing the summary info for each Currency Pair.
    Private _summaryinfo As Dictionary(Of String, SummaryInfo) = New Dictionary(Of String, SummaryInfo)
    Private _marginInfo As New MarginInfo
    ''' <summary>
    ''' Running total of every position's MarginRequirement in home currency. Each writer adds
    ''' the difference between a position's new and old requirement rather than recomputing the
    ''' whole sum.
    ''' </summary>
    Private _usedformargin As Double

    Public Event ClearLeverageEvent()

    Public Event SummaryPositionEvent(ByVal ccyPair As String, ByVal summarySAmount As Double, ByVal summaryBAmount As Double, ByVal summarySUnrealized As Double, ByVal summaryBUnrealized As Double, ByVal summaryBVwap As Double, ByVal summarySVwap As Double, ByVal summaryBvQ As Double, ByVal summarySvQ As Double, ByVal summaryBRealizedHome As Double, ByVal summarySRealizedHome As Double, ByVal summaryBUnRealizedHome As Double, ByVal summarySUnRealizedHome As Double)

    ReadOnly Property ChangedPositions() As ArrayList
        Get
            Return _changedPositions
        End Get
    End Property

    ''' <summary>
    ''' Default property. It returns Nothing for a pair that has never passed through
    ''' AddPosition or AddToPosition, so callers must check the result.
    ''' </summary>
    Default Public ReadOnly Property CumulativePositionInfo(ByVal ccy As String) As SummaryInfo
        Get
            If _summaryinfo.ContainsKey(ccy) Then
                Return _summaryinfo(ccy)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ReadOnly Property CurrencyHash() As Dictionary(Of String, Dictionary(Of String, positionItem))
        Get
            Return _currencyHash
        End Get
    End Property

    ''' <summary>
    ''' Recomputes one position's margin as Size / stored leverage, converted to home currency
    ''' and made positive. It then moves _usedformargin by the change, so the total stays equal
    ''' to the sum of the per-position requirements.
    ''' </summary>
    Private Sub RecalculateMarginRequirement(ByVal positem As positionItem)
        Try
            ' The old requirement is captured first so that only the difference is applied to
            ' _usedformargin at the end.
            Dim marginRequirement As Double = positem.MarginRequirement

            Dim marginRatio As Double

            If _marginRatio.ContainsKey(positem.Currency) Then
                marginRatio = _marginRatio(positem.Currency)
            Else
                marginRatio = _defaultMarginRatio
            End If

            ' A stored ratio of 0 skips the whole recalculation, which leaves both the
            ' position and the total unchanged.
            If marginRatio > 0 Then
                ' Size is in base-currency units. For example, a size of 100000 with a stored
                ' ratio of 50 gives 2000 base units.
                Dim newmarginRequirement As Double = positem.Size / marginRatio
                ' When the base currency is the home currency, the amount is already in home
                ' units. When the term currency is home, one base-to-term conversion is
                ' enough.
                If positem.BaseCurrency = HomeCurrency Then
                    positem.MarginRequirement = Math.Abs(newmarginRequirement)
                ElseIf positem.TermCurrency = HomeCurrency Then
                    Dim newMR As Double? = _currMgr.ConvertAmount(newmarginRequirement, positem.BaseCurrency, positem.TermCurrency)
                    If newMR.HasValue Then
                        positem.MarginRequirement = Math.Abs(newMR.Value)
                    End If
                Else
                    ' Neither leg is the home currency, so the amount is routed through USD in
                    ' two conversions. If either conversion returns no value, the old
                    ' requirement is kept and the difference added to the total is zero.
                    Dim mr As Double? = _currMgr.ConvertAmount(newmarginRequirement, positem.BaseCurrency, "USD")
                    If mr.HasValue Then
                        Dim newMR As Double? = _currMgr.ConvertAmount(mr.Value, "USD", HomeCurrency)
                        If newMR.HasValue Then
                            positem.MarginRequirement = Math.Abs(newMR.Value)
                        End If
                    End If
                End If
                ' Truncation is keyed on the currency manager's home currency, not on the
                ' HomeCurrency property.
                positem.MarginRequirement = TruncateRateBasedOnCurrency(positem.MarginRequirement, _currMgr.HomeCurrency)
                _usedformargin = _usedformargin + (positem.MarginRequirement - marginRequirement)
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in positionTracker/MarginRequirement: " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub

    ReadOnly Property UsedForMargin() As Double
        Get
            Return _usedformargin
        End Get
    End Property
    WriteOnly Property TradingMode() As TradingMode
        Set(ByVal value As TradingMode)
            _tradingMode = value
        End Set
    End Property
    Property DefaultMarginRatio() As Double
        Get
            Return _defaultMarginRatio
        End Get
        Set(ByVal value As Double)
            ' The setter stores the reciprocal and the getter returns the stored value.
            ' Setting 0.02 therefore makes the getter return 50, and assigning the getter's
            ' value back would invert it again.
            If value <> 0 Then
                _defaultMarginRatio = 1 / value
            Else
                _defaultMarginRatio = 0
            End If
        End Set
    End Property

    Public Event AccountBalanceChangedEvent()

    Private _previousAccountBalance As Decimal
    Property AccountBalance() As Decimal
        Get
            Return _accountBalance
        End Get
        Set(ByVal value As Decimal)
            _accountBalance = value
            ' The event fires only when the new value differs from the last value set.
            ' _previousAccountBalance starts at 0, so a first assignment of 0 raises nothing.
            If value <> _previousAccountBalance Then
                RaiseEvent AccountBalanceChangedEvent()
            End If
            _previousAccountBalance = value
        End Set
    End Property
    ''' <summary>
    ''' Equity is the balance plus the running unrealized total in home currency that
    ''' GetUnrealizedInfo maintains.
    ''' </summary>
    ReadOnly Property AccountValue() As Decimal
        Get
            Return _accountBalance + UnrealizedPLHome()
        End Get
    End Property
    ReadOnly Property MarginRatios() As Dictionary(Of String, Double)
        Get
            Return _marginRatio
        End Get
    End Property
    Property SelloutPercent() As Double
        Get
            Return _selloutPercent
        End Get
        Set(ByVal value As Double)
            _selloutPercent = value
        End Set
    End Property
    Property LiquidatePercent() As Double
        Get
            Return _liquidatePercent
        End Get
        Set(ByVal value As Double)
            _liquidatePercent = value
        End Set
    End Property
    Property AlertPercent() As Double
        Get
            Return _alertPercent
        End Get
        Set(ByVal value As Double)
            _alertPercent = value
        End Set
    End Property
    ReadOnly Property Positions() As Dictionary(Of String, positionItem)
        Get
            Dim dict As New Dictionary(Of String, positionItem)
            ' Builds a new flat dictionary on every call, keyed by the pair joined to the
            ' position id. Changes to this dictionary do not reach the tracker, but the
            ' position objects in it are the live ones.
            For Each pairs As Dictionary(Of String, positionItem) In _currencyHash.Values
                For Each item As positionItem In pairs.Values
                    dict.Add(item.Currency & item.PositionID, item)
                Next
            Next

            Return dict
        End Get
    End Property
    Property Initialized() As Boolean
        Get
            Return _initialized
        End Get
        Set(ByVal value As Boolean)
            _initialized = value
        End Set
    End Property
    Property HomeCurrency() As String
        Get
            Return _homeCurrency
        End Get
        Set(ByVal value As String)
            _homeCurrency = value
        End Set
    End Property
    ReadOnly Property CurrencyMgr() As CurrencyMgr
        Get
            Return _currMgr
        End Get
    End Property
    ReadOnly Property Realized() As Double
        Get
            Return _realized
        End Get
    End Property
    Property TrackInHomeBased() As Boolean
        Get
            Return _trackInHomeBased
        End Get
        Set(ByVal value As Boolean)
            _trackInHomeBased = value
        End Set
    End Property

    Sub New(ByVal currmgr As CurrencyMgr, ByVal usingmargin As Boolean)
        _currMgr = currmgr
        _trackInHomeBased = usingmargin
    End Sub

    ''' <summary>
    ''' Works out (UsedForMargin + margin for this trade) / AccountValue, written as 1 minus the
    ''' free share. For example, 2000 used, 1000 needed and 10000 equity give 0.3. The result is
    ''' meant to feed GetMarginStatus.
    ''' </summary>
    Public Function GetPercentMarginUsedIfTraded(ByVal ccy As String, ByVal amt As ULong, ByVal price As Double, ByVal sd As QuickFixEngineConstants.SideType, Optional ByVal positionID As String = "") As Double
        Dim marginreq As Long
        Dim percentused As Double
        Dim availmargin As Double
        marginreq = GetMarginNeededForThisTrade(ccy, amt, price, sd, positionID)
        percentused = UsedForMargin + marginreq
        availmargin = AccountValue - percentused
        Return (1 - availmargin / AccountValue)
    End Function


    Public Function GetTradeAllowedStatus(ByVal usedMargin As Double) As Boolean
        ' Returns True only when the stored if-traded status is not OutOfMargin and usedMargin
        ' is below 1.0. Every other case returns False.
        If (_marginInfo.ifTradedMargin <> MarginStatus.OutOfMargin) Then
            If usedMargin < 1.0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Checks from the most severe threshold down, so the first match wins. With sellout 0,
    ''' liquidate 0.1 and alert 0.2, the thresholds are 1.0, 0.9 and 0.8. A usage of 0.85 misses
    ''' the first two and returns MarginAlert.
    ''' </summary>
    Public Function GetMarginStatus(ByVal usedMargin As Double) As MarginStatus
        Dim sflagused As Double = usedMargin
        If (sflagused >= 1 - _selloutPercent) Then
            Return MarginStatus.OutOfMargin
        End If
        If (sflagused >= 1 - _liquidatePercent) Then
            Return MarginStatus.LeveragedExposure
        End If

        If (sflagused >= 1 - _alertPercent) Then
            Return MarginStatus.MarginAlert
        End If
        Return MarginStatus.Healthy
    End Function

    ''' <summary>
    ''' Only the ratio table is emptied. Requirements already stored on positions, and
    ''' _usedformargin, keep their values until a recalculation happens.
    ''' </summary>
    Public Sub ClearMarginRatios()
        _marginRatio.Clear()
        RaiseEvent ClearLeverageEvent()
    End Sub

    ''' <summary>
    ''' Per-pair aggregate. In Hedging mode, longs and shorts accumulate in separate buckets; in
    ''' any other mode, everything goes into NetPositions.
    ''' </summary>
    Public Class SummaryInfo
        Public LongPositions As positionItem
        Public ShortPositions As positionItem
        Public NetPositions As positionItem
        Public AbsoluteAmount As Double
        Public AbsolutePreviousAmount As Double
        Private _mode As TradingMode
        Public Sub New(ByVal ccy As String, ByVal mode As TradingMode)
            LongPositions = New positionItem(ccy)
            ShortPositions = New positionItem(ccy)
            NetPositions = New positionItem(ccy)
            _mode = mode
        End Sub

        ''' <summary>
        ''' In hedging mode an amount of zero or below routes to ShortPositions, and only a
        ''' strictly positive amount routes to LongPositions.
        ''' </summary>
        Private Function GetSummaryObject(ByVal amt As Double) As positionItem
            Dim retobject As positionItem
            If _mode <> TradingMode.Hedging Then
                retobject = NetPositions
            Else
                If amt > 0 Then
                    retobject = LongPositions
                Else
                    retobject = ShortPositions
                End If
            End If
            Return retobject
        End Function

        Public Sub AdjustAmount(ByVal p As positionItem)
            Dim amt As Double = p.Size
            Dim vwap As Double = p.Vwap
            ' A position that has just closed has Size 0. Its previous amount and VWAP route
            ' the change to the bucket it was in, which stops a closed long being booked
            ' against the shorts.
            If p.Size = 0 Then
                amt = p.PreviousAmount
                vwap = p.PreviousVWAP
            End If
            Dim obj As positionItem = GetSummaryObject(amt)
            ' The change in size since the last update. It is negative when reducing, so
            ' adding it to the bucket removes the closed quantity.
            Dim delta As Double = p.Size - p.PreviousAmount

            ' The absolute amount before and after the change is recorded so that listeners
            ' can compare exposure across the update.
            If _mode = TradingMode.Hedging Then
                Me.AbsolutePreviousAmount = Math.Abs(Me.LongPositions.Size) + Math.Abs(Me.ShortPositions.Size)
                obj.Size += delta
                Me.AbsoluteAmount = Math.Abs(Me.LongPositions.Size) + Math.Abs(Me.ShortPositions.Size)
            Else
                Me.AbsolutePreviousAmount = Math.Abs(Me.NetPositions.Size)
                obj.Size += delta
                Me.AbsoluteAmount = Math.Abs(Me.NetPositions.Size)
            End If
            ' The bucket's Vwap field is a running sum of size times price that resets to 0
            ' when the bucket goes flat. Opening 100000 at 1.1 adds 110000 to it.
            If obj.Size = 0 Then
                obj.Vwap = 0
            Else
                obj.Vwap += CDec(delta * vwap)
            End If

        End Sub
        ''' <summary>
        ''' Overload used by AddToPosition. The caller supplies the net, long and short deltas
        ''' directly, so no bucket is chosen from the sign. The absolute amounts always use the
        ''' long and short sizes, whatever the mode.
        ''' </summary>
        Public Sub AdjustAmount(ByVal p As positionItem, ByVal delta As Double, ByVal longdelta As Double, ByVal shortdelta As Double)
            Me.AbsolutePreviousAmount = Math.Abs(Me.LongPositions.Size) + Math.Abs(Me.ShortPositions.Size)
            NetPositions.Size += delta
            ShortPositions.Size += shortdelta
            LongPositions.Size += longdelta
            Me.AbsoluteAmount = Math.Abs(Me.LongPositions.Size) + Math.Abs(Me.ShortPositions.Size)
        End Sub
        ''' <summary>
        ''' Applies the realized deltas that AddPosition stored on the position to the bucket
        ''' the position belongs to, falling back to its previous amount when it has just
        ''' closed.
        ''' </summary>
        Public Sub AdjustRealized(ByVal p As positionItem)
            Dim amt As Double = p.Size
            If p.Size = 0 Then
                amt = p.PreviousAmount
            End If
            Dim obj As positionItem = GetSummaryObject(amt)
            obj.ProfitHome += p.deltaRealizedHome
            obj.Realized += p.deltaRealizedTerm
        End Sub

        ''' <summary>
        ''' Applies the per-update unrealized deltas that the caller has just set on the
        ''' position. The fields are not cleared afterwards, so each caller must set them before
        ''' every call.
        ''' </summary>
        Public Sub AdjustUnrealized(ByVal p As positionItem)
            Dim amt As Double = p.Size
            If p.Size = 0 Then
                amt = p.PreviousAmount
            End If
            Dim obj As positionItem = GetSummaryObject(amt)
            obj.UnrealizedHome += p.deltaUnrealizedHome
            obj.UnrealizedTerm = Utils.AddNullables(obj.UnrealizedTerm, p.deltaUnrealizedTerm)
        End Sub
    End Class

    Public Sub UpdateFromReport()

    End Sub

    ''' <summary>
    ''' Recomputes a position's unrealized P&amp;L from live prices. Whatever happens in
    ''' between, the Finally block swaps existingUnrealizedHome for the position's current
    ''' UnrealizedHome in _totalUnrealizedHome, so callers must pass the value held before this
    ''' call.
    ''' </summary>
    Public Sub GetUnrealizedInfo(ByRef pos As positionItem, ByVal existingUnrealizedHome As Double, ByVal existingunrealizedterm As Double?)
        Try
            Dim t_currency As CurrencyItem = CurrencyMgr.GetCurrency(pos.Currency)
            Dim convPrice As Decimal

            ' A flat position gets a term P&L of 0. Exit Sub still runs the Finally block,
            ' which adjusts the total by the position's unchanged UnrealizedHome.
            If pos.Size = 0 Then
                pos.UnrealizedTerm = 0
                Exit Sub
            End If
            ' This is the fallback result when the pair is unknown or no exit price is
            ' available. UpdatePosition passes the position's current term value here, so in
            ' that case the term P&L is kept.
            pos.UnrealizedTerm = existingunrealizedterm
            If t_currency IsNot Nothing Then
                ' Positions are valued at the price that would close them: the bid for a long,
                ' the offer for a short.
                If pos.NetPosition > 0 Then ' If long position
                    'conversion price = Bid price of positions currencypair
                    convPrice = t_currency.Bid
                ElseIf pos.NetPosition < 0 Then 'If short position
                    'conversion price = Offer price of positions currencypair
                    convPrice = t_currency.Offer
                End If
                If Not convPrice = 0 Then
                    ' Term P&L is size times (exit price - VWAP). A long of 100000 bought at
                    ' 1.1000 with a bid of 1.1050 gives 500 in the term currency, which is
                    ' truncated to whole units when the term currency is JPY.
                    pos.UnrealizedTerm = (TruncateRateBasedOnCurrency((pos.NetPosition * (CType(convPrice - pos.Vwap, Double))), pos.TermCurrency))
                    ' The term amount reaches home currency via USD. If either conversion
                    ' returns no value, UnrealizedHome keeps its previous value.
                    Dim usdvalue As Double? = CurrencyMgr.ConvertAmount(pos.UnrealizedTerm, pos.TermCurrency, "USD")
                    If usdvalue.HasValue Then
                        Dim homevalue As Double? = CurrencyMgr.ConvertAmount(usdvalue.Value, "USD", HomeCurrency)
                        If homevalue.HasValue Then
                            pos.UnrealizedHome = TruncateRateBasedOnCurrency(homevalue.Value, CurrencyMgr.HomeCurrency)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in PositionTracker/GetUnrealizedInfo: " + ex.Message + vbCrLf + ex.StackTrace)
        Finally
            _totalUnrealizedHome = _totalUnrealizedHome - existingUnrealizedHome + pos.UnrealizedHome
        End Try
    End Sub

    ''' <summary>
    ''' Estimates, in whole units, how the margin in use would change if this trade were filled.
    ''' It returns 0 when the pair has no explicit entry in _marginRatio, even if a default
    ''' ratio is set.
    ''' </summary>
    Protected Function GetMarginNeededForThisTrade(ByVal curPair As String, ByVal amt As ULong, ByVal price As Double, ByVal sd As QuickFixEngineConstants.SideType, Optional ByVal positionID As String = "") As Long
        Dim marginRatio As Double
        Dim openAmt As Double
        Dim openAmtDest As Double = 0
        Dim marginNeededDest As Long = 0
        If _marginRatio.TryGetValue(curPair, marginRatio) Then ' Fetch the latest margin ratio
            ' In hedging mode only the named position can be offset. Otherwise the net size
            ' across all of the pair's positions is used.
            If _tradingMode = Utilities.TradingMode.Hedging Then
                openAmt = GetOpenPositionAmount(curPair, positionID)
            Else
                openAmt = GetOpenPositionAmount(curPair)
            End If
            ' A stored 0 means no specific ratio, so the default leverage is used instead.
            If marginRatio = 0 Then
                marginRatio = DefaultMarginRatio
            ElseIf marginRatio <= 1 Then
                marginRatio = 1
            End If
            Try
                ' A trade that is flat or adds to the open side needs margin on its full
                ' value, amount times price.
                If (openAmt >= 0 AndAlso sd = QuickFixEngineConstants.SideType.Buy) OrElse (openAmt <= 0 AndAlso sd = QuickFixEngineConstants.SideType.Sell) Then
                    openAmtDest = amt * price ' If current Margin requirement is in the same dirn as the open position and Trade size
                    'check whether trade amt is greater than open amt
                ElseIf amt > Math.Abs(openAmt) Then
                    Dim marginNeeded As Double = Math.Abs(openAmt)
                    openAmtDest = CLng(-(marginNeeded * price))
                    Dim value As Double = (((amt - marginNeeded) * price))
                    openAmtDest = CLng(openAmtDest + value)
                Else 'margin is in the opp dirn. and we can free up some used margin
                    ' A trade smaller than or equal to the opposite open amount only releases
                    ' margin, so the value is negative.
                    openAmtDest = -(amt * price)
                End If
            Catch ex As Exception
                logger.AddLine(logger.MessageType.Exception, "Exception in positionTracker/GetMarginNeededForThisTrade: getMarginNeededForThisTrade(amt=" + CType(amt, String) + ",price=" + CType(price, String) + vbCrLf + ex.Message + vbCrLf + ex.StackTrace)
            End Try
            ' Dividing by the leverage and assigning to a Long rounds the result to a whole
            ' number. With the -60000 from the flip example and a ratio of 50, the result is
            ' -1200.
            If marginRatio <> 0 Then marginNeededDest = openAmtDest / marginRatio
        End If
        Return marginNeededDest
    End Function
    ''' <summary>
    ''' Sums the sizes of all positions under the pair. Shorts are negative, so a long of 100000
    ''' and a short of 40000 give 60000. An unknown pair gives 0.
    ''' </summary>
    Public Function GetOpenPositionAmount(ByVal ccyPair As String) As Double
        If _currencyHash.ContainsKey(ccyPair) Then
            'Cumulative Amount for a Currency Pair- across positions
            Dim netamt As Double
            Dim positionItems As Dictionary(Of String, positionItem) = _currencyHash(ccyPair)
            For Each pos As positionItem In positionItems.Values
                netamt = netamt + GetOpenPositionAmount(ccyPair, pos.PositionID)
            Next
            Return netamt
        Else
            Return 0
        End If
    End Function

    'If Position Tracking is based on NetOut
    '    positionId is a CurrencyPair
    'Else
    '    positionId is OrderID of a recent buy/sell 
    '    and we will reconstruct the full positionId from it.
    'End If
    Public Function GetOpenPositionAmount(ByVal ccyPair As String, ByVal positionId As String) As Double
        If _currencyHash.ContainsKey(ccyPair) Then
            Dim positionItems As Dictionary(Of String, positionItem) = _currencyHash(ccyPair)
            ' A Nothing or unknown id counts as flat rather than raising an error.
            If positionId IsNot Nothing AndAlso positionItems.ContainsKey(positionId) Then
                Return positionItems(positionId).Size
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Both keys must exist, because the dictionary indexer throws KeyNotFoundException on a
    ''' missing pair or id.
    ''' </summary>
    Public Function GetOpenPositionPrice(ByVal ccyPair As String, ByVal positionId As String) As Double
        Return _currencyHash(ccyPair)(positionId).Vwap
    End Function

    Public Function GetPositionItem(ByVal currency As String) As positionItem
        ' get summary value for one currency.
        ' Nothing if not available.
        If _currencyHash.ContainsKey(currency) AndAlso _currencyHash(currency).ContainsKey(currency) Then
            Return _currencyHash(currency)(currency)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Applies incremental changes to a position instead of replacing its values. The totals
    ''' and the pair's summary move by the same deltas. A position missing under a pair that is
    ''' not yet tracked is created through the private AddPosition.
    ''' </summary>
    Public Function AddToPosition(ByVal ccy As String, ByVal positionId As String, ByVal amountdelta As Double, ByVal longamountdelta As Double, ByVal shortamountdelta As Double, ByVal unrealizedhomedelta As Double, ByVal unrealizedtermdelta As Double?, Optional ByVal deltarealizedhome As Double = 0, Optional ByVal deltarealizedterm As Double = 0) As positionItem
        Dim pos As positionItem = GetPosition(ccy, positionId)
        If pos Is Nothing Then
            pos = AddPosition(ccy, positionId)
        End If
        pos.PositionID = positionId
        ' PreviousAmount is saved before the size changes so that the summary's bucket routing
        ' can see the size from before this update.
        pos.PreviousAmount = pos.Size
        pos.Size += amountdelta
        pos.UnrealizedHome += unrealizedhomedelta
        pos.UnrealizedTerm = Utils.AddNullables(pos.UnrealizedTerm, unrealizedtermdelta)
        _totalUnrealizedHome += unrealizedhomedelta
        _totalUnrealizedTerm = Utils.AddNullables(_totalUnrealizedTerm, unrealizedtermdelta)
        _realizedHome += deltarealizedhome
        pos.ProfitHome += deltarealizedhome
        pos.Realized += deltarealizedterm
        Dim obj As SummaryInfo
        ' The summary is created on first use with the current trading mode. Changing
        ' TradingMode later does not affect summaries that already exist.
        If (Not _summaryinfo.ContainsKey(ccy)) Then
            _summaryinfo(ccy) = New SummaryInfo(ccy, _tradingMode)
        End If
        obj = _summaryinfo(ccy)

        pos.deltaUnrealizedHome = unrealizedhomedelta
        pos.deltaUnrealizedTerm = unrealizedtermdelta
        pos.deltaRealizedHome = deltarealizedhome
        pos.deltaRealizedTerm = deltarealizedterm
        obj.AdjustUnrealized(pos)
        obj.AdjustRealized(pos)
        obj.AdjustAmount(pos, amountdelta, longamountdelta, shortamountdelta)
        Return pos
    End Function
    ''' <summary>
    ''' Replaces a position with an absolute snapshot, such as one taken from a report. It then
    ''' computes what changed since the last snapshot, so the totals, the balance and the
    ''' summary move only by that difference.
    ''' </summary>
    Public Function AddPosition(ByVal ccy As String, ByVal vwap As Decimal, ByVal amount As Double, ByVal mr As Double, ByVal realizedPL As Double, ByVal realizedPLHome As Double, ByVal unrealizedPLHome As Double, ByVal unrealizedPLTerm As Double?, ByVal positionId As String, Optional ByVal processRealized As Boolean = True) As positionItem
        Dim pos As positionItem = GetPosition(ccy, positionId)
        If pos Is Nothing Then
            pos = AddPosition(ccy, positionId)
        End If
        Dim unrealizedHome As Double
        Dim unrealizedTerm As Double?
        ' The old requirement is removed here and the new one added further down. Together
        ' these replace this position's share of _usedformargin.
        _usedformargin -= pos.MarginRequirement
        pos.PreviousAmount = pos.Size
        pos.PreviousVWAP = pos.Vwap
        unrealizedHome = pos.UnrealizedHome
        unrealizedTerm = pos.UnrealizedTerm

        ' Realized figures arrive as running totals, so the delta is the new total minus the
        ' stored one. For example, 150 against a stored 100 adds 50 to the realized total and,
        ' unless processRealized is False, to the balance.
        pos.deltaRealizedHome = realizedPLHome - pos.ProfitHome
        pos.deltaRealizedTerm = realizedPL - pos.Realized
        _realizedHome += pos.deltaRealizedHome
        If processRealized Then
            Me.AccountBalance += pos.deltaRealizedHome
        End If
        _usedformargin += mr
        pos.Realized = realizedPL
        pos.ProfitHome = realizedPLHome
        pos.MarginRequirement = mr
        pos.Vwap = vwap
        pos.Size = amount
        pos.UnrealizedHome = unrealizedPLHome
        pos.PositionID = positionId
        pos.UnrealizedTerm = unrealizedPLTerm
        ' The unrealized P&L just assigned is recomputed from live prices when a price exists.
        ' The pre-update home value is passed so that the running total replaces it correctly.
        Me.GetUnrealizedInfo(pos, unrealizedHome, unrealizedPLTerm)
        ' These deltas are computed after the recomputation, because AdjustUnrealized below
        ' reads them from the position.
        pos.deltaUnrealizedHome = pos.UnrealizedHome - unrealizedHome
        pos.deltaUnrealizedTerm = Utils.AddNullables(pos.UnrealizedTerm, -unrealizedTerm)
        Dim obj As SummaryInfo
        If (Not _summaryinfo.ContainsKey(ccy)) Then
            _summaryinfo(ccy) = New SummaryInfo(ccy, _tradingMode)
        End If
        obj = _summaryinfo(ccy)
        obj.AdjustUnrealized(pos)
        obj.AdjustRealized(pos)
        obj.AdjustAmount(pos)
        Return pos
    End Function

    Public Function TotalRealizedInHome() As Double
        Return _realizedHome
    End Function

    ''' <summary>
    ''' Resets positions, summaries and the running totals. The account balance, the margin
    ''' ratios and the threshold percents are left as they are.
    ''' </summary>
    Public Sub Clear()
        _currencyHash.Clear()
        _totalUnrealizedHome = 0
        _realizedHome = 0
        _usedformargin = 0
        _summaryinfo.Clear()
    End Sub

    Public Sub AddMarginRatio(ByVal currencyPair As String, ByVal ratio As Double)
        ' The stored value is the reciprocal of the given ratio, and 0 is kept as 0. Every
        ' open position under the pair is then recalculated so that _usedformargin reflects
        ' the new ratio at once.
        _marginRatio(currencyPair) = IIf(ratio = 0, ratio, 1 / ratio)
        Dim positem As positionItem
        If _currencyHash.ContainsKey(currencyPair) Then
            Dim punits As Dictionary(Of String, positionItem) = _currencyHash(currencyPair)
            For Each positem In punits.Values
                RecalculateMarginRequirement(positem)
            Next
        End If
    End Sub

    Public Function UnrealizedPLHome() As Double
        Return _totalUnrealizedHome
    End Function


    ''' <summary>
    ''' A sell is priced at the bid. Any other side is priced at the offer.
    ''' </summary>
    Private Function GetPriceOfCurrency(ByRef t_currency As CurrencyItem, ByVal sd As QuickFixEngineConstants.SideType) As Double
        If sd = QuickFixEngineConstants.SideType.Sell Then
            Return t_currency.Bid
        Else
            Return t_currency.Offer
        End If
    End Function
    ''' <summary>
    ''' Pair names are read as three letters, a separator, then three letters, taken by
    ''' position. For example, with home USD, "EUR/USD" uses its own bid or offer, while a pair
    ''' with neither leg in home currency tries base/home and then the inverted home/base.
    ''' </summary>
    Public Function GetPriceInHomeCurrency(ByVal curPair As String, ByVal sd As QuickFixEngineConstants.SideType) As Double
        Dim price As Double = 0
        Try
            Dim t_currency As CurrencyItem
            ' When the base currency is the home currency, one unit is worth 1, but only if
            ' the pair is known to the currency manager; otherwise 0 is returned.
            If Not (curPair.Substring(0, 3) = _homeCurrency) Then
                If Not (curPair.Substring(4, 3) = _homeCurrency) Then
                    t_currency = CurrencyMgr.GetCurrency(curPair.Substring(0, 3) & "/" & _homeCurrency)
                    If t_currency IsNot Nothing Then
                        price = GetPriceOfCurrency(t_currency, sd)
                    Else
                        t_currency = CurrencyMgr.GetCurrency(_homeCurrency & "/" & curPair.Substring(0, 3))
                        If t_currency IsNot Nothing Then
                            ' Inverting the cross rate means a zero price becomes Infinity,
                            ' which the check below turns into 0.
                            price = 1 / (GetPriceOfCurrency(t_currency, sd))
                        Else
                            ' When no cross with the home currency is known either way, the
                            ' price falls back to 1.
                            price = 1
                        End If
                    End If
                Else
                    t_currency = CurrencyMgr.GetCurrency(curPair)
                    price = GetPriceOfCurrency(t_currency, sd)
                End If
            Else
                t_currency = CurrencyMgr.GetCurrency(curPair)
                If t_currency IsNot Nothing Then
                    price = 1
                End If
            End If

            If Double.IsInfinity(price) Then
                Return 0.0
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exception, "Exception in positionTracker/GetPriceInHomeCurrency: " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
        Return price
    End Function

    ''' <summary>
    ''' Returns Nothing only when the pair itself is untracked. A new id under a known pair is
    ''' created empty and inserted here, so callers never need to add it themselves.
    ''' </summary>
    Public Function GetPosition(ByVal ccyPair As String, ByVal positionId As String) As positionItem
        Dim pos As positionItem = Nothing
        If _currencyHash.ContainsKey(ccyPair) Then
            Dim positionItems As Dictionary(Of String, positionItem) = _currencyHash(ccyPair)
            If positionItems.ContainsKey(positionId) Then
                pos = positionItems(positionId)
            Else
                pos = New positionItem(ccyPair)
                pos.BaseCurrency = ccyPair.Substring(0, 3)
                pos.TermCurrency = ccyPair.Substring(4, 3)
                positionItems.Add(positionId, pos)
            End If
        End If

        Return pos
    End Function

    ''' <summary>
    ''' Only reached when GetPosition returned Nothing, meaning the pair is absent, so adding
    ''' the pair's new dictionary cannot collide with an existing key.
    ''' </summary>
    Private Function AddPosition(ByVal ccyPair As String, ByVal positionId As String) As positionItem
        Dim items As New Dictionary(Of String, positionItem)

        Dim position As New positionItem(ccyPair)
        position.BaseCurrency = ccyPair.Substring(0, 3)
        position.TermCurrency = ccyPair.Substring(4, 3)
        items.Add(positionId, position)
        _currencyHash.Add(ccyPair, items)
        Return position
    End Function

    Public Sub AddCommission(ByVal commission As Decimal)
        ' Going through the AccountBalance property rather than the field raises
        ' AccountBalanceChangedEvent when the value changes.
        AccountBalance = AccountBalance - commission
    End Sub

    Public Sub AdjustBalance(ByVal balance As Decimal)
        AccountBalance = AccountBalance + balance
    End Sub

    ''' <summary>
    ''' Returns the tracker's own inner dictionary, not a copy, or Nothing for an untracked
    ''' pair.
    ''' </summary>
    Public Function GetPositions(ByVal ccyPair As String) As Dictionary(Of String, positionItem)
        Dim retval As Dictionary(Of String, positionItem) = Nothing

        If _currencyHash.ContainsKey(ccyPair) Then
            retval = _currencyHash(ccyPair)
        Else
            retval = Nothing
        End If

        Return retval
    End Function
    Private Function TruncateRateBasedOnCurrency(ByVal rate As Double, ByVal cur As String) As Double
        ' JPY amounts are cut toward zero: 1234.9 becomes 1234 and -1234.9 becomes -1234.
        If cur = "JPY" Then
            rate = Math.Truncate(rate)
        End If
        Return rate
    End Function

    ''' <summary>
    ''' Entry point for each tick. It clears the changed list and then revalues every held pair
    ''' that the tick's pair can affect.
    ''' </summary>
    Public Sub ProcessMarketUpdate(ByVal m As Utilities.MarketDataItem, ByVal type As DataUpdateType)
        _changedPositions.Clear()
        For Each instr As String In RetrieveAffectedCurrencies(m, type)
            UpdatePosition(instr, type)
        Next
    End Sub

    Private Sub UpdatePosition(ByVal instrument As String, ByVal type As Utilities.DataUpdateType)
        If CurrencyHash.ContainsKey(instrument) Then
            Dim items As Dictionary(Of String, positionItem) = CurrencyHash(instrument)
            Dim existingHome As Double
            Dim existingterm As Double?
            For Each l As positionItem In items.Values
                existingHome = l.UnrealizedHome
                existingterm = l.UnrealizedTerm
                ' The position's own current home value is passed as the existing value, so
                ' the running total swaps in the new valuation without being counted twice.
                GetUnrealizedInfo(l, l.UnrealizedHome, l.UnrealizedTerm)
                l.deltaUnrealizedHome = l.UnrealizedHome - existingHome
                l.deltaUnrealizedTerm = Utils.AddNullables(l.UnrealizedTerm, -existingterm)
                ' Until Initialized is set, only valuations and totals are updated. Positions
                ' are not reported, summarized or re-margined, and flat positions are always
                ' left out.
                If (Initialized = True AndAlso l.Size <> 0) Then
                    _changedPositions.Add(l)
                    If _summaryinfo.ContainsKey(instrument) Then
                        _summaryinfo(instrument).AdjustUnrealized(l)
                    End If
                    ' When the base currency is the home currency, the margin does not depend
                    ' on price, so there is nothing to recalculate.
                    If Not l.BaseCurrency.Equals(HomeCurrency) Then
                        ' Margin is recalculated only when the side that values the position
                        ' moved: the bid for longs and the offer for shorts.
                        If l.NetPosition > 0 AndAlso type = DataUpdateType.OnBid Then
                            RecalculateMarginRequirement(l)
                        ElseIf l.NetPosition < 0 AndAlso type = DataUpdateType.OnOffer Then
                            RecalculateMarginRequirement(l)
                        End If
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Ticks other than bid or offer affect nothing. Otherwise a held pair is included when the
    ''' tick is on that pair, or on a pair joining USD with the home currency, the value
    ''' Utils.BaseCurrency returns for the held pair, or the held pair's term currency, in
    ''' either order.
    ''' </summary>
    Private Function RetrieveAffectedCurrencies(ByVal m As MarketDataItem, ByVal t As DataUpdateType) As IEnumerable(Of String)
        'All possible pairs that will affect the position in question.
        Dim AffectedPairs As New List(Of String)
        If (t <> DataUpdateType.OnBid AndAlso t <> DataUpdateType.OnOffer) Then Return AffectedPairs
        Dim homeUSD As String = String.Format("{0}/{1}", HomeCurrency, "USD")
        Dim USDhome As String = String.Format("{0}/{1}", "USD", HomeCurrency)
        For Each ccy As String In CurrencyHash.Keys
            Dim ccyUSD As String = String.Format("{0}/{1}", Utils.BaseCurrency(ccy), "USD")
            Dim USDccy As String = String.Format("{0}/{1}", "USD", Utils.BaseCurrency(ccy))
            Dim termUSD As String = String.Format("{0}/{1}", Utils.TermCurrency(ccy), "USD")
            Dim USDterm As String = String.Format("{0}/{1}", "USD", Utils.TermCurrency(ccy))
            Dim totalpairs As String() = {ccy, homeUSD, USDhome, ccyUSD, USDccy, termUSD, USDterm}
            If totalpairs.Contains(m.CurrencyPair) Then AffectedPairs.Add(ccy)
        Next
        Return AffectedPairs
    End Function
    Public Class FillItem
        Public price As Double
        Public size As Double
    End Class
End Class
