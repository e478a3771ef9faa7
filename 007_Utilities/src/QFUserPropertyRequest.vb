Imports QuickFix

''' <summary>
''' Builds a U13 user property request with tag 262 fixed to "demo_user" and SubscriptionRequestType
''' "0". The caller supplies nothing.
''' </summary>
Public Class QFUserPropertyRequest
    Inherits QFBaseOrderType

    Public Sub New()
        'setting header message type
        Dim header As Message.Header = Me.QFMessage.getHeader
        header.setField(New [MsgType]("U13"))
        QFMessage.setField(262, "demo_user")
        QFMessage.setField(SubscriptionRequestType.FIELD, "0")
    End Sub

End Class
