Imports QuickFix
Imports Foundation

''' <summary>
''' Builds a request for positions (MsgType AN). Its single party group has role 3, and its PartyID
''' is the routed user name when one is given, otherwise the user name.
''' </summary>
Public Class QFPositionRequest
    Inherits QFBaseOrderType

    Public Sub New(ByVal userName As String, ByVal subscriptionReqType As String, Optional ByVal routedUserName As String = "")
        'setting header message type

        Dim header As Message.Header = Me.QFMessage.getHeader
        header.setField(New [MsgType]("AN"))
        QFMessage.setField(710, "tradeclient")
        QFMessage.setField(724, "1")

        QFMessage.setField(SubscriptionRequestType.FIELD, subscriptionReqType)
        ' The count tag 453 is set to 1 before the one group is added. The same chosen name also
        ' goes into tag 1.
        QFMessage.setField(453, "1")
        Dim group As New Group(453, 1)
        group.setField(New QuickFix.PartyRole(3))
        If (routedUserName <> "") Then
            group.setField(New QuickFix.PartyID(routedUserName))
        Else
            group.setField(New QuickFix.PartyID(userName))
        End If

        QFMessage.addGroup(group)
        If (routedUserName <> "") Then
            QFMessage.setField(1, routedUserName)
        Else
            QFMessage.setField(1, userName)
        End If
        QFMessage.setField(581, "1")
        ' The timestamp is the current time in UTC.
        QFMessage.setField(New TransactTime(DateTime.UtcNow, True))
    End Sub

End Class
