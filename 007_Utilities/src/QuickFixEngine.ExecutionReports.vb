Imports Foundation
Imports QuickFix
Imports QuickFix44
Imports QuickFix.Fields

Partial Public Class QuickFixEngine
    Implements QuickFix.Application

#Region "Events"

#Region "Raise Event Declarations"


#End Region

#End Region

#Region "Global shared vars"
#End Region

    ''' <summary>
    ''' Turns a market data request reject into a log line made of the request id and a readable
    ''' reason. Nothing is raised to listeners, so the errorType chosen below never leaves this
    ''' method.
    ''' </summary>
    Private Sub ParseMarketDataRequestReject(ByVal message As QuickFix.Message)
        Dim mdsymbol As String = message.getString(QuickFix.Fields.MDReqID.FIELD)
        Dim messageString As String = message.getString(QuickFix.Fields.MDReqRejReason.FIELD)
        Dim errorType As QuickFixException.ErrorTypeList
        ' Reason codes outside 0-9 and A-C match no case, so messageString keeps the raw code and
        ' the log shows it in parentheses.
        Select Case messageString
            Case "0"
                messageString = My.Resources.marketdatarejectunknownsymbol
                errorType = QuickFixException.ErrorTypeList.UnknownSymbol
            Case "1"
                messageString = My.Resources.marketdatarejectduplicateid
                errorType = QuickFixException.ErrorTypeList.DuplicateId
            Case "2"
                messageString = My.Resources.marketdatarejectsubscribe
                errorType = QuickFixException.ErrorTypeList.MARKET_DATA_SUBSCRIBE_UNSUBSCRIBE_REJECTED
            Case "3"
                messageString = My.Resources.marketdatarejectpermissions
                errorType = QuickFixException.ErrorTypeList.InsufficientPermissions
            Case "4"
                messageString = My.Resources.marketdatarejectunsupportedsubscriptiontype
                errorType = QuickFixException.ErrorTypeList.UnsupportedSubscriptionType
            Case "5"
                messageString = My.Resources.marketdatarejectunsupportedmarketdepth
                errorType = QuickFixException.ErrorTypeList.UnsupportedMarketDepth
            Case "6"
                messageString = My.Resources.marketdatarejectunsupportedmdupdatetype
                errorType = QuickFixException.ErrorTypeList.UnsupportedMarketMDUpdateType
            Case "7"
                messageString = My.Resources.marketdatarejectunsupportedaggregatedbook
                errorType = QuickFixException.ErrorTypeList.UnsupportedAggregatedBook
            Case "8"
                messageString = My.Resources.marketdatarejectunsupportedmdentrytype
                errorType = QuickFixException.ErrorTypeList.UnsupportedMDEntryType
            Case "9"
                messageString = My.Resources.marketdatarejectunsupportedsessionid
                errorType = QuickFixException.ErrorTypeList.UnsupportedMDEntryType
            Case "A"
                messageString = My.Resources.marketdatarejectunsupportedscope
                errorType = QuickFixException.ErrorTypeList.UnsupportedScope
            Case "B"
                messageString = My.Resources.marketdatarejectunsupportedsettleflag
                errorType = QuickFixException.ErrorTypeList.UnsupportedSettleFlag
            Case "C"
                messageString = My.Resources.marketdatarejectunsupportedmdimplicitdelete
                errorType = QuickFixException.ErrorTypeList.UnsupportedMDImplicitDelete
        End Select
        ' For request id "R1" with reason "1", the log line reads "MARKET DATA:
        ' Subscribe/Unsubscribe to R1 failed.  (" plus the duplicate-id resource text plus ")".
        messageString = "MARKET DATA: Subscribe/Unsubscribe to " & mdsymbol & " failed.  (" & messageString & ")"
        logger.AddLine(logger.MessageType.MarketDataReject, messageString)
    End Sub

    ''' <summary>
    ''' Builds one trade record from a trade capture report and raises it. On Error Resume Next
    ''' makes every failing statement be skipped while the rest still run, so the raised record can
    ''' lack any field whose read or parse threw.
    ''' </summary>
    Private Sub ParseTradeCaptureReport(ByVal message As QuickFix.Message)
        On Error Resume Next
        Dim dateString As String
        Dim intLoopCounter As Integer
        Dim tradeObj As New TradeCaptureReport
        Dim numSides As New QuickFix44.TradeCaptureReport.NoSides
        Dim noPartyIDs_1 As New QuickFix44.TradeCaptureReport.NoSides.NoPartyIDs
        Dim noPartyIDs_2 As New QuickFix44.TradeCaptureReport.NoSides.NoPartyIDs
        Dim noSubPartyIDs As New QuickFix44.TradeCaptureReport.NoSides.NoPartyIDs.NoPartySubIDs

        ' Only the first side group is read; its Side sets Action and its party groups decide
        ' trader and counterparty.
        message.getGroup(1, numSides)

        ' Any side other than BUY, including a missing one, becomes "SELL".
        tradeObj.Action = CStr(IIf(numSides.getSide.getValue.Equals(QuickFix.Side.BUY), "BUY", "SELL"))
        tradeObj.TradeReportId = message.getField(QuickFix.TradeReportID.FIELD)

        ' Parties are resolved only when the side has exactly two party groups (field 453).
        ' Otherwise Trader and CounterParty stay unset.
        If numSides.getInt(QuickFix.NoPartyIDs.FIELD) = 2 Then

            numSides.getGroup(1, noPartyIDs_1)
            numSides.getGroup(2, noPartyIDs_2)

            ' The group with role 13 supplies the trader from its sub IDs, and the other group's
            ' PartyID becomes the counterparty. Group 1 is checked before group 2, so if both have
            ' role 13, group 1 wins.
            If noPartyIDs_1.getInt(QuickFix.PartyRole.FIELD) = 13 Then
                tradeObj.CounterParty = noPartyIDs_2.getField(QuickFix.PartyID.FIELD)
                ' Each pass reads sub-group 1 again, so Trader ends as that first sub-group's
                ' PartySubID. A sub-group count of 0 skips the loop and leaves Trader unset.
                For intLoopCounter = 1 To noPartyIDs_1.getInt(802)
                    noPartyIDs_1.getGroup(1, noSubPartyIDs)
                    tradeObj.Trader = noSubPartyIDs.getField(QuickFix.Fields.PartySubID.FIELD)
                Next
            ElseIf noPartyIDs_2.getInt(QuickFix.PartyRole.FIELD) = 13 Then
                tradeObj.CounterParty = noPartyIDs_1.getField(QuickFix.PartyID.FIELD)
                For intLoopCounter = 1 To noPartyIDs_2.getInt(802)
                    noPartyIDs_2.getGroup(1, noSubPartyIDs)
                    tradeObj.Trader = noSubPartyIDs.getField(QuickFix.Fields.PartySubID.FIELD)
                Next
            ElseIf noPartyIDs_1.getInt(QuickFix.PartyRole.FIELD) = 1 Then
                ' With group 1 holding role 1, Trader is group 2's PartyID and CounterParty is
                ' group 1's first PartySubID; MakerReverse may then swap them.
                SetCounterPartyTrader(tradeObj, noPartyIDs_2, noPartyIDs_1)
                MakerReverse(tradeObj)
            ElseIf noPartyIDs_2.getInt(QuickFix.PartyRole.FIELD) = 1 Then
                SetCounterPartyTrader(tradeObj, noPartyIDs_1, noPartyIDs_2)
                MakerReverse(tradeObj)
            Else
                ' When neither group has role 13 or 1, the groups are taken in order: group 1's
                ' PartyID is the trader and group 2's is the counterparty, with no reversal.
                tradeObj.Trader = noPartyIDs_1.getField(QuickFix.PartyID.FIELD)
                tradeObj.CounterParty = noPartyIDs_2.getField(QuickFix.PartyID.FIELD)
            End If
        End If

        ' Ccy (field 15) is compared below with the first three characters of Pair to set
        ' Direction.
        tradeObj.Vs = message.getField(QuickFixEngineConstants.Fields.SettleCurrency)
        tradeObj.Ccy = message.getField(QuickFix.Currency.FIELD)
        ' Every trade built here is marked "Spot", with an empty ExcelTradeId and, further down,
        ' an empty Broker.
        tradeObj.TradeType = "Spot"
        tradeObj.ExcelTradeId = String.Empty

        tradeObj.TradeId = message.getField(QuickFixEngineConstants.Fields.ExecID)

        dateString = message.getField(QuickFix.TransactTime.FIELD)
        ' TransactTime is cut by position: characters 1-4 give the year, 5-6 the month, 7-8 the
        ' day, 10-11 the hour, 13-14 the minute and 16-17 the second. Anything after the seconds,
        ' such as milliseconds, is dropped.
        tradeObj.TradeDate = New Date(CInt(Left(dateString, 4)), CInt(Mid(dateString, 5, 2)), CInt(Mid(dateString, 7, 2)), CInt(Mid(dateString, 10, 2)), CInt(Mid(dateString, 13, 2)), CInt(Mid(dateString, 16, 2)))

        dateString = message.getField(QuickFix.TransactTime.FIELD)
        ' ValueDate reuses the same TransactTime text but keeps only its year, month and day, so
        ' it is the trade's calendar date at midnight.
        tradeObj.ValueDate = New Date(CInt(Left(dateString, 4)), CInt(Mid(dateString, 5, 2)), CInt(Mid(dateString, 7, 2)))
        tradeObj.Pair = message.getField(QuickFix.Symbol.FIELD)
        ' CounterAmount is parsed with the current culture. Amount and Rate use USACulture with
        ' AllowDecimalPoint only, so a sign or a thousands separator, as in "1,000.50", throws
        ' there and that assignment is skipped.
        tradeObj.CounterAmount = Double.Parse(message.getField(QuickFixEngineConstants.Fields.SettlCurrAmt))
        tradeObj.Amount = Double.Parse(message.getField(QuickFix.LastQty.FIELD), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        tradeObj.Rate = Double.Parse(message.getField(Fields.LastPx.FIELD), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        tradeObj.Broker = String.Empty
        ' Normal when Pair begins with Ccy, otherwise Inverse. For example, Pair "EUR/USD" with
        ' Ccy "EUR" gives Normal, and with Ccy "USD" gives Inverse.
        tradeObj.Direction = CInt(IIf((tradeObj.Pair.Substring(0, 3) = tradeObj.Ccy), Utilities.TradeCaptureReport.TradeDirection.Normal, Utilities.TradeCaptureReport.TradeDirection.Inverse))

        Console.WriteLine("EventRaised: " & tradeObj.TradeId)
        ' The event fires before any error is reported, so listeners always receive the record
        ' first.
        RaiseEvent TradeCaptureReport(tradeObj)

        'Catch any and all errors and reraise them to the parent
        If Err.Number <> 0 Then
            ' Err holds the most recent error that was skipped, so only that one reaches QFEErrorEvent
            ' even if several statements failed.
            RaiseEvent QFEErrorEvent(New QuickFixException(QuickFixException.ErrorTypeList.NoError, , Err.Description, , Err.GetException))
        End If
    End Sub

    ''' <summary>
    ''' The counterparty comes from the first PartySubID of the counterParty group, and the trader
    ''' from the trader group's PartyID. Callers pass the group with role 1 as counterParty.
    ''' </summary>
    Private Sub SetCounterPartyTrader(ByRef tradeObj As TradeCaptureReport, ByRef trader As QuickFix44.TradeCaptureReport.NoSides.NoPartyIDs, ByRef counterParty As QuickFix44.TradeCaptureReport.NoSides.NoPartyIDs)
        Dim noSubPartyIDs As New QuickFix44.TradeCaptureReport.NoSides.NoPartyIDs.NoPartySubIDs

        counterParty.getGroup(1, noSubPartyIDs)
        tradeObj.CounterParty = noSubPartyIDs.getField(QuickFix.Fields.PartySubID.FIELD)
        tradeObj.Trader = trader.getField(QuickFix.PartyID.FIELD)
    End Sub

    ''' <summary>
    ''' When the flag is set, a record with Action "BUY", Trader "A" and CounterParty "B" becomes
    ''' "SELL", "B" and "A". It is only called on the role-1 paths.
    ''' </summary>
    Private Sub MakerReverse(ByRef tradeObj As TradeCaptureReport)
        If _reverseMakerTradeCapture = True Then
            Dim tmpTrader As String = tradeObj.CounterParty
            tradeObj.CounterParty = tradeObj.Trader
            tradeObj.Trader = tmpTrader

            tradeObj.Action = CStr(IIf((tradeObj.Action = "BUY"), "SELL", "BUY"))
        End If
    End Sub

    ''' <summary>
    ''' If the order is rejected or canceled via FIX, we need to update the status string
    ''' </summary>
    Private Sub SetOrderStatusString(ByVal Message As QuickFix.Message, ByRef bo As QFBaseOrderType)
        Dim statusstring As String, ordstatus As String

        ' Starting from empty means a report without Text clears any status text left by an
        ' earlier report.
        ordstatus = String.Empty
        If Message.isSetField(QuickFix.Text.FIELD) Then
            ordstatus = Message.getString(QuickFix.Text.FIELD)
            ' These substring checks are case-sensitive; matching text is replaced by resource
            ' messages, and any other Text is kept word for word.
            If ordstatus.Contains("invalid expiration") OrElse ordstatus.Contains("Max Expiration Exceeded") Then
                ordstatus = My.Resources.checkexpiration
            ElseIf ordstatus.Contains("invalid amount") Then
                ordstatus = My.Resources.invalidamount
            End If
        End If
        ' The order's own status text is overwritten on every report; the leg text is changed only
        ' in SetUnfilledStatus.
        bo.OrdStatusString = ordstatus

        If Message.isSetField(Fields.OrdStatus.FIELD) Then
            Dim status As String = Message.getString(Fields.OrdStatus.FIELD)
            Select Case status
                ' The translated reject reason is appended only to the order's own text. For
                ' example, Text "invalid amount" plus a translated reason gives the invalidamount
                ' resource followed by "(reason)", while the legs receive only the resource text.
                Case QuickFix.OrdStatus.REJECTED
                    statusstring = String.Empty
                    If Message.isSetField(QuickFix.Fields.OrdRejReason.FIELD) Then
                        statusstring = OrdRejReasonTranslator(Message.getString(QuickFix.Fields.OrdRejReason.FIELD))
                    End If
                    If Not String.IsNullOrEmpty(statusstring) Then
                        bo.OrdStatusString = bo.OrdStatusString & "(" & statusstring & ")"
                    End If
                    SetUnfilledStatus(bo, status, ordstatus)
                ' For these statuses only container orders push the status down to their legs; a
                ' plain order keeps just the OrdStatus set elsewhere.
                Case QuickFix.OrdStatus.[NEW], QuickFix.OrdStatus.PENDING_CANCEL, QuickFix.OrdStatus.CANCELED, QuickFix.OrdStatus.EXPIRED
                    If BaseOrderType.IsContainer(bo) Then
                        SetUnfilledStatus(bo, status, ordstatus)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Copies one status onto every open leg, one level deep, and also into Leg2's own legs when
    ''' Leg2 is a container. Leg1 is never descended into. An empty statusstring leaves each leg's
    ''' existing text in place.
    ''' </summary>
    Private Sub SetUnfilledStatus(ByRef bo As QFBaseOrderType, status As String, ByVal statusstring As String)
        ' Legs whose IsOpen is False keep their current status and text.
        If bo.Leg1.IsOpen Then
            bo.Leg1.OrdStatus = status
            If Not String.IsNullOrEmpty(statusstring) Then
                bo.Leg1.OrdStatusString = statusstring
            End If
        End If
        If bo.Leg2.IsOpen Then
            bo.Leg2.OrdStatus = status
            If Not String.IsNullOrEmpty(statusstring) Then
                bo.Leg2.OrdStatusString = statusstring
            End If
        End If
        'Only set the status of leg1/leg2 if they are one groups
        If BaseOrderType.IsContainer(bo.Leg2) Then
            If bo.Leg2.Leg1.IsOpen Then
                bo.Leg2.Leg1.OrdStatus = status
                If Not String.IsNullOrEmpty(statusstring) Then
                    bo.Leg2.Leg1.OrdStatusString = statusstring
                End If
            End If
            If bo.Leg2.Leg2.IsOpen Then
                bo.Leg2.Leg2.OrdStatus = status
                If Not String.IsNullOrEmpty(statusstring) Then
                    bo.Leg2.Leg2.OrdStatusString = statusstring
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Routes a fill to the right part of the order by OrderType. A status report updates all legs
    ''' from the one message. A live report updates only the leg named by field 7545 for "Y" and
    ''' "X", or field 7546 for "W".
    ''' </summary>
    Private Sub AddFills(bo As QFBaseOrderType, message As QuickFix.Message, isStatusReport As Boolean)
        Dim ordstatus As String
        Dim executedLeg As Integer
        Select Case bo.OrderType
            Case "Y"c
                ' For "Y", Leg1's status is always taken from field 7547 before any parsing,
                ' whichever path follows.
                ordstatus = message.getString(QuickFixEngineConstants.Fields.IFDIfOrdStatus)
                bo.Leg1.OrdStatus = ordstatus
                If isStatusReport Then
                    ParsePrimitive(message, bo.Leg1, isStatusReport, False, False)
                    ParsePrimitive(message, bo.Leg2.Leg1, isStatusReport, False, True)
                    ParsePrimitive(message, bo.Leg2.Leg2, isStatusReport, True, True)
                Else
                    ' When field 7545 is missing, executedLeg stays 0, so any value other than 1
                    ' sends the message to Leg2.
                    executedLeg = 0
                    If message.isSetField(QuickFixEngineConstants.Fields.IFDFillSide) Then
                        executedLeg = message.getInt(QuickFixEngineConstants.Fields.IFDFillSide)
                    End If

                    If executedLeg = 1 Then
                        ParsePrimitive(message, bo.Leg1, isStatusReport, False, False)
                    Else
                        ParseOCOMessageFields(message, bo.Leg2, isStatusReport)
                    End If
                End If
            Case "X"c
                ordstatus = message.getString(QuickFixEngineConstants.Fields.IFDIfOrdStatus)
                If isStatusReport Then 'Bracket
                    ParsePrimitive(message, bo.Leg1, isStatusReport, False, False)
                    ParsePrimitive(message, bo.Leg2, isStatusReport, True, False)
                    ' In a bracket status report, a Leg2 with any filled size is given status "1",
                    ' whatever status the message carries.
                    If bo.Leg2.FilledSize > 0 Then
                        bo.Leg2.OrdStatus = "1"
                    End If
                Else
                    'If this is leg2, look at the leg2 status.
                    executedLeg = 0
                    If message.isSetField(QuickFixEngineConstants.Fields.IFDFillSide) Then
                        executedLeg = message.getInt(QuickFixEngineConstants.Fields.IFDFillSide)
                    End If

                    If executedLeg = 1 Then
                        bo.Leg1.OrdStatus = message.getString(QuickFixEngineConstants.Fields.IFDIfOrdStatus)
                        ParsePrimitive(message, bo.Leg1, isStatusReport, False, False)
                    Else
                        ParsePrimitive(message, bo.Leg2, False, True, False)
                        ' ParsePrimitive must run first, because the status here is computed from
                        ' Leg2's FilledSize after this message and from the message's OrderQty.
                        bo.Leg2.OrdStatus = GetComplexOrderStatus(message, bo.Leg2.FilledSize, message.getDouble(QuickFix.Fields.OrderQty.FIELD))
                    End If
                End If
            Case "W"c
                If isStatusReport Then
                    ParsePrimitive(message, bo.Leg1, isStatusReport, False, True)
                    ParsePrimitive(message, bo.Leg2, isStatusReport, True, True)
                Else
                    ' Field 7546 is read without an isSetField check, and the cast requires a "W"
                    ' order to be a QFOrderCancelOrder; otherwise these lines throw.
                    executedLeg = message.getInt(QuickFixEngineConstants.Fields.OCOLegId)
                    CType(bo, QFOrderCancelOrder).ExecutedLeg = executedLeg
                    ParseOCOMessageFields(message, bo, False)
                End If
            Case Else
                ' Any other order type is treated as one primitive order.
                ParsePrimitive(message, bo, isStatusReport, False, False)
        End Select
    End Sub

    ''' <summary>
    ''' All these price readers parse with USACulture and AllowDecimalPoint only. "1.2345" parses,
    ''' but a sign, whitespace, an exponent or a thousands separator throws to the caller.
    ''' </summary>
    Private Function GetLimitPrice(ByVal message As QuickFix.Message) As Double
        Return Double.Parse(message.getString(Fields.Price.FIELD), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
    End Function
    Private Function GetStopPrice(ByVal message As QuickFix.Message) As Double
        Return Double.Parse(message.getString(Fields.StopPx.FIELD), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
    End Function

    Private Function GetIFDStopPrice(ByVal message As QuickFix.Message) As Double
        Return Double.Parse(message.getString(QuickFixEngineConstants.Fields.IFDIfStopRate), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
    End Function

    Private Function GetIFDThenStopPrice(ByVal message As QuickFix.Message) As Double
        Return Double.Parse(message.getField(QuickFixEngineConstants.Fields.IFDThenPrStopRate), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
    End Function

    Private Function GetIFDThenLimitPrice(ByVal message As QuickFix.Message) As Double
        Return Double.Parse(message.getField(QuickFixEngineConstants.Fields.IFDThenPrLimitRate), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
    End Function

    Private Function GetEffectiveStopPrice(ByVal message As QuickFix.Message) As Double
        Return Double.Parse(message.getString(QuickFixEngineConstants.Fields.EffectiveStopRate), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
    End Function

    ''' <summary>
    ''' The execution report path has these steps. It decides whether the message is a status report
    ''' or a status request, then finds the tracked order or builds one, and copies common fields
    ''' onto it. It then branches on the order status, and finally removes the order or refreshes
    ''' its ids. Last, it either records order history (for a status request) or raises
    ''' ExecutionReportEvent.
    ''' </summary>
    Private Sub ParseExecutionReport(ByVal message As QuickFix.Message)
        ' This holds the exec type character, not OrdStatus. If the field is missing it stays
        ' Chr(0), which matches none of the checks below.
        Dim execTypeCode As Char
        Dim isStatusReport As Boolean
        Dim orderClosed As Boolean = False
        Dim baseOrder As QFBaseOrderType = Nothing
        Dim er As ExecutionReport = Nothing
        Dim isStatusRequest As Boolean = False

        If _useFix44 Then
            If message.isSetField(Fields.ExecType.FIELD) Then
                execTypeCode = message.getField(Fields.ExecType.FIELD)
                isStatusReport = (execTypeCode = QuickFix.ExecType.ORDER_STATUS)
            End If
            If message.isSetField(QuickFix.LastRptRequested.FIELD) Then
                isStatusRequest = True
            End If
        Else
            If message.isSetField(Fields.ExecTransType.FIELD) Then
                execTypeCode = message.getField(Fields.ExecTransType.FIELD)
                isStatusReport = (execTypeCode = QuickFix.ExecTransType.STATUS)
            End If
        End If

        ' A status report for an order that is already tracked is treated as NEW unless that
        ' order's status is "7". For example, a tracked order at "0" receiving ExecType
        ' ORDER_STATUS ends with isStatusReport False and ExecType NEW.
        Dim bo As BaseOrderType = FindActiveOrder(message)
        If Not bo Is Nothing Then
            If isStatusReport = True Then
                If bo.OrdStatus <> "7" Then
                    isStatusReport = False
                    execTypeCode = QuickFix.ExecType.[NEW]
                End If
            End If
        End If

        ' Status reports and status requests always build a fresh order from the message. Other
        ' reports reuse the tracked order and build one only when none is found.
        If isStatusReport Then
            baseOrder = GetOrderType(message, False, False)
        ElseIf isStatusRequest Then
            baseOrder = GetOrderType(message, False, isStatusRequest)
        Else
            baseOrder = FindActiveOrder(message)
            If baseOrder Is Nothing Then
                baseOrder = GetOrderType(message, False, False)
            End If
        End If
        ' The report is created even when no order could be resolved; in that case only ExecType
        ' is set on it.
        er = New ExecutionReport(baseOrder)
        er.ExecType = execTypeCode

        If Not baseOrder Is Nothing Then
            ' This must run before the checks below, because it sets OrdStatus on non-container
            ' orders, and that value is read when deciding whether to remove the order.
            SetSomeFieldsOnOrder(message, execTypeCode, baseOrder)

            Dim ordStatusString As String = message.getString(Fields.OrdStatus.FIELD)

            ' A REPLACED exec type forces the replace branch whatever OrdStatus the message
            ' carries.
            If execTypeCode = QuickFix.ExecType.REPLACED Then
                ordStatusString = QuickFix.OrdStatus.REPLACED
            End If


            Select Case ordStatusString
                Case QuickFix.OrdStatus.REPLACED
                    ' Replace values are first copied onto the existing order. A container is then
                    ' rebuilt from the message with the replace flag True, and every node of the
                    ' rebuilt order is marked REPLACED.
                    ReplaceFields(message, baseOrder)
                    If BaseOrderType.IsContainer(baseOrder) = True Then
                        Dim oldAllowPartialFills As Boolean = baseOrder.AllowPartialFills
                        baseOrder = GetOrderType(message, True, False)
                        er.Order = baseOrder
                        er.Order.AllowPartialFills = oldAllowPartialFills
                        SetOrderToReplaced(er.Order)
                    End If
                ' Closed orders take their time from header field 56's neighbour, field 52, rather
                ' than TransactTime, record the rejected account, and are removed from tracking
                ' below.
                Case QuickFix.OrdStatus.CANCELED, QuickFix.OrdStatus.REJECTED, QuickFix.OrdStatus.EXPIRED
                    orderClosed = True
                    baseOrder.TransactTime = message.getHeader.getUtcTimeStamp(QuickFix.SendingTime.FIELD)
                    baseOrder.RejectedAccount = GetRejectedAccount(message)
                Case QuickFix.OrdStatus.FILLED, QuickFix.OrdStatus.PARTIALLY_FILLED
                    AddFills(baseOrder, message, isStatusReport)
                ' Status "D" adds fills only on status reports, but always sets Leg1's status to
                ' "D".
                Case "D"
                    If isStatusReport Then
                        AddFills(baseOrder, message, isStatusReport)
                    End If
                    baseOrder.Leg1.OrdStatus = "D"
            End Select
            ' Runs after the branch, for every status, so the status text always reflects this
            ' message.
            SetOrderStatusString(message, baseOrder)

            ' The order leaves the tracker when it is closed, or when its status is "2" and this
            ' is not a status request. Otherwise it stays tracked with its ids refreshed.
            If orderClosed OrElse (baseOrder.OrdStatus = "2" AndAlso Not isStatusRequest) Then
                RemoveActiveOrder(baseOrder)
            Else
                UpdateOrderIds(message, baseOrder)
            End If
        End If

        If er.Order IsNot Nothing Then
            If message.isSetField(QuickFix.SecondaryClOrdID.FIELD) Then
                ' The indexed property with argument False takes SecondaryClOrdID when present,
                ' else the order's currency pair.
                er.Order.SecondaryClOrdID(False) = message.getString(QuickFix.SecondaryClOrdID.FIELD)
            Else
                er.Order.SecondaryClOrdID(False) = baseOrder.CurrencyPair
            End If
        End If
        If (isStatusRequest) Then
            ' Replies to a status request go to order history and raise no event; the flag is True
            ' only when LastRptRequested is exactly "Y".
            SetOrderHistoryOrder(baseOrder, message.getField(QuickFix.LastRptRequested.FIELD) = "Y")
        Else
            ' The trader is chosen in this order: the routed user name, then any trader already on
            ' the order, then header field 56.
            If er.Order IsNot Nothing Then
                If String.IsNullOrEmpty(_routedUserName) Then
                    If String.IsNullOrEmpty(er.Order.trader) Then
                        er.Order.trader = message.getHeader.getString(QuickFix.TargetCompID.FIELD)
                    End If
                Else
                    er.Order.trader = _routedUserName
                End If
                ' Listeners receive the report, True and the raw message; they read its order, so a
                ' report that resolved to none is not raised.
                RaiseEvent ExecutionReportEvent(er, True, message)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Copies fields shared by all execution reports onto the order. It sets the trail trigger
    ''' price for OrdType "V", the status for non-containers, the CX order id (first time only),
    ''' size, the partial-fill flag and the transaction time. TransactTime is read without a check,
    ''' so it must be present.
    ''' </summary>
    Private Sub SetSomeFieldsOnOrder(ByVal message As QuickFix.Message, ByVal type As Char, ByVal bo As QFBaseOrderType)
        If message.isSetField(QuickFix.OrdType.FIELD) Then
            Select Case message.getString(QuickFix.OrdType.FIELD)
                Case "V"
                    If message.isSetField(Fields.StopPx.FIELD) Then
                        bo.TrailTriggerPrice = GetStopPrice(message)
                    End If
            End Select
        End If
        If Not BaseOrderType.IsContainer(bo) Then 'Containers get their status set by whatever status their leg is.
            ' IIf evaluates both arguments, so OrdStatus is read from the message even when the
            ' REPLACED branch is taken.
            bo.OrdStatus = IIf(type = QuickFix.ExecType.REPLACED, QuickFix.OrdStatus.REPLACED, message.getString(Fields.OrdStatus.FIELD))
        End If

        'We didn't call it bo.cxorderid so we need to check it.  This way we will know it originated 
        'at CX.
        If bo.CXOrderID = String.Empty Then
            ' Set only once, so later reports never change the CX order id.
            bo.CXOrderID = message.getString(Fields.OrderID.FIELD)
        End If

        If message.isSetField(Fields.OrderQty.FIELD) Then
            bo.Size = message.getString(Fields.OrderQty.FIELD)
        End If


        If message.isSetField(Fields.CumQty.FIELD) Then
            ' The flag is False only when the cumulative quantity equals the size. For example,
            ' size 1000000 with CumQty 1000000 gives False, and CumQty 250000 gives True.
            If bo.Size = message.getDouble(Fields.CumQty.FIELD) Then
                bo.AllowPartialFills = False
            Else
                bo.AllowPartialFills = True
            End If
        End If
        bo.TransactTime = message.getUtcTimeStamp(QuickFix.TransactTime.FIELD)
    End Sub

    ''' <summary>
    ''' Applies a replace acknowledgement. Size and OrderQty are required, and every other value
    ''' overwrites the order only when its field is present. Replaced is cleared first.
    ''' </summary>
    Private Sub ReplaceFields(ByVal message As QuickFix.Message, ByVal bo As QFBaseOrderType)
        bo.Replaced = False
        bo.Size = message.getField(Fields.OrderQty.FIELD)
        If message.isSetField(Fields.StopPx.FIELD) Then
            bo.StopPrice = GetStopPrice(message)
        End If
        If message.isSetField(Fields.Price.FIELD) Then
            bo.LimitPrice = GetLimitPrice(message)
        End If

        If message.isSetField(QuickFixEngineConstants.Fields.TrailBy) Then
            bo.TrailBy = message.getDouble(QuickFixEngineConstants.Fields.TrailBy)
        End If
        If message.isSetField(QuickFixEngineConstants.Fields.MaxSlippage) Then
            bo.MaxSlippage = message.getDouble(QuickFixEngineConstants.Fields.MaxSlippage)
        End If
        If message.isSetField(QuickFixEngineConstants.Fields.EffectiveStopRate) Then
            bo.EffectiveStopRate = GetEffectiveStopPrice(message)
        End If

        ' Expiry precedence: a pending ReplacedDateToExpire applies first, then ExpireDate, then
        ' ExpireTime, and the last one present wins. If both message fields are set, ExpireTime's
        ' value stands.
        If bo.ReplacedDateToExpire <> DateTime.MinValue Then
            bo.DateToExpire = bo.ReplacedDateToExpire
        End If

        If message.isSetField(Fields.ExpireDate.FIELD) Then
            ' The timestamp goes through ToString and DateTime.Parse, so both steps use the
            ' current culture.
            bo.DateToExpire = DateTime.Parse(message.getUtcTimeStamp(Fields.ExpireDate.FIELD).ToString)
        End If

        If message.isSetField(QuickFix.ExpireTime.FIELD) Then
            bo.DateToExpire = DateTime.Parse(message.getUtcTimeStamp(QuickFix.ExpireTime.FIELD).ToString)
        End If
    End Sub

    Private Sub RemoveActiveOrder(ByVal bo As BaseOrderType)
        _ActiveOrderTracker.RemoveOrder(bo.ClientOrderId, bo.CXOrderID)
        If Not TypeOf bo Is QFMassOrder Then
            RaiseEvent ActiveOrderEvent(bo.CurrencyPair, False)
        End If
    End Sub

    ''' <summary>
    ''' Walks bo's nodes with GetFirst and GetNext, marking each one REPLACED. It recurses into
    ''' every node after the first, so nodes nested inside those nodes are marked too.
    ''' </summary>
    Private Shared Sub SetOrderToReplaced(ByVal bo As BaseOrderType)
        Dim tmpBO As BaseOrderType = bo.GetFirst()
        Do Until tmpBO Is Nothing
            tmpBO.OrdStatus = QuickFix.OrdStatus.REPLACED
            tmpBO = bo.GetNext
            If (Not tmpBO Is Nothing) Then
                SetOrderToReplaced(tmpBO)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Chooses the price field from the flags. A status report on a non-OCO Leg2 uses 7554. An OCO
    ''' status report uses 7550 for Leg2 and 7548 otherwise. Any other status report uses AvgPx, and
    ''' a live report uses LastPx. A live report without LastPx falls through and returns 0.
    ''' </summary>
    Private Shared Function GetPrice(ByVal isoco As Boolean, ByVal isLeg2 As Boolean, ByVal isStatusReport As Boolean, ByVal message As QuickFix.Message) As Double
        If isLeg2 AndAlso Not isoco AndAlso isStatusReport Then
            Return Double.Parse(message.getField(QuickFixEngineConstants.Fields.IFDThenAvgPx), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        ElseIf isoco AndAlso isStatusReport Then
            Dim fieldNum As Integer
            If isLeg2 Then
                fieldNum = QuickFixEngineConstants.Fields.OCOLeg2AvgPx
            Else
                fieldNum = QuickFixEngineConstants.Fields.OCOLeg1AvgPx
            End If
            Return Double.Parse(message.getField(fieldNum), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        ElseIf isStatusReport Then
            Return Double.Parse(message.getField(QuickFix.AvgPx.FIELD), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        ElseIf message.isSetField(Fields.LastPx.FIELD) Then
            Return Double.Parse(message.getField(Fields.LastPx.FIELD), Globalization.NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        End If
    End Function

    ''' <summary>
    ''' A live report returns the date in field 64 when it is set, and a status report returns the
    ''' current local time. A live report without field 64 returns Nothing, which is
    ''' DateTime.MinValue.
    ''' </summary>
    Private Shared Function GetValueDate(ByVal isStatusReport As Boolean, ByVal message As QuickFix.Message) As DateTime
        If Not isStatusReport Then
            If message.isSetField(QuickFixEngineConstants.Fields.FutSettDate) Then
                Return message.getUtcDateOnly(QuickFixEngineConstants.Fields.FutSettDate)
            End If
        Else
            Return Now
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Chooses the quantity field from the flags. OCO legs read 7551 or 7549, with any read error
    ''' caught and 0 returned. A non-OCO Leg2 reads 7555 whatever the report type, a status report
    ''' reads CumQty, and a live report reads LastQty. The Double is rounded to ULong with banker's
    ''' rounding, so 2.5 gives 2, and a negative value throws OverflowException.
    ''' </summary>
    Private Shared Function GetSize(ByVal isOco As Boolean, ByVal isLeg2 As Boolean, ByVal isStatusReport As Boolean, ByVal message As QuickFix.Message) As ULong
        Dim er As Exception
        If isOco Then
            Try
                If isLeg2 Then
                    Return message.getDouble(QuickFixEngineConstants.Fields.OCOLeg2CumQty)
                Else
                    Return message.getDouble(QuickFixEngineConstants.Fields.OCOLeg1CumQty)
                End If
            Catch ex As Exception
                er = ex
            End Try
        ElseIf isLeg2 Then
            Return message.getDouble(QuickFixEngineConstants.Fields.IFDThenCumQty)
        ElseIf isStatusReport Then
            Return message.getDouble(QuickFix.CumQty.FIELD)
        Else
            Return message.getDouble(QuickFix.LastQty.FIELD)
        End If
    End Function

End Class
