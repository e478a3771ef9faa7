Imports Foundation
Imports QuickFix


Partial Public Class QuickFixEngine : Implements QuickFix.Application


    ''' <summary>
    ''' Builds one fill from an execution report and appends it to bo through AddFill. The three
    ''' flags only steer which fields GetPrice and GetSize read and whether the fill is flagged as
    ''' leg 2. The fill side is bo.Side unless parseLeg2 is set, in which case it is bo.Leg2.Side.
    ''' </summary>
    Private Shared Sub ParsePrimitive(ByRef message As QuickFix.Message, ByRef bo As QFBaseOrderType, ByVal isStatusReport As Boolean, ByVal parseLeg2 As Boolean, ByVal isOco As Boolean)
        Dim fillID As String
        Dim fillTime As Date
        Dim isLeg2 As Boolean
        Dim fillSide As QuickFixEngineConstants.SideType
        Dim fillPrice As Double
        Dim fillValueDate As Date
        Dim usaSettlementDate As String
        Dim fillSize As UInt64

        isLeg2 = False
        fillSide = bo.Side
        fillID = message.getString(QuickFixEngineConstants.Fields.ExecID)
        fillTime = message.getUtcTimeStamp(QuickFix.TransactTime.FIELD)
        fillPrice = GetPrice(isOco, parseLeg2, isStatusReport, message)
        fillValueDate = GetValueDate(isStatusReport, message)
        fillSize = GetSize(isOco, parseLeg2, isStatusReport, message)

        ' Trace of the flags: parseLeg2 switches the side to leg 2's side and marks leg 2; a
        ' status report marks leg 2 but keeps bo.Side; isOco marks leg 2 in every case. So isLeg2
        ' ends False only when all three flags are False.
        If parseLeg2 Then
            fillSide = bo.Leg2.Side
            isLeg2 = True
        ElseIf isStatusReport Then
            isLeg2 = True
        End If

        If isOco Then
            isLeg2 = True
        End If

        ' Inverted orders store the reciprocal rate, so a reported 1.25 is recorded as 0.8. A zero
        ' price gives Infinity here rather than an exception, because this is Double division.
        If bo.InvertPrices Then
            fillPrice = 1 / fillPrice
        End If

        ' Tag 76 is optional; when it is missing, AddFill receives an empty settlement-date
        ' string.
        usaSettlementDate = If(message.isSetField(76), message.getString(76), String.Empty)

        bo.AddFill(fillID, fillPrice, fillSize, fillValueDate, fillTime, fillSide, usaSettlementDate, message, isLeg2, isStatusReport)

    End Sub

    'for OCO orders.
    Private Shared Sub ParseOCOMessageFields(ByRef message As QuickFix.Message, ByRef oco As QFBaseOrderType, ByVal isStatusReport As Boolean)
        Dim oNormalOrder As QFBaseOrderType
        Dim executedLeg As Integer
        ' If tag 7546 is absent, executedLeg keeps its default of 0. That value goes to the Else
        ' branch below, so the fill is attributed to leg 2.
        If message.isSetField(QuickFixEngineConstants.Fields.OCOLegId) Then
            executedLeg = message.getInt(QuickFixEngineConstants.Fields.OCOLegId)
        End If
        ' CType throws InvalidCastException if oco is not a QFOrderCancelOrder, so callers must
        ' pass the OCO object itself and not one of its legs.
        CType(oco, QFOrderCancelOrder).ExecutedLeg = executedLeg
        Dim isLeg2 As Boolean = False
        Dim cumQty As Integer

        ' The second GetSize flag matches the chosen leg, so cumQty is that leg's cumulative
        ' quantity. CInt throws OverflowException above Integer.MaxValue.
        If executedLeg = 1 Then
            oNormalOrder = oco.Leg1
            cumQty = CInt(GetSize(True, False, isStatusReport, message))
        Else
            oNormalOrder = oco.Leg2
            isLeg2 = True
            cumQty = CInt(GetSize(True, True, isStatusReport, message))
        End If

        ' The status-report flag is always passed as False here; isStatusReport only affects the
        ' cumQty read above. Because isOco is True, ParsePrimitive flags the fill as leg 2 even
        ' when leg 1 executed.
        ParsePrimitive(message, oNormalOrder, False, isLeg2, True)
        ' The leg's status is recomputed from its own cumulative quantity against tag 38, not
        ' copied from tag 39.
        oNormalOrder.OrdStatus = GetComplexOrderStatus(message, cumQty)
    End Sub

    'computes the correct order status of a complex order (oco/ifd/ifdoco) given the current size...
    Private Shared Function GetComplexOrderStatus(ByVal message As QuickFix.Message, ByVal cumQty As Integer, Optional ByVal totQty As Double = -1) As String
        ' Any negative totQty, including the -1 default, means "read the total from tag 38".
        ' Callers in this code never pass a total, so tag 38 must be present.
        If totQty < 0 Then totQty = message.getDouble(QuickFix.OrderQty.FIELD)
        Dim orderStatus As String = message.getString(QuickFix.OrdStatus.FIELD)

        ' Only New, Partially filled, Filled and "D" are rewritten; every other status (cancelled,
        ' rejected and so on) is returned as received. With tag 38 = 1,000,000: cumQty 0 gives
        ' "0", 250,000 gives "1" and 1,000,000 gives "2". A cumQty above the total matches no
        ' branch and keeps the incoming status.
        Select Case orderStatus
            Case "0", "1", "2", "D"
                If cumQty = 0 Then
                    orderStatus = "0"
                ElseIf cumQty < totQty Then
                    orderStatus = "1"
                ElseIf cumQty = totQty Then
                    orderStatus = "2"
                End If
        End Select

        Return orderStatus

    End Function

    'used for any new order 
    Private Function GetOrderType(ByVal message As QuickFix.Message, Optional ByVal isreplacedOrder As Boolean = False, Optional ByVal isOrderHistoryReport As Boolean = False) As QFBaseOrderType
        ' Turns an execution report into an order object. Basic fields come from the order already
        ' tracked by FindActiveOrder or, failing that, from the message into a placeholder market
        ' order. OrdType then picks the concrete class or combination to build. Unless this is a
        ' history report, the result is registered with AddActiveOrder. For an OrdType not handled
        ' below the function returns Nothing, and the placeholder or tracked order is registered
        ' instead.
        Dim ClientId As String
        Dim sd As QuickFixEngineConstants.SideType
        Dim cumqty As UInt64
        Dim TimeInForce As Char
        Dim expiredate As DateTime
        Dim OrderType As String
        Dim expiretimeSpan As TimeSpan
        Dim CXOrdId, DealtCcy As String
        Dim expireMs As UInt32
        Dim oQF As QFBaseOrderType = Nothing 'this acts as the object to return.
        Dim oNormalOrder As QFBaseOrderType = Nothing 'for OCO, oNormalOrder is the pertinent order ...this holds the orgin order.  (leg1 in currenex world)
        Dim Fx_symbol, user As String
        Dim vsCurrency As String
        Dim executionSide As QuickFixEngineConstants.ExecutionSide

        'the following cannot be tied to the order state object
        Dim ifStopSide As QuickFixEngineConstants.ExecutionSide

        ClientId = String.Empty
        user = String.Empty
        Fx_symbol = String.Empty
        DealtCcy = String.Empty
        CXOrdId = String.Empty
        vsCurrency = String.Empty

        ' History reports never look up or register active orders, so they always go through the
        ' new-order branch below.
        If Not isOrderHistoryReport Then oNormalOrder = FindActiveOrder(message)

        If message.isSetField(QuickFix.Currency.FIELD) Then
            DealtCcy = message.getString(QuickFix.Currency.FIELD)
        End If

        'a new order.  Currenex sends much less here.
        If oNormalOrder Is Nothing Then
            ' Any exception here is logged and the function returns Nothing without building or
            ' registering an order.
            Try
                ClientId = message.getString(QuickFix.ClOrdID.FIELD)
                CXOrdId = message.getString(QuickFix.OrderID.FIELD)
                Dim ccy As String = String.Empty
                If message.isSetField(17) Then ccy = message.getString(17)
                ' "UNKNOWN" identifiers are blanked. The order ID then falls back to the tag 17
                ' value read into ccy, or to an empty string when tag 17 is absent.
                If ClientId = "UNKNOWN" Then ClientId = ""
                If CXOrdId = "UNKNOWN" Then CXOrdId = ccy

                Fx_symbol = message.getString(QuickFix.Symbol.FIELD)
                ' Tag 54 and tag 38 are strings converted implicitly to the side enum and to
                ' UInt64. A non-numeric or fractional quantity throws into the Catch above.
                sd = CInt(message.getString(QuickFix.Side.FIELD))
                cumqty = message.getString(QuickFix.OrderQty.FIELD)
                TimeInForce = message.getString(QuickFix.TimeInForce.FIELD)
                If message.isSetField(QuickFixEngineConstants.Fields.ExpireSecondsOrMilliseconds) Then 'user set this as GFM time.  Currenex sends GFM as integer millisecons.
                    Dim expiry As Integer = CInt(message.getString(QuickFixEngineConstants.Fields.ExpireSecondsOrMilliseconds))
                    If BaseOrderType.IsGFM(TimeInForce) Then
                        ' The same tag value means different durations: 90000 is 90 seconds for a
                        ' GFM order but 90,000 seconds (25 hours) otherwise.
                        expiretimeSpan = TimeSpan.FromMilliseconds(expiry)
                    Else
                        expiretimeSpan = TimeSpan.FromSeconds(expiry)
                    End If
                End If

                ' Placeholder order carrying the message's basic fields. The typed cases below
                ' copy those fields into new objects. Cases "C" and "T" return the placeholder
                ' itself.
                oNormalOrder = New QFMarketOrder(Fx_symbol, sd, cumqty, TimeInForce, DateTime.MinValue, 0)
                oNormalOrder.ClientOrderId = ClientId
                oNormalOrder.CXOrderID = CXOrdId
                user = GetTrader(message)
                oNormalOrder.DealtCurrency = DealtCcy

                'vsCurrency
                If DealtCcy = Utils.TermCurrency(Fx_symbol) Then
                    ' The "vs" currency is whichever side of the pair was not dealt. It is the
                    ' base currency when the dealt currency equals the term currency, and the term
                    ' currency in every other case, including an empty DealtCcy.
                    vsCurrency = Utils.BaseCurrency(Fx_symbol)
                Else
                    vsCurrency = Utils.TermCurrency(Fx_symbol)
                End If
            Catch ex As Exception

                logger.AddLine(logger.MessageType.Errors, "Exception in quickFixEngine/GetOrderType: " & ex.Message & vbCrLf & ex.StackTrace)
                Return Nothing

            End Try
        Else
            Dim statReport As Char
            ClientId = oNormalOrder.ClientOrderId
            Fx_symbol = oNormalOrder.CurrencyPair
            sd = oNormalOrder.Side
            cumqty = oNormalOrder.Size
            ' Only an ORDER_STATUS exec type replaces the tracked size with tag 38. Other reports
            ' keep the size stored on the active order.
            If message.isSetField(QuickFix.ExecType.FIELD) Then
                statReport = message.getField(QuickFix.ExecType.FIELD)
                If statReport = QuickFix.ExecType.ORDER_STATUS Then
                    If message.isSetField(QuickFix.OrderQty.FIELD) Then
                        cumqty = message.getString(QuickFix.OrderQty.FIELD)
                    End If
                End If
            End If

            TimeInForce = oNormalOrder.WhenToExpire
            expiredate = oNormalOrder.DateToExpire
            expiretimeSpan = oNormalOrder.ExpirationTimeSpan
            CXOrdId = oNormalOrder.CXOrderID
            ' The trader is refreshed on the tracked order itself, so the stored object changes
            ' even if a new order object is built below.
            oNormalOrder.trader = GetTrader(message)
            user = oNormalOrder.trader
            vsCurrency = oNormalOrder.VsCurrency
        End If

        ' Execution side precedence: tag 7534 from the message, then the tracked order's StopSide
        ' for replacements, then a side derived from the buy/sell side.
        If message.isSetField(QuickFixEngineConstants.Fields.StopSide) Then
            executionSide = message.getInt(QuickFixEngineConstants.Fields.StopSide)
        Else
            If isreplacedOrder Then
                executionSide = oNormalOrder.StopSide
            Else
                executionSide = CType(Utils.GetExecutionSide(sd), QuickFixEngineConstants.ExecutionSide)
            End If
        End If

        ' A zero TimeSpan (no expiry known) yields 0 ms. CUInt throws OverflowException for spans
        ' longer than about 49.7 days.
        expireMs = CUInt(expiretimeSpan.TotalMilliseconds)

        'can be limitorder, stopOrder, StopLimit, OCO, or Single GFM with discretionary (which must be a limit order or oco)
        OrderType = message.getString(QuickFix.OrdType.FIELD)
        Select Case OrderType

            'StopLoss Order
            Case "3"
                Dim stopPx As Double
                stopPx = GetStopPrice(message)
                oQF = New QFStopLoss(ClientId, Fx_symbol, DealtCcy, sd, cumqty, stopPx, TimeInForce, expiredate, expireMs, executionSide)

                ' 20140516 Add support for Trailing Stop Order
            Case "V"
                Dim stopPx As Double
                Dim limitPx As Double
                Dim trailPx As Double
                If message.isSetField(QuickFix.StopPx.FIELD) Then
                    trailPx = GetStopPrice(message)
                End If
                limitPx = message.getDouble(QuickFixEngineConstants.Fields.TrailBy)

                stopPx = Utils.UNSET_VALUE
                If message.isSetField(QuickFixEngineConstants.Fields.MaxSlippage) Then
                    stopPx = message.getDouble(QuickFixEngineConstants.Fields.MaxSlippage)
                End If
                oQF = New QFStopLimit(ClientId, Fx_symbol, DealtCcy, sd, cumqty, limitPx, stopPx, TimeInForce, expiredate, expireMs, executionSide, stopT.TrailingStop)
                oQF.TrailTriggerPrice = trailPx
                ' The effective stop is only overwritten when tag 7589 is present; otherwise
                ' whatever the QFStopLimit constructor set is kept.
                If message.isSetField(QuickFixEngineConstants.Fields.EffectiveStopRate) Then
                    oQF.EffectiveStopRate = GetEffectiveStopPrice(message)
                End If


            'StopLimit Order
            Case "4"

                Dim stopPx, limitPx As Double
                stopPx = GetStopPrice(message)
                limitPx = GetLimitPrice(message)
                oQF = New QFStopLimit(ClientId, Fx_symbol, DealtCcy, sd, cumqty, stopPx, limitPx, TimeInForce, expiredate, expireMs, executionSide, stopT.StopLimit)

            ' Types "C" and "T" build nothing new; the tracked order or placeholder is returned,
            ' and it is then registered and stamped below.
            Case "C"
                oQF = oNormalOrder


            Case "T"
                oQF = oNormalOrder

            'Limit Order (or possibly a GFM with priceIsDiscretionary field set.
            Case "F"
                Dim limitPx As Double
                limitPx = GetLimitPrice(message)
                ' Plain limit order at the message's limit price.
                oQF = New QFLimitOrder(ClientId, Fx_symbol, DealtCcy, sd, cumqty, limitPx, TimeInForce, expiredate, expireMs)

            'market Range order with discretionary offset rate.
            Case "R"
                Dim limitPx As Double
                limitPx = GetLimitPrice(message)
                Dim tmpLimitOrder As New QFLimitOrder(ClientId, Fx_symbol, DealtCcy, sd, cumqty, limitPx, TimeInForce, expiredate, expireMs)
                tmpLimitOrder.DiscretionaryOffsetRate = GetDiscretionaryOffsetRate(message)
                oQF = tmpLimitOrder


            Case "Z"
                Dim limitPx, peakSize As Double
                limitPx = GetLimitPrice(message)
                peakSize = message.getDouble(QuickFix.MaxShow.FIELD)
                ' Iceberg order. The peak size from tag 210 is required and throws if missing.
                oQF = New QFIceBergOrder(ClientId, Fx_symbol, DealtCcy, sd, cumqty, limitPx, peakSize, TimeInForce, expiredate)

            ' If-done order. The IF leg uses the message's side, and the THEN leg is built on the
            ' opposite side for the same size. When the message omits the leg types or the THEN
            ' stop side, they are taken from the tracked order's legs.
            Case "X"   'IF then....
                Dim myOrderR As QFBaseOrderType
                Dim ifOrderType, iftype As String
                Dim myOtherLeg As QFBaseOrderType = Nothing

                If message.isSetField(QuickFixEngineConstants.Fields.IFDIfType) Then
                    ifOrderType = message.getString(QuickFixEngineConstants.Fields.IFDIfType)
                Else
                    ifOrderType = oNormalOrder.Leg1.OrderType
                End If

                If message.isSetField(QuickFixEngineConstants.Fields.IFDThenPrStopSide) Then
                    ifStopSide = message.getInt(QuickFixEngineConstants.Fields.IFDThenPrStopSide)
                Else
                    If isreplacedOrder Then
                        ifStopSide = oNormalOrder.Leg2.StopSide
                    Else
                        ' For a new order without tag 7539, the THEN leg's stop side is derived
                        ' from the original side sd, not from the opposite side that leg trades.
                        ifStopSide = CType(Utils.GetExecutionSide(sd), QuickFixEngineConstants.ExecutionSide)
                    End If
                End If

                myOrderR = GetIFDIFLeg(ClientId, Fx_symbol, DealtCcy, sd, cumqty, TimeInForce, expiredate, expireMs, message, ifOrderType, executionSide, user)

                If message.isSetField(QuickFixEngineConstants.Fields.IFDThenType) Then
                    iftype = message.getString(QuickFixEngineConstants.Fields.IFDThenType)
                Else
                    iftype = oNormalOrder.Leg2.OrderType
                End If
                ' Only THEN types "3", "4", "V" and "F" produce a leg object.
                If iftype = "3" Then 'is a stop loss order
                    Dim aStop As Double
                    aStop = GetIFDThenStopPrice(message)
                    myOtherLeg = New QFStopLoss(ClientId, Fx_symbol, DealtCcy, Utils.OppositeSide(sd), cumqty, aStop, TimeInForce, expiredate, expireMs, ifStopSide)
                ElseIf iftype = "4" Then
                    Dim aStop, limit As Double
                    aStop = GetIFDThenStopPrice(message)
                    limit = GetIFDThenLimitPrice(message)
                    myOtherLeg = New QFStopLimit(ClientId, Fx_symbol, DealtCcy, Utils.OppositeSide(sd), cumqty, aStop, limit, TimeInForce, expiredate, expireMs, ifStopSide, stopT.StopLimit)
                ElseIf iftype = "V" Then ' added stop trailing support on response

                    Dim aStop, limit As Double
                    aStop = GetIFDThenStopPrice(message)
                    limit = message.getDouble(QuickFixEngineConstants.Fields.TrailBy)
                    myOtherLeg = New QFStopLimit(ClientId, Fx_symbol, DealtCcy, Utils.OppositeSide(sd), cumqty, aStop, limit, TimeInForce, expiredate, expireMs, ifStopSide, stopT.TrailingStop)

                ElseIf iftype = "F" Then 'is a limit order
                    Dim limit As Double
                    limit = GetIFDThenLimitPrice(message)
                    myOtherLeg = New QFLimitOrder(ClientId, Fx_symbol, DealtCcy, Utils.OppositeSide(sd), cumqty, limit, TimeInForce, expiredate, expireMs)
                End If

                myOtherLeg.trader = user
                ' The IF leg's status is copied straight from tag 39, without the
                ' cumulative-quantity recalculation that the OCO legs get.
                myOrderR.OrdStatus = message.getField(QuickFix.OrdStatus.FIELD)
                oQF = New QFIfDone(myOrderR, myOtherLeg, executionSide, TimeInForce, expiredate, expireMs)

                ' A partial or full fill of the IF leg is recorded at once as a single fill at
                ' AvgPx for the whole CumQty. For example, CumQty 500000 at AvgPx 1.1 adds one
                ' 500,000 fill at 1.1, with the value date set to the local Now.
                If myOrderR.OrdStatus = "2" OrElse myOrderR.OrdStatus = "1" Then
                    Dim usaSettlementDate As String = String.Empty
                    Dim fillPrice As Double
                    If message.isSetField(76) Then usaSettlementDate = message.getString(76)
                    ' Only a decimal point is allowed, in US format, so "1.2345" parses but a
                    ' sign, thousands separator or exponent throws FormatException.
                    fillPrice = Double.Parse(message.getField(QuickFix.AvgPx.FIELD), System.Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
                    myOrderR.AddFill(message.getString(QuickFixEngineConstants.Fields.ExecID), fillPrice, CULng(message.getDouble(QuickFix.CumQty.FIELD)), Now, message.getUtcTimeStamp(QuickFix.TransactTime.FIELD), sd, usaSettlementDate, message, True, True)

                End If

                ' For new orders, a non-zero tag 7556 forces the THEN leg to New; otherwise its
                ' status comes from tag 7547. Replacements leave the THEN leg status as
                ' constructed.
                If Not isreplacedOrder Then
                    If message.getInt(QuickFixEngineConstants.Fields.IFDThenPrLeavesQty) <> 0 Then
                        myOtherLeg.OrdStatus = "0"
                    Else
                        myOtherLeg.OrdStatus = message.getField(7547)
                    End If
                End If

            Case "Y" 'ifd oco order
                'the order
                Dim oifdoleg As QFBaseOrderType
                Dim iftype As String
                Dim ifdoOCO As QFOrderCancelOrder
                Dim allAmount As UInt64
                Dim replacedIfdoOCO As QFBaseOrderType = Nothing

                ' The total from tag 38 becomes the size of both OCO legs below, replacing the
                ' size that GetOCOorder copied from the IF leg.
                allAmount = CULng(message.getField(QuickFix.OrderQty.FIELD))
                ' On a replacement the IF type and dealt currency come from the tracked order, and
                ' that order is passed to GetOCOorder to fill in any OCO fields the message leaves
                ' out.
                If isreplacedOrder Then
                    iftype = oNormalOrder.Leg1.OrderType
                    DealtCcy = oNormalOrder.DealtCurrency
                    replacedIfdoOCO = oNormalOrder
                Else
                    iftype = message.getString(QuickFixEngineConstants.Fields.IFDIfType)
                End If

                'if-then order and doc order must be same order type...
                oifdoleg = GetIFDIFLeg(ClientId, Fx_symbol, DealtCcy, sd, cumqty, TimeInForce, expiredate, expireMs, message, iftype, executionSide, user)
                ' flipSide is True, so both OCO legs trade opposite to the IF leg.
                ifdoOCO = GetOCOorder(oifdoleg, message, True, replacedIfdoOCO)

                ifdoOCO.Leg1.Size = allAmount
                ifdoOCO.Leg2.Size = allAmount

                oifdoleg.OrdStatus = message.getString(QuickFix.OrdStatus.FIELD)

                oQF = New QFIfDoneOCO(oifdoleg, ifdoOCO, executionSide, TimeInForce, expiredate, expireMs)

                If Not isreplacedOrder Then
                    ' Unlike the plain OCO case, tags 7549 and 7551 are read unconditionally here
                    ' and throw if absent.
                    ifdoOCO.Leg1.OrdStatus = GetComplexOrderStatus(message, message.getInt(QuickFixEngineConstants.Fields.OCOLeg1CumQty)) ' cum qty, leg 1
                    ifdoOCO.Leg2.OrdStatus = GetComplexOrderStatus(message, message.getInt(QuickFixEngineConstants.Fields.OCOLeg2CumQty)) ' cum qty, leg 2

                End If

                ifdoOCO.Leg1.trader = user
                ifdoOCO.Leg2.trader = user
                ' The OCO part's submitted time is the report's TransactTime (UTC), not the local
                ' receive time.
                ifdoOCO.SubmittedTime = message.getUtcTimeStamp(QuickFix.TransactTime.FIELD)

                'oco order
            Case "W"

                Dim size As UInt64
                Dim myOco As QFOrderCancelOrder
                myOco = GetOCOorder(oNormalOrder, message, False)
                size = CULng(message.getField(QuickFix.OrderQty.FIELD))

                myOco.Leg1.Size = size
                myOco.Leg2.Size = size

                ' Leg statuses are recomputed only for new orders, and only from the cumulative
                ' quantity tags that are present.
                If Not isreplacedOrder Then
                    If message.isSetField(QuickFixEngineConstants.Fields.OCOLeg1CumQty) Then
                        myOco.Leg1.OrdStatus = GetComplexOrderStatus(message, message.getInt(QuickFixEngineConstants.Fields.OCOLeg1CumQty))
                    End If

                    If message.isSetField(QuickFixEngineConstants.Fields.OCOLeg2CumQty) Then
                        myOco.Leg2.OrdStatus = GetComplexOrderStatus(message, message.getInt(QuickFixEngineConstants.Fields.OCOLeg2CumQty))
                    End If


                End If

                oQF = myOco


        End Select

        ' The built order is indexed by both its client order ID and its exchange order ID. It
        ' also receives the order ID, trader and vs currency gathered above, which overwrites
        ' whatever the constructors set.
        If Not oQF Is Nothing Then
            oQF.CXOrderID = CXOrdId
            oQF.trader = user
            oQF.VsCurrency = vsCurrency

            If Not isOrderHistoryReport Then AddActiveOrder(oQF.ClientOrderId, oQF.CXOrderID, oQF)
        ElseIf Not oNormalOrder Is Nothing AndAlso Not isOrderHistoryReport Then
            AddActiveOrder(ClientId, CXOrdId, oNormalOrder)
        End If

        Return oQF


    End Function

    ''' <summary>
    ''' The trader is the first party ID only when exactly one party group is present. With no party
    ''' groups, or with several, the header's tag 56 is used instead.
    ''' </summary>
    Private Shared Function GetTrader(ByVal message As QuickFix.Message) As String
        Dim userName As String
        Dim noPartyIds As Integer? = message.TryGetIntField(QuickFix.NoPartyIDs.FIELD)
        If noPartyIds.HasValue AndAlso noPartyIds.Value = 1 Then
            userName = message.getGroup(1, QuickFix.NoPartyIDs.FIELD).getField(QuickFix.PartyID.FIELD)
        Else
            userName = message.getHeader().getString(QuickFix.TargetCompID.FIELD)
        End If
        Return userName
    End Function

    ''' <summary>
    ''' Tag 389 is parsed as a Decimal with only a decimal point allowed, so a negative offset such
    ''' as "-0.0005" throws FormatException. A missing tag also throws.
    ''' </summary>
    Private Function GetDiscretionaryOffsetRate(ByVal message As QuickFix.Message) As Decimal
        Dim decOffsetRate As Decimal = Decimal.Parse(message.getString(QuickFix.DiscretionOffsetValue.FIELD), System.Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)

        Return decOffsetRate
    End Function

    ''' <summary>
    ''' Builds the IF leg of an if-done or IFD-OCO order from its type. Stop prices come from
    ''' GetIFDStopPrice and limit prices from GetLimitPrice. The trailing type takes its limit from
    ''' tag 7587, and the market type reads no prices.
    ''' </summary>
    Private Function GetIFDIFLeg(ByVal ClientId As String, ByVal ccy As String, ByVal dealtCurrency As String, ByVal sd As QuickFixEngineConstants.SideType, ByVal size As UInt64, ByVal expires As Char, ByVal expireDate As DateTime, ByVal expireSecs As UInt32, ByRef message As QuickFix.Message, ByVal iftype As String, ByVal stopside As QuickFixEngineConstants.ExecutionSide, ByVal trader As String) As QFBaseOrderType
        Dim r As QFBaseOrderType = Nothing
        Dim stop1, limit1, stop2 As Double

        Select Case iftype
            Case "3"
                stop1 = GetIFDStopPrice(message)
                r = New QFStopLoss(ClientId, ccy, dealtCurrency, sd, size, stop1, expires, expireDate, expireSecs, stopside)
            Case "F"
                limit1 = GetLimitPrice(message)
                r = New QFLimitOrder(ClientId, ccy, dealtCurrency, sd, size, limit1, expires, expireDate, expireSecs)
            Case "4"
                stop2 = GetIFDStopPrice(message)
                limit1 = GetLimitPrice(message)
                r = New QFStopLimit(ClientId, ccy, dealtCurrency, sd, size, stop2, limit1, expires, expireDate, expireSecs, stopside, stopT.StopLimit)

                ' 20140516 Trailing Stop Order
            Case "V"
                Dim stopPx As Double
                Dim limitPx As Double

                stopPx = GetIFDStopPrice(message)
                limitPx = message.getDouble(QuickFixEngineConstants.Fields.TrailBy)
                r = New QFStopLimit(ClientId, ccy, dealtCurrency, sd, size, stopPx, limitPx, expires, expireDate, expireSecs, stopside, stopT.TrailingStop)

            Case "C"
                r = New QFMarketOrder(ClientId, ccy, dealtCurrency, sd, size, expires, expireDate, expireSecs)
        End Select

        r.trader = trader
        Return r
    End Function

    ''' <summary>
    ''' Builds an OCO whose leg 1 is always a limit at the price in tag 7540 and whose leg 2 is a
    ''' stop-loss for type "3", or a stop-limit for any other type. Any leg field the message omits
    ''' is taken from replaceOrder. flipSide decides whether both legs trade opposite to bo or on
    ''' the same side.
    ''' </summary>
    Private Shared Function GetOCOorder(ByVal bo As QFBaseOrderType, ByVal message As QuickFix.Message, ByVal flipSide As Boolean, Optional ByVal replaceOrder As QFBaseOrderType = Nothing) As QFOrderCancelOrder
        Dim oco As QFOrderCancelOrder = Nothing

        Dim ordtype2 As String
        Dim Lim1Px As Double
        If message.isSetField(QuickFixEngineConstants.Fields.OCOLeg1LimitRate) Then
            Lim1Px = Double.Parse(message.getField(QuickFixEngineConstants.Fields.OCOLeg1LimitRate), System.Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        Else
            Lim1Px = replaceOrder.LimitPrice
        End If
        Dim leg2 As QFBaseOrderType = Nothing
        ' IIf evaluates both OppositeSide and bo.Side before choosing, and CInt turns the Object
        ' result back into the side value. Size, expiry and IDs are copied from bo.
        Dim limit As New QFLimitOrder(bo.ClientOrderId, bo.CurrencyPair, bo.DealtCurrency, CInt(IIf(flipSide, Utils.OppositeSide(bo.Side), bo.Side)), bo.Size, Lim1Px, bo.WhenToExpire, bo.DateToExpire, CUInt(bo.ExpirationTimeSpan.TotalMilliseconds))
        If replaceOrder IsNot Nothing Then oco = replaceOrder.Leg2
        If message.isSetField(QuickFixEngineConstants.Fields.OCOLeg2Type) Then
            ordtype2 = message.getField(QuickFixEngineConstants.Fields.OCOLeg2Type)
        Else
            oco = replaceOrder.Leg2
            ordtype2 = oco.Leg2.OrderType
        End If

        Dim stopside As QuickFixEngineConstants.ExecutionSide
        ' Any leg-2 type other than "3", including an empty one, produces a stop-limit leg.
        If ordtype2 = "3" Then ' is a stop loss
            Dim stop2Px As Double
            If message.isSetField(QuickFixEngineConstants.Fields.OCOLeg2StopRate) Then
                stop2Px = Double.Parse(message.getField(QuickFixEngineConstants.Fields.OCOLeg2StopRate), System.Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
            Else
                stop2Px = oco.Leg2.StopPrice
            End If
            If message.isSetField(QuickFixEngineConstants.Fields.OCOLeg2StopSide) Then
                stopside = message.getInt(QuickFixEngineConstants.Fields.OCOLeg2StopSide)
            Else
                stopside = oco.Leg2.StopSide
            End If
            leg2 = New QFStopLoss(bo.ClientOrderId, bo.CurrencyPair, bo.DealtCurrency, CInt(IIf(flipSide, Utils.OppositeSide(bo.Side), bo.Side)), bo.Size, stop2Px, bo.WhenToExpire, bo.DateToExpire, CUInt(bo.ExpirationTimeSpan.TotalMilliseconds), stopside)
        Else
            Dim stop2Px As Double
            If message.isSetField(QuickFixEngineConstants.Fields.OCOLeg2StopRate) Then
                stop2Px = Double.Parse(message.getField(QuickFixEngineConstants.Fields.OCOLeg2StopRate), System.Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
            Else
                stop2Px = oco.Leg2.StopPrice
            End If
            If message.isSetField(QuickFixEngineConstants.Fields.OCOLeg2StopLimitRate) Then
                ' Reusing Lim1Px for leg 2's limit does not alter leg 1, which was already
                ' constructed with the earlier value.
                Lim1Px = Double.Parse(message.getField(QuickFixEngineConstants.Fields.OCOLeg2StopLimitRate), System.Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
            Else
                Lim1Px = oco.Leg2.LimitPrice
            End If
            If message.isSetField(QuickFixEngineConstants.Fields.OCOLeg2StopSide) Then
                stopside = message.getInt(QuickFixEngineConstants.Fields.OCOLeg2StopSide)
            Else
                stopside = oco.Leg2.StopSide
            End If
            leg2 = New QFStopLimit(bo.ClientOrderId, bo.CurrencyPair, bo.DealtCurrency, CInt(IIf(flipSide, Utils.OppositeSide(bo.Side), bo.Side)), bo.Size, stop2Px, Lim1Px, bo.WhenToExpire, bo.DateToExpire, CUInt(bo.ExpirationTimeSpan.TotalMilliseconds), stopside, stopT.StopLimit)
        End If
        ' The OCO's stop side is the one chosen for leg 2.
        oco = New QFOrderCancelOrder(limit, leg2, stopside, bo.WhenToExpire, bo.DateToExpire, CUInt(bo.ExpirationTimeSpan.TotalMilliseconds))

        Return oco
    End Function


    'converts rejection codes to meaningful words
    Private Function OrdRejReasonTranslator(ByVal OrdRejReason As String) As String
        Select Case OrdRejReason
            Case "0"
                OrdRejReason = ""
            Case "1"
                OrdRejReason = "Unknown symbol"
            Case "2"
                OrdRejReason = "Exchange closed"
            Case "3"
                OrdRejReason = "Order exceeds limit"
            Case "4"
                OrdRejReason = "Too late to enter"
            Case "5"
                OrdRejReason = "Unknown Order"
            Case "6"
                OrdRejReason = "Duplicate Order"
            Case "7"
                OrdRejReason = "Duplicate of a verbally communicated order"
            Case "8"
                OrdRejReason = "Stale Order"
        End Select
        Return OrdRejReason
    End Function


    ''' <summary>
    ''' The count from tag 7591 drives the loop, and tag 553 of each group is collected. A count of
    ''' 0 still raises the event, with an empty list.
    ''' </summary>
    Private Sub ParseRoutedUsersList(ByVal msg As QuickFix.Message)
        Dim userList As New ArrayList
        Dim noUserNames As Integer = msg.getInt(7591)
        Dim group As New QuickFix.Group(7591, 1)
        For c As Integer = 1 To noUserNames
            msg.getGroup(c, group)
            userList.Add(group.getField(QuickFix.Username.FIELD))
        Next
        RaiseEvent RoutedUserListEvent(userList)
    End Sub
    ''' <summary>
    ''' Only tag 58 reaches the returned exception, as its reason. The exception is returned, not
    ''' thrown.
    ''' </summary>
    Private Function ParseOpenRoutedUserSessionReject(ByVal msg As QuickFix.Message) As QuickFixException
        Dim reason As String = msg.getField(QuickFix.Text.FIELD)
        Dim msgType As String = msg.getField(109)

        Return New QuickFixException(QuickFixException.ErrorTypeList.UserListReject, QuickFixException.ErrorTypeList.NoError, reason, "", Nothing)

    End Function
    ''' <summary>
    ''' Dispatches on the user request type in tag 924.
    ''' </summary>
    Private Sub ParseRoutedUserResponse(ByVal msg As QuickFix.Message)
        Dim requestType As Integer = msg.getInt(QuickFix.UserRequestType.FIELD)
        Select Case requestType
            Case QuickFix.UserRequestType.LOGONUSER
                _routedUserName = msg.getString(QuickFix.Username.FIELD)
                _sessionTicket = msg.getString(927)
                ' A ticket with a space raises the logon event at once and clears the stored name.
                ' Any other ticket switches the status and subscribes to properties, and
                ' SendTradingStatus raises the same event later with the stored name and ticket.
                If _sessionTicket.Contains(" ") Then 'the session ticket does not have any spaces in it OR in the 10 digit jwt ticket, but the special password is 5 digit followed by a space followed by a 10 digit password reset code
                    RaiseEvent RoutedUserLogonEvent(_routedUserName, _sessionTicket)
                    _routedUserName = String.Empty
                Else
                    _tradingStatus = TradingStatus.SWITCHING_CLIENT
                    SubscribeToProperties()
                End If
            Case QuickFix.UserRequestType.LOGOFFUSER
                ' The name is cleared before the event is raised, so the logoff event always
                ' receives an empty user name.
                _routedUserName = String.Empty
                RaiseEvent RoutedUserLogoffEvent(_routedUserName, msg.getString(927))
            Case QuickFix.UserRequestType.REQUEST_INDIVIDUAL_USER_STATUS
                Dim userStatus As String = msg.getString(QuickFix.UserStatus.FIELD)
                ' User status "2" shows a modal message box, which blocks this thread until it is
                ' dismissed, and then raises a logoff with the reason "LEC3".
                If userStatus = "2" Then
                    _routedUserName = String.Empty
                    MsgBox(My.Resources.routedsessionclosed, MsgBoxStyle.OkOnly, My.Resources.sessionclosing)
                    RaiseEvent RoutedUserLogoffEvent(_routedUserName, "LEC3")
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Reads the session's sent-logon and enabled flags into locals only; no field or event is
    ''' updated.
    ''' </summary>
    Private Sub GetSessionInfo()
        Dim sentLogon As Boolean, isEnabled As Boolean
        Dim session As QuickFix.Session = QuickFix.Session.lookupSession(_SessionId)
        sentLogon = session.sentLogon()
        isEnabled = session.isEnabled()
    End Sub

    Private Sub ParseTradingSession(ByVal msg As QuickFix.Message)
        Dim tradingSessionID As String
        Dim text As String = String.Empty
        tradingSessionID = msg.getField(QuickFix.TradingSessionID.FIELD)
        If msg.isSetField(QuickFix.Text.FIELD) Then text = msg.getField(QuickFix.Text.FIELD)
        ' The agreement check takes precedence over the text. "Password reset" is matched
        ' case-sensitively anywhere in tag 58's text. Every other session opens trading and resets
        ' the reconnect interval.
        If tradingSessionID = HUB_AGREEMENT Then
            _tradingStatus = TradingStatus.HUB_AGREEMENT_REQUIRED
        ElseIf text.Contains("Password reset") Then
            _tradingStatus = TradingStatus.PASSWORD_RESET_REQUIRED
        Else
            SetReconnectionInterval(_currentReconnectInterval)
            _tradingStatus = TradingStatus.GO
            _isLoggedOn = True
        End If
        ' After a "U13" reject, when properties have not yet arrived, the status is left pending
        ' and properties are requested instead of raising events. A password-reset status skips
        ' this and goes straight to the event check.
        If _receivedUserProperties = False AndAlso _rejectMessage = "U13" AndAlso _tradingStatus <> TradingStatus.PASSWORD_RESET_REQUIRED Then
            'need to subscribe to properties before events can be fired out.
            SubscribeToProperties()
            Exit Sub
        Else
            If AllowApplicationEvents() Then SendTradingStatus()
        End If

    End Sub
    ''' <summary>
    ''' Returns False only when properties have not arrived and no password reset is pending. Every
    ''' other combination allows events.
    ''' </summary>
    Private Function AllowApplicationEvents() As Boolean
        If _receivedUserProperties = False AndAlso _tradingStatus <> TradingStatus.PASSWORD_RESET_REQUIRED Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Raises the event matching the current status. GO and agreement reset the status so a repeat
    ''' call raises nothing. A password reset keeps its status until properties have arrived, at
    ''' which point it raises the logon event instead. SWITCHING_CLIENT keeps its status after
    ''' raising the routed logon. UNINITIALIZED raises nothing.
    ''' </summary>
    Private Sub SendTradingStatus()


        Select Case _tradingStatus
            Case TradingStatus.GO
                RaiseEvent FixLogOnAndTradeSsnOpenEvent()
                _tradingStatus = TradingStatus.UNINITIALIZED
                _rejectMessage = String.Empty
            Case TradingStatus.HUB_AGREEMENT_REQUIRED
                RaiseEvent ShowAgreementScrnEvent()
                _tradingStatus = TradingStatus.UNINITIALIZED

            Case TradingStatus.PASSWORD_RESET_REQUIRED

                If Not _receivedUserProperties Then
                    RaiseEvent PasswordResetRequiredEvent()
                Else
                    RaiseEvent FixLogOnAndTradeSsnOpenEvent()
                    _tradingStatus = TradingStatus.UNINITIALIZED
                    _rejectMessage = String.Empty
                End If

            Case TradingStatus.SWITCHING_CLIENT
                RaiseEvent RoutedUserLogonEvent(_routedUserName, _sessionTicket)
        End Select


    End Sub


End Class
