Imports QuickFixEngineConstants
Imports QuickFix
Imports Foundation

''' <summary>
''' Builds a collateral inquiry (MsgType BB) with the fixed id "tradeclient" and
''' SubscriptionRequestType "1".
''' </summary>
Public Class QFCollateralInquiry
    Inherits QFBaseOrderType

    Public Sub New(ByVal clients As ArrayList)
        'setting header message type
        Dim header As Message.Header = Me.QFMessage.getHeader
        header.setField(New [MsgType]("BB"))
        Me.QFMessage.setField(CollInquiryID.FIELD, "tradeclient")
        Me.QFMessage.setField(SubscriptionRequestType.FIELD, "1")
        ' ClearingBusinessDate gets local Now as a yyyyMMdd date in the invariant culture, so its text
        ' does not depend on machine settings.
        Me.QFMessage.setField(New ClearingBusinessDate(Now.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)))
    End Sub

End Class
