Imports QuickFix

''' <summary>
''' Builds a collateral request (MsgType AX) for one party, with request id "tradeclient" and reason
''' "0".
''' </summary>
Public Class QFBalanceInfoRequest
    Inherits QFBaseOrderType
    Public Sub New(partyid As String)
        ' Replaces _message with a new, empty message before any field is set.
        Me._message = New QuickFix.Message


        'setting header message type
        Dim header As QuickFix.Message.Header = Me.QFMessage.getHeader
        header.setField(New [MsgType]("AX"))
        Me.QFMessage.setField(CollReqID.FIELD, "tradeclient")
        Me.QFMessage.setField(CollAsgnReason.FIELD, "0")
        ' Unlike the position request, this timestamp is converted to UTC first.
        Me.QFMessage.setField(New TransactTime(Now.ToUniversalTime, True))
        ' The party count is 1, matching the single group added below with role 3 and the given
        ' party id.
        Me.QFMessage.setField(453, "1") 'tag 453 nopartyIds
        Dim group As New QuickFix.Group(453, 448)
        group.setField(New QuickFix.PartyRole(3))
        group.setField(New QuickFix.PartyID(partyid)) 'Party Id
        Me.QFMessage.addGroup(group)

    End Sub

End Class
