Option Explicit On

Imports System.Globalization
Imports QuickFix

Imports Foundation
Imports Foundation.Classes
Imports Foundation.LogFileControl


Partial Public Class QuickFixEngine
    Implements QuickFix.Application


#Region "fromQuickFixApp"

    ''' <summary>
    ''' Branches on tag 7999. The value '0' is an alert whose text and level come from tags 8000 and
    ''' 8001. Any other value is a notice whose kind comes from tag 7593 and is mapped to a resource
    ''' string. Text and Account are optional and default to empty. Example: 7999=1, 7593 =
    ''' AccountUpdated and Text "x" raise ReceivedServerNotificationEvent with
    ''' "&lt;accountupdated&gt;.  x".
    ''' </summary>
    Private Sub ParseMarginNotification(ByVal msg As Message)
        ' GetString throws if tag 7999 is absent, and Char.Parse throws unless the tag holds
        ' exactly one character, so every margin notification must carry it.
        Dim alertType As Char = Char.Parse(msg.GetString(QuickFixEngineConstants.Fields.serverAlertType))
        Dim sAlertContent As String = String.Empty
        Dim sNotification As String = String.Empty
        Dim accName As String = String.Empty
        If (msg.IsSetField(QuickFix.Text.FIELD)) Then sAlertContent = msg.GetField(QuickFix.Text.FIELD)
        ' The double negation reduces to IsSetField being True, so the account is read only when
        ' it is present.
        If Not (msg.IsSetField(QuickFix.Account.FIELD)) = False Then accName = msg.GetString(QuickFix.Account.FIELD)
        If alertType = QuickFixEngineConstants.generalAlertType Then
            logger.AddLine(logger.MessageType.Margin, "Received Alert")
            ' Tags 8000 and 8001 are required on the alert path because they are fetched without a
            ' presence check.
            Dim alertText As String = msg.GetField(8000)
            Dim alertLevel As String = msg.GetField(8001)
            ' Alerts have no tag 7593, so the kind is passed as zero. alertText fills the slot
            ' where notices pass Nothing.
            RaiseEvent ReceivedServerNotificationEvent(accName, alertType, CType(0, QuickFixEngineConstants.notificationTypes), alertText, alertLevel)
        Else
            ' CType converts a string to the enum through its numeric value. Tag 7593 must
            ' therefore hold a number; non-numeric text throws.
            Dim notifyType As QuickFixEngineConstants.notificationTypes = CType(msg.GetField(QuickFixEngineConstants.Fields.notificationType), QuickFixEngineConstants.notificationTypes)
            Select Case notifyType
                Case QuickFixEngineConstants.notificationTypes.AccountUpdated : sNotification = My.Resources.Resources.accountupdated
                Case QuickFixEngineConstants.notificationTypes.MarginGroupUpdated : sNotification = My.Resources.Resources.margingroupupdated
                Case QuickFixEngineConstants.notificationTypes.Sellout : sNotification = My.Resources.Resources.sellout
                Case QuickFixEngineConstants.notificationTypes.RolloverComplete : sNotification = My.Resources.Resources.rollovercomplete
                ' A disabled account raises ReceivedUserDisabledEvent first. It then still reaches
                ' the generic notification below.
                Case QuickFixEngineConstants.notificationTypes.AccountDisabled
                    sNotification = My.Resources.Resources.accountdisabled
                    RaiseEvent ReceivedUserDisabledEvent(accName)
                ' Commission updates raise their own event and leave through Exit Sub, so no
                ' generic notification follows. sNotification is still empty when it is passed
                ' here, and the last argument is always zero.
                Case QuickFixEngineConstants.notificationTypes.CommissionUpdate
                    Dim tradeId As String = msg.GetField(QuickFixEngineConstants.Fields.TradeID)
                    Dim lastQuantity As Double = msg.GetDouble(QuickFix.LastQty.FIELD)
                    Dim commissionCurrency As String = msg.GetField(QuickFix.Currency.FIELD)
                    Dim tradeDate As Date = msg.GetUtcDateOnly(QuickFix.TradeDate.FIELD)
                    ' Tag 8017 goes through the same numeric conversion as tag 7593.
                    Dim commissionType As QuickFixEngineConstants.TempCommissionType = CType(msg.GetField(QuickFixEngineConstants.Fields.CommissionType), QuickFixEngineConstants.TempCommissionType)
                    RaiseEvent ReceivedCommissionUpdateEvent(accName, commissionCurrency, tradeId, lastQuantity, tradeDate, sNotification, commissionType, 0D)
                    Exit Sub
            End Select
            ' The alert text is appended and logged only when the type mapped to a resource
            ' string. For an unmapped type sNotification stays empty and Text is dropped.
            If (Not String.IsNullOrEmpty(sNotification) AndAlso Not String.IsNullOrEmpty(sAlertContent)) Then
                sNotification = sNotification & ".  " & sAlertContent
                logger.AddLine(logger.MessageType.Margin, "Received margin notification type= " & CType(notifyType, String))
                logger.AddLineToActivity(logger.MessageType.Margin, "notification: " & sNotification)
            End If
            ' Raised for every non-alert type except commission updates, including types that
            ' matched no case.
            RaiseEvent ReceivedServerNotificationEvent(accName, alertType, notifyType, Nothing, sNotification)
        End If
    End Sub

    ''' <summary>
    ''' Reads tag 337 from every contra-broker group, so when there are several groups the last
    ''' one's value is returned. If NoContraBrokers is absent the count stays zero, the loop does
    ''' not run, and the result is an empty string.
    ''' </summary>
    Private Function GetRejectedAccount(ByVal msg As Message) As String
        Dim gr As New QuickFix44.ExecutionReport.NoContraBrokers
        Dim accName As String = String.Empty
        Dim numContraBrokers As Integer
        If msg.IsSetField(QuickFix.NoContraBrokers.FIELD) Then numContraBrokers = msg.GetInt(QuickFix.NoContraBrokers.FIELD)
        For i As Integer = 1 To numContraBrokers
            ' The single group instance is reused; GetGroup overwrites its fields on each pass.
            msg.GetGroup(i, gr)
            accName = gr.GetField(QuickFix.ContraTrader.FIELD)
        Next
        Return accName
    End Function

#End Region 'fromQuickFixApp


#Region "QuickFixConversion"

    ''' <summary>
    ''' Turns each order in a list status into a QFMarketOrder, registers it as active and requests
    ''' its status, in group order. tmsTime, discVol and cTIF are reset for each order. orderType is
    ''' declared outside the loop and set only when its field is present, so an order lacking it
    ''' keeps the value left by the previous order.
    ''' </summary>
    Private Sub ParseListStatus(ByVal msg As Message)
        Dim fillPrice As Double
        Dim orderSide As QuickFixEngineConstants.SideType
        Dim clientOrdId As String = String.Empty
        Dim ccyPair As String
        Dim tmsTime As Date
        Dim discVol As UInteger
        Dim orderType As String = String.Empty

        Dim statusTime As Date = msg.GetUtcTimeStamp(QuickFix.TransactTime.FIELD)

        ' NoOrders is read without a presence check, so a list status without it throws before any
        ' order is handled.
        Dim numOrders As Integer = msg.GetInt(QuickFix.NoOrders.FIELD)
        Dim gr As New QuickFix44.ListStatus.NoOrders
        Dim cTimeInForce As TimeInForce = New TimeInForce
        Dim listOrderId As String
        Dim cTIF As Char
        discVol = 0
        For i As Integer = 1 To numOrders
            tmsTime = Nothing
            discVol = 0
            cTIF = Nothing
            msg.GetGroup(i, gr)
            listOrderId = gr.GetField(QuickFix.OrderID.FIELD)
            ' ClOrdID is optional in the group. Without it the server OrderID doubles as the
            ' client id, so the active-order key is never empty.
            If (gr.isSetClOrdID()) Then
                clientOrdId = gr.getClOrdID().getValue()
            Else
                clientOrdId = listOrderId
            End If


            ' The Side text is converted numerically, so "1" becomes SideType value 1.
            orderSide = CType(gr.GetField(QuickFix.Side.FIELD), QuickFixEngineConstants.SideType)
            ccyPair = gr.GetField(QuickFix.Symbol.FIELD)
            If (gr.isSetAvgPx()) Then
                ' AvgPx is parsed with the USA culture and only AllowDecimalPoint. "1.2345"
                ' parses, but a leading sign throws.
                fillPrice = Double.Parse(gr.getAvgPx().getString(), NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
            Else
                fillPrice = 0
            End If
            If gr.IsSetField(QuickFix.OrdType.FIELD) Then
                orderType = gr.GetField(QuickFix.OrdType.FIELD)
            End If
            ' The double negation means TimeInForce is present. Without it cTIF stays the null
            ' character.
            If Not gr.IsSetField(cTimeInForce) = False Then
                Dim outerField As CharField
                outerField = gr.GetField(cTimeInForce)
                cTIF = Convert.ToChar(outerField.getValue())
                If cTIF = QuickFix.TimeInForce.GOOD_TILL_DATE Then
                    Dim ER_Expiretime As New QuickFix.ExpireTime
                    If Not gr.IsSetField(ER_Expiretime) = False Then
                        ' The UTC timestamp is formatted to text and parsed back with the current
                        ' culture.
                        tmsTime = Date.Parse(gr.GetUtcTimeStamp(QuickFix.ExpireTime.FIELD).ToString)
                    End If
                ElseIf cTIF = "X"c OrElse _
                    cTIF = "Y"c Then
                    ' For time in force 'X' or 'Y', discVol is read from tag 7558 when present;
                    ' otherwise it stays zero.
                    If gr.IsSetField(7558) Then
                        discVol = CUInt(gr.GetInt(7558))
                    End If
                End If
            End If
            ' The order is built with an empty third argument and zero quantity. cTIF, tmsTime and
            ' discVol carry the values gathered above.
            Dim qfo As New QFMarketOrder(clientOrdId, ccyPair, String.Empty, orderSide, 0UL, cTIF, tmsTime, discVol)
            ' The status is set to "7" before the order joins the active set and before
            ' OrderStatusRequest is sent.
            qfo.OrdStatus = "7"
            ' Registration comes before the request, so the order is already in the active set
            ' when the request goes out.
            AddActiveOrder(qfo.ClientOrderId, qfo.CXOrderID, qfo)
            ' listOrderId is the server OrderID, and orderType is the last OrdType seen in this or
            ' an earlier group.
            OrderStatusRequest(listOrderId, clientOrdId, qfo, orderType)
        Next
    End Sub

    ''' <summary>
    ''' Builds a QuickFixException from an order cancel reject and returns it without throwing.
    ''' CxlRejResponseTo picks the outer error type and a prefix; CxlRejReason picks the inner type
    ''' and a hint. Example: response 1 with reason 3 gives OrderCancelRequestRejected /
    ''' OrderAlreadyPendingCancel and the text "&lt;ordercancelrejected&gt; - &lt;Text&gt;
    ''' (&lt;alreadypending&gt;)". Codes outside the listed cases keep NoError and empty strings.
    ''' </summary>
    Private Function ParseOrderCancelReject(ByVal message As Message) As Exception
        Dim rejectReason As String = String.Empty
        Dim helpInfo As String = String.Empty
        Dim fix As QuickFixException.ErrorTypeList = QuickFixException.ErrorTypeList.NoError
        Dim cxErr As QuickFixException.ErrorTypeList = QuickFixException.ErrorTypeList.NoError
        Select Case message.GetInt(QuickFix.CxlRejResponseTo.FIELD)
            Case 1
                fix = QuickFixException.ErrorTypeList.OrderCancelRequestRejected
                rejectReason = My.Resources.Resources.ordercancelrejected & " - "
            Case 2
                fix = QuickFixException.ErrorTypeList.OrderCancelReplaceRequestRejected
                rejectReason = My.Resources.Resources.ordercancelreplacerejected & " - "
        End Select
        Select Case message.GetInt(QuickFix.CxlRejReason.FIELD)
            Case 0
                cxErr = QuickFixException.ErrorTypeList.OrderTooLateTooCancel
                helpInfo = My.Resources.Resources.toolatetocancelbuddy
            Case 1
                cxErr = QuickFixException.ErrorTypeList.UnknownOrder
                helpInfo = My.Resources.Resources.unknownorder
            Case 2
            Case 3
                cxErr = QuickFixException.ErrorTypeList.OrderAlreadyPendingCancel
                helpInfo = My.Resources.Resources.alreadypending
        End Select
        ' Text is optional; a reject that lacks it leaves the extra message empty.
        Dim extraMsg As String = String.Empty
        If message.IsSetField(QuickFix.Text.FIELD) Then extraMsg = message.GetField(QuickFix.Text.FIELD)
        Dim qfe As QuickFixException = New QuickFixException(fix, cxErr, rejectReason & extraMsg & " (" & helpInfo & ")", extraMsg, Nothing)
        ' The original order is looked up by OrigClOrdID with an empty second key and attached to
        ' the exception. Its SubmittedTime is then replaced with the reject's TransactTime.
        qfe.OriginalOrder = GetOrder(message.GetString(QuickFix.OrigClOrdID.FIELD), String.Empty)
        qfe.OriginalOrder.SubmittedTime = Date.Parse(message.GetUtcTimeStamp(QuickFix.TransactTime.FIELD).ToString)
        Return qfe
    End Function

    ''' <summary>
    ''' Sends one property change. value is turned to text with ToString, wrapped in a
    ''' QFPropertyUpdateRequest, and its QFMessage is sent at once. A Nothing value throws on
    ''' ToString before anything is sent.
    ''' </summary>
    Public Sub UpdateProperty(ByVal key As String, ByVal value As Object)
        Dim update As New QFPropertyUpdateRequest(key, value.ToString)
        Me.SendMessage(update.QFMessage)
    End Sub

    ''' <summary>
    ''' Collects key/value pairs from the group counted by tag 8014, with tag 8015 as the key and
    ''' optional tag 8016 as the value. Raises ReceivedUserPropertiesEvent once per message. Only a
    ''' message with tag 912 = "Y" sets _receivedUserProperties and may send the trading status.
    ''' </summary>
    Private Sub ParseUserPropertyReport(ByVal message As Message)
        Dim value As String
        Dim key As String
        Dim propertyGroup As Group
        Dim nopro As String = message.GetField(QuickFixEngineConstants.Fields.NumProperties)
        propertyGroup = New Group(QuickFixEngineConstants.Fields.NumProperties, 1)
        Dim NumProperties As Dictionary(Of String, String) = New Dictionary(Of String, String)
        ' CInt of the count text sets the range. "3" reads groups 1 to 3; "0" gives an empty
        ' dictionary, which is still raised.
        For i = 1 To CInt(nopro)
            ' Each group is guarded separately, so a bad entry is logged and skipped while the
            ' others are kept.
            Try
                message.GetGroup(i, propertyGroup)
                key = propertyGroup.GetField(QuickFixEngineConstants.Fields.PropertyName)
                If propertyGroup.IsSetField(QuickFixEngineConstants.Fields.PropertyValue) Then
                    value = propertyGroup.GetField(QuickFixEngineConstants.Fields.PropertyValue)
                Else
                    value = ""
                End If
                ' Item assignment adds or replaces. A duplicate key keeps the last value instead
                ' of throwing as Add would.
                NumProperties.Item(key) = value
            Catch ex As Exception
                ' key is assigned only after GetGroup succeeds, so here it can hold the previous
                ' group's key, or Nothing on the first group.
                logger.AddLine(logger.MessageType.Margin, "Exception in QuickFixEngine/ParseUserPropertyReport: " & ex.Message & vbCrLf & key)
            End Try
        Next
        Dim endofreport As Boolean
        ' AndAlso stops tag 912 being read when it is absent. Any value other than "Y" is treated
        ' as not the end.
        If message.IsSetField(QuickFixEngineConstants.Fields.LastRptRequested) AndAlso message.GetString(QuickFixEngineConstants.Fields.LastRptRequested) = "Y" Then
            endofreport = True
        Else
            endofreport = False
        End If

        ' Each message's partial dictionary is raised separately. endofreport tells handlers when
        ' the whole set has arrived.
        RaiseEvent ReceivedUserPropertiesEvent(NumProperties, endofreport, _routedUserName)

        If endofreport Then
            _receivedUserProperties = True
            logger.AddLine(logger.MessageType.LoginMessages, "Received last property.")
            ' The trading status is sent only when AllowApplicationEvents returns True;
            ' _receivedUserProperties is set either way.
            If AllowApplicationEvents() Then
                SendTradingStatus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads a collateral assignment response and raises CollateralResponseEvent with the party id,
    ''' financial status, currency, margin ratio and end cash. With several party groups, the last
    ''' group's PartyID is passed. Optional strings that are absent stay Nothing.
    ''' </summary>
    Private Sub ParseCollateralResponse(ByVal message As Message)
        Dim strCurrency, strMarginRatio, strEndCash As String
        Dim groupPartyId As New Group(QuickFix.NoPartyIDs.FIELD, 1)
        Dim strPartyId, strPartyRole As String
        Dim noPartyRoles As String
        Dim startCashValue As String
        Dim strCollAsgnRespType As Integer
        Dim strCollReqID As String = message.GetField(QuickFix.CollReqID.FIELD)
        Dim strCollRespID As String = message.GetField(QuickFix.CollRespID.FIELD)
        strCollAsgnRespType = CType(message.GetField(QuickFix.CollAsgnRespType.FIELD), Integer)
        ' FinancialStatus is required and converted from text to Integer, so a non-numeric value
        ' throws.
        Dim strFinancialStatus As Integer = CType(message.GetField(QuickFix.FinancialStatus.FIELD), Integer)
        noPartyRoles = message.GetField(QuickFix.NoPartyIDs.FIELD)
        ' The party count comes from NoPartyIDs, read without a presence check. "2" reads groups 1
        ' and 2.
        For a As Integer = 1 To CInt(noPartyRoles)
            message.GetGroup(a, groupPartyId)
            strPartyId = groupPartyId.GetField(QuickFix.PartyID.FIELD)
            If groupPartyId.IsSetField(QuickFix.PartyRole.FIELD) Then strPartyRole = groupPartyId.GetField(QuickFix.PartyRole.FIELD)
        Next
        If message.IsSetField(QuickFix.Currency.FIELD) Then strCurrency = message.GetField(QuickFix.Currency.FIELD)
        If message.IsSetField(QuickFix.MarginRatio.FIELD) Then strMarginRatio = message.GetField(QuickFix.MarginRatio.FIELD)
        If message.IsSetField(QuickFix.StartCash.FIELD) Then startCashValue = message.GetField(QuickFix.StartCash.FIELD)
        If message.IsSetField(QuickFix.EndCash.FIELD) Then strEndCash = message.GetField(QuickFix.EndCash.FIELD)
        RaiseEvent CollateralResponseEvent(strPartyId, strFinancialStatus, strCurrency, strMarginRatio, strEndCash)
    End Sub

    ''' <summary>
    ''' Reads a collateral report and raises CollateralReportEvent with party id, currency,
    ''' SecondaryClOrdID, quantity type, quantity, end cash and the date of the first regulatory
    ''' timestamp. Currency and SecondaryClOrdID default to empty, and the numbers default to zero.
    ''' The party id is the last party group's.
    ''' </summary>
    Private Sub ParseCollateralReport(ByVal message As Message)
        Dim strCurrency As String
        Dim strCollatralType As Double
        Dim strEndCash As Decimal
        Dim startCashValue As String
        Dim NoTotNumReports As Integer
        Dim cCollStatus As Integer
        Dim strCollRptID As String = message.GetField(QuickFix.CollRptID.FIELD)
        Dim strCollInquiryID As String = message.GetField(QuickFix.CollInquiryID.FIELD)
        cCollStatus = CType(message.GetField(QuickFix.CollStatus.FIELD), Integer)
        If message.IsSetField(QuickFix.TotNumReports.FIELD) Then NoTotNumReports = CType(message.GetField(QuickFix.TotNumReports.FIELD), Integer)
        Dim groupPartyId As New Group(QuickFix.NoPartyIDs.FIELD, QuickFix.PartyID.FIELD)
        ' NoPartyIDs is required here; its text sets how many party groups are read.
        Dim strPartyIDs As String = message.GetField(QuickFix.NoPartyIDs.FIELD)
        strCurrency = String.Empty
        Dim strPartyID As String = String.Empty
        Dim strPartyRole As String
        For a As Integer = 1 To CInt(strPartyIDs)
            message.GetGroup(a, groupPartyId)
            strPartyID = groupPartyId.GetField(QuickFix.PartyID.FIELD)
            If groupPartyId.IsSetField(QuickFix.PartyRole.FIELD) Then strPartyRole = groupPartyId.GetField(QuickFix.PartyRole.FIELD)
        Next
        If message.IsSetField(QuickFix.Currency.FIELD) Then strCurrency = message.GetField(QuickFix.Currency.FIELD)
        ' Quantity is parsed with the USA culture, allowing a sign and a decimal point, so
        ' "-1500.50" gives -1500.5.
        If message.IsSetField(QuickFix.Quantity.FIELD) Then strCollatralType = Double.Parse(message.GetField(QuickFix.Quantity.FIELD), NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        Dim strQtyType As CollateralQtyType
        ' QtyType text converts numerically to CollateralQtyType. When the field is absent the
        ' enum keeps its zero value.
        If message.IsSetField(QuickFix.QtyType.FIELD) Then strQtyType = CType(message.GetField(QuickFix.QtyType.FIELD), CollateralQtyType)
        Dim secClientOrderID As String = String.Empty
        If message.IsSetField(QuickFix.SecondaryClOrdID.FIELD) Then secClientOrderID = message.GetField(QuickFix.SecondaryClOrdID.FIELD)

        If message.IsSetField(QuickFix.StartCash.FIELD) Then startCashValue = message.GetField(QuickFix.StartCash.FIELD)
        ' EndCash is parsed with the USA culture, like the Quantity parse above.
        If message.IsSetField(QuickFix.EndCash.FIELD) Then strEndCash = Decimal.Parse(message.GetField(QuickFix.EndCash.FIELD), NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
        Dim groupTrdRegTimestamp As New Group(QuickFix.NoTrdRegTimestamps.FIELD, 1)
        ' Only the first NoTrdRegTimestamps group is read, and the message must carry at least
        ' one.
        message.GetGroup(1, groupTrdRegTimestamp)
        Dim trdRegTime As Date = groupTrdRegTimestamp.GetUtcDateOnly(QuickFix.TrdRegTimestamp.FIELD)
        RaiseEvent CollateralReportEvent(strPartyID, strCurrency, secClientOrderID, strQtyType, strCollatralType, strEndCash, trdRegTime)
    End Sub

    ''' <summary>
    ''' Maps UserStatus to a password-change result. 3 or 4 report invalid credentials, and 5
    ''' reports success with the status value. Any other value reports an unrecognised user, with
    ''' UserStatusText added on a new line when present; status 6 with text "15" gives the resource
    ''' text, a newline, then "15".
    ''' </summary>
    Private Sub ParseUserResponse(ByVal message As Message)
        Dim userStatusValue As Integer = message.GetField(New UserStatus).getValue()
        Select Case userStatusValue
            Case 3, 4
                RaiseEvent ChangePasswordCompleteExEvent(My.Resources.Resources.invalidusernameorpassword)
            Case 5
                RaiseEvent ChangePasswordCompleteEvent(userStatusValue, My.Resources.Resources.userresponsepasswordchanged)
            Case Else
                Dim idleMinutes As String = String.Empty
                If message.IsSetField(New UserStatusText) Then idleMinutes = message.GetField(New UserStatusText).getValue()
                RaiseEvent ChangePasswordCompleteExEvent(My.Resources.Resources.userresponseusernotrecognized & vbNewLine & idleMinutes)
        End Select
    End Sub

    ''' <summary>
    ''' Forwards the required Text of a user-properties response as a server notification. It
    ''' carries no account, the null character and notification type zero.
    ''' </summary>
    Private Sub ParseUserPropertiesResponse(ByVal message As Message)
        Dim resultmsg As String = message.GetField(QuickFix.Text.FIELD)
        RaiseEvent ReceivedServerNotificationEvent(String.Empty, ChrW(0), CType(0, QuickFixEngineConstants.notificationTypes), "User Properties", resultmsg)

    End Sub

    ''' <summary>
    ''' Finds the order by OrigClOrdID and sets its TrailTriggerPrice from GetStopPrice applied to
    ''' the whole message. It then raises PeggedOrderUpdateEvent with that order.
    ''' </summary>
    Private Sub ParsePeggedOrderUpdate(ByVal msg As Message)
        Dim origOrderId As String = msg.GetString(QuickFix.OrigClOrdID.FIELD)
        Dim o As BaseOrderType = GetOrder(origOrderId, String.Empty)
        o.TrailTriggerPrice = GetStopPrice(msg)
        RaiseEvent PeggedOrderUpdateEvent(o)
    End Sub

    ''' <summary>
    ''' Finds the matching active order and records the server OrderID and the optional
    ''' TransactTime. It sets the status text, then sets OrdStatus to "2" for cancel-all or "8"
    ''' otherwise. It raises ReceivedOrderMassCancelReport with that flag and removes the order from
    ''' the active set.
    ''' </summary>
    Private Sub ParseOrderMassCancelReport(ByVal message As Message)
        Dim cancelRequestType As String = message.GetString(QuickFix.MassCancelRequestType.FIELD)
        Dim qfo As QFBaseOrderType = FindActiveOrder(message)
        qfo.CXOrderID = message.GetString(QuickFix.OrderID.FIELD)
        If message.IsSetField(QuickFix.TransactTime.FIELD) Then
            qfo.TransactTime = message.GetUtcTimeStamp(QuickFix.TransactTime.FIELD)
        End If
        ' SetOrderStatusString runs before OrdStatus is overwritten below.
        SetOrderStatusString(message, qfo)
        ' CChar takes the first character of the request-type text; an empty string throws.
        If CChar(cancelRequestType) = QuickFix.MassCancelRequestType.CANCEL_ALL_ORDERS Then
            qfo.OrdStatus = "2"
            RaiseEvent ReceivedOrderMassCancelReport(True, qfo)
        Else
            qfo.OrdStatus = "8"
            RaiseEvent ReceivedOrderMassCancelReport(False, qfo)
        End If
        ' Removal comes after the event, so handlers still find the order in the active set.
        RemoveActiveOrder(qfo)
    End Sub

    ''' <summary>
    ''' Injects a one-sided synthetic quote, wrapped in a one-element list, through the same
    ''' MarketDataEvent as real data. It also replaces _marketDataItem.
    ''' </summary>
    Public Sub SendFakeUpdate(ByVal ccy As String, ByVal es As QuickFixEngineConstants.ExecutionSide, ByVal bidoffer As Decimal)
        Dim ul As New ArrayList
        _marketDataItem = GetFakeMarketUpdate(ccy, es, bidoffer)
        ul.Add(_marketDataItem)
        RaiseEvent MarketDataEvent(ul)
    End Sub

    ''' <summary>
    ''' Builds a NEW item with amount 1000 and only one side set. With Bid, "EURUSD" and 1.2345, Bid
    ''' and BidLastUpdated are set and Offer keeps its default; any other side sets Offer instead.
    ''' Being Shared, it needs no engine instance.
    ''' </summary>
    Public Shared Function GetFakeMarketUpdate(ByVal ccy As String, ByVal es As QuickFixEngineConstants.ExecutionSide, ByVal bidoffer As Decimal) As MarketDataItem
        Dim ul As New ArrayList
        Dim mktdat As New MarketDataItem
        mktdat.CurrencyPair = ccy
        mktdat.BaseCurrency = Utils.BaseCurrency(ccy)
        mktdat.action = MarketDataItem.MDUPDATEACTION.[NEW]
        mktdat.Amount = 1000
        If es = QuickFixEngineConstants.ExecutionSide.Bid Then
            mktdat.Bid = bidoffer
            ' Now() gives local time, whereas ParseMarketData stamps real entries with the UTC
            ' header timestamp.
            mktdat.BidLastUpdated = Now()
        Else
            mktdat.Offer = bidoffer
            mktdat.OfferLastUpdated = Now()
        End If
        Return mktdat
    End Function
#End Region 'QuickFixConversion

#Region "fromQuickFixAppConverssion"

    ''' <summary>
    ''' Converts each NoMDEntries group into a MarketDataItem and raises MarketDataEvent once with
    ''' all of them, in message order. Example: a NEW bid at 1.2345 followed by a delete gives two
    ''' items. The first has Bid 1.2345; the second has action DELETE with Bid and Offer 0.
    ''' </summary>
    Private Sub ParseMarketData(ByVal msg As Message)
        Dim ul As New ArrayList
        Dim i, nummdentries As Integer
        Dim entrytype As String
        nummdentries = msg.GetInt(QuickFix.NoMDEntries.FIELD)
        For i = 1 To nummdentries
            msg.GetGroup(i, _marketDataGroups)
            _marketDataItem = New MarketDataItem
            ' The item is added to the list before it is filled; the list holds the reference, so
            ' the later assignments still reach it.
            ul.Add(_marketDataItem)
            _marketDataItem.CurrencyPair = _marketDataGroups.getSymbol().getValue()
            _marketDataItem.UpdateTypeChar = CStr(_marketDataGroups.getMDUpdateAction().getValue())
            _marketDataItem.EntryId = _marketDataGroups.getMDEntryID().getValue()
            entrytype = CStr(_marketDataGroups.getMDEntryType().getValue())
            If entrytype = CStr(MDEntryType.BID) Then
                ' Every entry in the message gets the header's tag 52 (SendingTime). Any entry
                ' type other than BID is stamped on the offer side.
                _marketDataItem.BidLastUpdated = msg.getHeader().GetUtcTimeStamp(QuickFix.SendingTime.FIELD)
            Else
                _marketDataItem.OfferLastUpdated = msg.getHeader().GetUtcTimeStamp(QuickFix.SendingTime.FIELD)
            End If
            ' Only the NEW action carries size, originator and price; every other action is turned
            ' into a DELETE below.
            If (_marketDataGroups.getMDUpdateAction().getValue() = MDUpdateAction.[NEW]) Then
                _marketDataItem.action = MarketDataItem.MDUPDATEACTION.[NEW]
                _marketDataItem.Amount = _marketDataGroups.getMDEntrySize().getValue()
                If _marketDataGroups.isSetMDEntryOriginator() Then _marketDataItem.Bank = _marketDataGroups.getMDEntryOriginator().getValue()
                If entrytype = CStr(MDEntryType.BID) Then
                    ' Prices are parsed with the USA culture and only a decimal point allowed, so
                    ' "1.2345" works and a sign throws.
                    _marketDataItem.Bid = Decimal.Parse(_marketDataGroups.GetField(MDEntryPx.FIELD), NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
                ElseIf entrytype = CStr(MDEntryType.OFFER) Then
                    _marketDataItem.Offer = Decimal.Parse(_marketDataGroups.GetField(MDEntryPx.FIELD), NumberStyles.AllowDecimalPoint, Foundation.Utils.USACulture.NumberFormat)
                End If
            Else
                ' Both prices are zeroed, whichever side the entry named.
                _marketDataItem.action = MarketDataItem.MDUPDATEACTION.DELETE
                _marketDataItem.Offer = 0
                _marketDataItem.Bid = 0
            End If
        Next
        RaiseEvent MarketDataEvent(ul)
    End Sub

#End Region 'fromQuickFixAppConverssion

#Region "fromQuickFixeng"


    ''' <summary>
    ''' Maps BusinessRejectReason "0" to "6" to a resource text and an ErrorTypeList value, logs it,
    ''' and returns a QuickFixException without throwing. The outer type is 6000 cast to
    ''' ErrorTypeList. Example: reason "6", RefMsgType "D" and Text "denied" give "D - denied
    ''' (&lt;busrejectnotauthorized&gt;)". An unlisted code keeps its raw text and the category's
    ''' zero value.
    ''' </summary>
    Private Function ParseBusinessMessageReject(ByVal message As Message) As Exception
        Dim errorCode As String = message.GetString(QuickFix.BusinessRejectReason.FIELD)
        Dim errorCategory As QuickFixException.ErrorTypeList
        Select Case errorCode
            Case "0"
                errorCode = My.Resources.Resources.busrejectother
                errorCategory = QuickFixException.ErrorTypeList.BusinessMessageRejectOther
            Case "1"
                errorCode = My.Resources.Resources.busrejectunknownid
                errorCategory = QuickFixException.ErrorTypeList.BusinessMessageRejectUnknownId
            Case "2"
                errorCode = My.Resources.Resources.busrejectunknownsecurity
                errorCategory = QuickFixException.ErrorTypeList.BusinessMessageRejectUnknownSecurity
            Case "3"
                errorCode = My.Resources.Resources.busrejectunsupportedmsg
                errorCategory = QuickFixException.ErrorTypeList.BusinessMessageRejectUnsupportedMessage
            Case "4"
                errorCode = My.Resources.Resources.busrejectappna
                errorCategory = QuickFixException.ErrorTypeList.BusinessMessageRejectAppNotAvailable
            Case "5"
                errorCode = My.Resources.Resources.busrejectmissingfield
                errorCategory = QuickFixException.ErrorTypeList.BusinessMessageRejectMissingField
            Case "6"
                errorCode = My.Resources.Resources.busrejectnotauthorized
                errorCategory = QuickFixException.ErrorTypeList.BusinessMessageRejectNotAuthorised
                ' Only the not-authorised reason records RefMsgType in _rejectMessage, and only
                ' when the field is present.
                If message.IsSetField(QuickFix.RefMsgType.FIELD) Then
                    _rejectMessage = message.GetString(QuickFix.RefMsgType.FIELD)
                End If
        End Select
        ' For a listed code, errorCode now holds resource text rather than the numeric code, and
        ' that text is what goes inside the parentheses below.
        Dim message2 As String = String.Empty
        If message.IsSetField(QuickFix.Text.FIELD) Then message2 = (message.GetString(QuickFix.Text.FIELD))
        logger.AddLine(logger.MessageType.Margin, "Business Reject: code=" & CType(errorCategory, String) & ", details: " & message2)
        Return New QuickFixException(QuickFixException.ErrorTypeList.BusinessMessageReject, errorCategory, message.GetString(QuickFix.RefMsgType.FIELD) & " - " & message2 & " (" & errorCode & ")", "", Nothing)
    End Function

#End Region 'fromQuickFixeng

End Class
