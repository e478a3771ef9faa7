Imports System.Drawing
Imports System.Windows.Forms
Imports Utilities
Imports TradeBaseClasses
Imports Foundation

Public Class ClsTradeManager
    Inherits TradeMgr

    ''' <summary>
    ''' Display manager that this instance registers with in the constructor; HandleQuickFixError
    ''' also uses it to show reject notifications.
    ''' </summary>
    Private _tradeDisplayMgr As ClsTradeDisplayManager
    ''' <summary>
    ''' Shared engine that receives every outgoing order message and raises the execution-report and
    ''' bad-order events this class handles.
    ''' </summary>
    Private _quickFixEngine As QuickFixEngine
    ''' <summary>
    ''' Created once from the notify resource and reused for every fill alert.
    ''' </summary>
    Private _soundPlayer As System.Media.SoundPlayer

    'This flag is used to decide whether or not associate an execution message with a grid 
    Private Const TRADE_ORIGINATED_BY_OTHER_USER As Boolean = False

    ''' <summary>
    ''' Raised only for reports that came from the user. The second argument is PENDING_NEW right
    ''' after a send, ORDER_STATUS for status replies, and otherwise the report's own ExecType.
    ''' </summary>
    Public Event OrderUpdatedEvent(ByVal bo As BaseOrderType, ByVal exectype As Char)

    ''' <summary>
    ''' Takes the engine and display manager from ClsGlobalConfig, so both must be set up before a
    ''' trade manager is built. Each instance registers with the display and adds its own handlers
    ''' for bad orders and execution reports.
    ''' </summary>
    Public Sub New()
        Me._quickFixEngine = ClsGlobalConfig.QuickFixEngine
        Me._tradeDisplayMgr = ClsGlobalConfig.TradeDisplayManager
        Me._soundPlayer = New System.Media.SoundPlayer(My.Resources.notify)

        Me._tradeDisplayMgr.AddTradeManagerToDisplay(Me)

        RemoveHandler Me._quickFixEngine.QFEErrorEvent, New Utilities.QuickFixEngine.ErrorDel(AddressOf HandleQuickFixError)

        AddHandler Me._quickFixEngine.QFBadOrderEvent, AddressOf Me.HandleQuickFixError
        AddHandler Me._quickFixEngine.ExecutionReportEvent, AddressOf Me.OnExecutionReport
    End Sub

    ' /// <summary>
    ' /// Sends an Order to the trade server
    ' /// </summary>
    Public Overrides Function UpdateOrder(ByVal bo As BaseOrderType) As Boolean
        ' Only FIX OrdStatus 0 (New) and 5 (Replaced) may be replaced. For example, a status of
        ' "1" (partially filled) or "2" (filled) shows the rejection message and returns False
        ' without contacting the engine.
        Dim retval As Boolean = True

        'If this order is already filled or cancelled, let the user know and exit.  If it is partially filled, let the user know the risks and exit.
        If Not (bo.OrdStatus = QuickFix.OrdStatus.[NEW] Or bo.OrdStatus = QuickFix.OrdStatus.REPLACED) Then
            Utils.Msgbox(My.Resources.partiallyfilledcantreplace, MsgBoxStyle.OkOnly, My.Resources.ordercancelreplacerejected)
            Return False
        End If


        ' HasEnoughMargin has already shown its own message when it refuses, so this branch only
        ' returns False.
        If HasEnoughMargin(bo) Then
            Try
                ' An engine exception is shown, logged and turns the result False. Only a send
                ' that does not throw is written to the activity log.
                Me._quickFixEngine.UpdateOrder(bo)
                logger.AddLineToActivity(logger.MessageType.Trades_Submitted, bo.ToLoggableString(My.Resources.updatingorder))
            Catch ex As Exception
                MsgBox("Updating Order Failed Error(" & ex.Message & ")", MsgBoxStyle.OkOnly, My.Resources.defaulterrortitle)
                logger.AddLine(logger.MessageType.AppErr_Exception, "Exception in clsTradeManager/UpdateOrder: " & ex.Message & vbCrLf & ex.StackTrace)
                retval = False
            End Try
        Else
            Return False 'insufficient margin
        End If

        Return retval
    End Function

    ' /// <summary>
    ' /// Sends an Order to the trade server
    ' /// </summary>
    Public Overrides Function SendOrder(ByRef bo As BaseOrderType) As Boolean

        ' The return value reflects only the margin check. Exceptions later in the Try are shown
        ' and logged but do not change it.
        Dim retval As Boolean = HasEnoughMargin(bo)

        If retval Then
            Try
                'Check if there are any active orders that can be replaced  because user is closing a position
                Dim positionID = String.Empty
                Dim orderId = String.Empty

                ' Positions for the order's pair are keyed by position id. SecondaryClOrdID
                ' carries the id of the position this order closes.
                Dim dctPostns = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.GetPositions(bo.CurrencyPair)
                Dim positionToClose As positionItem = Nothing
                If Not String.IsNullOrEmpty(bo.SecondaryClOrdID) AndAlso dctPostns.ContainsKey(bo.SecondaryClOrdID) Then
                    positionToClose = dctPostns(bo.SecondaryClOrdID)
                End If

                ' In hedging mode an existing live order on the same position is cancelled first.
                ' A "P" anywhere in the new client id makes it count as close-or-protect.
                ' OpenOrders fills orderId with the client order id and positionID with the CX
                ' order id, and those are passed to CancelOrder.
                If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = Utilities.TradingMode.Hedging AndAlso OpenOrders(positionToClose, bo.ClientOrderId.Contains("P"), orderId, positionID) Then
                    Me._quickFixEngine.CancelOrder(orderId, positionID)
                End If

                If positionToClose IsNot Nothing Then
                    ' Disables that position's grid buttons while the closing order is
                    ' outstanding.
                    ClsGlobalConfig.GridManager.EnablePositionGridButtons(False, positionToClose.Currency, positionToClose.PositionId, String.Empty, False)
                End If

                ' Sent after any cancel, so the old order's cancel reaches the engine first.
                Me._quickFixEngine.NewOrder(bo)
                RaiseEvent OrderUpdatedEvent(bo, QuickFix.ExecType.PENDING_NEW) 'new orders are immediately "pending new - waiting".  raise an event to represent this.
                logger.AddLineToActivity(logger.MessageType.Trades_Submitted, bo.ToLoggableString(My.Resources.sentorder))
            Catch ex As Exception
                        MsgBox("Sending Order Failed Error(" & ex.Message & ")", MsgBoxStyle.OkOnly, My.Resources.defaulterrortitle)
                        logger.AddLine(logger.MessageType.AppErr_Exception, "Exception in clsTradeManager/SendOrder: " & ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End If 'else = insufficient margin

        Return retval
    End Function

    Public Function IsOpenOrders() As Boolean
        Return Me._quickFixEngine.NumOpenOrders() > 0
    End Function

    ' /// <summary>
    ' /// Make sure we have enough margin to enable trade.
    ' /// </summary>
    Private Shared Function HasEnoughMargin(ByVal bo As BaseOrderType) As Boolean
        ' When UsingMargin is off, the check always passes. Otherwise the active client's
        ' CanThisBeTraded decides, and a refusal shows the no-margin message.
        Dim retval As Boolean = True

        'These configurations don't involve local margin calculations
        If Not ClsGlobalConfig.UsingMargin Then
            Return True
        End If

        If Not ClsGlobalConfig.ClientManager.ActiveClient.CanThisBeTraded(bo) Then
            MsgBox(My.Resources.nomargin, , My.Resources.marginerrortitle)
            retval = False
        End If

        Return retval
    End Function

    ''' <summary>
    ''' Called only for user-originated reports. It alerts on FIX statuses 2 (filled), 1 (partially
    ''' filled) and D, then broadcasts the report with True. Exceptions from either step are shown
    ''' and logged, not rethrown.
    ''' </summary>
    Public Sub ExecutionAdded(ByRef order As BaseOrderType)
        Dim LocalMargining As Boolean = ClsGlobalConfig.UsingMargin
        Dim TradeAlerted As Boolean = False

        Try

            'If we have a full or partial fill, play a notify sound
            If order.OrdStatus = QuickFix.OrdStatus.FILLED OrElse order.OrdStatus = QuickFix.OrdStatus.PARTIALLY_FILLED OrElse order.OrdStatus = "D" Then
                TradeAlert()
                TradeAlerted = True
            End If


            BroadcastExecutionReport(order, True)


        Catch ex As Exception
            MsgBox("Received an execution but unable to update table(" & ex.Message & ")", , My.Resources.defaulterrortitle)
            logger.AddLine(logger.MessageType.AppErr_Exception, "Exception in clsTradeManager/ExecutionAdded: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing id returns Nothing without querying the engine. Otherwise the lookup passes an
    ''' empty string as the engine's second id.
    ''' </summary>
    Public Overrides Function GetOrder(ByVal orderID As String) As BaseOrderType
        If orderID IsNot Nothing Then
            Return ClsGlobalConfig.QuickFixEngine.GetOrder(orderID, String.Empty)
        End If

        Return Nothing
    End Function


    ''' <summary>
    ''' Plays only when the white-label TradeAlertSound setting is on. SoundPlayer.Play returns at
    ''' once and plays on another thread.
    ''' </summary>
    Private Sub TradeAlert()
        If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.SOUND) Then
            Me._soundPlayer.Play()
        End If
    End Sub

    ''' <summary>
    ''' Matches OnExecutionReport's signature so the handler can re-invoke itself on the UI thread.
    ''' </summary>
    Private Delegate Sub TradeExecutionDelegate(ByVal er As ExecutionReport, ByVal originatedFromUser As Boolean, ByVal qfm As QuickFix.Message)

    ''' <summary>
    ''' Entry point for every engine execution report, which can arrive on a thread other than the
    ''' UI thread.
    ''' </summary>
    Private Sub OnExecutionReport(ByVal executionReport As ExecutionReport, ByVal originatedFromUser As Boolean, ByVal qfm As QuickFix.Message)
        If ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.Disposing Then Return

        If ClsGlobalConfig.DelegateForm IsNot Nothing Then
            Try


                ' When called off the UI thread, the handler marshals itself through Invoke on the
                ' delegate form and returns. The second, UI-thread pass then does all the grid and
                ' position work.
                If (ClsGlobalConfig.DelegateForm IsNot Nothing AndAlso ClsGlobalConfig.DelegateForm.InvokeRequired) Then
                    Dim temp As New TradeExecutionDelegate(AddressOf OnExecutionReport)
                    ClsGlobalConfig.DelegateForm.Invoke(temp, executionReport, originatedFromUser, qfm)
                    Return
                End If

                ' SecondaryClOrdID may list several position ids joined by "|". For example, "A|B"
                ' updates both positions A and B. Each matching position gets this order as its
                ' ActiveOrder, or Nothing once the order will not fill and is no longer open.
                If Not String.IsNullOrEmpty(executionReport.Order.SecondaryClOrdID) Then
                    Dim dctPostns = ClsGlobalConfig.ClientManager.ActiveClient.PositionTracker.Positions
                    For Each postionID In executionReport.Order.SecondaryClOrdID.Split("|"c)

                        For Each pos In dctPostns.Values
                            If pos.PositionId = postionID Then

                                pos.ActiveOrder = IIf(executionReport.Order.WillNotFill AndAlso Not executionReport.Order.IsOpen, Nothing, executionReport.Order)
                                ' The positions grid is redrawn here only in hedging mode.
                                If ClsGlobalConfig.ClientManager.ActiveClient.TradingMode = TradingMode.Hedging Then
                                    ClsGlobalConfig.GridManager.UpdatePositionsDisplay(pos, ClsGlobalConfig.ClientManager.ActiveClient)
                                End If
                            End If
                        Next
                    Next
                End If

                ' Status replies go to HandleExecutionStatus, which marks the order open. Every
                ' other exec type goes to HandleExecutionOrder, which marks it not open.
                If executionReport.ExecType = QuickFix.ExecType.ORDER_STATUS Then
                    HandleExecutionStatus(executionReport, originatedFromUser)
                Else
                    HandleExecutionOrder(executionReport, originatedFromUser)
                End If


            Catch exc As Exception
                MsgBox(exc.ToString)
                logger.AddLine(logger.MessageType.AppErr_Exception, "Exception in quickFix/OnExecutionReport: " & exc.Message & vbCrLf & exc.StackTrace)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A status reply sets OpenOrder True. User-originated replies raise OrderUpdatedEvent and go
    ''' through ExecutionAdded, which alerts and broadcasts with True. Replies from elsewhere are
    ''' only broadcast with False.
    ''' </summary>
    Public Sub HandleExecutionStatus(ByVal er As ExecutionReport, ByVal originatedFromUser As Boolean)
        Try
            er.Order.OpenOrder = True

            If originatedFromUser Then
                RaiseEvent OrderUpdatedEvent(er.Order, QuickFix.ExecType.ORDER_STATUS)
                ExecutionAdded(er.Order)
            Else
                BroadcastExecutionReport(er.Order, False)
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, , My.Resources.defaulterrortitle)
            logger.AddLine(logger.MessageType.AppErr_Exception, "Exception in clsTradeManager/OrderRequestStatusEvent: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    Public Sub HandleExecutionOrder(ByVal er As ExecutionReport, ByVal originatedFromUser As Boolean)
        ' Every non-status report clears OpenOrder before it is dispatched the same way as in
        ' HandleExecutionStatus.
        er.Order.OpenOrder = False

        Dim bo As QFBaseOrderType = er.Order
        Dim LocalMargining As Boolean = ClsGlobalConfig.UsingMargin

        Try
            If originatedFromUser Then
                RaiseEvent OrderUpdatedEvent(bo, er.ExecType)
                ExecutionAdded(bo)

            Else
                BroadcastExecutionReport(er.Order, False)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, , My.Resources.defaulterrortitle)
            logger.AddLine(logger.MessageType.AppErr_Exception, "Exception in clsTradeManager/OrderExecutionEvent: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' The id is normalised with GetOriginalID before the lookup, the log and the cancel. Order
    ''' details are logged when the order is found, otherwise only the request id. The cancel is
    ''' sent either way.
    ''' </summary>
    Public Overrides Sub CancelOrder(ByVal oid As String, Optional ByVal currenexId As String = Nothing)
        Dim bo As BaseOrderType = GetOrder(BaseOrderType.GetOriginalID(oid))

        If bo IsNot Nothing Then
            logger.AddLineToActivity(logger.MessageType.Trades_Submitted, bo.ToLoggableString(My.Resources.usercancelled))
        Else
            logger.AddLineToActivity(logger.MessageType.Trades_Submitted, My.Resources.usercancelled & ": Request Id=" & BaseOrderType.GetOriginalID(oid))
        End If

        ClsGlobalConfig.QuickFixEngine.CancelOrder(BaseOrderType.GetOriginalID(oid), currenexId)
    End Sub

    Public Sub SendMassOrder(ByVal userid As String)
        ' The mass order comes from an OrderFactory given MassCancelTag, so its ids carry the "M"
        ' tag, and it is sent through NewMassOrder rather than NewOrder.
        Dim ofact As New OrderFactory(String.Empty, String.Empty, 0, -1, MassCancelTag)
        Dim rtn As Utilities.QFBaseOrderType = ofact.GetMassOrder(userid)

        ClsGlobalConfig.QuickFixEngine.NewMassOrder(rtn)
        logger.AddLineToActivity(logger.MessageType.Trades_Submitted, rtn.ToLoggableString(My.Resources.sentorder))
    End Sub

    ''' <summary>
    ''' Returns Nothing for a missing order, an order of type "T", a partially filled or filled
    ''' order, or one whose status equals ORDER_PENDING. Otherwise it returns the order and, when
    ''' showform is set, opens an order form preloaded with it.
    ''' </summary>
    Public Function ModifyOrder(ByVal oid As String, Optional showform As Boolean = True) As BaseOrderType
        Dim bo As BaseOrderType
        Dim msUtil As OrderFormHelper = Nothing

        bo = ClsGlobalConfig.TradeManager.GetOrder(oid)

        If bo IsNot Nothing AndAlso bo.OrderType = "T"c Then
            Return Nothing
        End If

        If bo IsNot Nothing Then
            'If this order is already filled or cancelled, let the user know and exit.  If it is partially filled, let the user know the risks and exit.
            If bo.OrdStatus = QuickFix.OrdStatus.PARTIALLY_FILLED OrElse _
                bo.OrdStatus = QuickFix.OrdStatus.FILLED Then
                Utils.Msgbox(My.Resources.partiallyfilledcantreplace, MsgBoxStyle.OkOnly, My.Resources.ordercancelreplacerejected)
                Return Nothing
            End If

            If bo.OrdStatus = ClsTradeManager.ORDER_PENDING Then Return Nothing ' this order cant be replaced as it is in a replace state already

            If showform = True Then
                Dim currency As InstrumentModel = Nothing
                ' If the pair is not already loaded, it is subscribed here so an order form can
                ' still be built for it.
                currency = CType(ClsGlobalConfig.InstrumentModelManager.GetCurrency(bo.CurrencyPair), InstrumentModel)
                If currency Is Nothing Then
                    currency = CType(ClsGlobalConfig.InstrumentModelManager.Subscribe(bo.CurrencyPair, Nothing), InstrumentModel)
                End If

                msUtil = currency.GetOrderForm(bo.Side, String.Empty, bo.Size, ModeType.Modify)

                If Not msUtil Is Nothing Then
                    msUtil.Order = bo
                    msUtil.ShowMe()
                End If
            End If
        End If

        Return bo
    End Function

    ''' <summary>
    ''' Compared directly against OrdStatus in ModifyOrder.
    ''' </summary>
    Private Const ORDER_PENDING As String = "A"

    ''' <summary>
    ''' These tags appear in client order ids. ProtectOrderTag matches the Contains("P") tests in
    ''' SendOrder and OpenOrders.
    ''' </summary>
    Public Const ProtectOrderTag As String = "P"
    Public Const ClosePositionTag As String = "C"
    Public Const MassCancelTag As String = "M"
    Public Const OneClickCloseTag As String = "OC"
    Public Const AdvancedOrderFormTag As String = "A"
    Public Const OneClickTradeTag As String = "O"
    Public Const AdvancedFixed1Tag As String = "A1"
    Public Const AdvancedFixed2Tag As String = "A2"
    Public Const AdvancedFixed3Tag As String = "A3"

    ''' <summary>
    ''' Handles the engine's bad-order event by passing the exception to the display manager's
    ''' reject notification.
    ''' </summary>
    Public Sub HandleQuickFixError(ByVal ex As QuickFixException)
        _tradeDisplayMgr.ShowRejectNotification(ex)
    End Sub

 
    ''' <summary>
    ''' Returns False only when a live order exists on the position and the user picks Cancel. This
    ''' overload uses the superhedge warning text and also counts a partially filled ActiveOrder.
    ''' </summary>
    Public Shared Function AllowTradeAfterWarn(ByVal pi As positionItem, ByVal isCloseOrProtect As Boolean) As Boolean
        If OpenOrders(pi, isCloseOrProtect) Then
            If Utils.MsgboxWait(My.Resources.activeorderwarningsuperhedge, MsgBoxStyle.OkCancel, My.Resources.positionwarnings) = DialogResult.Cancel Then
                Return False
            End If
        End If

        Return True
    End Function

  
    ''' <summary>
    ''' Overload by position id only. It shows the ordinary warning and checks only the engine's
    ''' active orders.
    ''' </summary>
    Public Shared Function AllowTradeAfterWarn(ByVal pi As String, ByVal isCloseOrProtect As Boolean) As Boolean
        If OpenOrders(pi, isCloseOrProtect) Then
            If Utils.MsgboxWait(My.Resources.activeorderwarning, MsgBoxStyle.OkCancel, My.Resources.positionwarnings) = DialogResult.Cancel Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns on the first active order whose SecondaryClOrdID equals positionId, whose status is
    ''' New (0), Partially filled (1) or Replaced (5), and whose client id contains "P" or the
    ''' caller passed isCloseOrProtect. For example, with isCloseOrProtect False an order "X1" is
    ''' skipped and "P7" matches. The ByRef ids are written only on a match.
    ''' </summary>
    Private Shared Function OpenOrders(ByVal positionId As String, ByVal isCloseOrProtect As Boolean, Optional ByRef clientOrderId As String = "", Optional ByRef cxOrderId As String = "") As Boolean
        Dim activeOrders As IEnumerable(Of QFBaseOrderType)
        Dim retval As Boolean = False

        activeOrders = ClsGlobalConfig.QuickFixEngine.ActiveOrders

        If activeOrders.Count() > 0 Then
            For Each order As BaseOrderType In activeOrders
                If positionId = order.SecondaryClOrdID Then
                    If order.ClientOrderId.Contains("P") OrElse isCloseOrProtect Then
                        Select Case order.OrdStatus
                            Case "1", "0", "5"
                                retval = True
                                clientOrderId = order.ClientOrderId
                                cxOrderId = order.CXOrderID
                                Exit For
                        End Select
                    End If
                End If
            Next
        End If

        Return retval
    End Function

    ''' <summary>
    ''' A partially filled ActiveOrder matches immediately, whatever isCloseOrProtect is. A Nothing
    ''' position returns False. Otherwise the search by position id decides.
    ''' </summary>
    Private Shared Function OpenOrders(ByVal position As positionItem, ByVal isCloseOrProtect As Boolean, Optional ByRef clientOrderId As String = "", Optional ByRef cxOrderId As String = "") As Boolean
        If IsPositionPartiallyFilled(position) Then
            cxOrderId = position.ActiveOrder.CXOrderID
            clientOrderId = position.ActiveOrder.ClientOrderId
            Return True
        End If

        Return position IsNot Nothing AndAlso OpenOrders(position.PositionId, isCloseOrProtect, clientOrderId, cxOrderId)
    End Function

    ''' <summary>
    ''' Accepts Nothing for the position or its ActiveOrder and returns False in that case. Only
    ''' ActiveOrder status "1" counts as partially filled.
    ''' </summary>
    Private Shared Function IsPositionPartiallyFilled(ByVal position As positionItem) As Boolean
        If position Is Nothing OrElse position.ActiveOrder Is Nothing OrElse position.ActiveOrder.OrdStatus <> QuickFix.OrdStatus.PARTIALLY_FILLED Then
            Return False
        End If

        Return True
    End Function

End Class
