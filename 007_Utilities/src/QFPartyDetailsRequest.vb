Imports QuickFix

''' <summary>
''' Builds a party details list request (MsgType CF) with the fixed id "tradeclient",
''' SubscriptionRequestType "1" and one response type "0", with the count field set to 1.
''' </summary>
Public Class QFPartyDetailsRequest
    Inherits QFBaseOrderType

    Public Sub New()
        'setting header message type
        Dim header As Message.Header = Me.QFMessage.getHeader
        header.setField(New [MsgType]("CF"))
        Me.QFMessage.setField(PartyDetailsListRequestID.FIELD, "tradeclient")
        Me.QFMessage.setField(NoPartyListResponseTypes.FIELD, "1")
        Me.QFMessage.setField(SubscriptionRequestType.FIELD, "1")
        Me.QFMessage.setField(PartyListResponseType.FIELD, "0")
    End Sub

End Class
