Imports Utilities

Public MustInherit Class CurrencyMgr
#Region "Members"

    ''' <summary>
    ''' Names the one pair, in "AAA/BBB" form, whose fixed rate can stand in when no live price is
    ''' usable. It works together with _indicativeRate.
    ''' </summary>
    Private _indicativeCurrency As String
    ''' <summary>
    ''' Zero means there is no indicative rate; GetIndicativeRatePossibly ignores the indicative
    ''' pair until this is nonzero.
    ''' </summary>
    Private _indicativeRate As Double


#End Region

#Region "Constructors"
    Public Sub New()

    End Sub

#End Region


#Region "Properties"
    ''' <summary>
    ''' Called by SubscribeHomeCurrencies for each leg that has no USD pair to subscribe.
    ''' </summary>
    Public MustOverride Sub UnableToSubscribe()
    Public MustOverride ReadOnly Property HomeCurrency() As String

    Public Property IndicativeCurrency() As String
        Get
            Return _indicativeCurrency
        End Get
        Set(ByVal value As String)
            _indicativeCurrency = value

        End Set
    End Property

    Public Property IndicativeRate() As Double
        Get
            Return _indicativeRate
        End Get
        Set(ByVal value As Double)
            _indicativeRate = value

        End Set
    End Property

#End Region


#Region "Methods"
    ''' <summary>
    ''' Multiplies the rate from GetXrate by the amount. A missing rate gives Nothing instead of
    ''' zero, letting callers tell a failed conversion from a zero result.
    ''' </summary>
    Public Function ConvertAmount(ByVal amount As Double, ByVal fromCurrency As String, ByVal toCurrency As String) As Double?
        Dim rate As Double? = GetXrate(amount, fromCurrency, toCurrency)
        If rate IsNot Nothing Then rate *= amount
        Return rate

    End Function
#End Region

    Public Shared NoHomeCurrency As Double = 0


    ''' <summary>
    ''' Resolves "from/to" to a listed pair and takes its mid price, inverting when only the reverse
    ''' pair is listed. For USD to EUR with EUR/USD at 1.0998/1.1002, the mid is 1.1000 and the
    ''' result is 1/1.1 ≈ 0.909, so 100 USD converts to about 90.9. If either price is zero or no
    ''' item exists, the indicative rate is tried instead.
    ''' </summary>
    Private Function GetXrate(ByVal num As Double, ByVal fromCurrency As String, ByVal toCurrency As String) As Double?

        If fromCurrency = toCurrency Then
            Return 1
        Else
            Dim equivtorate As Double?
            Dim ccy As String = fromCurrency & "/" & toCurrency
            Dim availableccy As String = GetCurrencyPair(ccy)
            Dim curr As CurrencyItem = GetCurrency(availableccy)
            If Not curr Is Nothing Then
                ' A zero bid or offer means there is no usable quote, so a half-filled book is
                ' never averaged.
                If curr.Bid <> 0 AndAlso curr.Offer <> 0 Then
                    equivtorate = CDbl(curr.Bid + curr.Offer) / 2
                Else
                    Return GetIndicativeRatePossibly(ccy, availableccy)
                End If
            End If
            If equivtorate IsNot Nothing Then
                ' Inverts only when the listed pair is the reverse of the requested one.
                If curr IsNot Nothing AndAlso ccy <> availableccy Then equivtorate = 1 / equivtorate
            Else
                equivtorate = GetIndicativeRatePossibly(ccy, availableccy)
            End If
            Return equivtorate
        End If
    End Function

    ''' <summary>
    ''' Applies only when the resolved pair is the indicative pair. It returns the stored rate for
    ''' the same orientation and its reciprocal for the reverse; otherwise it returns Nothing.
    ''' </summary>
    Private Function GetIndicativeRatePossibly(ByVal ccy As String, ByVal availableccy As String) As Double?
        If availableccy = _indicativeCurrency AndAlso _indicativeRate <> 0 Then
            If ccy = availableccy Then
                Return _indicativeRate
            Else
                Return 1 / _indicativeRate
            End If
        Else
            Return Nothing
        End If

    End Function

    Public Overridable Function GetCurrency(ByVal currencypair As String) As CurrencyItem
        Return Nothing
    End Function

    Public Overridable Sub DisplayAt(ByVal pos As Integer)

    End Sub

    Public Overridable Function Subscribe(ByVal currencypair As String, Optional ByVal realtimeupdateDel As OnDataUpdate = Nothing) As CurrencyItem
        Return Nothing
    End Function

    Public Overridable Sub UnSubscribe(ByVal currencypair As String, Optional ByVal realtimeupdateDel As OnDataUpdate = Nothing)
    End Sub

    Public Overridable Sub UnsubscribeToAllCurrencies()

    End Sub


    ''' <summary>
    ''' Tries the requested orientation, then the reverse, then the indicative pair in either
    ''' orientation. It returns String.Empty when none match, and GetXrate still passes that to
    ''' GetCurrency.
    ''' </summary>
    Private Function GetCurrencyPair(ByVal ccy As String) As String
        Dim firstCurr As String = BaseCurrency(ccy)
        Dim secondCurr As String = TermCurrency(ccy)
        Dim validccypair As String = String.Empty
        If AvailableCurrencyPairs.ContainsKey(firstCurr & "/" & secondCurr) Then
            validccypair = ccy
        ElseIf AvailableCurrencyPairs.ContainsKey(secondCurr & "/" & firstCurr) Then
            validccypair = secondCurr & "/" & firstCurr
        ElseIf Not String.IsNullOrEmpty(_indicativeCurrency) Then
            Dim reversedIndicativeCurrency = TermCurrency(_indicativeCurrency) & "/" & BaseCurrency(_indicativeCurrency)
            If ccy = _indicativeCurrency Then
                validccypair = ccy
            ElseIf ccy = reversedIndicativeCurrency Then
                validccypair = _indicativeCurrency
            End If
        End If
        Return validccypair

    End Function


    ''' <summary>
    ''' True when the BaseCurrency or TermCurrency of the pair is USD or the home currency. Such
    ''' pairs are skipped by the subscribe and unsubscribe helpers.
    ''' </summary>
    Public Function IsHomeOrUSABasedCurrency(ByVal ccy As String) As Boolean
        If BaseCurrency(ccy) = "USD" OrElse BaseCurrency(ccy) = HomeCurrency OrElse TermCurrency(ccy) = "USD" OrElse TermCurrency(ccy) = HomeCurrency Then
            Return True
        End If
        Return False
    End Function

    Public Sub UnsubscribeHomeCurrencies(ByVal currencyPair As String, Optional ByVal realtimeupdateDel As OnDataUpdate = Nothing)
        If Not IsHomeOrUSABasedCurrency(currencyPair) Then
            Dim usabasedccypair As String
            Dim currency As String
            ' Substrings at 0 and 4 require the seven-character "AAA/BBB" form: "EUR/JPY" yields
            ' EUR, then JPY.
            For i = 0 To 6 Step 4
                currency = currencyPair.Substring(i, 3)
                usabasedccypair = GetUSABasedCurrencyPair(currency)

                If usabasedccypair <> String.Empty Then
                    UnSubscribe(usabasedccypair, realtimeupdateDel)
                End If
            Next
        End If
        ' Whenever the home currency is not USD, its USD pair is released, whatever pair was
        ' passed in.
        If HomeCurrency.Equals("USD") = False Then
            UnSubscribe(GetUSABasedCurrencyPair(HomeCurrency), realtimeupdateDel)
        End If
    End Sub

    Public Sub SubscribeHomeCurrencies(ByVal currencyPair As String, Optional ByVal realtimeupdateDel As OnDataUpdate = Nothing)
        If Not IsHomeOrUSABasedCurrency(currencyPair) Then
            Dim usabasedccypair As String
            Dim currency As String
            For i = 0 To 6 Step 4
                currency = currencyPair.Substring(i, 3)
                usabasedccypair = GetUSABasedCurrencyPair(currency)

                If usabasedccypair <> String.Empty Then
                    Subscribe(usabasedccypair, realtimeupdateDel)
                Else
                    ' Reported once for each leg that has no listed USD pair in either
                    ' orientation.
                    UnableToSubscribe()
                End If
            Next
        End If
        If HomeCurrency.Equals("USD") = False Then
            ' GetUSABasedCurrencyPair may return String.Empty here, and that value is passed to
            ' Subscribe as it is.
            Subscribe(GetUSABasedCurrencyPair(HomeCurrency), realtimeupdateDel)
        End If
    End Sub

    ''' <summary>
    ''' Prefers the "CCY/USD" listing over "USD/CCY". USD itself, or a currency with neither
    ''' listing, gives String.Empty.
    ''' </summary>
    Public Function GetUSABasedCurrencyPair(ByVal currency As String) As String
        Dim ret As String = String.Empty
        If currency <> "USD" Then
            If AvailableCurrencyPairs.ContainsKey(currency & "/USD") Then
                ret = currency & "/USD"
            ElseIf AvailableCurrencyPairs.ContainsKey("USD/" & currency) Then
                ret = "USD/" & currency
            End If
        End If
        Return ret

    End Function

    ''' <summary>
    ''' Joins the position's baseCurrency and termCurrency with a slash, the same key form looked up
    ''' in AvailableCurrencyPairs.
    ''' </summary>
    Public Shared ReadOnly Property BalanceCurrencyPair(ByVal b As Position) As String
        Get
            Return b.baseCurrency & "/" & b.termCurrency

        End Get
    End Property
    ''' <summary>
    ''' Derived managers must override this with the listed pairs, because GetCurrencyPair and
    ''' GetUSABasedCurrencyPair call ContainsKey on it.
    ''' </summary>
    Public Overridable ReadOnly Property AvailableCurrencyPairs() As Generic.Dictionary(Of String, CurrencyPairInformation)
        Get
            Return Nothing
        End Get
    End Property
End Class
