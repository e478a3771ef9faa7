Imports QuickFix
Imports Foundation
''' <summary>
''' Order state lives in two places: per-order fields such as side, prices and status, and shared
''' fields such as size, expiry, dealt currency and bank list, which the accessors read and write on
''' ParentOrder so that every leg of a linked order sees one value. Most setters store the value and
''' then call an empty Overridable hook (Set...), which subclasses override to push the change into
''' their own message or display.
''' </summary>
Public MustInherit Class BaseOrderType
    Inherits LinkedOrderType
#Region "Data Members"
    ''' <summary>
    ''' The base version always returns Nothing, so a caller gets a real copy only from a subclass
    ''' that overrides it.
    ''' </summary>
    Public Overridable Function Clone() As QFBaseOrderType 'used to copy status to parent/children
        Return Nothing
    End Function

    Protected _side As QuickFixEngineConstants.SideType
    Protected _cLOrderId As String
    Protected _secondaryClOrdID As String
    Protected _orderType As Char
    Protected _dealtCurrency As String

    Protected _VsCurrency As String
    Protected _allowPartialFills As Boolean
    Protected _bankList As ArrayList
    Protected _onBehalfOf As String
    Protected _Size As ULong
    Protected _submittedTime As DateTime
    Protected _whenToExpire As Char
    Protected _expirationTimeSpan As TimeSpan
    Protected _currencyPair As String
    Protected _dateToExpire As DateTime = New DateTime
    Protected _replacedDateToExpire As DateTime
    Protected _filledSize As ULong
    Protected _filledAmount As Double 'sum of all sizes*price
    Protected _ordStatus As String
    Protected _cXOrderID As String
    Protected _ordStatusString As String
    ''' <summary>
    ''' Keyed by user id. The "" key holds the latest fill for the order as a whole. Other keys hold
    ''' one fill per contra trader, added by AddFill when the execution message carries a
    ''' NoContraBrokers group.
    ''' </summary>
    Protected _currentFill As New Dictionary(Of String, Fill)
    Protected _replaced As Boolean
    Protected _StopPrice As Double
    Protected _stopType As stopT
    ''' <summary>
    ''' Starts at Utils.UNSET_VALUE rather than zero, as does _effectiveStopRate below; the replaced
    ''' stop rate also starts this way, while the other replaced values start at zero.
    ''' </summary>
    Protected _maxSlippage As Double = Utils.UNSET_VALUE
    Protected _effectiveStopRate As Double = Utils.UNSET_VALUE
    Protected _limitPrice As Double
    Protected _trailTriggerPrice As Double
    Protected _trailBy As Double
    Protected _message As Object
    Protected _stopside As QuickFixEngineConstants.ExecutionSide
    ''' <summary>
    ''' Gates the copying of CXOrderID and SubmittedTime from a container down to Leg1 and Leg2;
    ''' while it is False, only the container itself is updated.
    ''' </summary>
    Protected _isOrderRequest As Boolean = True

    ''' <summary>
    ''' The _replaced... fields hold the values sent in a cancel/replace request. GetRateSize
    ''' reports them instead of the live values when told the replace was rejected.
    ''' </summary>
    Protected _replacedSize As ULong
    Protected _replacedLimitPrice As Double
    Protected _replacedMaxSlippage As Double
    Protected _replacedTrailBy As Double
    Protected _replacedStopPrice As Double
    Protected _allocations As String
    Protected _replacedEffectiveStopRate As Double = Utils.UNSET_VALUE
    Protected _notes As Object
    Protected _trader As String
    Protected _callingLinkNumber As Integer
    Protected _DiscretionaryOffsetRate As Double
    Private _warned As Boolean
    Protected Const PARTIAL_CANCEL As String = "0" 'partial cancel
    Protected Const COMPLETE_CANCEL As String = "1" ' complete cancel

    Private _invertPrices As Boolean
    Public Property InvertPrices() As Boolean
        Get
            Return _invertPrices
        End Get
        Set(ByVal value As Boolean)
            _invertPrices = value
        End Set
    End Property
    Private _benchmarkPrice As Double
    ''' <summary>
    ''' The setter stores the price first and then calls SetBenchMarkPrice, so an override can read
    ''' either the argument or the stored field.
    ''' </summary>
    Public Property BenchmarkPrice As Double
        Get
            Return Me._benchmarkPrice
        End Get
        Set(ByVal value As Double)
            Me._benchmarkPrice = value
            Me.SetBenchMarkPrice(value)
        End Set
    End Property
    Public Overridable Sub SetBenchMarkPrice(ByVal value As Double)
    End Sub

    Protected _openOrder As Boolean = False

    ''' <summary>
    ''' IsGTS and IsGFM compare against these two codes, and GetExpirationString counts the
    ''' remaining time in seconds for X and in milliseconds for Y.
    ''' </summary>
    Public Const QF_EXP_GoodForSeconds As Char = "X"c
    Public Const QF_EXP_GoodForMilliseconds As Char = "Y"c
    Public Const GTD_EXPIRETIME As String = "17:00 (ET)"

    Public Shared MarketOrder As Char = "C"c
    Public Shared LimitOrder As Char = "F"c
    Public Shared StopLimitOrder As Char = "4"c
    Public Shared StopOrder As Char = "3"c
    Public Const MARKET_ORDER_TYPE As Char = QF_OrderType_Market
    Public Const LIMIT_ORDER_TYPE As Char = QF_OrderType_Limit
    Public Const LIMIT_WITH_DISCRETION As Char = QF_OrderType_LimitWithDiscretion
    Public Const STOP_ORDER_TYPE As Char = QF_OrderType_Stop
    Public Const STOPLimit As Char = QF_OrderType_StopLimit
    Public Const TRAILING_ORDER_TYPE As Char = QF_OrderType_TrailingStop
    Public Const ICEBERG_ORDER As Char = QF_IcebergSlice
    Public Const OCO_ORDER_TYPE As Char = QF_ContainerType_OCO
    Public Const IF_DONE As Char = QF_ContainerType_IFD
    Public Const OTO_ORDER_TYPE As Char = QF_ContainerType_IFD_OCO
    ''' <summary>
    ''' These strings serve as both the acronym and, for GTC and IOC, the full text that
    ''' GetExpirationString returns.
    ''' </summary>
    Public Shared GTC As String = "GTC"
    Public Shared GTD As String = "GTD"
    Public Shared DAY As String = "DAY"
    Public Shared GTS As String = "GTS"
    Public Shared GFM As String = "GFM"
    Public Shared IOC As String = "IOC"

    Protected _rejectedAccount As String
    Public Property RejectedAccount() As String
        Get
            Return _rejectedAccount
        End Get
        Set(ByVal Value As String)
            _rejectedAccount = Value
        End Set
    End Property

    Private _TransactTime As DateTime
    Public Property TransactTime() As DateTime
        Get
            Return Me._TransactTime
        End Get
        Set(ByVal value As DateTime)
            Me._TransactTime = value
        End Set
    End Property

    Private _minimumFillSize As ULong
    Public Property MinimumFillSize As ULong
        Get
            Return Me._minimumFillSize
        End Get
        Set(ByVal value As ULong)
            Me._minimumFillSize = value
        End Set
    End Property

#End Region

#Region "Accessors"

#Region "ParentAndChildren"
    Public ReadOnly Property ParentOrder() As BaseOrderType
        Get
            Return _parentOrder
        End Get
    End Property
    ''' <summary>
    ''' Leg1 and Leg2 are the linked orders at positions 1 and 2. Container code such as the
    ''' CXOrderID and SubmittedTime setters dereferences both, so a container needs two legs before
    ''' those setters run.
    ''' </summary>
    Public ReadOnly Property Leg1() As BaseOrderType
        Get
            Return Me(1)
        End Get
    End Property
    Public ReadOnly Property Leg2() As BaseOrderType
        Get
            Return Me(2)
        End Get
    End Property
    ''' <summary>
    ''' True for every QFIfDoneOCO, and for a QFIfDone whose second leg is a QFStopLimit or
    ''' QFStopLoss. Because And does not short-circuit, isStopOrder(Leg2) is evaluated even when
    ''' this order is not a QFIfDone.
    ''' </summary>
    Public Function HasStopLossProtection() As Boolean
        If ((TypeOf Me Is QFIfDone) And isStopOrder(Leg2)) OrElse
            (TypeOf Me Is QFIfDoneOCO) Then
            Return True
        End If
        Return False
    End Function
    Public Function HasTakeProfitProtection() As Boolean
        ' And binds tighter than Or, so this reads (QFIfDone And Not HasStopLossProtection) Or
        ' QFIfDoneOCO. An if-done whose second leg is not a stop counts as take-profit, and an
        ' IFD-OCO counts as both take-profit and stop-loss.
        If (TypeOf Me Is QFIfDone) And Not HasStopLossProtection() Or
            (TypeOf Me Is QFIfDoneOCO) Then
            Return True
        End If
        Return False
    End Function
    Public ReadOnly Property HasChildren() As Boolean
        Get
            If _LinkedOrders.Count = 0 Then
                Return False
            End If
            Return True
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Computed from the shared Size, not ReplacedSize. For example, Size 1,000,000 and FilledSize
    ''' 250,000 give 750,000. It needs FilledSize not above Size, because ULong subtraction below
    ''' zero raises an OverflowException.
    ''' </summary>
    Public Overridable ReadOnly Property CancelledAmount As ULong
        Get
            Return Size - FilledSize
        End Get
    End Property


    Public Overridable ReadOnly Property IsOpen() As Boolean
        Get
            ' The open codes are A, 0, 1, 5 and D. OrdStatusString shows these as pending new,
            ' new, partial fill, replaced and, for D, the expired text.
            If OrdStatus = "A" Or OrdStatus = "0" OrElse OrdStatus = "1" OrElse OrdStatus = "5" OrElse OrdStatus = "D" Then
                Return True
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' NotFilled Or Cancelled orExpired
    ''' </summary>
    Public Overridable ReadOnly Property WillNotFill() As Boolean
        Get
            ' These are 8 (rejected), C (expired) and 4 (cancelled). Codes 3, 6, 7, 9, B, Y and Z
            ' are neither in IsOpen nor in IsClosed.
            If OrdStatus = "8" Or OrdStatus = "C" Or OrdStatus = "4" Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Filled or willnotfill
    ''' </summary>
    Public Overridable ReadOnly Property IsClosed() As Boolean
        Get
            ' Closed means filled (2) or one of the WillNotFill codes. Subclasses may override
            ' either property, so this result follows any override of WillNotFill.
            If WillNotFill() Or OrdStatus = "2" Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Property Notes() As Object
        Get
            Return _notes
        End Get
        Set(ByVal Value As Object)
            _notes = Value
        End Set
    End Property

    Public Property trader() As String
        Get
            Return _trader
        End Get
        Set(ByVal Value As String)
            _trader = Value
        End Set
    End Property

    Public Property VsCurrency() As String
        Get
            Return _VsCurrency
        End Get
        Set(ByVal Value As String)
            _VsCurrency = Value
        End Set
    End Property

    ''' <summary>
    ''' Both this setter and LimitPrice feed the same SetLimitPrice hook. The hook receives only the
    ''' price, so an override cannot tell an original price from a replacement.
    ''' </summary>
    Public Property ReplaceLimitPrice() As Double
        Get
            Return _replacedLimitPrice
        End Get
        Set(ByVal Value As Double)
            _replacedLimitPrice = Value
            SetLimitPrice(_replacedLimitPrice)
        End Set
    End Property

    Public Property LimitPrice() As Double
        Get
            Return _limitPrice
        End Get
        Set(ByVal Value As Double)
            _limitPrice = Value
            SetLimitPrice(Value)
        End Set
    End Property

    Public Property DiscretionaryOffsetRate() As Double
        Get
            Return _DiscretionaryOffsetRate
        End Get
        Set(ByVal value As Double)
            _DiscretionaryOffsetRate = value
            SetDiscretionaryOffsetRate(value)
        End Set
    End Property

    Public Property MaxSlippage() As Double
        Get
            Return _maxSlippage
        End Get
        Set(ByVal Value As Double)
            _maxSlippage = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the replaced setter calls the SetMaxSlippage hook; setting MaxSlippage directly just
    ''' stores the field. The same holds for EffectiveStopRate and TrailBy against their replaced
    ''' counterparts.
    ''' </summary>
    Public Property ReplacedMaxSlippage() As Double
        Get
            Return _replacedMaxSlippage
        End Get
        Set(ByVal Value As Double)
            _replacedMaxSlippage = Value
            SetMaxSlippage()
        End Set
    End Property

    Public Property EffectiveStopRate() As Double
        Get
            Return _effectiveStopRate
        End Get
        Set(ByVal Value As Double)
            _effectiveStopRate = Value
        End Set
    End Property

    Public Property ReplacedEffectiveStopRate() As Double
        Get
            Return _replacedEffectiveStopRate
        End Get
        Set(ByVal Value As Double)
            _replacedEffectiveStopRate = Value
            SetEffectiveStopRate()
        End Set
    End Property

    Public Property ReplacedTrailBy() As Double
        Get
            Return _replacedTrailBy
        End Get
        Set(ByVal Value As Double)
            _replacedTrailBy = Value
            SetTrailBy()
        End Set
    End Property

    Public Property TrailTriggerPrice() As Double
        Get
            Return _trailTriggerPrice
        End Get
        Set(ByVal Value As Double)
            _trailTriggerPrice = Value
        End Set
    End Property


    Public Property TrailBy() As Double
        Get
            Return _trailBy
        End Get
        Set(ByVal Value As Double)
            _trailBy = Value
        End Set
    End Property

    Public Property ReplacedStopPrice() As Double
        Get
            Return _replacedStopPrice
        End Get
        Set(ByVal Value As Double)
            _replacedStopPrice = Value
            SetStopPrice(_replacedStopPrice)
        End Set
    End Property

    ''' <summary>
    ''' The original and the replaced stop price both go through SetStopPrice, like the limit price
    ''' pairs above.
    ''' </summary>
    Public Property StopPrice() As Double
        Get
            Return _StopPrice
        End Get
        Set(ByVal Value As Double)
            _StopPrice = Value
            SetStopPrice(Value)
        End Set
    End Property

    Public ReadOnly Property StopSide() As QuickFixEngineConstants.ExecutionSide
        Get
            Return _stopside
        End Get
    End Property

    Public Property Message() As Object
        Get
            Return _message
        End Get
        Set(ByVal Value As Object)
            _message = Value
        End Set
    End Property

    ''' <summary>
    ''' Always "SP", whatever the order or its dates.
    ''' </summary>
    Public ReadOnly Property Tenor() As String
        Get
            Return "SP"
        End Get
    End Property

    Public Property CXOrderID() As String
        Get
            Return _cXOrderID
        End Get
        Set(ByVal Value As String)
            _cXOrderID = Value
            ' A container that is still an order request copies the new id into both legs through
            ' their own setters before its own SetCXOrderID hook runs.
            If IsContainer(Me) AndAlso _isOrderRequest Then
                Leg1.CXOrderID = CXOrderID
                Leg2.CXOrderID = CXOrderID
            End If
            SetCXOrderID()
        End Set
    End Property
    Public Overridable Sub SetCXOrderID()

    End Sub

    Public Property OrdStatus() As String
        Get
            Return _ordStatus
        End Get
        Set(ByVal Value As String)
            ' Order matters here: the field is stored, then this order's SetOrdStatus hook runs,
            ' then the Parent (when it is a different object) recomputes its container status from
            ' the legs' updated values.
            _ordStatus = Value
            SetOrdStatus()
            If Parent IsNot Me Then
                CType(Parent, BaseOrderType).SetContainerStatus()
            End If
        End Set
    End Property

    Protected Overridable Sub SetContainerStatus()

    End Sub

    Public Overridable Sub SetOrdStatus()

    End Sub

    Public Property FilledSize() As ULong
        Get
            Return _filledSize
        End Get
        Set(ByVal Value As ULong)
            _filledSize = Value
        End Set
    End Property

    Public ReadOnly Property FilledAmount() As Double
        Get
            Return _filledAmount
        End Get
    End Property

    ''' <summary>
    ''' Built from ParentOrder's stored id, not this order's own field, so setting the id on a leg
    ''' does not change what the leg returns.
    ''' </summary>
    Public Property ClientOrderId() As String
        Get
            Dim UniqueId As String = ""
            ' A nonzero _myLinkNumber converts to True. The suffix is "L" plus this order's link
            ' number plus Parent's link number. For example, a parent id "ABC" with parent link 0
            ' and a leg with link 2 gives "ABCL2".
            If _myLinkNumber Then
                Dim LinkNumber As Integer = _myLinkNumber + Parent._myLinkNumber
                UniqueId = "L" & LinkNumber
            End If
            Return Me.ParentOrder._cLOrderId & UniqueId
        End Get
        Set(ByVal Value As String)
            _cLOrderId = Value
            SetClientOrderID()
        End Set
    End Property
    Public Overridable Sub SetClientOrderID()
    End Sub

    ''' <summary>
    ''' The extra argument only decides whether the SetSecondaryClOrdID hook runs; the value is
    ''' stored either way.
    ''' </summary>
    Public Property SecondaryClOrdID(Optional ByVal ishedgemmodecloseorprotect As Boolean = False) As String
        Get
            Return _secondaryClOrdID
        End Get
        Set(ByVal Value As String)
            _secondaryClOrdID = Value
            If ishedgemmodecloseorprotect Then
                SetSecondaryClOrdID()
            End If
        End Set
    End Property
    Public Overridable Sub SetSecondaryClOrdID()
    End Sub

    Public Property OrderType() As Char
        Get
            Return _orderType
        End Get
        Set(ByVal Value As Char)
            _orderType = Value
            SetOrderType()
        End Set

    End Property
    Public Overridable Sub SetOrderType()

    End Sub

    ''' <summary>
    ''' DealtCurrency, AllowPartialFills, WhenToExpire, ExpirationTimeSpan, SubmittedTime, Size,
    ''' OnBehalfOf, DateToExpire and BankList all read and write ParentOrder's fields, so a change
    ''' through any leg shows on every leg of the same parent.
    ''' </summary>
    Public Property DealtCurrency() As String
        Get
            Return ParentOrder._dealtCurrency
        End Get
        Set(ByVal Value As String)
            ParentOrder._dealtCurrency = Value
            SetDealtCurrency()
        End Set
    End Property

    Public Property AllowPartialFills() As Boolean
        Get
            Return ParentOrder._allowPartialFills
        End Get
        Set(ByVal Value As Boolean)
            ParentOrder._allowPartialFills = Value
            SetAllowPartialFills()
        End Set
    End Property

    Public Property WhenToExpire() As Char
        Get
            Return ParentOrder._whenToExpire
        End Get

        Set(ByVal Value As Char)
            ParentOrder._whenToExpire = Value
            SetWhenToExpire()
        End Set
    End Property

    Public Property ExpirationTimeSpan() As TimeSpan
        Get
            Return ParentOrder._expirationTimeSpan
        End Get
        Set(ByVal Value As TimeSpan)
            ' The hook runs after the new span is stored, so an override reading
            ' ExpirationTimeSpan here sees the new value.
            ParentOrder._expirationTimeSpan = Value
            SetSecondsToExpire()
        End Set
    End Property

    Public Property SubmittedTime() As DateTime
        Get
            Return ParentOrder._submittedTime
        End Get
        Set(ByVal Value As DateTime)
            ParentOrder._submittedTime = Value

            ' The legs' fields are written directly, so their SetsubmittedTime hooks do not run;
            ' only the container's hook runs below.
            If IsContainer(Me) AndAlso _isOrderRequest Then
                Leg1._submittedTime = Value
                Leg2._submittedTime = Value
            End If

            SetsubmittedTime()
        End Set
    End Property

    Public Property Replaced() As Boolean
        Get
            Return _replaced
        End Get
        Set(ByVal Value As Boolean)
            _replaced = Value
        End Set
    End Property

    Public Property Size() As ULong
        Get
            Return ParentOrder._Size
        End Get
        Set(ByVal Value As ULong)
            ParentOrder._Size = Value
            SetSize(Value)
        End Set
    End Property
    ''' <summary>
    ''' This setter and Size both call SetSize with the new value. ReplacedSize, however, is stored
    ''' per order, while Size goes to ParentOrder.
    ''' </summary>
    Public Property ReplacedSize() As ULong
        Get
            Return _replacedSize
        End Get
        Set(ByVal Value As ULong)
            _replacedSize = Value
            SetSize(Value)
        End Set
    End Property
    Public Property OnBehalfOf() As String
        Get
            Return ParentOrder._onBehalfOf
        End Get
        Set(ByVal Value As String)
            ParentOrder._onBehalfOf = Value
            SetOnBehalfOf()
        End Set
    End Property

    Public Property ReplacedDateToExpire() As DateTime
        Get
            Return _replacedDateToExpire
        End Get
        Set(ByVal Value As DateTime)
            _replacedDateToExpire = Value
            SetDateToExpire()
        End Set
    End Property

    ''' <summary>
    ''' Unlike ReplacedDateToExpire, this setter runs no hook.
    ''' </summary>
    Public Property DateToExpire() As DateTime
        Get
            Return ParentOrder._dateToExpire
        End Get
        Set(ByVal Value As DateTime)
            ParentOrder._dateToExpire = Value
        End Set
    End Property

    Public Property BankList() As ArrayList
        Get
            Return ParentOrder._bankList
        End Get
        Set(ByVal Value As ArrayList)
            ParentOrder._bankList = Value
            SetBankList()
        End Set
    End Property

    Public Property Side() As QuickFixEngineConstants.SideType
        Get
            Return _side
        End Get
        Set(ByVal Value As QuickFixEngineConstants.SideType)
            _side = Value
            SetSide()
        End Set
    End Property

    Public Property Allocations() As String
        Get
            Return _allocations
        End Get
        Set(ByVal Value As String)
            _allocations = Value
            SetAllocations()
        End Set
    End Property

    Public ReadOnly Property SideAsString() As String
        Get
            If _side = QuickFixEngineConstants.SideType.Buy Then
                Return "Buy"
            End If
            Return "Sell"
        End Get
    End Property

    Public Property CurrentFill(Optional ByVal userid As String = "") As Fill
        Get
            Dim result As Fill = Nothing
            ' A user id with no entry yields Nothing rather than an exception. The default ""
            ' returns the latest whole-order fill.
            _currentFill.TryGetValue(userid, result)
            Return result
        End Get
        Set(ByVal value As Fill)
            ' A linked leg also records the fill as its ParentOrder's latest fill, through the
            ' parent's own setter, so the parent's SetCurrentFill hook runs too.
            If _myLinkNumber > 0 Then
                ParentOrder.CurrentFill("") = value
            End If
            _currentFill(userid) = value
            SetCurrentFill()
        End Set
    End Property


    Public ReadOnly Property OrderTypeText() As String
        Get
            Dim orderTypeString As String = OrderTypeAsString()
            Dim containerTag = String.Empty

            ' The "IFD " prefix goes only on the first leg of an IFD or IFD-OCO container, and
            ' "OCO " on any leg of a plain OCO. A container or a standalone order gets no prefix.
            If IsIfDone() Then
                containerTag = "IFD "
            ElseIf IsOCO() Then
                containerTag = "OCO "
            End If
            Return containerTag & orderTypeString
        End Get
    End Property


#Region "Statuses"
    Public Property OrdStatusString() As String
        Get
            ' Each read recomputes the text from _ordStatus and caches it in _ordStatusString. Two
            ' cases keep text set through the setter instead: rejected (8) never overwrites it, so
            ' a stored reason is shown as is.
            Select Case _ordStatus
                Case "0"
                    _ordStatusString = My.Resources.statusnew
                Case "1"
                    _ordStatusString = My.Resources.partialfill
                Case "2"
                    _ordStatusString = My.Resources.filled
                Case "3"
                    _ordStatusString = My.Resources.doneforday
                ' For cancelled, the stored text is returned unchanged unless it is empty or
                ' mentions "N/A" or "user cancel", in which case the generic cancelled text is
                ' returned. If no text was ever set, Nothing is returned.
                Case "4"
                    'Cancelled
                    If _ordStatusString IsNot Nothing Then
                        If _ordStatusString = String.Empty _
                                Or _ordStatusString.Contains("N/A") Or _ordStatusString.Contains("user cancel") Then
                            Return My.Resources.cancelled
                        End If

                    End If
                Case "5"
                    _ordStatusString = My.Resources.replaced
                Case "6"
                    _ordStatusString = My.Resources.pendingcancel
                Case "7"
                    _ordStatusString = My.Resources.stopped
                Case "8"
                    'Rejected
                Case "9"
                    _ordStatusString = My.Resources.suspended
                Case "A"
                    _ordStatusString = My.Resources.pendingnew
                Case "B"
                    _ordStatusString = My.Resources.calculated
                Case "C"
                    _ordStatusString = My.Resources.expired
                Case "D"
                    _ordStatusString = My.Resources.expired
                Case "Y"
                    _ordStatusString = My.Resources.replacerejected
                Case "Z"
                    _ordStatusString = My.Resources.cancelrejected
                Case Else
                    ' An unknown code is shown as the raw code itself; for example, status "E"
                    ' displays as "E".
                    _ordStatusString = Me._ordStatus
            End Select
            Return _ordStatusString
        End Get
        Set(ByVal Value As String)
            _ordStatusString = Value
        End Set
    End Property

#End Region


    Public Property CurrencyPair() As String
        Get
            Return _currencyPair
        End Get
        Set(ByVal Value As String)
            _currencyPair = Value
            SetCurrency()
        End Set
    End Property

    Public Property OpenOrder As Boolean
        Get
            Return _openOrder
        End Get
        Set(ByVal value As Boolean)
            _openOrder = value
        End Set
    End Property

#End Region

#Region "Supporting Functionality"

    ''' <summary>
    ''' Produces one delimited log line: client order id, CX id, exec id, type tag, pair, side, size
    ''' with allocations, rate, status text, expiration and the caller's from tag, in that order.
    ''' </summary>
    Public Overridable Function ToLoggableString(from As String) As String

        Dim _ueSize As String = ""
        Dim _localSize As String = ""
        Dim fillSize As String = ""
        Dim err As QuickFixException.ErrorTypeList = QuickFixException.ErrorTypeList.NoError

        ' A replaced order is reported as a rejected replace, so GetRateSize shows the replaced
        ' price and size rather than the live ones.
        If Me.Replaced Then
            err = QuickFixException.ErrorTypeList.OrderCancelReplaceRequestRejected
        End If
        ' _ueSize receives the rate (the first ByRef argument), _localSize receives the order
        ' amount and fillSize receives the fill amount.
        GetRateSize(_ueSize, _localSize, fillSize, err)

        Try
            Dim parsedSize As Double = 0
            ' A rate that does not parse, such as an empty string, makes CDbl throw; the exception
            ' is logged and the text is left as it was. A parsed negative rate is shown as "-".
            If _ueSize <> "-" Then
                parsedSize = CDbl(_ueSize)
            End If
            If parsedSize < 0 Then
                _ueSize = "-"
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.Exce01, "Exception in BaseOrderType/ToLoggableString: " & ex.Message & ControlChars.NewLine & ex.StackTrace)
        End Try


        Dim OrderStatus As String
        ' A parent's exec id comes from its fill map under Leg1's client order id. The line needs
        ' an entry under that key, since a missing one yields Nothing before .ExecId is read.
        If HasChildren Then
            Dim leg As BaseOrderType = Me
            Dim childLeg = leg.Leg1
            OrderStatus = ParentOrder.CurrentFill(childLeg.ClientOrderId).ExecId
        Else
            Dim execid = ""
            If CurrentFill() IsNot Nothing AndAlso CurrentFill.ExecId IsNot Nothing Then
                execid = CurrentFill.ExecId()
            End If
            OrderStatus = execid
        End If
        Dim containerTag As String
        If ParentOrder IsNot Nothing AndAlso Not HasChildren AndAlso IsContainer(ParentOrder) Then

            ' A leg inside a container is tagged with the container's type text plus its own type.
            ' The one exception is an IFD container whose _currentLink is 2, where only the leg's
            ' own type is shown.
            If ParentOrder.OrderType <> QF_ContainerType_IFD Or ParentOrder._currentLink <> 2 Then
                containerTag = String.Format("{0} {1}", ParentOrder.OrderTypeText, OrderTypeAsString())
            Else
                containerTag = OrderTypeAsString()
            End If
        Else
            containerTag = OrderTypeAsString()
        End If

        Dim sizestring = _localSize

        ' When GetRateSize found a fill that counts, the fill size replaces the order size in the
        ' line.
        If fillSize <> "N/A" Then
            sizestring = fillSize
        End If

        Dim Allocation As String
        ' With allocations, the field reads size=allocations, for example "1,000,000=" followed by
        ' the allocation text.
        If String.IsNullOrEmpty(Me._allocations) Then
            Allocation = sizestring
        Else
            Allocation = sizestring & "=" & Me.Allocations
        End If

        Dim str As String = Me.ClientOrderId & logger.FieldDelimmiter & CXOrderID & logger.FieldDelimmiter &
            OrderStatus & logger.FieldDelimmiter &
            containerTag & logger.FieldDelimmiter &
            Me.CurrencyPair & logger.FieldDelimmiter &
            Me.Side.ToString & logger.FieldDelimmiter & Allocation & logger.FieldDelimmiter & _ueSize &
            logger.FieldDelimmiter & Me.OrdStatusString & logger.FieldDelimmiter & Me.GetExpirationString(Me).fullExpiration
        str = str & logger.FieldDelimmiter & from
        Return str
    End Function

    ''' <summary>
    ''' An ExpiryType with no Case here falls through and returns the default Char (code 0).
    ''' </summary>
    Public Shared Function GetExpiration(ByVal exp As ExpiryType) As Char
        Select Case exp
            Case ExpiryType.GoodTillCancel : Return QF_TIF_GoodTillCancel
            Case ExpiryType.GoodForSeconds : Return QF_EXP_GoodForSeconds
            Case ExpiryType.GoodForMilliseconds : Return QF_EXP_GoodForMilliseconds
            Case ExpiryType.ImmediateOrCancel : Return QF_TIF_ImmediateOrCancel
            Case ExpiryType.GoodTillDate : Return QF_TIF_GoodTillDate
            Case ExpiryType.GoodTillDay : Return QF_TIF_Day
        End Select
    End Function

    ''' <summary>
    ''' An unknown WhenToExpire code leaves both fields of the returned ExpireStringType unset. The
    ''' order argument is ByRef but is never reassigned.
    ''' </summary>
    Public Shared Function GetExpirationString(ByRef order As BaseOrderType, Optional showOriginalExpiration As Boolean = False) As ExpireStringType
        Dim expirationString As New ExpireStringType()
        If order.WhenToExpire = QF_TIF_GoodTillDate Then
            Dim dt = order.DateToExpire
            ' The GTD text is the expiry date, then the value from Utils.FivePMInGMT for that
            ' currency pair and weekday, then ":00 (GMT)". DAY uses the same time with the word
            ' DAY in place of the date.
            expirationString.fullExpiration = dt.Date & " " &
                        Utils.FivePMInGMT(order.CurrencyPair, order.DateToExpire.DayOfWeek) & ":00 (GMT)"
            expirationString.acronym = GTD

        ElseIf order.WhenToExpire = QF_TIF_Day Then
            expirationString.fullExpiration = DAY & " " & Utils.FivePMInGMT(order.CurrencyPair, order.DateToExpire.DayOfWeek) & ":00 (GMT)"
            expirationString.acronym = DAY

        ElseIf IsGTS(order.WhenToExpire) OrElse IsGFM(order.WhenToExpire) Then
            ' Remaining time is the expiration span minus the time since submission on the server
            ' clock. For example, a 30-second span submitted 12 seconds ago shows 18. A span
            ' already passed is clamped to 0.
            Dim expiredDuration As TimeSpan = QuickFixEngine.ServerTime - order.SubmittedTime
            Dim leftDuration As TimeSpan
            If showOriginalExpiration Then
                leftDuration = order.ExpirationTimeSpan
            Else
                leftDuration = order.ExpirationTimeSpan - expiredDuration
            End If
            If leftDuration.TotalMilliseconds < 0 Then
                leftDuration = TimeSpan.Zero
            End If
            Dim timeValue As Double
            If IsGTS(order.WhenToExpire) Then
                timeValue = leftDuration.TotalSeconds
            Else
                timeValue = leftDuration.TotalMilliseconds
            End If
            ' Both seconds and milliseconds expiries get the GTS acronym; only the number and the
            ' unit text differ.
            expirationString.fullExpiration = timeValue.ToString & " " & GetFormattedTimeUnitSuffix(order.WhenToExpire)
            expirationString.acronym = GTS
        ElseIf order.WhenToExpire = QF_TIF_GoodTillCancel Then
            expirationString.fullExpiration = GTC
            expirationString.acronym = GTC
        ElseIf order.WhenToExpire = QF_TIF_ImmediateOrCancel Then
            expirationString.fullExpiration = IOC
            expirationString.acronym = IOC
        End If
        Return expirationString
    End Function

    ''' <summary>
    ''' Gets the formatted time unit suffix of milliseconds for GFM
    ''' or seconds asd X seconds for GTS. 
    ''' The localized string can be either " seconds" or " seconds"
    ''' </summary>
    ''' <param name="fixTimeInForceCode">
    ''' The Fix Time In Force code
    ''' </param>
    Private Shared Function GetFormattedTimeUnitSuffix(ByVal fixTimeInForceCode As Char) As String
        ' Only X and Y have a unit; any other code throws. GetExpirationString calls this only
        ' after IsGTS or IsGFM has passed, so it never hits the throw.
        If IsGFM(fixTimeInForceCode) Then Return My.Resources.milliseconds
        If IsGTS(fixTimeInForceCode) Then Return " " & My.Resources.seconds
        Throw New ArgumentException("TimeInForce = " & fixTimeInForceCode & " does not have a time unit suffix")
    End Function

    Public Shared Function IsGTS(ByVal fixTimeInForceCode As Char) As Boolean
        Return fixTimeInForceCode = QF_EXP_GoodForSeconds
    End Function

    Public Shared Function IsGFM(ByVal fixTimeInForceCode As Char) As Boolean
        Return fixTimeInForceCode = QF_EXP_GoodForMilliseconds
    End Function

    Public Shared Function truncateMsToSeconds(ByVal ms As Double) As Integer
        ' The Double to Integer conversion rounds to the nearest whole number, with halves going
        ' to even. So 1400 ms gives 1, 1500 ms gives 2 and 2500 ms gives 2.
        Return TimeSpan.FromMilliseconds(ms).TotalSeconds
    End Function

    Public Sub GetRateSize(ByRef rate As String, ByRef amt As String, ByRef fillamt As String, Optional ByVal err As QuickFixException.ErrorTypeList = QuickFixException.ErrorTypeList.NoError)
        ' "N/A" is the marker ToLoggableString checks for, to decide whether a fill size replaces
        ' the order size.
        fillamt = "N/A"
        If CurrentFill IsNot Nothing Then
            ' An expired or cancelled order keeps "N/A" for the fill amount even when it has a
            ' fill, but its rate still comes from the fill price.
            If Not OrdStatus = "C" AndAlso Not OrdStatus = "4" Then
                fillamt = Format(CurrentFill.Size, "#,###,###,###")
            End If
            rate = CurrentFill.Price.ToString()
        Else
            Select Case Me.OrderType
                ' Stop and stop-limit orders report their stop price, and the replaced stop price
                ' when a replace was rejected. Market orders and type "W" have no rate and show
                ' "-". Every other type reports its limit price.
                Case Utilities.QF_OrderType_Stop
                    If err = QuickFixException.ErrorTypeList.OrderCancelReplaceRequestRejected Then
                        rate = Me.ReplacedStopPrice.ToString
                    Else
                        rate = Me.StopPrice.ToString
                    End If
                Case Utilities.QF_OrderType_StopLimit
                    If err = QuickFixException.ErrorTypeList.OrderCancelReplaceRequestRejected Then
                        rate = Me.ReplacedStopPrice.ToString
                    Else
                        rate = Me.StopPrice.ToString
                    End If
                Case Utilities.QF_OrderType_Market
                    rate = "-"
                Case "W"c
                    rate = "-"
                Case Else
                    If err = QuickFixException.ErrorTypeList.OrderCancelReplaceRequestRejected Then
                        rate = Me.ReplaceLimitPrice.ToString
                    Else
                        rate = Me.LimitPrice.ToString
                    End If
            End Select
        End If

        If err = QuickFixException.ErrorTypeList.OrderCancelReplaceRequestRejected Then
            ' The "#,###,###,###" format turns 1500000 into "1,500,000", and a zero amount into an
            ' empty string, because the pattern has no 0 placeholder.
            amt = Format(Me.ReplacedSize, "#,###,###,###")

        ElseIf OrdStatus = "C" OrElse OrdStatus = "4" Then
            ' An expired or cancelled order reports the unfilled remainder (Size minus FilledSize)
            ' rather than its full size.
            amt = Format(Me.CancelledAmount, "#,###,###,###")
        Else
            amt = Format(Me.Size, "#,###,###,###")
        End If

    End Sub


    Public Shared Function Seconds() As String
        Return My.Resources.seconds
    End Function


    Public Sub AddFill(ByVal execId As String, ByVal price As Double, ByVal size As ULong, ByVal valueDate As DateTime, ByVal t_time As DateTime, ByVal sd As QuickFixEngineConstants.SideType, ByVal counterParty As String, ByRef message As Message, Optional ByVal isCumalative As Boolean = False, Optional ByVal isStatusReport As Boolean = False)
        Dim addSize As ULong = size
        ' For a cumulative report, size is the total filled so far, and this fill's own size is
        ' the difference. For example, 300,000 already filled and a cumulative 500,000 give a
        ' 200,000 fill. A cumulative size below _filledSize overflows the ULong subtraction.
        If isCumalative Then
            addSize = size - _filledSize
        End If
        Dim newFill As New Fill(execId, price, addSize, valueDate, t_time, sd, execId)

        If isCumalative Then
            _filledSize = size
        Else
            _filledSize = _filledSize + size
        End If
        ' The running notional grows by price times this fill's own size, which keeps Vwap correct
        ' in both reporting modes.
        _filledAmount += price * addSize
        ' The whole-order fill is written straight into the dictionary, so this order's
        ' SetCurrentFill hook does not run. The parent, in contrast, is updated through its
        ' setter.
        _currentFill("") = newFill
        If _myLinkNumber > 0 Then
            ParentOrder.CurrentFill("") = newFill
            ' The parent's filled size is overwritten with this leg's total, not added to it.
            ParentOrder._filledSize = _filledSize
        End If
        newFill.IsStatusReport = isStatusReport

        newFill.CounterParty = counterParty
        ' Each contra-broker group becomes its own fill keyed by ContraTrader, with ContraTradeQty
        ' as its size. These per-trader fills do not change _filledSize or _filledAmount. A second
        ' group from the same trader replaces the first.
        If message.isSetField(NoContraBrokers.FIELD) Then
            Dim no As New NoContraBrokers
            message.getField(no)
            Dim pref1 As New Group(NoContraBrokers.FIELD, 1)

            For i = 1 To no.getValue()
                message.getGroup(i, pref1)
                ' The group's quantity is read as a Double and converted to ULong. The same Group
                ' object is refilled on every pass, indexed from 1 as QuickFIX groups are.
                Dim contraQty As ULong = pref1.getDouble(ContraTradeQty.FIELD)
                Dim legRefId As String = pref1.getString(ContraLegRefID.FIELD)
                Dim fillTemp = New Fill(legRefId, price, contraQty, valueDate, t_time, sd, execId)
                fillTemp.IsStatusReport = isStatusReport
                fillTemp.CounterParty = counterParty
                _currentFill(pref1.getString(ContraTrader.FIELD)) = fillTemp
            Next
        End If
    End Sub
    Public Function Vwap() As Double
        ' With no fills it returns 0 instead of dividing by zero. For example, 200,000 at 1.1000
        ' plus 300,000 at 1.1050 give 551,500 / 500,000 = 1.1030.
        If _filledSize = 0 Then Return 0
        Return _filledAmount / _filledSize
    End Function

    Public Function IsIfDone() As Boolean
        If Me._myLinkNumber > 0 Then
            ' True only for the first leg of an IFD or IFD-OCO container. The container itself and
            ' standalone orders have link number 0 and return False.
            If ParentOrder.OrderType = QF_ContainerType_IFD OrElse ParentOrder.OrderType = QF_ContainerType_IFD_OCO Then
                If Me Is ParentOrder.Leg1 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    Public Function IsTakeProfit() As Boolean
        ' Both conditions must hold: IsIfDone, which requires this order to be ParentOrder.Leg1,
        ' and a _myLinkNumber of 2.
        If IsIfDone() AndAlso Me._myLinkNumber = 2 Then Return True
        Return False
    End Function

    Public Function IsStopLoss() As Boolean
        ' Checks the order type code, so only plain stop orders count; stop-limit and
        ' trailing-stop do not. isStopOrder, in contrast, tests the class and also accepts
        ' QFStopLimit.
        If _orderType = QF_OrderType_Stop Then Return True
        Return False
    End Function

    Public Function OrderTypeAsString() As String
        ' Container and iceberg names are fixed English words, while order types use localized
        ' resources. An unknown code gives an empty string, which is then what OrderTypeText and
        ' the log line show.
        Select Case Me.OrderType
            Case QF_IcebergSlice : Return "Iceberg"
            Case QF_ContainerType_IFD
                Return "IFD"
            Case QF_ContainerType_IFD_OCO
                Return "IFDOCO"
            Case QF_OrderType_Limit : Return My.Resources.limit
            Case QF_OrderType_Market, QF_OrderType_MarketDefault : Return My.Resources.market
            Case QF_ContainerType_OCO : Return "OCO"
            Case QF_OrderType_StopLimit
                Return My.Resources.stoplimit
            Case QF_OrderType_Stop
                Return My.Resources.stoploss
            Case QF_OrderType_TrailingStop
                Return My.Resources.trailingstop
            Case QF_OrderType_MassOrder
                Return "Mass Order"
            Case QF_OrderType_LimitWithDiscretion : Return My.Resources.limitwithdiscretion
            Case Else : Return ""
        End Select
    End Function

    Public Shared Function isStopOrder(ByVal order As BaseOrderType) As Boolean
        If TypeOf order Is QFStopLimit OrElse TypeOf order Is QFStopLoss Then Return True
        Return False
    End Function

    Public Shared Function IsContainer(ByVal bo As BaseOrderType) As Boolean
        Dim result As Boolean = False

        ' Only OCO, IFD-OCO and IFD count as containers, and the check uses OrderType alone. A
        ' Nothing argument throws when OrderType is read.
        Select Case bo.OrderType
            Case QF_ContainerType_OCO
                result = True : Exit Select
            Case QF_ContainerType_IFD_OCO
                result = True : Exit Select
            Case QF_ContainerType_IFD
                result = True : Exit Select
        End Select
        Return result
    End Function

    Public Function IsOCO() As Boolean
        ' Only a leg of a plain OCO counts. Legs of an IFD-OCO answer False here and are tagged
        ' through IsIfDone instead.
        If Me._myLinkNumber > 0 AndAlso ParentOrder.OrderType = QF_ContainerType_OCO Then Return True
        Return False
    End Function
    Public Function IsOrderfilled() As Boolean
        If Me.OrdStatus = QF_OrdStatus_Filled Then Return True
        Return False
    End Function

    ' Remove the "Lxx" at the end of the original clOrdId
    ' (ClOrdId stands for the Client Order Id)
    Public Shared Function GetOriginalID(ByRef cid As String) As String
        Dim result As String = Nothing
        ' Cuts at the last "L" found after position 0, so "ABCL2" gives "ABC". An id with no "L",
        ' or one that starts with it, is returned unchanged. An id whose base already contains an
        ' "L" keeps it, since only the trailing link suffix is cut.
        Dim pos As Integer = cid.LastIndexOf("L")
        If pos > 0 Then
            result = cid.Substring(0, pos)
        Else
            result = cid
        End If
        Return result
    End Function

#Region "Onreplace"
    ''' <summary>
    ''' Every hook in this region is empty here. The matching setters call them after storing the
    ''' new value, so a subclass overrides only the hooks whose changes it must forward.
    ''' </summary>
    Public Overridable Sub SetSide()
    End Sub
    Public Overridable Sub SetMaxSlippage()
    End Sub
    Public Overridable Sub SetAllocations()
    End Sub
    Public Overridable Sub SetTrailBy()
    End Sub
    Public Overridable Sub SetEffectiveStopRate()
    End Sub
    Public Overridable Sub SetLimitPrice(ByVal price As Double)
    End Sub

    Public Overridable Sub SetDiscretionaryOffsetRate(ByVal value As Double)
    End Sub

    Public Overridable Sub SetStopPrice(ByVal price As Double)
    End Sub
    Public Overridable Sub SetSecondsToExpire()
    End Sub
    Public Overridable Sub SetDealtCurrency()
    End Sub
    Public Overridable Sub SetWhenToExpire()
    End Sub
    Public Overridable Sub SetsubmittedTime()
    End Sub
    Public Overridable Sub SetSize(ByVal sz As ULong)
    End Sub
    Public Overridable Sub SetOnBehalfOf()
    End Sub
    Public Overridable Sub SetDateToExpire()
    End Sub
    Public Overridable Sub SetBankList()
    End Sub
    Public Overridable Sub SetCurrency()
    End Sub
    Public Overridable Sub SetCurrentFill()
    End Sub
    Public Overridable Sub SetAllowPartialFills()
    End Sub
#End Region
#End Region

#Region "New&Clone"
    ''' <summary>
    ''' The field initializers run as part of this constructor: the UNSET_VALUE slippage and stop
    ''' rates, _isOrderRequest set to True and the empty fill dictionary.
    ''' </summary>
    Public Sub New()

    End Sub
#End Region

End Class
