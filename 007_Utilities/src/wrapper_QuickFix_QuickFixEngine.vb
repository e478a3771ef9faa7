Imports System.Web.HttpUtility
Imports System.Xml
Imports Foundation
Imports QuickFix
Imports CurrenexAPI.CurrenexNET
Imports CurrenexAPI.CurrenexNET.STPStreamingService
Imports CurrenexAPI.CurrenexNET.TradeCaptureStreamingService
Imports System.Web.Services.Protocols
Imports CurrenexAPI.CurrenexNET.STPQuoteService
Imports System.Web
Imports System.Web.Services
Imports System.Threading.Thread

Partial Public Class QuickFixEngine
    Implements QuickFix.Application

#Region "Events"

#Region "Constructors"

    ''' <summary>
    ''' Builds one readable message from up to three parts: the resource text for ErrorType1, then
    ''' the venue's CxErrorText, then the text for ErrorType2 in parentheses. For example,
    ''' ErrorType1 = OrderCancelRequestRejected, CxErrorText = "Too late" and ErrorType2 =
    ''' NotLoggedIn give "&lt;ordercancelrejected&gt; - Too late (&lt;errormsgnotconnected&gt;)".
    ''' The result is handed on only through QFBadOrderEvent.
    ''' </summary>
    Public Sub OnError(ByVal ex As QuickFixException)
        Dim errorStr As String = String.Empty

        ' This branch reads OriginalOrder without a null check, so a replace-rejected exception
        ' must carry its order. Clearing Replaced makes SetOCOMessageFields write the leg-2 type
        ' and stop side again the next time the order's fields are set.
        If ex.ErrorType1 = QuickFixException.ErrorTypeList.OrderCancelReplaceRequestRejected Then
            logger.AddLineToActivity(logger.MessageType.FromServer, ex.OriginalOrder.ToLoggableString("QuickFix: Order replace rejected"))
            ex.OriginalOrder.Replaced = False
        End If

        ' NoError adds nothing. Codes that AddErrorText does not list also add nothing, so
        ' errorStr can still be empty after this step.
        If ex.ErrorType1 <> QuickFixException.ErrorTypeList.NoError Then
            AddErrorText(errorStr, ex.ErrorType1)
        End If

        ' The venue text is left out when it is empty or exactly equals UNEXPECTED_ERROR. VB
        ' string comparison treats Nothing as equal to String.Empty, so a missing text is skipped
        ' too.
        If ex.CxErrorText <> String.Empty And ex.CxErrorText <> UNEXPECTED_ERROR Then
            ' The " - " separator is used only when code text is already in front of the venue
            ' text.
            If errorStr = String.Empty Then
                errorStr = ex.CxErrorText
            Else
                errorStr &= " - "
                errorStr &= ex.CxErrorText
            End If
        End If

        ' The secondary code is always wrapped in parentheses. If nothing came before it, the
        ' result starts with the space, as in " (text)".
        If ex.ErrorType2 <> QuickFixException.ErrorTypeList.NoError Then
            errorStr &= " ("
            AddErrorText(errorStr, ex.ErrorType2)
            errorStr &= ")"
        End If

        ' Without an original order the message is built and then dropped, and no event is raised.
        If ex.OriginalOrder IsNot Nothing Then
            ex.DisplayedMessage = errorStr
            RaiseEvent QFBadOrderEvent(ex)
        End If
    End Sub

    ''' <summary>
    ''' Appends the localized resource text for one error code to the caller's string through ByRef.
    ''' Select Case takes the first matching Case. Codes with no Case, such as NoError and the
    ''' InvalidOrderStatus values, leave the string unchanged.
    ''' </summary>
    Private Shared Sub AddErrorText(ByRef errorStr As String, ByVal errorVal As QuickFixException.ErrorTypeList)
        Select Case errorVal
            Case QuickFixException.ErrorTypeList.BrokerOption
                errorStr &= My.Resources.Resources.broker_option
            Case QuickFixException.ErrorTypeList.OrderAlreadyPendingCancel
                errorStr &= My.Resources.Resources.order_already_pending_cancel
            Case QuickFixException.ErrorTypeList.OrderTooLateTooCancel
                errorStr &= My.Resources.Resources.toolatetocancelbuddy
            Case QuickFixException.ErrorTypeList.OrderCancelRequestRejected
                errorStr &= My.Resources.Resources.ordercancelrejected
            Case QuickFixException.ErrorTypeList.UnknownOrder
                errorStr &= My.Resources.Resources.unknownorder
            Case QuickFixException.ErrorTypeList.NotLoggedIn
                errorStr &= My.Resources.Resources.errormsgnotconnected
            Case QuickFixException.ErrorTypeList.OrderCancelReplaceRequestRejected
                errorStr &= My.Resources.Resources.ordercancelreplacerejected
        End Select
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' Asks for a streaming price, then returns an id made of SenderCompID and a timestamp. The
    ''' counter is incremented first, so the first call uses 1. Its digits are appended to the date
    ''' pattern and appear literally in the output; for example, counter 3 makes the pattern end in
    ''' "HHmmss3".
    ''' </summary>
    Public Function Subscribe(ByVal inst As String, ByVal marketDepth As MarketLevel) As String
        RequestStreamingPrice(inst, marketDepth, False)
        m_subscritionCounter += 1
        Return SenderCompID & Format(Now, "MMddyy-HHmmss" & CStr(m_subscritionCounter))
    End Function

#Region "Public Methods..."
    ''' <summary>
    ''' Counts only orders that report IsOpen. QFMassOrder entries are skipped even when open, so a
    ''' mass order and its members are not counted twice.
    ''' </summary>
    Public Function NumOpenOrders() As Integer
        Return ActiveOrders.Count(Function(o As QFBaseOrderType) (TypeOf (o) IsNot QFMassOrder) AndAlso o.IsOpen)
    End Function

    ' Cancel Order
    Public Sub CancelOrder(ByVal clientId As String, ByVal currenexId As String)
        ' When not logged on, ThrowLoginException is raised and caught below. When the order is
        ' found but is in a final state, ThrowOrdStatusException is raised. Only QuickFixException
        ' is caught; any other exception goes to the caller.
        Try
            Dim cxid As String
            If IsLoggedOn Then

                ' Retrieves order to cancel from active order list
                Dim cancelOrder As QFBaseOrderType = GetOrder(clientId, currenexId)

                ' The caller's venue id is used by default. It is replaced by the order's own
                ' CXOrderID when the caller passed an empty id.
                cxid = currenexId

                ' GetOrder may return Nothing. That case falls through to ThrowOrdStatusException,
                ' which returns without throwing for Nothing, so the call ends without sending
                ' anything or showing a message.
                If cancelOrder IsNot Nothing Then
                    ' A parent order with children can still be cancelled when its own status is
                    ' final but Leg2 is live. For example, a parent whose status is Filled "2"
                    ' with a Leg2 in NEW "0" passes this test.
                    If ValidOrderStatus(cancelOrder) OrElse (cancelOrder.HasChildren AndAlso ValidOrderStatus(cancelOrder.Leg2)) Then

                        If currenexId = String.Empty Then cxid = cancelOrder.CXOrderID

                        ' Create cancel request object and populate the request
                        Dim cancelRequest As New QFOrderCancelRequest(cxid, clientId, cancelOrder)

                        ' The order's OnBehalfOf value is copied into the ClientID field (tag 109)
                        ' of the cancel.
                        If Not String.IsNullOrEmpty(cancelOrder.OnBehalfOf) Then
                            cancelRequest.QFMessage.SetField(New ClientID(cancelOrder.OnBehalfOf))
                        End If

                        ' Writes a single party entry with PartyRole 3 and PartyID set to the
                        ' trader. Any NoPartyIds group already on the message is removed first, so
                        ' the cancel carries only this one entry.
                        If cancelOrder.trader IsNot Nothing Then
                            Dim gr As New Group(QuickFixEngineConstants.Groups.NoPartyIds, 1)
                            gr.SetField(New QuickFix.PartyRole(3))
                            gr.SetField(New QuickFix.PartyID(cancelOrder.trader))
                            cancelRequest.QFMessage.RemoveGroup(QuickFixEngineConstants.Groups.NoPartyIds)
                            cancelRequest.QFMessage.AddGroup(QuickFixEngineConstants.Groups.NoPartyIds, gr)
                        End If

                        ' Exit Sub is needed after submitting, because without it the code below
                        ' would run ThrowOrdStatusException on an order that was accepted for
                        ' cancelling.
                        SubmitOrder(cancelRequest)

                        Exit Sub
                    End If
                End If

                ' Reached when the order was not found or was in a final status. Only the four
                ' final statuses actually throw here.
                ThrowOrdStatusException(cancelOrder)

            Else
                ThrowLoginException()
            End If

        Catch ex As QuickFixException

            ' Each known status or login code shows a localized message box and logs only the
            ' message. Any other code is logged with its stack trace and no box is shown.
            Select Case ex.ErrorType1
                Case QuickFixException.ErrorTypeList.NotLoggedIn
                    MsgBox(My.Resources.Resources.errormsgnotconnected)
                    logger.AddLine(logger.MessageType.GeneralMessage, ex.Message)
                Case QuickFixException.ErrorTypeList.InvalidOrderStatusFilled
                    MsgBox(My.Resources.Resources.errormsgcancelorderfilled)
                    logger.AddLine(logger.MessageType.GeneralMessage, ex.Message)
                Case QuickFixException.ErrorTypeList.InvalidOrderStatusRejected
                    MsgBox(My.Resources.Resources.errormsgcancelorderrejected)
                    logger.AddLine(logger.MessageType.GeneralMessage, ex.Message)
                Case QuickFixException.ErrorTypeList.InvalidOrderStatusExpired
                    MsgBox(My.Resources.Resources.errormsgcancelorderexired)
                    logger.AddLine(logger.MessageType.GeneralMessage, ex.Message)
                Case QuickFixException.ErrorTypeList.InvalidOrderStatusCancelled
                    MsgBox(My.Resources.Resources.errormsgcancelordercanceled)
                    logger.AddLine(logger.MessageType.GeneralMessage, ex.Message)
                Case Else
                    logger.AddLine(logger.MessageType.GeneralMessage, ex.Message & vbCrLf & ex.StackTrace)
            End Select

        End Try

    End Sub

    ' Make security information request
    Public Sub MakeSecurityInfoRequest()
        ' Unlike CancelOrder, this sends without checking IsLoggedOn.
        Dim q As New QFSecurityListRequest
        SendMessage(q.QFMessage)
    End Sub

#End Region

    Public Sub SubscribeToPartyDetails()
        ' Sends a party-details request built entirely by QFPartyDetailsRequest, with no login
        ' check.
        Dim q As New QFPartyDetailsRequest
        SendMessage(q.QFMessage)
    End Sub

    Public Sub SubscribeToCollateralInfo()
        ' The collateral inquiry is built with Nothing as its argument, so no party is named in
        ' the request.
        Dim q As New QFCollateralInquiry(Nothing)
        SendMessage(q.QFMessage)
    End Sub

    Public Sub MakeCollateralRequest(ByVal partyid As String)
        ' Sends a balance request for the given party id, with no login check.
        Dim q As New QFBalanceInfoRequest(partyid)
        SendMessage(q.QFMessage)
    End Sub

#Region "Order Status and order status by param requests"

    ''' <summary>
    ''' Uses the OPEN_ORDER constant as both the order id and the client id and passes no order
    ''' object. OrderStatusRequest checks IsLoggedOn again, so the outer check only avoids building
    ''' the call.
    ''' </summary>
    Public Sub OpenOrderStatusRequest()
        If IsLoggedOn Then
            OrderStatusRequest(QuickFixEngineConstants.OpenOrders, QuickFixEngineConstants.OpenOrders, Nothing)
        End If
    End Sub

    Public Sub SubscribeToProperties()
        _receivedUserProperties = False
        Dim q As New QFUserPropertyRequest()
        logger.AddLine(logger.MessageType.GeneralMessage, "Waiting for user properties.")
        SendMessage(q.QFMessage)
    End Sub

    ' Request the latest status of an order
    Private Sub OrderStatusRequest(ByVal cxOrderId As String, ByVal originalClientIdentifier As String, ByVal o As QFBaseOrderType, Optional ByVal orderTypeRequested As String = "")
        If IsLoggedOn Then
            Dim req As New QFOrderStatusRequest(cxOrderId, originalClientIdentifier, orderTypeRequested, o)

            SendMessage(req.QFMessage)
        End If
    End Sub

    ' Request the status of many orders.  The TransactioniTime will determine how far back it gets orders.
    ''' <summary>
    ''' _OrderHistoryOrders is emptied before the request is sent, so that replies to this request
    ''' are not mixed with earlier results. The list must already exist, because Clear on Nothing
    ''' throws a NullReferenceException. Both id arguments are sent as empty strings.
    ''' </summary>
    Public Sub OrderMassStatusRequest(ByVal statusReqType As Integer, ByVal transactTime As Date)
        If IsLoggedOn Then
            _OrderHistoryOrders.Clear()
            Dim req As New QFOrderMassStatusRequest("", "", statusReqType, transactTime)
            SendMessage(req.QFMessage)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Request type "1" subscribes, "2" unsubscribes and "0" asks for a single snapshot. The routed
    ''' user name is added only when one is set. VB treats Nothing as equal to String.Empty, so
    ''' after CloseRoutedUserSession the branch without a name is taken.
    ''' </summary>
    Public Sub SubscribeToPositionNotifications(ByVal partyId As String)
        Dim req As QFPositionRequest
        If _routedUserName <> String.Empty Then
            req = New QFPositionRequest(partyId, "1", RoutedUserName)
        Else
            req = New QFPositionRequest(partyId, "1", "")
        End If

        SendMessage(req.QFMessage)
    End Sub

    ''' <summary>
    ''' Mirrors SubscribeToPositionNotifications but with request type "2", so it must be given the
    ''' same party id that was subscribed.
    ''' </summary>
    Public Sub UnsubscribeToPositionNotifications(ByVal partyId As String)
        Dim req As QFPositionRequest
        If _routedUserName <> String.Empty Then
            req = New QFPositionRequest(partyId, "2", RoutedUserName)
        Else
            req = New QFPositionRequest(partyId, "2", "")
        End If

        SendMessage(req.QFMessage)
    End Sub

    ''' <summary>
    ''' Unlike the subscribe and unsubscribe calls, the snapshot always names this session's own
    ''' _SenderCompId as the party rather than taking one as an argument.
    ''' </summary>
    Public Sub RequestSnapshotOnlyForPositionNotifications()
        Dim req As QFPositionRequest
        If _routedUserName <> String.Empty Then
            req = New QFPositionRequest(_SenderCompId, "0", RoutedUserName)
        Else
            req = New QFPositionRequest(_SenderCompId, "0", "")
        End If
        SendMessage(req.QFMessage)
    End Sub

    ''' <summary>
    ''' Builds a raw message of type BE by hand, with UserRequestType 3, the current and new
    ''' passwords, and the session's own name as Username. The request id is the current time as 14
    ''' digits down to the second, so two changes within the same second share an id.
    ''' </summary>
    Public Sub ChangePassword(ByVal curPassword As String, ByVal newPassword As String)
        Dim m As New Message
        Dim hdr As Message.Header = m.getHeader()

        ' Set header fields
        ' Currenex doc says that password changed uses msg type BE
        hdr.SetField(New MsgType("BE"))

        ' Set body fields
        m.SetField(New Username(_SenderCompId))
        m.SetField(New QuickFix.Password(curPassword))
        m.SetField(New QuickFix.NewPassword(newPassword))
        m.SetField(New UserRequestType(3))
        m.SetField(New UserRequestID(Format(DateAndTime.Now, "MMddyyyyHHmmss")))

        SendMessage(m)
    End Sub

    ''' <summary>
    ''' Common builder for user-routing requests. It writes the message type into the header, then
    ''' the request type, the request id and the routed user's name into the body, and sends the
    ''' message.
    ''' </summary>
    Private Sub SendUserRoutedMessage(ByVal mt As String, ByVal userRequestId As String, ByVal urt As Integer, ByVal routeUserName As String)
        Dim m As New Message
        Dim hdr As Message.Header = m.getHeader()
        Dim trl As Message.Trailer = m.getTrailer()

        ' Set header fields
        hdr.SetField(New MsgType(mt))

        ' Set body fields
        m.SetField(New UserRequestType(urt))
        m.SetField(New UserRequestID(userRequestId))
        m.SetField(New Username(routeUserName))

        SendMessage(m)
    End Sub

    ''' <summary>
    ''' Asks for the routed-user list with a header-only message of type U6; no body fields are set.
    ''' </summary>
    Public Sub GetRoutedUserList()
        Dim m As New Message
        Dim hdr As Message.Header = m.getHeader()
        Dim trl As Message.Trailer = m.getTrailer()

        ' Set header fields
        hdr.SetField(New MsgType(QuickFixEngineConstants.Messages.Reports.GetRoutedUsersList))

        SendMessage(m)
    End Sub

    ''' <summary>
    ''' The tracker is cleared before the logon request goes out, so orders of the previous user are
    ''' gone before the new user's replies arrive.
    ''' </summary>
    Public Sub OpenRoutedUserSession(ByVal routeUserName As String)
        _ActiveOrderTracker.Clear()
        SendUserRoutedMessage(QuickFixEngineConstants.Messages.Reports.RoutedUserRequest, GetUserRequestId, UserRequestType.LOGONUSER, routeUserName)
    End Sub

    ''' <summary>
    ''' Sends the logoff, then clears the routed name and the tracker. After this, position requests
    ''' are sent without a user name.
    ''' </summary>
    Public Sub CloseRoutedUserSession(ByVal routeUserName As String)
        SendUserRoutedMessage(QuickFixEngineConstants.Messages.Reports.RoutedUserRequest, GetUserRequestId, UserRequestType.LOGOFFUSER, routeUserName)
        _routedUserName = Nothing
        _ActiveOrderTracker.Clear()
    End Sub

    ''' <summary>
    ''' Uses the same BE request as logon and logoff; only the request type differs.
    ''' </summary>
    Public Sub GetRoutedUserStatus(ByVal routeUserName As String)
        SendUserRoutedMessage(QuickFixEngineConstants.Messages.Reports.RoutedUserRequest, GetUserRequestId, UserRequestType.REQUEST_INDIVIDUAL_USER_STATUS, routeUserName)
    End Sub

    ''' <summary>
    ''' Randomize seeds Rnd from the system timer, and Rnd returns a Single in [0, 1). The last four
    ''' characters of its text form are kept, so "0.7055475" gives "5475". The ids are short and can
    ''' repeat across calls.
    ''' </summary>
    Private Shared Function GetUserRequestId() As String
        Dim ret As String
        Randomize()
        ret = CStr(Rnd()).PadLeft(4, "0"c)
        Return ret.Substring(ret.Length - 4)
    End Function

    ''' <summary>
    ''' Writes the OCO-specific tags: 7540 is the leg-1 limit price, 7541 the leg-2 order type, 7542
    ''' the leg-2 stop price, 7543 the stop side and 7544 the leg-2 stop-limit price. Prices are
    ''' always written. The leg-2 type and the stop side are written only when the order is not
    ''' marked Replaced.
    ''' </summary>
    Public Sub SetOCOMessageFields(ByVal oco As QFBaseOrderType, ByVal message As Message, Optional ByVal replace As Boolean = False)


        ' Using multiple methods of setting fields for testing

        If Not oco.Replaced Then
            ' The leg-2 order type is sent as its string form.
            message.SetField(QuickFixEngineConstants.Fields.OCOLeg2Type, CStr(oco.Leg2.OrderType))
        End If
        message.SetDouble(QuickFixEngineConstants.Fields.OCOLeg1LimitRate, oco.Leg1.LimitPrice)

        ' A stop-limit second leg also carries its limit price in 7544. Any other second leg sends
        ' only its stop price.
        If TypeOf oco.Leg2 Is QFStopLimit Then
            message.SetDouble(QuickFixEngineConstants.Fields.OCOLeg2StopRate, oco.Leg2.StopPrice)
            message.SetDouble(QuickFixEngineConstants.Fields.OCOLeg2StopLimitRate, oco.Leg2.LimitPrice)

            If Not oco.Replaced Then
                ' The stop side is sent as its numeric value, not its name, by converting it to
                ' Integer and then to text.
                message.SetField(QuickFixEngineConstants.Fields.OCOLeg2StopSide, CStr(CInt(oco.StopSide)))
            End If
        Else
            message.SetDouble(QuickFixEngineConstants.Fields.OCOLeg2StopRate, oco.Leg2.StopPrice)
            If Not oco.Replaced Then
                message.SetField(QuickFixEngineConstants.Fields.OCOLeg2StopSide, CStr(CInt(oco.StopSide)))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False for Nothing and for the four final statuses: Filled, Canceled, Rejected and
    ''' Expired. Every other status counts as cancellable, including PendingCancel, Replaced and
    ''' Suspended; for example, PartiallyFilled "1" returns True.
    ''' </summary>
    Private Function ValidOrderStatus(ByVal o As QFBaseOrderType) As Boolean
        If o IsNot Nothing Then
            If o.OrdStatus = QuickFixEngineConstants.OrderStatus.Filled Then Return False
            If o.OrdStatus = QuickFixEngineConstants.OrderStatus.Canceled Then Return False
            If o.OrdStatus = QuickFixEngineConstants.OrderStatus.Rejected Then Return False
            If o.OrdStatus = QuickFixEngineConstants.OrderStatus.Expired Then Return False
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Throws a QuickFixException whose ErrorType1 matches the final status, which CancelOrder's
    ''' Catch maps to a message box. For Nothing or any non-final status it returns normally, so
    ''' callers cannot rely on it always throwing.
    ''' </summary>
    Private Sub ThrowOrdStatusException(ByVal o As QFBaseOrderType)
        If o IsNot Nothing Then
            Select Case o.OrdStatus
                Case QuickFixEngineConstants.OrderStatus.Filled
                    Throw New QuickFixException(QuickFixException.ErrorTypeList.InvalidOrderStatusFilled, _
                     QuickFixException.ErrorTypeList.NoError, "Order has been FILLED and can not be modified.", String.Empty, Nothing)
                Case QuickFixEngineConstants.OrderStatus.Canceled
                    Throw New QuickFixException(QuickFixException.ErrorTypeList.InvalidOrderStatusCancelled, _
                     QuickFixException.ErrorTypeList.NoError, "Order has previously been CANCELED and can not be modified.", String.Empty, Nothing)
                Case QuickFixEngineConstants.OrderStatus.Rejected
                    Throw New QuickFixException(QuickFixException.ErrorTypeList.InvalidOrderStatusRejected, _
                      QuickFixException.ErrorTypeList.NoError, "Order has been REJECTED and can not be modified.", String.Empty, Nothing)
                Case QuickFixEngineConstants.OrderStatus.Expired
                    Throw New QuickFixException(QuickFixException.ErrorTypeList.InvalidOrderStatusExpired, _
                      QuickFixException.ErrorTypeList.NoError, "Order has EXPIRED and can not be modified.", String.Empty, Nothing)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Raises NotLoggedIn with no secondary code and no order, which CancelOrder turns into the
    ''' not-connected message box.
    ''' </summary>
    Private Sub ThrowLoginException()
        Throw New QuickFixException(QuickFixException.ErrorTypeList.NotLoggedIn, QuickFixException.ErrorTypeList.NoError, "Currently not logged in", String.Empty, Nothing)
    End Sub

    ''' <summary>
    ''' TradeCapture takes the value 2 implicitly, following Streaming = 1.
    ''' </summary>
    Public Enum ConnectionType
        Streaming = 1
        TradeCapture
    End Enum

    ''' <summary>
    ''' Signature of QFBadOrderEvent. The exception carries the order, both error codes and the
    ''' composed DisplayedMessage.
    ''' </summary>
    Public Delegate Sub ErrorDel(ByVal ex As QuickFixException)
    Public Delegate Sub ExecutionDelegate(ByVal bo As ExecutionReport, ByVal originatedFromUser As Boolean, ByVal message As Message)
    Public Delegate Sub ForceLogOutDelegate(ByVal s As String)
    ''' <summary>
    ''' Reports one order's fill state: cumulative and remaining quantity, average price, status
    ''' character, venue order id, time, side and currency pair.
    ''' </summary>
    Public Delegate Sub OrderStatusDel(ByVal clOrdID As String, ByVal cumQty As Double, ByVal ordStatus As String, ByVal leavesQty As Double, ByVal avgPx As Double, ByVal orderID As String, ByVal t_time As Date, ByVal buySell As QuickFixEngineConstants.SideType, ByVal currencyPair As String)
    Public Delegate Sub RoutedUserListHandler(ByVal userList As ArrayList)
    Public Delegate Sub RoutedUserLogOffHandler(ByVal userName As String, ByVal sessionTickedId As String)
    Public Delegate Sub RoutedUserLogOnHandler(ByVal userName As String, ByVal sessionTickedId As String)
    Public Delegate Sub ShowAgreementScrnDel()
    Public Delegate Sub TradeCaptureReportHandler(ByVal t As TradeCaptureReport)
    Public Delegate Sub TradeCaptureReportHandlerXML(ByVal result As String)
    Public Delegate Sub ActiveOrderEventEventHandler(ByVal ccyPair As String, ByVal newOrder As Boolean)
    Public Delegate Sub OrderHistoryRptEndEventEventHandler()
    Public Delegate Sub FromAdminEventEventHandler(ByVal message As Message)
    Public Delegate Sub FromAppEventEventHandler(ByVal message As Message)
    Public Delegate Sub FixFailedToConnectEventEventHandler(ByVal reason As String)
    Public Delegate Sub ReceivedUserPropertiesEventEventHandler(ByVal properties As Dictionary(Of String, String), ByVal isLast As Boolean, ByVal userName As String)
    Public Delegate Sub BroadCastMessageEventEventHandler(ByVal origTime As String, ByVal subject As String, ByVal body As String)
    Public Delegate Sub ReceivedOrderMassCancelReportEventHandler(ByVal accepted As Boolean, ByVal order As BaseOrderType)
    Public Delegate Sub SecurityInfoReceivedEventEventHandler(ByVal info As Dictionary(Of String, CurrencyPairInformation))
    Public Delegate Sub ChangePasswordCompleteEventEventHandler(ByVal userStatus As Integer, ByVal result As String)
    Public Delegate Sub ChangePasswordCompleteExEventEventHandler(ByVal result As String)
    Public Delegate Sub ReceivedServerNotificationEventEventHandler(ByVal account As String, ByVal alertType As Char, ByVal notificationType As QuickFixEngineConstants.notificationTypes, ByVal headerText As String, ByVal bodyText As String)
    Public Delegate Sub FixLogOnAndTradeSsnOpenEventEventHandler()
    Public Delegate Sub PasswordResetRequiredEventEventHandler()
    Public Delegate Sub FixLogOnForSTPEventEventHandler()
    Public Delegate Sub FixLogOutEventEventHandler(ByVal reason As String)
    Public Delegate Sub MarketDataEventEventHandler(ByVal marketItems As ArrayList)
    Public Delegate Sub MarketDataOfferEventHandler(ByVal marketItems As ArrayList)
    Public Delegate Sub PeggedOrderUpdateEventEventHandler(ByVal order As BaseOrderType)
    Public Delegate Sub ReceivedPositionUpdateEventEventHandler(ByVal account As String, ByVal symbol As String, ByVal amount As Double, ByVal realized As Double, ByVal marginReq As Double, ByVal vwap As Decimal, ByVal realizedPLHome As Double, ByVal unrealizedPL As Double, ByVal unrealizedPLHome As Double, ByVal positionId As String, ByVal isAnExecution As Boolean)
    Public Delegate Sub ReceivedCommissionUpdateEventEventHandler(ByVal account As String, ByVal currency As String, ByVal tradeId As String, ByVal lastQty As Double, ByVal tradeDate As Date, ByVal text As String, ByVal commissionType As QuickFixEngineConstants.TempCommissionType, ByVal endBalance As Decimal)
    Public Delegate Sub ReceivedUserDisabledEventEventHandler(ByVal account As String)
    Public Delegate Sub CollateralReportEventEventHandler(ByVal partyId As String, ByVal currency As String, ByVal tradeId As String, ByVal qtyType As CollateralQtyType, ByVal quantity As Double, ByVal endCash As Decimal, ByVal tradeDate As Date)
    Public Delegate Sub CollateralResponseEventEventHandler(ByVal partyId As String, ByVal financialStatus As Integer, ByVal currency As String, ByVal marginRatio As String, ByVal endCash As String)
    Public Delegate Sub PartyDetailsEventEventHandler(ByVal partyId As String, ByVal type As PartyDetailsType)
    Public Delegate Sub ReceivedSessionTicketEventEventHandler(ByVal sessionTicket As String)
End Class
#Region "Types..."
''' <summary>
''' Shared constants for building and reading messages: numeric FIX tag numbers, message-type codes,
''' status characters and display names for order types.
''' </summary>
Public Class QuickFixEngineConstants
#Region " Field Constants"
    ''' <summary>
    ''' Placeholder sent as both ids by OpenOrderStatusRequest to ask for all open orders. It is a
    ''' string, unlike the integer tag Fields.OpenOrders (7559).
    ''' </summary>
    Public Const OpenOrders As String = "OPEN_ORDER"
    ''' <summary>
    ''' The prefixes end in a space, so text that follows them reads as a separate word.
    ''' </summary>
    Public Const OCO_PREFIX As String = "OCO "
    Public Const IFD_PREFIX As String = "IFD "
    Public Const LegIdentifier As String = "L"

    ' entitlements
    Public Const generalAlertType As Char = "0"c
    ''' <summary>
    ''' Alert type characters; a general alert is "0" and a margin alert is "1".
    ''' </summary>
    Public Const marginAlertType As Char = "1"c

    ''' <summary>
    ''' Display names for order types. They are separate from the single-character OrdType codes in
    ''' Fields.OrderType.
    ''' </summary>
    Public Const MARKET_STR As String = "MARKET"
    Public Const MARKETSLIPPAGE_STR As String = "MARKET_SLIPPAGE"
    Public Const LIMIT_STR As String = "LIMIT"
    Public Const STOPLIMIT_STR As String = "STOP_LIMIT"
    Public Const STOPLOSS_STR As String = "STOP"
    Public Const TRAILINGSTOP_STR As String = "TRAILING_STOP"
    Public Const ICEBERG_ORDER_STR As String = "Iceberg"
    Public Const OCO_STR As String = "OCO"
    Public Const IFD_STR As String = "IFD"
    Public Const IFDOCO_STR As String = "IFDOCO"

    ''' <summary>
    ''' Display name used for mass orders.
    ''' </summary>
    Public Const MASS_ORDER As String = "Mass Order"

    ''' <summary>
    ''' FIX tag numbers. Values under 5000 are standard FIX fields; 5000 and above are in the FIX
    ''' user-defined range and are specific to the venue.
    ''' </summary>
    Public Class Fields
        Public Const DiscretionOffsetValue As Integer = 389

        ' Securities
        Public Const SecurityListRequestType As Integer = 559
        Public Const SecurityRequestResult As Integer = 560
        Public Const SecurityReqID As Integer = 320
        Public Const NoRelatedSym As Integer = 146

        'Currency Info
        Public Const MDReqID As Integer = 262
        Public Const rejectReason As Integer = 268

        ''' <summary>
        ''' Venue-specific tags used alongside the standard order fields below.
        ''' </summary>
        Public Const AttibutedPrices As Integer = 7560

        Public Const BrokerMatchId As Integer = 7561
        Public Const ClOrdId As Integer = 11
        Public Const OrigClOrdId As Integer = 41
        Public Const ClientId As Integer = 109
        Public Const CounterParty As Integer = 76
        Public Const CumQty As Integer = 14
        Public Const Currency As Integer = 15
        Public Const CxlRejReason As Integer = 102
        Public Const CxlRejResponseTo As Integer = 434
        Public Const ExecID As Integer = 17
        Public Const ExecTransType As Integer = 20
        Public Const ExecType As Integer = 150
        Public Const ExpireSecondsOrMilliseconds As Integer = 7558
        Public Const FutSettDate As Integer = 64
        Public Const LastPx As Integer = 31

        ''' <summary>
        ''' MaxShow (210) is the visible quantity of an order.
        ''' </summary>
        Public Const MaxShow As Integer = 210
        Public Const MDEntryPx As Integer = 270
        Public Const MsgType As Integer = 35
        Public Const MinQty As Integer = 110
        Public Const NewPassword As Integer = 925
        Public Const OrderQty As Integer = 38
        Public Const OpenOrders As Integer = 7559
        Public Const OrderId As Integer = 37
        Public Const OrdRejReason As Integer = 103
        Public Const OrdStatus As Integer = 39
        Public Const PartyId As Integer = 448
        Public Const PartySubId As Integer = 523
        Public Const PartyRole As Integer = 452
        Public Const Price As Integer = 44
        Public Const SendingTime As Integer = 52
        Public Const SettlCurrAmt As Integer = 119
        Public Const SettleCurrency As Integer = 120
        Public Const Side As Integer = 54
        Public Const StopPx As Integer = 99
        ''' <summary>
        ''' Separate from the OCO stop side tag 7543 that SetOCOMessageFields writes.
        ''' </summary>
        Public Const StopSide As Integer = 7534    ' BUY = stop: price rising; SELL = stop: price falling
        Public Const SenderCompId As Integer = 49
        Public Const TargetCompId As Integer = 56
        Public Const TradeID As Integer = 1003
        Public Const TradeDate As Integer = 75
        Public Const TradeReportId As Integer = 571

        Public Const Username As Integer = 553
        Public Const UserRequestId As Integer = 923
        Public Const UserRequestType As Integer = 924
        Public Const UserStatus As Integer = 926
        Public Const UserStatusText As Integer = 927

        ' OCO FIELDS
        Public Const OCOLeg1LimitRate As Integer = 7540
        ''' <summary>
        ''' These OCO tags are the ones SetOCOMessageFields writes: 7540, 7541, 7542, 7543 and
        ''' 7544.
        ''' </summary>
        Public Const OCOLeg2Type As Integer = 7541
        Public Const OCOLeg2StopRate As Integer = 7542
        Public Const OCOLeg2StopSide As Integer = 7543
        Public Const OCOLeg2StopLimitRate As Integer = 7544
        ''' <summary>
        ''' Expiry date field used for good-till-date orders.
        ''' </summary>
        Public Const ExpiresDate As Integer = 432 ' for GTD logic
        ''' <summary>
        ''' Per-leg fill summaries: average price and cumulative quantity for each leg of an OCO
        ''' order.
        ''' </summary>
        Public Const OCOLeg1AvgPx As Integer = 7548
        Public Const OCOLeg1CumQty As Integer = 7549
        Public Const OCOLeg2AvgPx As Integer = 7550
        Public Const OCOLeg2CumQty As Integer = 7551
        Public Const OCOLegId As Integer = 7546

        ' IFD Fields
        Public Const IFDCancelType As Integer = 7552
        ''' <summary>
        ''' Status of the "if" leg of an IFD order; the Then and If groups below describe each leg.
        ''' </summary>
        Public Const IFDIfOrdStatus As Integer = 7547

        ' Then Section
        Public Const IFDThenType As Integer = 7535
        ''' <summary>
        ''' The Then-leg side, prices, stop side and remaining quantity, numbered 7536 to 7539 and
        ''' 7556.
        ''' </summary>
        Public Const IFDThenSide As Integer = 7536
        Public Const IFDThenPrStopRate As Integer = 7537
        Public Const IFDThenPrLimitRate As Integer = 7538
        Public Const IFDThenPrStopSide As Integer = 7539
        Public Const IFDThenPrLeavesQty As Integer = 7556

        ' If Section
        Public Const IFDIfType As Integer = 7569
        Public Const IFDIfStopRate As Integer = 7570

        ' IFD Summary fields
        Public Const IFDThenAvgPx As Integer = 7554
        Public Const IFDThenCumQty As Integer = 7555
        Public Const IFDFillSide As Integer = 7545

        ' Trailing Stop
        Public Const TrailBy As Integer = 7587
        ''' <summary>
        ''' Trailing-stop settings: the trail distance, the maximum slippage and the stop rate now
        ''' in effect.
        ''' </summary>
        Public Const MaxSlippage As Integer = 7588
        Public Const EffectiveStopRate As Integer = 7589

        ' alerts
        Public Const notificationType As Integer = 7593
        ''' <summary>
        ''' Alert tags 7998 to 8001 hold the alert types, header and body.
        ''' </summary>
        Public Const noRelatedServerAlertType As Integer = 7998    ' Alert types
        Public Const serverAlertType As Integer = 7999    ' Alert types
        Public Const alertHeader As Integer = 8000    ' Alert Header
        Public Const alertBody As Integer = 8001    ' Alert Body 
        ' positional messages                                    
        Public Const posCurrenAmt As Integer = 8002
        ''' <summary>
        ''' Per-symbol position values, in the symbol's currency or in the home currency as noted.
        ''' </summary>
        Public Const posRealizedPL As Integer = 8003
        Public Const posMarginReq As Integer = 8004
        Public Const PosRealizedPLHome As Integer = 8005 '        realized PL in home currency for this symbol at time of notification
        Public Const PosUnrealizedPL As Integer = 8006 '       unrealized PL for this symbol for all positions opened with this symbol at time of notification
        Public Const PosUnrealizedPLHome As Integer = 8007 '       unrealized PL in home currency for this symbol for all positions opened with this symbol at time of notification

        ' User Properties

        Public Const NumProperties As Integer = 8014
        ''' <summary>
        ''' Name and value pair for each user property; NumProperties (8014) gives the number of
        ''' pairs.
        ''' </summary>
        Public Const PropertyName As Integer = 8015
        Public Const PropertyValue As Integer = 8016

        ' Journal
        Public Const CommissionType As Integer = 8017

        ''' <summary>
        ''' Standard FIX flag that marks the last report sent for a request.
        ''' </summary>
        Public Const LastRptRequested As Integer = 912

        ' Position Notifications
        Public Const PosReqId As Integer = 710 'Unique identifier for position request message.
        ''' <summary>
        ''' Standard FIX position-management tags used by position requests and reports.
        ''' </summary>
        Public Const PosReqType As Integer = 724 '1=POSITIONS, 2=TRADES
        Public Const AccountType As Integer = 581 ' Identifies the type or purpose of the account in Account(1) Field
        Public Const PosReqResult As Integer = 728 '0=POSITIONS returned, 1=TRADES returned, 99=The requested positionsare not supported or no longer available
        Public Const PosReqStatus As Integer = 729 '0=Request for positions completed successfully, 1=Request for positions is in progressRejected(2)
        Public Const ClearingBusinessDate As Integer = 715 ' Must be later than 1/18/2007
        Public Const SettlPriceType As Integer = 731 '0-9 (Please Check Values in XML)
        Public Const PriorSettlPrice As Integer = 734 ' Double
        Public Const NoPositions As Integer = 702 ' Int
        Public Const PosType As Integer = 703
        Public Const LongQty As Integer = 704
        Public Const ShortQty As Integer = 705
        Public Const NoPosAmt As Integer = 753
        Public Const PosAmtType As Integer = 707
        Public Const PosAmt As Integer = 708
        ''' <summary>
        ''' Account is tag 1, the lowest standard FIX tag.
        ''' </summary>
        Public Const Account As Integer = 1
        Public Const NoContraBrokers As Integer = 382
        Public Const ContraTrader As Integer = 337

        ' CollateralReport
        Public Const FinancialStatus As Integer = 291

        ''' <summary>
        ''' Custom OrdType (tag 40) characters for order types beyond the standard set.
        ''' </summary>
        Public Class OrderType
            Public Const ICEBERG As Char = "Z"c
            Public Const IFD As Char = "X"c
            Public Const IFDOCO As Char = "Y"c
            Public Const OCO As Char = "W"c
            Public Const TrailingStop As Char = "V"c
            Public Const MASSORDER As Char = "U"c
            Public Const MarketWithSlippage As Char = "T"c
            Public Const LIMIT_WITH_DISCRETION As Char = "R"c
            Public Const MARKET_OCO As Char = "C"c ' Because lmax wants this
        End Class
    End Class

    ''' <summary>
    ''' Count fields for repeating groups. NoPartyIds (453) is the group CancelOrder rebuilds with
    ''' the trader.
    ''' </summary>
    Public Class Groups
        ' OCO info
        Public Const NoBrokerMatchIds As Integer = 7567
        Public Const NoPartyIds As Integer = 453
        Public Const NoPartySubIds As Integer = 802
        Public Const NoMDEntries As Integer = 268
        ''' <summary>
        ''' Repeating group of routed users, read from routed-user list replies.
        ''' </summary>
        Public Const NoRoutedUsers As Integer = 7591
    End Class

    ''' <summary>
    ''' MsgType (tag 35) values for session-level and account messages.
    ''' </summary>
    Public Class Messages
        Public Const BusinessMessageReject As String = "j"
        Public Const MarketDataRequestReject As String = "Y"
        Public Const MarketDataIncrementalRefresh As String = "X"
        Public Const TradingSessionStatus As String = "h"
        Public Const TradingSessionStatusRequest As String = "g"

        Public Const BalanceInfoRequest As String = "AX"
        Public Const CollateralInquiry As String = "BB"
        Public Const CollateralReport As String = "BA"
        Public Const PartyDetailsRequest As String = "CF"
        Public Const PartyDetailsReport As String = "CG"
        Public Const CollateralResponse As String = "AZ"

        ' Security types
        Public Const SecurityListRequest As String = "x"
        Public Const SecurityListResponse As String = "y"

        ''' <summary>
        ''' MsgType values for order, report and routing messages. RoutedUserRequest is the same
        ''' "BE" that ChangePassword writes; the two are told apart by UserRequestType.
        ''' </summary>
        Public Class Reports
            Public Const ExecutionReport As String = "8"
            Public Const ListStatus As String = "N"
            Public Const NewOrderSingle As String = "D"
            Public Const OrderCancelReject As String = "9"
            Public Const OrderCancelRequest As String = "F"
            Public Const OrderCancelReplaceRequest As String = "G"
            Public Const OrderStatusRequest As String = "H"
            Public Const SecurityTypeRequest As String = "V"

            ' Trade Capture
            Public Const TradeCaptureReport As String = "AE"
            Public Const TradeCaptureReportAck As String = "AR"
            Public Const TradeCaptureReportRequest As String = "AD"
            Public Const TradeCaptureReportRequestAck As String = "AQ"

            'User Routing
            Public Const GetRoutedUsersList As String = "U6"
            Public Const RoutedUsersList As String = "U7"
            Public Const MarginNotificationSubscribe As String = "U8"
            Public Const MarginNotificationReject As String = "U9"
            Public Const MarginNotification As String = "U10"
            Public Const RoutedUserRequest As String = "BE"
            Public Const RoutedUserResponseAck As String = "BF"
            Public Const OpenRoutedUserSessionAck As String = "U10"
            ''' <summary>
            ''' The user-properties codes U13 to U16 are marked obsolete.
            ''' </summary>
            Public Const UserPropertiesSubscribe As String = "U13" ' OBSOLETE
            Public Const UserPropertiesReport As String = "U14"    ' OBSOLETE
            Public Const UserPropertiesUpdate As String = "U15"    ' OBSOLETE
            Public Const UserPropertiesUpdateAck As String = "U16"    ' OBSOLETE

            Public Const PeggedOrderUpdate As String = "PU"

            ''' <summary>
            ''' Single-letter type used for trade results delivered as XML.
            ''' </summary>
            Public Const STPCompleteTradesXML As String = "n"

            Public Const RequestPositionReport As String = "AN"

            Public Const PositionReport As String = "AP"
            Public Const EntityTradeNotificationRequest As String = "U11"

            ' Mass Order
            Public Const OrderMassStatusRequest As String = "AF"
            ''' <summary>
            ''' Mass cancel request and report types.
            ''' </summary>
            Public Const OrderMassCancelRequest As String = "q"
            Public Const OrderMassCancelReport As String = "r"

            ''' <summary>
            ''' Type used for broadcast messages.
            ''' </summary>
            Public Const BroadcastMessage As String = "C"

        End Class
    End Class

    ' Order Status values
    ' One day currenex will decided to follow the FIXAdaptor.cpp standard and change to hex
    ''' <summary>
    ''' OrdType (40) of an order or container as positionItem tells them apart: a plain limit or
    ''' stop, a trailing stop, the OCO (limit and stop legs), the IFD (entry and one protecting leg)
    ''' and the IFD-OCO (entry and an OCO).
    ''' </summary>
    Public Class OrderType
        Public Const Limit As Char = QF_OrderType_Limit
        Public Const LimitStopLimit As Char = QF_OrderType_LimitWithDiscretion
        Public Const StopMarket As Char = QF_OrderType_Stop
        Public Const StopLimit As Char = QF_OrderType_StopLimit
        Public Const TrailingStop As Char = QF_OrderType_TrailingStop
        Public Const TrailBeforeOCO As Char = QF_ContainerType_OCO
        Public Const OCO1 As Char = QF_ContainerType_IFD
        Public Const OCO2 As Char = QF_ContainerType_IFD_OCO
    End Class

    Public Class OrderStatus
        ''' <summary>
        ''' OrdStatus (tag 39) characters. Canceled, Expired, Filled and Rejected are the final
        ''' states that ValidOrderStatus and ThrowOrdStatusException refuse to cancel.
        ''' </summary>
        Public Const Canceled As Char = "4"c
        Public Const PendingCancel As Char = "6"c ' order cancel request has been made but currently in the current state
        Public Const Expired As Char = "C"c ' -- Order was cancelled because it was a good till date (GTD) and the date/time will now never come.
        Public Const Filled As Char = "2"c ' entire amount of order has been filled; We are awaiting confirmation of results
        Public Const [NEW] As Char = "0"c ' order has been transmitted
        Public Const PartiallyFilled As Char = "1"c ' order has been partially filled. Awaiting completion of fill. Partially filled section 1 (done for day/canceled), section 2 (Canceled for back away market or non-marketable), and section C (cancelled short Time in Force).
        Public Const Rejected As Char = "8"c ' order has been rejected by fix management or Trading Venue.
        Public Const Replaced As Char = "5"c ' order was replaced or re-quoted
        Public Const PendingNew As Char = "A"c ' order has been Rxed by fix management and not yet by a bank
        Public Const Suspended As Char = "9"c ' Order is Suspended
        Public Const Stopped As Char = "7"c ' Stops happen when a Stop Buy or Stop Sell was triggered and the bank no longer provides any form of protection
        Public Const Calculated As Char = "B"c ' Order calculated
        Public Const DoneForDay As Char = "3"c ' Equivalent to Canceled by the street.
        Public Const PartialFillExpired As Char = "D"c ' Done for Day and Expired partial fills
    End Class

    ''' <summary>
    ''' Session error codes that arrive as text. FailedToCreateSession is a full sentence rather
    ''' than a short code.
    ''' </summary>
    Public Class ErrorMessage
        Public Const ReplacedByNewSession As String = "EC1"
        Public Const SessionTimedOut As String = "EC2"
        Public Const RoutedSessionReplaced As String = "LEC3"
        Public Const FailedToCreateSession As String = "Failed to create server session"
        Public Const FixReconnectLimitReached As String = "LEC4"
    End Class
#End Region

#Region "Enums"
    ''' <summary>
    ''' PARTIAL is 0 and COMPLETE is 1 by declaration order.
    ''' </summary>
    Public Enum CancelType
        [PARTIAL]
        COMPLETE
    End Enum

    ''' <summary>
    ''' Buy = 1 and Sell = 2 match the FIX Side (54) values, and Undisclosed = 7 matches FIX Side 7.
    ''' Unused takes 0 so that no real side has the default value.
    ''' </summary>
    Public Enum SideType
        Unused
        Buy
        Sell
        Undisclosed = 7           'QBOT Only
    End Enum

    ''' <summary>
    ''' House is 0, Broker 1 and MoneyManager 2 by declaration order.
    ''' </summary>
    Public Enum TempCommissionType
        House
        Broker
        MoneyManager
        maker
        taker
        nonSpecific
        Balance
        Debit
    End Enum

    ''' <summary>
    ''' Numbered from 1 explicitly, so 0 is not a valid notification.
    ''' </summary>
    Public Enum notificationTypes
        AccountUpdated = 1
        MarginGroupUpdated = 2
        Sellout = 3
        AccountDisabled = 4
        RolloverComplete = 5
        PositionUpdate = 6
        CommissionUpdate = 7
        AccountSummary = 8
        Leverage = 9
    End Enum

    ''' <summary>
    ''' Bid is 1 and Offer is 2, so a default value of 0 is neither side.
    ''' </summary>
    Public Enum ExecutionSide
        Bid = 1
        Offer = 2
        None = 0
        ' Other names of the members above (same value)
        BuySide = Offer
        SellSide = Bid
    End Enum
#End Region

End Class
#End Region
