Imports QuickFix
Imports QuickFixEngineConstants
Imports Foundation

''' <summary>
''' Builds an order mass status request (MsgType AF) with the request id fixed to "ops_user".
''' </summary>
Public Class QFOrderMassStatusRequest
    Inherits QFBaseOrderType

    Public Sub New(ByVal cxOrderId As String, ByVal clOrderId As String, ByVal type As Integer, ByVal transactTime As Date)
        Try
            'setting header message type
            Dim header As Message.Header = Me.QFMessage.getHeader
            header.setField(New [MsgType]("AF"))
            MyBase.CreateOrder(clOrderId, Nothing, Nothing, QuickFixEngineConstants.SideType.Unused, 0, Nothing, "1"c, Nothing, 0)
            BuildMessage(cxOrderId, clOrderId, type, transactTime)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.ALERT, "Unable to make status Request")
        End Try
    End Sub


    ''' <summary>
    ''' A type of 0 is sent as MassStatusReqType 8, and any other value is sent unchanged, so 7
    ''' sends 7 and 0 sends 8. TransactTime carries the caller's date exactly as given.
    ''' </summary>
    Public Sub BuildMessage(ByVal cxOrderId As String, ByVal clOrderId As String, ByVal type As Integer, ByVal transactTime As Date)
        _parentOrder = Me

        QFMessage.setField(New MassStatusReqID("ops_user"))
        If type = 0 Then
            QFMessage.setField(New MassStatusReqType(8))
        Else
            QFMessage.setField(New MassStatusReqType(type))
        End If
        QFMessage.setField(New QuickFix.TransactTime(transactTime))
    End Sub
End Class
