Imports QuickFix

''' <summary>
''' Builds a security list request (MsgType x). Tag 320 carries a shared counter that starts at 0
''' and increases after each message is built.
''' </summary>
Public Class QFSecurityListRequest
    Inherits QFBaseOrderType
    ''' <summary>
    ''' Shared by all instances and reset only when the process starts again.
    ''' </summary>
    Private Shared requestid As Integer = 0

    Public Sub New()
        'setting header message type
        Dim header As Message.Header = Me.QFMessage.getHeader
        header.setField(New [MsgType]("x"))
        QFMessage.setField(320, requestid.ToString()) 'security request id
        QFMessage.setField(559, "0") 'security request type

        requestid += 1
    End Sub
End Class
