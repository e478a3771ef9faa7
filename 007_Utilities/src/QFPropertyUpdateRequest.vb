Imports QuickFix

''' <summary>
''' Builds a U15 property update that carries one key/value pair in tags 8015 and 8016, with tag 262
''' fixed to "demo_user".
''' </summary>
Public Class QFPropertyUpdateRequest
    Inherits QFBaseOrderType

    Public Sub New(ByVal key As String, value As String)
        'setting header message type
        Dim header As QuickFix.Message.Header = Me.QFMessage.getHeader
        header.setField(New [MsgType]("U15"))
        QFMessage.setField(262, "demo_user")
        QFMessage.setField(8015, key)
        QFMessage.setField(8016, value)
    End Sub

End Class
