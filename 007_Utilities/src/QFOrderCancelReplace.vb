Imports QuickFix
Imports QuickFixEngineConstants
Imports Foundation
''' <summary>
''' Builds a FIX order cancel/replace request (MsgType G) that copies the pair, dealt currency,
''' side, size and order type from the existing order o.
''' </summary>
Public Class QFOrderCancelReplace
    Inherits QFBaseOrderType

    Public Sub New(t_cxOrderId As String, t_clOrderId As String, ByRef o As QFBaseOrderType)
        Try
            'setting header message type
            Dim header As Message.Header = Me.QFMessage.getHeader
            header.setField(New [MsgType]("G"))

            ' CreateOrder receives t_clOrderId, so the new message's client order id matches the
            ' OrigClOrdID set on the next line.
            MyBase.CreateOrder(t_clOrderId, o.CurrencyPair, o.DealtCurrency, o.Side, o.Size, o.OrderType, "1"c, Nothing, 0)
            'cancel order here usign orignial CLORDID
            QFMessage.setField(New OrigClOrdID(t_clOrderId))
            QFMessage.setField(New HandlInst(HandlInst.AUTOMATED_EXECUTION_ORDER_PRIVATE_NO_BROKER_INTERVENTION))
            _isOrderRequest = False
            MyBase.CXOrderID = t_cxOrderId
        Catch ex As Exception
            ' Any failure during construction is only logged, and the message may be left partly
            ' built. This includes a null o, which throws when o.CurrencyPair is read.
            logger.AddLine(logger.MessageType.ALERT, "Unable to make Replace Request")
        End Try
    End Sub

End Class
