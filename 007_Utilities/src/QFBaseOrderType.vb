Imports Foundation
Imports QuickFix
Imports System.Collections
Imports System.Runtime.CompilerServices
Imports System.Globalization

#Region "Orders"

''' <summary>
''' Base for every order here: owns one QuickFIX message, and its Set* overrides each write one
''' FIX field, either into that message or, for legs of a combined order, into the message of
''' the top-level container found by RootMessage.
''' </summary>
Public MustInherit Class QFBaseOrderType
    Inherits BaseOrderType

    ''' <summary>
    ''' Backing store for Unknown; the code here only stores and returns it.
    ''' </summary>
    Private _isUnknown As Boolean

    Sub New()

        ' Every order gets its own empty message, held as Object by the base class, and all
        ' QFMessage writes land in this instance.
        _Message = New QuickFix.Message()

    End Sub

    ''' <summary>
    ''' Typed view of the base Message; the cast holds because the constructor stores a
    ''' QuickFix.Message there.
    ''' </summary>
    Public ReadOnly Property QFMessage() As QuickFix.Message
        Get
            Return DirectCast(Message, QuickFix.Message)
        End Get
    End Property

    Public Property Unknown() As Boolean
        Get
            Return _isUnknown
        End Get
        Set(ByVal value As Boolean)
            _isUnknown = value
        End Set
    End Property

    Public Overrides Sub SetBenchMarkPrice(ByVal value As Double)
        QFMessage.setField(New QuickFix.BenchmarkPrice(value))
    End Sub

    Public Overrides Sub SetSide()

        ' Side is read through its string form, and the first character becomes the FIX Side
        ' value, so a side that renders as "1" writes '1' to tag 54.
        Dim t_s As String = Side

        Dim t_side As Char = CType(t_s, Char)

        QFMessage.setField(New QuickFix.Side(t_side))

    End Sub

    Public Overrides Sub SetAllocations()

        ' Allocations are a semicolon list of account=quantity pairs; an empty or Nothing list
        ' adds no groups.
        If Not String.IsNullOrEmpty(_allocations) Then
            Dim t_Allocations As QuickFix44.NewOrderSingle.NoAllocs = New QuickFix44.NewOrderSingle.NoAllocs
            Dim allo() As String = _allocations.Split(";"c)
            For Each p As String In allo
                Dim t_entry() As String = p.Split("="c)
                ' Pairs without exactly one "=" are skipped silently, so
                ' "ACC1=1000000;ACC2=500000.5" adds two NoAllocs groups with quantities
                ' 1000000 and 500000.5.
                If t_entry.Length = 2 Then
                    t_Allocations = New QuickFix44.NewOrderSingle.NoAllocs
                    t_Allocations.Set(New QuickFix.AllocAccount(t_entry(0)))
                    ' Parsing uses the US number format with only AllowDecimalPoint, so "." is
                    ' the decimal separator, and a sign, spaces or thousands separators throw
                    ' FormatException.
                    t_Allocations.setDouble(QuickFix.AllocQty.FIELD, Double.Parse(t_entry(1), NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat))
                    QFMessage.addGroup(t_Allocations)
                End If
            Next

        End If

    End Sub

    Public Overrides Sub SetSize(ByVal sz As ULong)
        QFMessage.setField(New QuickFix.OrderQty(sz))
    End Sub

    Public Overrides Sub SetLimitPrice(ByVal price As Double)
        ' Writes go to the root message, so a leg inside a container prices the container's
        ' single message. An OCO leg uses tag 7540, the second leg of an if-done uses 7538,
        ' and anything else, including a stand-alone order whose root is itself, uses the
        ' standard Price field.
        If TypeOf _parentOrder Is QFOrderCancelOrder Then
            DirectCast(RootMessage, QuickFix.Message).setDouble(7540, price)
        ElseIf TypeOf _parentOrder Is QFIfDone AndAlso LinkNumber = 2 Then
            DirectCast(RootMessage, QuickFix.Message).setDouble(7538, price)
        Else
            DirectCast(RootMessage, QuickFix.Message).setField(New QuickFix.Price(price))
        End If
    End Sub

    Public Overrides Sub SetDiscretionaryOffsetRate(ByVal pips As Double)
        ' Like the limit price, the discretion offset is written to the root message, so a
        ' leg's value ends up on its container.
        DirectCast(RootMessage(), QuickFix.Message).setField(New QuickFix.DiscretionOffsetValue(pips))

    End Sub

#Region "Stop Orders"

    Public Overrides Sub SetMaxSlippage()
        ' The value sent is whatever _replacedMaxSlippage holds when this runs, not
        ' _maxSlippage; the next two setters likewise read only their _replaced fields.
        QFMessage.setField(New QuickFix.MaxSlippage(_replacedMaxSlippage))
    End Sub

    Public Overrides Sub SetTrailBy()
        QFMessage.setField(New QuickFix.TrailBy(_replacedTrailBy))
    End Sub

    Public Overrides Sub SetEffectiveStopRate()
        QFMessage.setField(New QuickFix.InitialTriggerRate(_replacedEffectiveStopRate))
    End Sub

    Public Overrides Sub SetStopPrice(ByVal price As Double)

        ' A stand-alone stop price goes to the standard StopPx field; the stop subclasses
        ' route leg prices elsewhere before falling back here.
        QFMessage.setField(New QuickFix.StopPx(price))

    End Sub

#End Region

#Region "Dormant"

    ''' <summary>
    ''' Left empty, so in these classes no bank list is put on the message.
    ''' </summary>
    Public Overrides Sub SetBankList()

    End Sub

    Public Overrides Sub SetOnBehalfOf()
        ' Optional fields are skipped when Nothing, so the message carries no empty tag.
        If Not Me.OnBehalfOf Is Nothing Then
            QFMessage.setField(New QuickFix.ClientID(Me.OnBehalfOf))
        End If
    End Sub

    Public Overrides Sub SetDealtCurrency()
        If Not Me.DealtCurrency Is Nothing Then
            QFMessage.setField(New QuickFix.Currency(Me.DealtCurrency))
        End If
    End Sub

    Public Overrides Sub SetsubmittedTime()

    End Sub

    Public Overrides Sub SetWhenToExpire()

    End Sub

    Public Overrides Sub SetSecondsToExpire()
        Dim timeToExpireMillis As UInteger
        ' GFM expirations send the time span in milliseconds and all others send it in
        ' seconds, both to tag 7558; a 90-second span sends "90" or "90000".
        If Not IsGFM(Me.WhenToExpire) Then
            ' Assigning the Double to UInteger rounds to the nearest whole number, and throws
            ' OverflowException above UInteger.MaxValue, which in milliseconds is about 49.7
            ' days.
            timeToExpireMillis = Me.ExpirationTimeSpan.TotalSeconds
        Else
            timeToExpireMillis = Me.ExpirationTimeSpan.TotalMilliseconds
        End If

        QFMessage.setField(7558, timeToExpireMillis.ToString)
    End Sub

    Public Overrides Sub SetCurrentFill()

    End Sub

    Public Overrides Sub SetOrdStatus()

    End Sub

#End Region

    Public Overrides Sub SetClientOrderID()

        If Not Me.ClientOrderId Is Nothing Then
            QFMessage.setField(New QuickFix.ClOrdID(Me.ClientOrderId))
        End If
    End Sub

    Public Overrides Sub SetCXOrderID()
        If Not Me.CXOrderID Is Nothing Then
            QFMessage.setField(New QuickFix.OrderID(Me.CXOrderID))
        End If
    End Sub


    Public Overrides Sub SetDateToExpire()

        ' The expiry date goes out as eight digits (year, month, day), and TimeInForce is set
        ' to '6', Good Till Date in FIX, replacing any time in force already on the message.
        QFMessage.setField(New QuickFix.ExpireDate(Format(_replacedDateToExpire, "yyyyMMdd")))
        QFMessage.setField(New QuickFix.TimeInForce("6"c))
    End Sub

    Public Overrides Sub SetSecondaryClOrdID()

        QFMessage.setField(New QuickFix.SecondaryClOrdID(Me.SecondaryClOrdID(False)))

    End Sub

    Public Overrides Sub SetOrderType()

        QFMessage.setField(New QuickFix.OrdType(Me.OrderType))

    End Sub

    Public Overrides Sub SetCurrency()

        If Me.CurrencyPair IsNot Nothing Then
            QFMessage.setField(New QuickFix.Symbol(Me.CurrencyPair))
        End If
    End Sub

    ''' <summary>
    ''' Shared initialiser that every constructor calls. It resets the container links so the
    ''' order starts as its own parent with link number 0 and status "A", Pending New in FIX,
    ''' then copies only those arguments that carry a value.
    ''' </summary>
    Public Sub CreateOrder(ByVal clorderid As String, ByVal pair As String, ByVal dealt As String, ByVal t_side As QuickFixEngineConstants.SideType, ByVal ordersize As ULong,
                           ByVal t_OrderType As Char, Optional ByVal expiration As Char = "1"c, Optional ByVal expirationDate As Date = #12:00:00 AM#,
                           Optional ByVal timeSpanToExpMillis As UInteger = 0)

        ' Being its own parent is what ends the RootMessage walk, so a stand-alone order
        ' writes into its own message.
        Me._parentOrder = Me
        Me._bankList = New Collections.ArrayList
        Me._LinkedOrders = New ArrayList
        Me._myLinkNumber = 0
        Me._ordStatus = "A"

        Me.AllowPartialFills = True

        If Not String.IsNullOrEmpty(clorderid) Then
            Me.ClientOrderId = clorderid
        End If

        If Not String.IsNullOrEmpty(pair) Then
            Me.CurrencyPair = pair
        End If

        If Not String.IsNullOrEmpty(dealt) Then
            Me._dealtCurrency = dealt
        End If

        ' An Unused side, a zero size and empty strings leave those properties as the base
        ' holds them, which lets cancel and mass orders pass placeholders.
        If t_side <> QuickFixEngineConstants.SideType.Unused Then
            Me.Side = t_side
        End If

        If ordersize <> 0 Then
            Me.Size = ordersize
        End If

        ' A Char parameter passed as Nothing is ChrW(0), so this skips callers that give no
        ' order type.
        If t_OrderType <> Nothing Then Me.OrderType = t_OrderType

        Me._dateToExpire = expirationDate
        Me._whenToExpire = expiration

        ' The time span is stored only for GTS and GFM expirations; for other kinds
        ' timeSpanToExpMillis is ignored.
        If IsGTS(expiration) OrElse IsGFM(expiration) Then
            Me._expirationTimeSpan = TimeSpan.FromMilliseconds(timeSpanToExpMillis)
        End If

    End Sub

    Protected Function RootMessage() As Object
        ' Climbs the ParentOrder chain until it reaches an order that is its own parent, as
        ' CreateOrder makes every order, so a leg whose parent points to a container gets the
        ' outermost container's message.
        Dim father As BaseOrderType = Me.ParentOrder
        While father IsNot father.ParentOrder
            father = father.ParentOrder
        End While
        Return father.Message
    End Function


End Class

''' <summary>
''' Limit order with order type "F", Forex Limit in FIX 4.4; the rate is held in _limitPrice
''' until SetLimitPrice writes it.
''' </summary>
Public Class QFLimitOrder

    Inherits QFBaseOrderType

    Public Sub New(ByVal clorderId As String, ByVal pair As String, ByVal dealt As String, ByVal buySell As QuickFixEngineConstants.SideType, ByVal ordersize As ULong, ByVal limitRate As Double, ByVal expirationType As Char, ByVal expirationDate As Date, Optional ByVal timeSpanToExpMillis As UInteger = 0)
        MyBase.New()

        CreateOrder(clorderId, pair, dealt, buySell, ordersize, "F"c, expirationType, expirationDate, timeSpanToExpMillis)
        _limitPrice = limitRate

    End Sub

    Public Overrides Function Clone() As QFBaseOrderType
        ' The copy is built by the short constructor, so it gets a newly generated ID and
        ' keeps only pair, side, size and limit price.
        Dim t_Limit As New QFLimitOrder(Me.CurrencyPair, Me.Side, Size, LimitPrice)
        Return t_Limit
    End Function

    ''' <summary>
    ''' Convenience constructor: it generates a new ID and, when no dealt currency is given,
    ''' uses the base currency of the pair.
    ''' </summary>
    Public Sub New(ByVal currencyPair As String, ByVal buySell As QuickFixEngineConstants.SideType, ByVal size As ULong, ByVal limitRate As Decimal, Optional ByVal dealt As String = "")
        MyBase.New()
        Dim t_dealt As String
        If Not String.IsNullOrEmpty(dealt) Then
            t_dealt = dealt
        Else
            t_dealt = Utils.BaseCurrency(currencyPair)
        End If
        CreateOrder(Utils.NewOrderID(), currencyPair, t_dealt, buySell, size, "F"c)
        _limitPrice = limitRate


    End Sub


    ''' <summary>
    ''' do not set lessthan or equal to zero for no benefit!
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetDiscretionaryOffsetRate(ByVal value As Double)
        ' Zero or negative offsets are ignored, leaving the type and the message untouched.
        If value <= 0 Then
            Return
        End If

        ' A positive offset switches the order to type "R" before the offset is written, so
        ' the type and the offset stay in step.
        If OrderType <> "R"c Then
            OrderType = "R"c
        End If
        MyBase.SetDiscretionaryOffsetRate(value)
    End Sub

    ''' <summary>
    ''' If we set the limit to less than equal zero, then clear it
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearDiscretionRate()
        ' -1 marks no discretion, and the type drops to "2", the FIX Limit type, rather than
        ' the "F" set at construction.
        _DiscretionaryOffsetRate = -1
        Me.OrderType = "2"c
    End Sub
End Class


''' <summary>
''' Iceberg order of type "Z" that carries a limit rate and a show size.
''' </summary>
Public Class QFIceBergOrder
    Inherits QFBaseOrderType

    ''' <summary>
    ''' Double.MinValue marks a show size that was never supplied.
    ''' </summary>
    Private _ShowSize As Double = Double.MinValue  'unknown

    Public Sub New(ByVal clorderId As String, ByVal pair As String, ByVal dealt As String, ByVal buySell As QuickFixEngineConstants.SideType, ByVal ordersize As ULong, ByVal limitRate As Double, ByVal showSize As Double, ByVal expirationType As Char, ByVal expirationTypeDate As Date)

        MyBase.New()
        CreateOrder(clorderId, pair, dealt, buySell, ordersize, "Z"c, expirationType, expirationTypeDate)
        _limitPrice = limitRate
        _ShowSize = showSize

    End Sub

    Public ReadOnly Property ShowSize() As Double
        Get
            ' Reading the property also writes MaxShow into the message, so the field is set
            ' only when something reads ShowSize.
            QFMessage.setField(New QuickFix.MaxShow(_ShowSize))
            Return _ShowSize
        End Get
    End Property

End Class

''' <summary>
''' Market order of type "C", Forex Market in FIX 4.4.
''' </summary>
Public Class QFMarketOrder
    Inherits QFBaseOrderType

    Public Sub New(ByVal currencyPair As String, ByVal buySell As QuickFixEngineConstants.SideType, ByVal Size As ULong, Optional ByVal expirationType As Char = Nothing, Optional ByVal expirationDate As Date = Nothing, Optional ByVal expirationSeconds As UInteger = 0)
        MyBase.New()
        ' Generates a fresh ID and takes the dealt currency from the base currency of the
        ' pair.
        CreateOrder(Utils.NewOrderID(), currencyPair, Utils.BaseCurrency(currencyPair), buySell, Size, "C"c, expirationType, expirationDate, expirationSeconds)

    End Sub

    Public Sub New(ByVal cLOrderId As String, ByVal currencyPair As String, ByVal dealt As String, ByVal BuySell As QuickFixEngineConstants.SideType, ByVal Size As ULong, Optional ByVal expirationType As Char = Nothing, Optional ByVal expirationDate As Date = Nothing, Optional ByVal timeSpanToExpMillis As UInteger = 0)
        MyBase.New()
        CreateOrder(cLOrderId, currencyPair, dealt, BuySell, Size, "C"c, expirationType, expirationDate, timeSpanToExpMillis)

    End Sub
End Class

''' <summary>
''' Mass cancel request of type "U" that asks to cancel all orders and carries only a client
''' order ID.
''' </summary>
Public Class QFMassOrder
    Inherits QFBaseOrderType

    Public Sub New(ByVal oid As String, ByVal userId As String)
        MyBase.new()
        ' Passing Nothing, Unused and 0 leaves pair, dealt currency, side and size unset.
        CreateOrder(oid, Nothing, Nothing, QuickFixEngineConstants.SideType.Unused, 0, "U"c, "1"c)


        ' The cancel-all type and a TransactTime with milliseconds are stamped once, at
        ' construction.
        QFMessage.setField(New QuickFix.MassCancelRequestType(QuickFix.MassCancelRequestType.CANCEL_ALL_ORDERS))
        QFMessage.setField(New QuickFix.TransactTime(DateTime.UtcNow, True))

    End Sub

    Public Overrides Function ToLoggableString(ByVal from As String) As String

        Dim result As String
        ' The log line keeps the column layout of the other orders, with "-" for time in
        ' force.
        Dim tif As String = "-"
        Dim cancelxxx As String = ""
        Dim stopPrice As String = ""
        Dim error_t As QuickFixException.ErrorTypeList = QuickFixException.ErrorTypeList.NoError 'defaults to NOerror = 0
        Dim execid As String = ""
        If Me.CurrentFill IsNot Nothing Then execid = Me.CurrentFill.ExecId

        ' Ten delimited columns: client order ID, CXOrderID, execution ID, a fixed label,
        ' pair, side, allocations, time in force, status text and an empty column, then the
        ' caller's source tag.
        result = Me.ClientOrderId & logger.FieldDelimmiter &
                 Me.CXOrderID & logger.FieldDelimmiter &
                 execid & logger.FieldDelimmiter &
                 "Mass Order" & logger.FieldDelimmiter &
                 Me.CurrencyPair & logger.FieldDelimmiter &
                 Me.Side.ToString & logger.FieldDelimmiter &
                 Me.Allocations & logger.FieldDelimmiter &
                 tif & logger.FieldDelimmiter &
                 Me.OrdStatusString & logger.FieldDelimmiter &
                 String.Empty
        result &= logger.FieldDelimmiter & from
        Return result
    End Function

    ''' <summary>
    ''' Left empty, so no OrdType field is written for the mass cancel even though type "U" is
    ''' stored.
    ''' </summary>
    Public Overrides Sub SetOrderType()

    End Sub
End Class


#Region "Stop Orders"

''' <summary>
''' Stop-loss order of type "3", Stop in FIX, with its trigger in _StopPrice and its execution
''' side in _stopside.
''' </summary>
Public Class QFStopLoss
    Inherits QFBaseOrderType

    Public Overrides Function Clone() As QFBaseOrderType
        ' The copy keeps the client order ID, so the clone and the original share it.
        Dim t_clone As New QFStopLoss(Me.ClientOrderId, Me.CurrencyPair, Me.DealtCurrency, Me.Side, Me.Size, _StopPrice, Me.WhenToExpire, _dateToExpire, Me.ExpirationTimeSpan.TotalMilliseconds, _stopside)

        Return t_clone
    End Function

    Public Sub New(ByVal cLOrderId As String, ByVal currencyPair As String, ByVal dealtCurrency As String, ByVal buySell As QuickFixEngineConstants.SideType, ByVal size As ULong, ByVal stopPrice As Double, ByVal expirationType As Char, ByVal expirationDate As Date, ByVal expirationTimeSpanMillis As UInteger, ByVal stopSide As QuickFixEngineConstants.ExecutionSide)
        MyBase.New()
        CreateOrder(cLOrderId, currencyPair, dealtCurrency, buySell, size, "3"c, expirationType, expirationDate, expirationTimeSpanMillis)

        _StopPrice = stopPrice
        _stopside = stopSide
    End Sub

    Public Overrides Sub SetStopPrice(ByVal price As Double)
        ' Routes the stop price by container kind and leg position. For an if-done, the first
        ' leg uses tag 7570 and the second 7537. For OCO and if-done-OCO, the first leg uses
        ' 7570 and the second 7542. All of these go on the root message; a stand-alone order
        ' uses StopPx.
        If TypeOf _parentOrder Is QFIfDone Then
            If LinkNumber = 1 Then

                DirectCast(RootMessage(), QuickFix.Message).setDouble(7570, price)
            Else

                DirectCast(RootMessage(), QuickFix.Message).setDouble(7537, price)
            End If
        ElseIf TypeOf _parentOrder Is QFIfDoneOCO OrElse TypeOf _parentOrder Is QFOrderCancelOrder Then
            'get root message 
            If LinkNumber = 1 Then
                DirectCast(RootMessage(), QuickFix.Message).setDouble(7570, price)
            Else
                DirectCast(RootMessage(), QuickFix.Message).setDouble(7542, price) '/// stop price
            End If
        Else

            MyBase.SetStopPrice(price)
        End If
    End Sub
End Class

''' <summary>
''' Stop-limit order of type "4" (Stop limit in FIX), or, for stopT.TrailingStop, a trailing
''' stop of type "V".
''' </summary>
Public Class QFStopLimit
    Inherits QFBaseOrderType

    Public Overrides Function Clone() As QFBaseOrderType
        Dim t_clone As QFStopLimit
        If _stopType = stopT.TrailingStop Then
            t_clone = New QFStopLimit(Me.ClientOrderId, Me.CurrencyPair, Me.DealtCurrency, Me.Side, Me.Size, Me.TrailBy, _maxSlippage, Me.WhenToExpire, _dateToExpire, Me.ExpirationTimeSpan.TotalMilliseconds, Me.StopSide, _stopType)
        Else
            t_clone = New QFStopLimit(Me.ClientOrderId, Me.CurrencyPair, Me.DealtCurrency, Me.Side, Me.Size, _StopPrice, _limitPrice, Me.WhenToExpire, _dateToExpire, Me.ExpirationTimeSpan.TotalMilliseconds, Me.StopSide, _stopType)
        End If
        Return t_clone
    End Function

    Public Sub New(ByVal CLOrderId As String, ByVal pair As String, ByVal dealt As String, ByVal buySell As QuickFixEngineConstants.SideType, ByVal ordersize As ULong, ByVal triggerAt As Double, ByVal stoplimitOrMaxSlippage As Double, ByVal expirationType As Char, ByVal expirationDate As Date, ByVal expirationTimeSpanMillis As UInteger, ByVal stopSide As QuickFixEngineConstants.ExecutionSide, ByVal stopType As stopT)
        ' There is no explicit MyBase.New, but VB calls the parameterless base constructor
        ' first, so the message exists before CreateOrder runs.
        Dim t_type As Char = "4"c
        ' For a trailing stop, triggerAt is the trail distance and the second price is taken
        ' as the max slippage unchanged.
        If stopType = stopT.TrailingStop Then    'trailing stop
            t_type = "V"c

            _trailBy = triggerAt

            'dont interpret like this because in cancel replace request we only reaplce the key prices

            _maxSlippage = stoplimitOrMaxSlippage

        Else
            ' For a plain stop-limit, the slippage is the gap between limit and trigger: a
            ' trigger of 1.2500 and a limit of 1.2480 give 0.0020.
            _maxSlippage = Math.Abs(stoplimitOrMaxSlippage - triggerAt)
        End If


        ' CreateOrder does not touch the trail or slippage fields, so the values set above
        ' survive it.
        CreateOrder(CLOrderId, pair, dealt, buySell, ordersize, t_type, expirationType, expirationDate, expirationTimeSpanMillis)

        _stopType = stopType
        _StopPrice = triggerAt   'not used in trailing stop for now!
        ' The limit price keeps the second price for both kinds, so for a trailing stop it
        ' holds the max slippage value.
        _limitPrice = stoplimitOrMaxSlippage

        _stopside = stopSide

    End Sub

    Public Overrides Sub SetLimitPrice(ByVal price As Double)
        ' Routing: the first leg of an if-done or an if-done-OCO falls back to the base, which
        ' writes Price on the root. The if-done second leg uses 7538. Any OCO leg, and the
        ' if-done-OCO second leg, use 7544.
        If TypeOf _parentOrder Is QFIfDone Then
            If LinkNumber = 1 Then
                MyBase.SetLimitPrice(price)
            Else


                'get root message 
                DirectCast(RootMessage(), QuickFix.Message).setDouble(7538, price)  '// -- limit price
            End If
        ElseIf TypeOf _parentOrder Is QFOrderCancelOrder Then
            'get root message

            DirectCast(RootMessage(), QuickFix.Message).setDouble(7544, price) '/// limit price

        ElseIf TypeOf _parentOrder Is QFIfDoneOCO Then
            If LinkNumber = 1 Then
                MyBase.SetLimitPrice(price)
            Else
                DirectCast(RootMessage(), QuickFix.Message).setDouble(7544, price) '/// limit price
            End If

        Else
            MyBase.SetLimitPrice(price)
        End If




    End Sub

    Public Overrides Sub SetStopPrice(ByVal price As Double)
        ' Same stop-price routing as QFStopLoss: 7570 for first legs, 7537 for the if-done
        ' second leg, 7542 for OCO and if-done-OCO second legs, and StopPx when stand-alone.
        If TypeOf _parentOrder Is QFIfDone Then
            If LinkNumber = 1 Then

                DirectCast(RootMessage(), QuickFix.Message).setDouble(7570, price)  '/// stop price
            Else


                'get root message 
                DirectCast(RootMessage(), QuickFix.Message).setDouble(7537, price)
            End If
        ElseIf TypeOf _parentOrder Is QFIfDoneOCO OrElse TypeOf _parentOrder Is QFOrderCancelOrder Then
            'get root message 
            If LinkNumber = 1 Then

                DirectCast(RootMessage(), QuickFix.Message).setDouble(7570, price) '/// stop price
            Else

                DirectCast(RootMessage(), QuickFix.Message).setDouble(7542, price) '/// stop price
            End If
        Else

            MyBase.SetStopPrice(price)
        End If
    End Sub


End Class

#End Region

#Region "Contained Orders"

''' <summary>
''' One-cancels-other container of type "W" holding a limit leg and any second leg.
''' </summary>
Public Class QFOrderCancelOrder
    Inherits QFBaseOrderType

    Public Overrides Function Clone() As QFBaseOrderType
        Dim t_any As New QFOrderCancelOrder(DirectCast(Leg1.Clone(), QFLimitOrder), Leg2.Clone(), _stopside)
        Return t_any
    End Function

    ''' <summary>
    ''' Status comes from the legs in priority order. A filled leg fills the pair; two new legs
    ''' make it new; a leg that will not fill passes its own status; a pending leg keeps it
    ''' pending; a replaced first leg marks replacement. Only then are the fills summed.
    ''' </summary>
    Protected Overrides Sub SetContainerStatus()
        If Leg1.OrdStatus = "2" OrElse Leg2.OrdStatus = "2" Then
            OrdStatus = "2"
        ElseIf Leg1.OrdStatus = "0" AndAlso Leg2.OrdStatus = "0" Then
            OrdStatus = "0"
        ElseIf Leg1.WillNotFill Then
            OrdStatus = Leg1.OrdStatus
        ElseIf Leg2.WillNotFill Then
            OrdStatus = Leg2.OrdStatus
        ElseIf Leg1.OrdStatus = "A" OrElse Leg2.OrdStatus = "A" Then
            OrdStatus = "A"
        ElseIf Leg1.OrdStatus = "5" Then
            OrdStatus = "5"

        ElseIf Leg1.FilledSize + Leg2.FilledSize = Size Then
            OrdStatus = "2"
        Else
            OrdStatus = "1"
        End If
    End Sub

    Public Sub New(ByVal leg1 As QFLimitOrder, ByVal leg2 As QFBaseOrderType, ByVal executionSide As QuickFixEngineConstants.ExecutionSide, Optional ByVal expirationType As Char = Nothing, Optional ByVal expirationDate As Date = Nothing, Optional ByVal expirationSeconds As UInteger = 0)
        MyBase.New()
        _stopside = executionSide

        ' The container takes its ID, pair, dealt currency, side and size from the limit leg.
        CreateOrder(leg1.ClientOrderId, leg1.CurrencyPair, leg1.DealtCurrency, leg1.Side, leg1.Size, "W"c, expirationType, expirationDate, expirationSeconds)

        AddToLinkedOrders(leg1)
        AddToLinkedOrders(leg2)

    End Sub

    ''' <summary>
    ''' Stays 0 until set; QFIfDoneOCO.CancelledAmount uses 0 to decide that the whole size
    ''' counts as cancelled.
    ''' </summary>
    Private _executedLeg As Integer


    Public Property ExecutedLeg() As Integer
        Get
            Return _executedLeg
        End Get
        Set(ByVal value As Integer)
            _executedLeg = value
        End Set
    End Property
    ''' <summary>
    ''' Not yet overridden for non fix this software
    ''' </summary>
    ''' <param name="from"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToLoggableString(ByVal from As String) As String

        ' The first child only decides whether this container's own line is logged: when that
        ' child is not a container, the base line comes first.
        Dim t_childorder As BaseOrderType = CType(GetFirst, BaseOrderType)


        Dim ostr As String = String.Empty
        If IsContainer(t_childorder) = False Then
            ostr = MyBase.ToLoggableString(from)
            ostr &= logger.LineDelimmiter
        End If

        ' Each later child from GetNext adds its own line, each ended by the line delimiter,
        ' until GetNext returns Nothing.
        t_childorder = CType(GetNext, BaseOrderType)

        Do While Not t_childorder Is Nothing

            ostr &= t_childorder.ToLoggableString(from)
            ostr &= logger.LineDelimmiter

            t_childorder = CType(GetNext, BaseOrderType)
        Loop

        Return ostr
    End Function


End Class


''' <summary>
''' If-done container of type "X" holding two legs, with its identity and size taken from the
''' first.
''' </summary>
Public Class QFIfDone
    Inherits QFBaseOrderType

    Public Sub New(ByVal Leg1 As QFBaseOrderType, ByVal Leg2 As QFBaseOrderType, ByVal ExecutionSide As QuickFixEngineConstants.ExecutionSide, Optional ByVal expirationType As Char = Nothing, Optional ByVal expirationDate As Date = Nothing, Optional ByVal expirationSeconds As UInteger = 0)
        MyBase.New()
        CreateOrder(Leg1.ClientOrderId, Leg1.CurrencyPair, Leg1.DealtCurrency, Leg1.Side, Leg1.Size, "X"c, expirationType, expirationDate, expirationSeconds)

        _stopside = ExecutionSide

        AddToLinkedOrders(Leg1)
        AddToLinkedOrders(Leg2)

    End Sub

    Public Overrides ReadOnly Property IsOpen() As Boolean
        Get
            ' Open while either leg is open.
            If Leg1.IsOpen = False AndAlso Leg2.IsOpen = False Then
                'at the end, they are all dead with a cancel status
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsClosed() As Boolean
        Get

            ' Closed only when both legs are closed, so IsOpen and IsClosed are not simple
            ' opposites.
            If Leg1.IsClosed = False OrElse Leg2.IsClosed = False Then
                'at the end, they are all dead with a cancel status
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Overrides Function ToLoggableString(ByVal from As String) As String
        Dim t_childorder As BaseOrderType = CType(GetFirst, BaseOrderType)
        Dim ostr As String = String.Empty
        ' A source equal to the usercancelled resource text marks a user cancel, and then
        ' closed children are left out of the log.
        Dim t_usercancelled As Boolean = from = My.Resources.usercancelled
        ' The first child is not logged; only its status is kept as a filter.
        Dim t_status As String = t_childorder.OrdStatus
        t_childorder = CType(GetNext, BaseOrderType)

        Do While Not t_childorder Is Nothing
            If t_usercancelled = False OrElse Not t_childorder.IsClosed Then
                ' While the first child is not cancelled ("4"), every later child is logged;
                ' once it is cancelled, only cancelled children are.
                If t_status <> "4" OrElse t_childorder.OrdStatus = "4" Then
                    ostr &= t_childorder.ToLoggableString(from)
                    ostr &= logger.LineDelimmiter
                End If
            End If
            t_childorder = CType(GetNext, BaseOrderType)
        Loop
        Return ostr
    End Function


    ''' <summary>
    ''' Left empty, so the container itself writes no limit price; the legs write theirs through
    ''' their own setters.
    ''' </summary>
    Public Overrides Sub SetLimitPrice(ByVal price As Double)

    End Sub

    Public Overrides ReadOnly Property CancelledAmount() As ULong
        Get
            ' Size minus what the live leg filled: with size 1,000,000, a filled first leg and
            ' a second leg filled 250,000, the result is 750,000. With integer checks on, a
            ' fill above size throws OverflowException.
            Dim t_cam As ULong = Size
            If Leg1.OrdStatus = "2" Then
                t_cam -= Leg2.FilledSize
            Else
                t_cam -= Leg1.FilledSize
            End If
            Return t_cam

        End Get
    End Property

    Protected Overrides Sub SetContainerStatus()
        ' When the first leg is "D" and both legs report the same non-zero fill, both legs are
        ' set to "2" and the container's own status is left as it was; otherwise the container
        ' copies the second leg.
        If Leg1.OrdStatus = "D" Then
            ' A numeric comparison with Nothing is a comparison with zero.
            If Leg2.FilledSize = Leg1.FilledSize AndAlso Leg1.FilledSize <> Nothing Then
                Leg1.OrdStatus = "2"
                Leg2.OrdStatus = "2"
            Else
                OrdStatus = Leg2.OrdStatus
            End If

        ElseIf Leg1.OrdStatus = "5" Then
            OrdStatus = "5"
        ElseIf Leg1.OrdStatus = "2" AndAlso Leg2.OrdStatus = "2" Then
            OrdStatus = "2"
        ElseIf Leg1.OrdStatus = "0" AndAlso Leg2.OrdStatus = "0" Then
            OrdStatus = "0"
        ElseIf Leg1.WillNotFill Then
            OrdStatus = Leg1.OrdStatus
        ElseIf Leg2.WillNotFill Then
            OrdStatus = Leg2.OrdStatus
        ElseIf Leg1.OrdStatus = "A" OrElse Leg2.OrdStatus = "A" Then
            OrdStatus = "A"
        Else
            OrdStatus = "1"
        End If
    End Sub


End Class

''' <summary>
''' If-done-OCO container of type "Y": a first leg plus an OCO container as its second leg.
''' </summary>
Public Class QFIfDoneOCO
    Inherits QFBaseOrderType

    Public Sub New(ByVal leg1 As QFBaseOrderType, ByVal leg2 As QFOrderCancelOrder, ByVal executionSide As QuickFixEngineConstants.ExecutionSide, Optional ByVal expirationType As Char = Nothing, Optional ByVal expirationDate As Date = Nothing, Optional ByVal expirationSeconds As UInteger = 0)
        MyBase.New()

        _stopside = executionSide

        ' The ID comes from BaseOrderType.GetOriginalID applied to the first leg's client
        ' order ID, not from that ID directly.
        CreateOrder(BaseOrderType.GetOriginalID(leg1.ClientOrderId), leg1.CurrencyPair, leg1.DealtCurrency, leg1.Side, leg1.Size, "Y"c, expirationType, expirationDate, expirationSeconds)

        AddToLinkedOrders(leg1)
        AddToLinkedOrders(leg2)

    End Sub

    Public Overrides ReadOnly Property IsClosed() As Boolean
        Get
            ' Closed only once both the first leg and the whole OCO are closed.
            If Leg1.IsClosed = False OrElse Leg2.IsClosed = False Then
                'at the end, they are all dead with a cancel status
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property CancelledAmount() As ULong
        Get
            ' Size 1,000,000 filled 300,000 gives 700,000. When fills reach the full size and
            ' the OCO's ExecutedLeg is still 0, the whole 1,000,000 counts as cancelled.
            Dim t_c As ULong = Size - FilledSize
            If t_c = 0 AndAlso CType(Leg2, QFOrderCancelOrder).ExecutedLeg = 0 Then
                'we cancel the entire order because we never participated in the other leg
                t_c = Size
            End If
            Return t_c
        End Get
    End Property

    Protected Overrides Sub SetContainerStatus()
        If Leg1.OrdStatus = "D" Then
            ' Both OCO legs' fills are added and compared with the first leg's fill, so
            ' 600,000 plus 400,000 against a first leg filled 1,000,000 sets both legs to "2".
            If (Leg2.Leg1.FilledSize + Leg2.Leg2.FilledSize) = Leg1.FilledSize AndAlso Leg1.FilledSize <> Nothing Then
                Leg1.OrdStatus = "2"
                Leg2.OrdStatus = "2"
            Else
                OrdStatus = Leg2.OrdStatus
            End If
        ElseIf Leg1.OrdStatus = "5" Then
            OrdStatus = "5"
        ElseIf Leg1.OrdStatus = "2" AndAlso Leg2.OrdStatus = "2" Then
            OrdStatus = "2"
        ElseIf Leg1.OrdStatus = "0" AndAlso Leg2.OrdStatus = "0" Then
            OrdStatus = "0"
        ElseIf Leg1.WillNotFill Then
            OrdStatus = Leg1.OrdStatus
        ElseIf Leg2.WillNotFill Then
            OrdStatus = Leg2.OrdStatus
        ElseIf Leg1.OrdStatus = "A" OrElse Leg2.OrdStatus = "A" Then
            OrdStatus = "A"
        Else
            OrdStatus = "1"
        End If
    End Sub

    Public Overrides Function ToLoggableString(ByVal from As String) As String
        Dim t_childorder As BaseOrderType = CType(GetFirst, BaseOrderType)
        ' Same filter as QFIfDone: on a user cancel, closed children are dropped, and a
        ' cancelled first child lets only cancelled children through.
        Dim t_usercancelled As Boolean = from = My.Resources.usercancelled
        Dim t_status As String
        t_status = t_childorder.OrdStatus
        Dim ostr As String = String.Empty
        ' Unlike QFIfDone, the container's own line is logged first when the first child is
        ' not itself a container.
        If IsContainer(t_childorder) = False Then
            ostr = MyBase.ToLoggableString(from)
            ostr &= logger.LineDelimmiter
        End If

        t_childorder = CType(GetNext, BaseOrderType)

        Do While Not t_childorder Is Nothing
            If t_usercancelled = False OrElse Not t_childorder.IsClosed Then
                If t_status <> "4" OrElse t_childorder.OrdStatus = "4" Then
                    ostr &= t_childorder.ToLoggableString(from)
                    ostr &= logger.LineDelimmiter
                End If
            End If
            t_childorder = CType(GetNext, BaseOrderType)
        Loop


        Return ostr
    End Function


End Class

#End Region

''' <summary>
''' Cancel request for an existing order: header MsgType "F", OrderCancelRequest in FIX,
''' carrying the IDs, pair and side of the order passed in.
''' </summary>
Public Class QFOrderCancelRequest
    Inherits QFBaseOrderType
    Public Sub New(ByVal t_cxOrderId As String, ByVal t_clOrderId As String, ByRef o As QFBaseOrderType)
        ' Header
        Try
            ' There is no explicit MyBase.New, so the parameterless base constructor has
            ' already created the message read here.
            Dim header As QuickFix.Message.Header = QFMessage.getHeader()
            header.setField(New QuickFix.MsgType("F"))

            ' A Nothing dealt currency, zero size and Nothing type leave those fields unset on
            ' this request.
            CreateOrder(t_clOrderId, o.CurrencyPair, Nothing, o.Side, 0, Nothing)
            QFMessage.setField(New QuickFix.OrigClOrdID(t_clOrderId))

            _isOrderRequest = False
            Me.CXOrderID = t_cxOrderId

            ' Only the combined and stop types are copied across; for any other type,
            ' OrderType stays unset.
            Select Case o.OrderType
                Case "W"c
                    OrderType = "W"c
                Case "X"c
                    OrderType = "X"c
                Case "Y"c
                    OrderType = "Y"c
                Case "3"c
                    OrderType = "3"c
                Case "4"c
                    OrderType = "4"c
                Case "V"c
                    OrderType = "V"c
            End Select


        Catch ex As Exception
            ' Any failure logs a line and is then thrown on to the caller, so no partly filled
            ' request is returned.
            logger.AddLine(logger.MessageType.Error_, "Unable to make Cancel Request")
            Throw

        End Try

    End Sub


End Class

#End Region
