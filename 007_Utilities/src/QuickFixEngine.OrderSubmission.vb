Imports QuickFix
Imports QuickFix44
Imports System.Globalization

Partial Public Class QuickFixEngine
    Implements QuickFix.Application




    Public Sub SendTradingSessionStatusRequest()
        Dim header As QuickFix.Message.Header
        Dim trailer As QuickFix.Message.Trailer

        Dim message As New Message

        header = message.getHeader()
        trailer = message.getTrailer()

        ' "g" is the FIX 4.4 TradingSessionStatusRequest; the message is built field by field on a
        ' bare Message rather than through a typed message class.
        Dim messageTypeField As New MsgType("g")

        header.setField(messageTypeField)

        Dim HubAgreementTag As New TradingSessionID(HUB_AGREEMENT)
        message.setField(HubAgreementTag)


        ' Only send a snapshot request (no need to request updates).

        Dim RequestType As New SubscriptionRequestType(SubscriptionRequestType.SNAPSHOT)
        message.setField(RequestType)

        Dim TradingSessionReqID As New TradSesReqID
        message.setField(TradingSessionReqID)

        SendMessage(message)
    End Sub


    ''' <summary>
    ''' Reads the symbol, settlement price, PosMaintRptID and optional account from the message
    ''' body, walks the NoPositions group for signed quantities and the NoPosAmt group for money
    ''' amounts, then raises ReceivedPositionUpdateEvent once with the collected values.
    ''' </summary>
    Private Sub ParsePositionReport(ByVal msg As QuickFix.Message)
        Dim BookedNetExposure As Double
        Dim totalVariationMargin As Double = 0
        Dim PREMemIUM As Double = 0

        Dim i As Integer = 0
        i = msg.getInt(NoPositions.FIELD)
        ' A report whose NoPositions count is zero or negative returns here, so no event is raised
        ' for it.
        If i < 1 Then Exit Sub

        Dim issnapshot As Boolean = False

        Dim subreqtype As String = msg.getField(SubscriptionRequestType.FIELD)
        ' issnapshot becomes True only when tag 263 equals the snapshot-plus-updates value; any
        ' other value leaves it False.
        If subreqtype = SubscriptionRequestType.SNAPSHOT_PLUS_UPDATES Then
            issnapshot = True
        End If


        Dim currencyPair As String = msg.getField(Symbol.FIELD)
        Dim accountName As String
        ' Parsed with AllowDecimalPoint only and US number formatting, so "1.2345" parses but a
        ' leading sign or a thousands separator makes Decimal.Parse throw and the whole report is
        ' abandoned before the event.
        Dim avgPrice As Decimal = Decimal.Parse(msg.getField(SettlPrice.FIELD), NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        Dim IncptIntMarket As Double = 0
        Dim PosAccumInt As Double = 0
        Dim FMTM As Double = 0

        Dim reqID As String = msg.getString(PosMaintRptID.FIELD)

        Dim NoPositionsSubGroups As New PositionReport.NoPositions
        Dim LongShortQty As Double
        Dim PosType As String

        ' Each position group yields a signed quantity: LongQty as positive when it is set,
        ' otherwise ShortQty negated, so ShortQty 250000 becomes -250000.
        For j As Integer = 1 To i
            msg.getGroup(j, NoPositionsSubGroups)
            PosType = CType(NoPositionsSubGroups.getPosType(), StringField).getValue()
            If NoPositionsSubGroups.isSetLongQty Then
                LongShortQty = Double.Parse(NoPositionsSubGroups.getField(LongQty.FIELD), NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
            Else
                LongShortQty = Double.Parse(NoPositionsSubGroups.getField(ShortQty.FIELD), NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
                LongShortQty *= -1
            End If

            ' Only a group whose PosType is "TOT" sets BookedNetExposure; other position types
            ' only update LongShortQty.
            If PosType = "TOT" Then BookedNetExposure = LongShortQty

        Next


        Dim NoPosAmtsubGroup As New PositionReport.NoPosAmt
        Dim NoPosAmt As Integer

        Dim PosAmt As String
        Dim PosAmtType As String

        NoPosAmt = msg.getInt(QuickFix.NoPosAmt.FIELD)

        ' A NoPosAmt count of zero skips the loop, leaving every amount at 0.
        For j As Integer = 1 To NoPosAmt
            msg.getGroup(j, NoPosAmtsubGroup)

            PosAmt = NoPosAmtsubGroup.getField(QuickFix.PosAmt.FIELD)
            ' Unlike the quantities above, amounts accept a leading sign, so "-1520.75" parses to
            ' -1520.75.
            Dim numberstyle As Globalization.NumberStyles = NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint

            PosAmtType = NoPosAmtsubGroup.getField(QuickFix.PosAmtType.FIELD)
            ' Amount type codes pick the target: VADJ to PosAccumInt, TVAR to
            ' totalVariationMargin, FMTM to FMTM, IMTM to IncptIntMarket, PREM to PREMemIUM.
            ' Unknown types are ignored, a repeated type keeps the last value, and an absent type
            ' stays 0.
            If PosAmtType = "VADJ" Then
                PosAccumInt = Double.Parse(PosAmt, numberstyle, Foundation.Utils.USACulture.NumberFormat)
            ElseIf PosAmtType = "TVAR" Then
                totalVariationMargin = Double.Parse(PosAmt, numberstyle, Foundation.Utils.USACulture.NumberFormat)
            ElseIf PosAmtType = "FMTM" Then
                FMTM = Double.Parse(PosAmt, numberstyle, Foundation.Utils.USACulture.NumberFormat)
            ElseIf PosAmtType = "IMTM" Then
                IncptIntMarket = Double.Parse(PosAmt, numberstyle, Foundation.Utils.USACulture.NumberFormat)
            ElseIf PosAmtType = "PREM" Then
                PREMemIUM = Double.Parse(NoPosAmtsubGroup.getField(QuickFix.PosAmt.FIELD), numberstyle, Foundation.Utils.USACulture.NumberFormat)
            End If

        Next

        ' Without an Account field, accountName stays Nothing in the raised event.
        If msg.isSetField(QuickFix.Account.FIELD) Then
            accountName = msg.getString(QuickFix.Account.FIELD)
        End If

        ' The value passed as bookedNetExposure is BookedNetExposure, which holds the quantity from
        ' the TOT position group read in the loop above.
        RaiseEvent ReceivedPositionUpdateEvent(accountName, currencyPair, BookedNetExposure, totalVariationMargin, PREMemIUM, avgPrice, PosAccumInt, IncptIntMarket, FMTM, reqID, issnapshot)

    End Sub


    ''' <summary>
    ''' Every outgoing message passes through here. Nothing is sent while there is no session id or
    ''' the initiator is not logged on, and neither case is reported to the caller.
    ''' </summary>
    Public Sub SendMessage(ByVal message As QuickFix.Message)

        If _SessionId Is Nothing Then
            Exit Sub
        End If
        Try
            ' In VB a Nothing string compares equal to String.Empty, so an unset routed user name
            ' also skips tag 553.
            If (_routedUserName <> String.Empty) Then
                message.setField(QuickFix.Username.FIELD, _routedUserName)
            End If
            If _SocketInitiator.isLoggedOn Then
                QuickFix.Session.sendToTarget(message, _SessionId)
            End If
        Catch ex As Exception
            ' Send failures are only logged; callers get no exception or event and cannot tell
            ' that the message was not sent.
            Foundation.logger.AddLine(Foundation.logger.MessageType.ErrorMessage, "Unable to send FIX message: " + ex.ToString + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' "AR" is the FIX 4.4 TradeCaptureReportAck, here carrying only the TradeReportID being
    ''' acknowledged.
    ''' </summary>
    Private Sub SendTradeCaptureReportACK(ByVal Id As String)
        Dim header As QuickFix.Message.Header
        Dim trailer As QuickFix.Message.Trailer

        Dim message As New Message

        header = message.getHeader()
        trailer = message.getTrailer()

        Dim messageTypeField As New MsgType("AR")

        header.setField(messageTypeField)

        Dim reportId As New TradeReportID(Id)
        message.setField(reportId)

        SendMessage(message)
    End Sub

    ''' <summary>
    ''' Wraps the caller's text in message type "n", with XmlDataLen set to the string's character
    ''' count and XmlData holding the text itself.
    ''' </summary>
    Public Sub SendTradeCaptureReportACKXML(ByVal resultStr As String)
        Dim header As QuickFix.Message.Header
        Dim trailer As QuickFix.Message.Trailer

        Dim message As New Message
        header = message.getHeader()
        trailer = message.getTrailer()

        Dim messageTypeField As New MsgType("n")
        Dim resultLen As XmlDataLen = New XmlDataLen(resultStr.Length)
        header.setField(messageTypeField)
        message.setField(resultLen)

        Dim reportId As New XmlData(resultStr)

        message.setField(reportId)

        SendMessage(message)
    End Sub

    ''' <summary>
    ''' Sends custom message type "U11" with tag 262 fixed to "COF_ETNR" and tag 263 set to "1", so
    ''' every call reuses the same request id.
    ''' </summary>
    Public Sub RegisterforEntityTradeNotificationRequest()
        Dim header As QuickFix.Message.Header
        Dim trailer As QuickFix.Message.Trailer

        Dim message As New Message

        header = message.getHeader()
        trailer = message.getTrailer()

        Dim messageTypeField As New MsgType("U11")
        header.setField(messageTypeField)
        message.setField(262, "COF_ETNR")
        message.setField(263, "1")

        SendMessage(message)
    End Sub
    ''' <summary>
    ''' Sends a TradeCaptureReportRequest ("AD") for all trades as snapshot plus updates. Symbol
    ''' "NA" and TradeRequestID "0" are fixed, so repeated calls carry the same request id.
    ''' </summary>
    Public Sub RegisterforTradeCaptureReport()
        Dim header As QuickFix.Message.Header

        Dim message As New Message

        header = message.getHeader()

        Dim messageTypeField As New MsgType("AD")
        header.setField(messageTypeField)
        'We submit the subscription.
        Dim tradeReqtype As New TradeRequestType(TradeRequestType.ALL_TRADES)
        message.setField(tradeReqtype)

        Dim subReqtype As New SubscriptionRequestType(SubscriptionRequestType.SNAPSHOT_PLUS_UPDATES)
        message.setField(subReqtype)

        message.setField(1408, "XML")
        message.setField(New Symbol("NA"))
        message.setField(New TradeRequestID("0"))
        SendMessage(message)
    End Sub

    Public Sub AcknowledgeTradeCaptureReport(ByVal tcr As TradeCaptureReport)
        SendTradeCaptureReportACK(tcr.TradeReportId)
    End Sub

    ''' <summary>
    ''' Sends the same market data request as a subscription but with unSubscribe True; marketDepth
    ''' still decides the depth tags written into the cancelling request.
    ''' </summary>
    Public Sub Unsubscribe(ByVal inst As String, ByVal marketDepth As MarketLevel)

        RequestStreamingPrice(inst, marketDepth, True)

    End Sub

    ''' <summary>
    ''' Builds a MarketDataRequest ("V") for one symbol with incremental refresh and both bid and
    ''' offer entry types. A subscribe call records a new MDReqID in activeSubscriptions, and an
    ''' unsubscribe call consumes that recorded id.
    ''' </summary>
    Private Sub RequestStreamingPrice(ByVal Symbol As String, ByVal SubscriptionType As MarketLevel, Optional ByVal unSubscribe As Boolean = False)
        Dim message As New Message

        Dim header As Message.Header = message.getHeader()
        Dim messageTypeField As New MsgType("V")
        Dim NoRelatedSymGroup As New News.NoRelatedSym
        Dim NoMDEntryTypesGroup As MarketDataRequest.NoMDEntryTypes


        'SET UP GROUP VARIABLE FOR THE SecurityID

        header.setField(messageTypeField)
        NoRelatedSymGroup.set(New QuickFix.Symbol(Symbol))
        message.addGroup(NoRelatedSymGroup)

        'We subscribe for incremental updates, not full snapshots. This reduces the data sent over the wire.
        message.setField(New MDUpdateType(MDUpdateType.INCREMENTAL_REFRESH))

        If unSubscribe Then
            'We submit the subscription.
            message.setField(New SubscriptionRequestType(SubscriptionRequestType.DISABLE_PREVIOUS_SNAPSHOT_PLUS_UPDATE_REQUEST))

            'When unsubscribing, a reference to the original subscription request is needed so we know exactly what subscription to unsubscribe from
            If activeSubscriptions.ContainsKey(Symbol) Then
                message.setField(New MDReqID(activeSubscriptions.Item(Symbol)))
                ' The entry is removed as soon as the request is built, so a second unsubscribe
                ' for the same symbol takes the logging branch.
                activeSubscriptions.Remove(Symbol)
            Else
                Foundation.logger.AddLine(Foundation.logger.MessageType.ErrorMessage, "Attempt to unsubscribe from Stream Price that had no active subscriptions")
                Exit Sub
            End If

        Else
            'New unique ID number
            _uniqueid += 1
            ' The id is the symbol with "/" replaced by the counter: "EUR/USD" with counter 7
            ' gives "EUR7USD". A symbol without "/" yields itself, so repeated subscriptions to it
            ' share one id.
            Dim uniqueID = Symbol.Replace("/", _uniqueid.ToString)

            'We submit the subscription.
            message.setField(New SubscriptionRequestType(SubscriptionRequestType.SNAPSHOT_PLUS_UPDATES))

            'Set MDReqID and store it for later unsubscribe if needed
            message.setField(New MDReqID(uniqueID))

            ' Overwrites any earlier id for the symbol, so only the latest subscription can later
            ' be unsubscribed.
            activeSubscriptions.Item(Symbol) = uniqueID

        End If


        'Indicates that we want to subscribe/unsubscribe to the BID and ASK prices. If only a specific price
        'is desired, then set SubscriptionType to just that price type.
        NoMDEntryTypesGroup = New MarketDataRequest.NoMDEntryTypes

        ' TopOfBook sends MarketDepth 1 with tag 7560 "N". Any other level sends MarketDepth 0,
        ' which means full book in FIX, with tag 7560 "Y".
        If SubscriptionType = MarketLevel.TopOfBook Then
            'just push top of book
            message.setField(New MarketDepth(1))
            message.setField(QuickFixEngineConstants.Fields.AttibutedPrices, "N")
        Else
            'push all recognizable liquidify 
            message.setField(New MarketDepth(0))
            message.setField(QuickFixEngineConstants.Fields.AttibutedPrices, "Y")
        End If


        ' The book is requested as aggregated only when the white-label large order trading mode
        ' flag is off.
        Dim aggregatedBookFlag = Not WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.LARGE_ORDER_TRADING_MODE, "")

        message.setField(New AggregatedBook(aggregatedBookFlag))

        ' A fresh group instance is created between the two addGroup calls, so the bid and offer
        ' entries are built from separate objects.
        NoMDEntryTypesGroup.set(New MDEntryType(MDEntryType.BID))
        message.addGroup(NoMDEntryTypesGroup)
        NoMDEntryTypesGroup = New MarketDataRequest.NoMDEntryTypes

        NoMDEntryTypesGroup.set(New MDEntryType(MDEntryType.OFFER))
        message.addGroup(NoMDEntryTypesGroup)

        ' The group counts are set explicitly to match what was added above: two entry types and
        ' one symbol.
        message.setField(New NoMDEntryTypes(2))

        message.setField(New NoRelatedSym(1))

        SendMessage(message)
    End Sub

    ''' <summary>
    ''' Adds timestamps and Product, then sends o.QFMessage. SetMessageSpecificTags only fills order
    ''' tags when the header already carries type "D" or "G", so the caller must set the message
    ''' type first.
    ''' </summary>
    Private Sub SubmitOrder(ByVal o As QFBaseOrderType)
        o.SubmittedTime = ServerTime
        o.QFMessage.setField(New TransactTime(DateTime.UtcNow, False))
        o.QFMessage.setField(New QuickFix.Product(Product))
        SetMessageSpecificTags(o)
        SendMessage(o.QFMessage)
    End Sub

    ''' <summary>
    ''' Sends the order's own QFMessage under the given type. "G" takes the amend path, every other
    ''' type takes the new-order path, and only "D" is registered as an active order.
    ''' </summary>
    Private Sub SubmitOrder(ByVal o As QFBaseOrderType, ByVal MessageType As String)
        If Not IsLoggedOn Then
            RaiseEvent QFEErrorEvent(New QuickFixException(QuickFixException.ErrorTypeList.NotLoggedIn, , "Not Logged in"))
            Exit Sub
        End If
        Dim message As Message

        o.SubmittedTime = ServerTime
        o.QFMessage.setField(New QuickFix.Product(Product))

        message = o.QFMessage

        Dim header As Message.Header = message.getHeader()
        Dim messageTypeField As New MsgType(MessageType)
        header.setField(messageTypeField)


        If MessageType = "G" Then   'modify order request
            ' The amendment sends CXOrderID as OrderID and the same ClientOrderId as both ClOrdID
            ' and OrigClOrdID.
            message.setField(New OrderID(o.CXOrderID))
            message.setField(New ClOrdID(o.ClientOrderId))
            message.setField(New OrigClOrdID(o.ClientOrderId))
            message.setField(New TransactTime(DateTime.UtcNow, False))

            If o.trader IsNot Nothing Then
                ' Replaces the parties group (tag 453) with a single entry of role 3 holding the
                ' trader id; removing it first keeps repeated amendments from stacking several
                ' party entries.
                Dim ng1 As New QuickFix.Group(QuickFix.NoPartyIDs.FIELD, 1)
                ng1.setField(New QuickFix.PartyRole(3))
                ng1.setField(New QuickFix.PartyID(o.trader))
                message.removeGroup(QuickFix.NoPartyIDs.FIELD)
                message.addGroup(QuickFix.NoPartyIDs.FIELD, ng1)
            End If
            ' Without partial fills MinQty equals ReplacedSize (all or nothing). With partial
            ' fills, a positive MinimumFillSize and a ClientOrderId without "P", it is the minimum
            ' fill. Otherwise any MinQty already on the message is left as it was.
            If Not o.AllowPartialFills Then
                message.setField(New MinQty(o.ReplacedSize))
            ElseIf o.AllowPartialFills AndAlso o.MinimumFillSize > 0 AndAlso Not o.ClientOrderId.Contains("P") Then
                message.setField(New MinQty(o.MinimumFillSize))
            End If


            message.setField(New HandlInst("1"c))
            ' Reads the OrdType already on the message, so an amended order's message must carry
            ' one. Type "V" drops tags 99 and 7589 when present, and type "R" gets its discretion
            ' fields written again.
            Dim orderTypeValue As String = message.getField(QuickFix.OrdType.FIELD)
            If orderTypeValue = "V" Then
                If message.isSetField(QuickFix.StopPx.FIELD) Then
                    message.removeField(QuickFix.StopPx.FIELD)
                End If
                If message.isSetField(QuickFixEngineConstants.Fields.EffectiveStopRate) Then
                    message.removeField(QuickFixEngineConstants.Fields.EffectiveStopRate)
                End If

            ElseIf orderTypeValue = "R" Then
                SetLimitWithDiscretionSpecialFields(o, message)
            End If


            SendMessage(message)
        Else
            ' message is the same object as o.QFMessage, so every field set here and in
            ' SetMessageSpecificTags lands on the order's own message.
            message.setField(New ClOrdID(o.ClientOrderId))

            If Not o Is Nothing Then
                ' The Side enum becomes its number, then a character: value 2 gives "2" and then
                ' '2'.
                Dim sideChar As Char = CStr(CInt(o.Side))
                message.setField(New Side(sideChar))
                message.setField(New Symbol(o.CurrencyPair))
                message.setField(New TransactTime(DateTime.UtcNow, False))
                SetMessageSpecificTags(o)
            End If

            If "D" = MessageType Then
                ' The order is registered under both ids before it is sent, so handlers for
                ' responses to this message can find it.
                AddActiveOrder(o.ClientOrderId, o.CXOrderID, o)
            End If

            SendMessage(message)
        End If
    End Sub

    ''' <summary>
    ''' Encodes the first leg of an if-done or OTO order. The first matching type wins: a stop-limit
    ''' writes 7569 "4", stop price, limit price and stop side; a stop-loss writes "3", stop price
    ''' and side; a limit writes Price only; anything else writes only 7569 "C".
    ''' </summary>
    Public Sub SetIFDMessageFields(ByRef order As QFBaseOrderType, ByRef message As Message)
        If TypeOf order Is QFStopLimit Then
            message.setField(QuickFixEngineConstants.Fields.IFDIfType, "4")
            message.setDouble(QuickFixEngineConstants.Fields.IFDIfStopRate, order.StopPrice)
            message.setDouble(Price.FIELD, order.LimitPrice)
            message.setField(QuickFixEngineConstants.Fields.StopSide, CInt(order.StopSide).ToString)
        ElseIf TypeOf order Is QFStopLoss Then
            message.setField(QuickFixEngineConstants.Fields.IFDIfType, "3")
            message.setDouble(QuickFixEngineConstants.Fields.IFDIfStopRate, order.StopPrice)
            message.setField(QuickFixEngineConstants.Fields.StopSide, CInt(order.StopSide))
        ElseIf TypeOf order Is QFLimitOrder Then
            message.setField(New Price(order.LimitPrice))
        Else
            message.setField(QuickFixEngineConstants.Fields.IFDIfType, "C")
        End If

    End Sub

    ''' <summary>
    ''' Fills order tags only when the header type is "D" or "G"; messages of any other type are
    ''' left untouched.
    ''' </summary>
    Private Sub SetMessageSpecificTags(ByVal o As QFBaseOrderType)
        Dim message As Message = o.QFMessage
        Dim header As Message.Header = o.QFMessage.getHeader()
        Dim MessageType As String = header.getField(MsgType.FIELD)
        If MessageType = "D" OrElse MessageType = "G" Then
            message.setField(New HandlInst("1"c))
            message.setField(New Currency(o.DealtCurrency))
            message.setField(New OrderQty(o.Size))
            Select Case o.OrderType
                Case BaseOrderType.MARKET_ORDER_TYPE
                    message.setField(New OrdType(BaseOrderType.MARKET_ORDER_TYPE))
                Case BaseOrderType.LIMIT_ORDER_TYPE
                    message.setField(New OrdType(BaseOrderType.LIMIT_ORDER_TYPE))
                    message.setField(New Price(o.LimitPrice))
                Case BaseOrderType.LIMIT_WITH_DISCRETION
                    SetLimitWithDiscretionSpecialFields(o, message)
                Case BaseOrderType.STOP_ORDER_TYPE
                    message.setField(New OrdType(BaseOrderType.STOP_ORDER_TYPE))
                    message.setField(New StopPx(o.StopPrice))
                    message.setField(QuickFixEngineConstants.Fields.StopSide, CInt(o.StopSide))

                Case BaseOrderType.STOPLimit
                    message.setField(New OrdType(BaseOrderType.STOPLimit))
                    message.setField(New StopPx(o.StopPrice))
                    message.setField(New Price(o.LimitPrice))
                    message.setField(QuickFixEngineConstants.Fields.StopSide, CInt(o.StopSide))
                Case BaseOrderType.TRAILING_ORDER_TYPE
                    message.setField(New OrdType(BaseOrderType.TRAILING_ORDER_TYPE))
                    Dim trailAbsoultePips As Double = o.TrailBy
                    message.setField(New TrailBy(o.TrailBy))
                    ' CInt rounds half to even, so a LimitPrice of 2.5 becomes MaxSlippage 2. The
                    ' UNSET_VALUE comparison is made after that rounding.
                    Dim limit As Integer = CInt(o.LimitPrice)
                    If limit <> Utils.UNSET_VALUE Then _
                        message.setField(New MaxSlippage(limit))
                    Dim inite As Double = o.EffectiveStopRate
                    If inite <> Utils.UNSET_VALUE Then _
                        message.setField(New InitialTriggerRate(inite))
                    message.setField(QuickFixEngineConstants.Fields.StopSide, CInt(o.StopSide))

                Case BaseOrderType.ICEBERG_ORDER
                    ' The cast throws InvalidCastException when OrderType says iceberg but the
                    ' object is not a QFIceBergOrder.
                    Dim ordice As QFIceBergOrder = CType(o, QFIceBergOrder)
                    message.setField(New OrdType(BaseOrderType.ICEBERG_ORDER))
                    message.setField(New Price(ordice.LimitPrice))
                    message.setField(New MaxShow(ordice.ShowSize))

                Case BaseOrderType.OCO_ORDER_TYPE
                    message.setField(New OrdType(BaseOrderType.OCO_ORDER_TYPE))
                    SetOCOMessageFields(o, message, False)

                ' If-done writes the second leg's order type into 7535 and its side into 7536, the
                ' first leg through SetIFDMessageFields, then the second leg's prices according to
                ' its type, with limit price as the fallback.
                Case BaseOrderType.IF_DONE
                    message.setField(New OrdType(BaseOrderType.IF_DONE))
                    message.setField(QuickFixEngineConstants.Fields.IFDThenType, o.Leg2.OrderType)
                    message.setField(QuickFixEngineConstants.Fields.IFDThenSide, CInt(o.Leg2.Side))
                    SetIFDMessageFields(CType(o.Leg1, QFBaseOrderType), message)
                    If TypeOf o.Leg2 Is QFStopLimit Then
                        message.setDouble(QuickFixEngineConstants.Fields.IFDThenPrStopRate, o.Leg2.StopPrice)
                        message.setField(QuickFixEngineConstants.Fields.IFDThenPrStopSide, CInt(o.Leg2.StopSide))
                        message.setDouble(QuickFixEngineConstants.Fields.IFDThenPrLimitRate, o.Leg2.LimitPrice)
                    ElseIf TypeOf o.Leg2 Is QFOrderCancelOrder Then
                        SetOCOMessageFields(CType(o.Leg2, QFBaseOrderType), message, False)
                    ElseIf TypeOf o.Leg2 Is QFStopLoss Then
                        message.setDouble(QuickFixEngineConstants.Fields.IFDThenPrStopRate, o.Leg2.StopPrice)
                        message.setField(QuickFixEngineConstants.Fields.IFDThenPrStopSide, CInt(o.Leg2.StopSide))
                    Else
                        message.setDouble(QuickFixEngineConstants.Fields.IFDThenPrLimitRate, o.Leg2.LimitPrice)
                    End If
                Case BaseOrderType.OTO_ORDER_TYPE
                    message.setField(New OrdType(BaseOrderType.OTO_ORDER_TYPE))
                    ' OTO fixes 7535 to "W" and always encodes the second leg through
                    ' SetOCOMessageFields.
                    message.setField(QuickFixEngineConstants.Fields.IFDThenType, "W")
                    message.setField(QuickFixEngineConstants.Fields.IFDThenSide, CInt(o.Leg2.Side))
                    SetIFDMessageFields(CType(o.Leg1, QFBaseOrderType), message)
                    SetOCOMessageFields(CType(o.Leg2, QFBaseOrderType), message, False)

            End Select
            ' A Nothing OnBehalfOf compares equal to String.Empty, so no ClientID is written for
            ' it.
            If o.OnBehalfOf <> String.Empty Then
                message.setField(New ClientID(o.OnBehalfOf))
            End If

            'New Order Specific to TIFU field

            Select Case o.WhenToExpire
                ' A WhenToExpire value that matches no case adds no TimeInForce tag.
                Case TimeInForce.GOOD_TILL_CANCEL
                    message.setField(New TimeInForce(TimeInForce.GOOD_TILL_CANCEL))
                Case TimeInForce.IMMEDIATE_OR_CANCEL
                    message.setField(New TimeInForce(TimeInForce.IMMEDIATE_OR_CANCEL))
                Case TimeInForce.DAY
                    message.setField(New TimeInForce(TimeInForce.DAY))
                Case TimeInForce.FILL_OR_KILL
                    message.setField(New TimeInForce(TimeInForce.FILL_OR_KILL))
                Case BaseOrderType.GetExpiration(ExpiryType.GoodForSeconds)
                    message.setField(New TimeInForce("X"c))
                    ' Good-for-seconds sends TimeInForce "X" plus the lifetime in tag 7558, so a
                    ' 90-second span sends "90".
                    message.setField(QuickFixEngineConstants.Fields.ExpireSecondsOrMilliseconds, o.ExpirationTimeSpan.TotalSeconds.ToString)
                Case BaseOrderType.GetExpiration(ExpiryType.GoodForMilliseconds)
                    ' The exception leaves this method and SubmitOrder before SendMessage, so
                    ' nothing is sent for such an order.
                    Throw New NotImplementedException("Creation of GTM orders is not supported")
                Case TimeInForce.GOOD_TILL_DATE
                    message.setField(New TimeInForce(TimeInForce.GOOD_TILL_DATE))
                    ' ExpireDate is sent as eight digits: year, month, day.
                    message.setField(New ExpireDate(Format(o.DateToExpire, "yyyyMMdd")))
            End Select

            If (_routedUserName <> String.Empty) Then
                message.setField(New Text("CS:" + SenderCompID))
            End If

            ' MinQty equals Size when large order trading mode is on or partial fills are off. For
            ' example, Size 1000000 without partials gives MinQty 1000000, while partials with
            ' MinimumFillSize 0 send no MinQty.
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.LARGE_ORDER_TRADING_MODE, "") Or Not o.AllowPartialFills Then
                message.setField(New MinQty(o.Size))
            ElseIf o.AllowPartialFills AndAlso _
            o.MinimumFillSize > 0 Then
                Dim msize As Double = o.MinimumFillSize
                message.setField(New MinQty(msize))
            Else
                'Do not set MinQty at all
            End If


            Dim compGrp As QuickFix.Group
            ' The bank group is added once per BankList entry, each time after tag 7561 is set to
            ' that entry; an empty list adds none.
            If o.BankList.Count <> 0 Then
                compGrp = New QuickFix.Group(7567, 1)
                Dim banks As String
                For Each banks In o.BankList
                    compGrp.setField(New QuickFix.StringField(7561, banks))
                    message.addGroup(compGrp)
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shared by new orders and by amendments whose OrdType is "R", so both send the same limit
    ''' price, discretion offset and dealt currency.
    ''' </summary>
    Private Shared Sub SetLimitWithDiscretionSpecialFields(ByVal o As QFBaseOrderType, ByVal message As QuickFix.Message)
        message.setField(New OrdType(BaseOrderType.LIMIT_WITH_DISCRETION))
        message.setField(New Price(o.LimitPrice))
        message.setField(New DiscretionOffsetValue(o.DiscretionaryOffsetRate))
        message.setField(New Currency(o.DealtCurrency))
    End Sub

    ''' <summary>
    ''' Returns silently when not logged on, whereas calling SubmitOrder directly would raise
    ''' QFEErrorEvent.
    ''' </summary>
    Public Sub NewOrder(ByVal o As QFBaseOrderType)
        If Not IsLoggedOn Then
            Exit Sub
        End If
        SubmitOrder(o, "D")
    End Sub

    ''' <summary>
    ''' Sends the order's prepared QFMessage as type "q" and registers it as active. No ClOrdID,
    ''' side or order tags are added here, so the message must already carry them.
    ''' </summary>
    Public Sub NewMassOrder(ByVal o As QFBaseOrderType)
        If IsLoggedOn Then

            Dim message As QuickFix.Message = o.QFMessage
            Dim header As Message.Header = message.getHeader()
            Dim messageTypeField As New MsgType("q")
            header.setField(messageTypeField)
            AddActiveOrder(o.ClientOrderId, o.CXOrderID, o)
            SendMessage(message)
        Else
            RaiseEvent QFEErrorEvent(New QuickFixException(QuickFixException.ErrorTypeList.NotLoggedIn, , "Not Logged in"))
        End If
    End Sub

    ''' <summary>
    ''' API EndPoint to Update Client order
    ''' </summary>
    ''' <param name="o"></param>
    ''' <remarks></remarks>
    Public Sub UpdateOrder(ByVal o As QFBaseOrderType)
        ' An amendment goes ahead when the order, or for a parent order its second leg, passes
        ' ValidOrderStatus; other orders throw through ThrowOrdStatusException, and a logged-off
        ' session throws through ThrowLoginException.
        If IsLoggedOn Then
            If ValidOrderStatus(o) OrElse (o.HasChildren AndAlso ValidOrderStatus(o.Leg2)) Then
                If (_routedUserName <> String.Empty) Then
                    o.OnBehalfOf = _routedUserName
                End If
                SubmitOrder(o, "G")
            Else
                ThrowOrdStatusException(o)
            End If
        Else
            ThrowLoginException()
        End If
    End Sub
End Class
