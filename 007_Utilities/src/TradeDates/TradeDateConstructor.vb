Namespace TradeDates
Partial Public Class TradeDate
    ''' <summary>
    ''' The trade date that dateTime falls in, for the given rollover group: New York 5 pm, or
    ''' 7 am in New Zealand.
    ''' </summary>
    Sub New(ByVal dateTime As DateTimeOffset, ByVal rolloverGroup As RolloverGroup)
        inputTime = dateTime
        group = rolloverGroup
        EST = Utils.FindTimeZone(EST_KEY)
        NZST = Utils.FindTimeZone(NZST_KEY)
        SEVEN_AM = New TimeSpan(7, 0, 0)
        FIVE_PM = New TimeSpan(17, 0, 0)
    End Sub
End Class
End Namespace
