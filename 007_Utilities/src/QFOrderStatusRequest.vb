Imports QuickFix
Imports QuickFixEngineConstants
Imports Foundation

''' <summary>
''' Builds an order status request (MsgType H) for one order. With the OPEN_ORDER ids or a W/X/Y
''' marker, it asks about all open orders instead.
''' </summary>
Public Class QFOrderStatusRequest
    Inherits QFBaseOrderType

    Public Sub New(ByVal cxOrderId As String, ByVal clOrderId As String, ByVal type As String, Optional ByVal o As QFBaseOrderType = Nothing)
        Try
            'setting header message type
            Dim header As Message.Header = Me.QFMessage.getHeader
            header.setField(New [MsgType]("H"))
            _isOrderRequest = False
            ' BuildMessage runs after CreateOrder, so its assignments to ClientOrderId, CXOrderID
            ' and OrderType are the final values.
            MyBase.CreateOrder(clOrderId, Nothing, Nothing, QuickFixEngineConstants.SideType.Unused, 0, Nothing, "1"c, Nothing, 0)

            BuildMessage(cxOrderId, clOrderId, type, o)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.ALERT, "Unable to make status Request")
        End Try
    End Sub


    ''' <summary>
    ''' The order of steps matters: an explicit type overrides a W/X/Y order type, then a template
    ''' order o replaces the client id, side and pair. The template's order type is kept only when
    ''' it is W, X or Y. For example, cxOrderId "X" with type "" and no o gives OrderType "X", both
    ''' ids "OPEN_ORDER" and tag 7559 set to "Y".
    ''' </summary>
    Public Sub BuildMessage(ByVal cxOrderId As String, ByVal clOrderId As String, ByVal type As String, Optional ByVal o As QFBaseOrderType = Nothing)
        _parentOrder = Me
        MyBase.ClientOrderId = clOrderId
        MyBase.CXOrderID = cxOrderId

        ' The open-order query sets tag 7559 to "Y", with Symbol "NA" and Side 7.
        If cxOrderId = "OPEN_ORDER" AndAlso clOrderId = "OPEN_ORDER" Then
            QFMessage.setField(7559, "Y")
            QFMessage.setField(QuickFix.Symbol.FIELD, "NA")
            QFMessage.setField(QuickFix.Side.FIELD, CStr(7))
        End If

        QFMessage.setField(New QuickFix.Product(QuickFix.Product.CURRENCY))
        ' A W, X or Y in cxOrderId becomes the order type and switches both ids to OPEN_ORDER.
        ' Symbol and Side are not set on this path.
        If cxOrderId = "W" OrElse cxOrderId = "X" OrElse cxOrderId = "Y" Then
            OrderType = cxOrderId
            MyBase.ClientOrderId = "OPEN_ORDER"
            MyBase.CXOrderID = "OPEN_ORDER"
            QFMessage.setField(7559, "Y")
        End If
        If type <> String.Empty Then
            MyBase.OrderType = type
        End If
        If o IsNot Nothing Then
            MyBase.ClientOrderId = o.ClientOrderId
            MyBase.Side = o.Side
            MyBase.CurrencyPair = o.CurrencyPair
            If o.OrderType = "W"c OrElse o.OrderType = "X"c OrElse o.OrderType = "Y"c Then
                MyBase.OrderType = o.OrderType
            End If
        End If
    End Sub
End Class
