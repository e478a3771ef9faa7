' Works out the trading day that an instant falls in. Days roll over at the FIVE_PM time of day in
' the EST zone, or, for the NewZealand rollover group, at SEVEN_AM in the NZST zone, except when
' the EST date is a Friday. Start and End are the rollovers just before and at or after the input,
' and Date is the EST calendar date of End. RolloverFor shifts the input by whole days in each
' zone before picking the rollover time.
Imports Foundation.TimeUtils
Imports Utilities.QuickFixEngine

Namespace TradeDates
Partial Public Class TradeDate

#Region "Region Constants"
    '@Note Tech specific constants, inc timezones, should live 
    'in one place, and config should drive the rest of the sys.
    Public Const EST_KEY As String = "Eastern Standard Time"
    ReadOnly EST As TimeZoneInfo
    Public Const NZST_KEY As String = "New Zealand Standard Time"
    ReadOnly NZST As TimeZoneInfo
    ReadOnly SEVEN_AM, FIVE_PM As TimeSpan
#End Region

#Region "Constructor/State/Fields"

    Sub New(ByVal dateTime As DateTimeOffset)
        ' The one-argument form uses the Standard rollover group.
        Me.New(dateTime, RolloverGroup.Standard)
    End Sub

    ReadOnly inputTime As DateTimeOffset
    ReadOnly group As RolloverGroup

#End Region

#Region "Public Methods"

    Public Shared ReadOnly Property ServerNow() As TradeDate
        Get
            'This assume the QuickFix server is sync'ed to the FIX market price stream!
            Dim serverTime As DateTime = QuickFixEngine.ServerTime
            Return New TradeDate(DateTimeOffsetFor(serverTime, TimeZoneInfo.Utc))
        End Get
    End Property

    Public ReadOnly Property [Date]() As DateTime
        Get
            ' Converting End rather than the input means an instant after the rollover counts
            ' toward the next date.
            Dim abstimeInEasternStandardTime As DateTimeOffset = TimeZoneInfo.ConvertTime(Me.End, EST)
            Return abstimeInEasternStandardTime.Date
        End Get
    End Property

    Public ReadOnly Property Start() As DateTimeOffset
        Get
            ' An input before today's rollover starts at yesterday's; otherwise it starts at
            ' today's rollover.
            Return If(inputTime < Me.Rollover(), RolloverFor(-1), Me.Rollover())
        End Get
    End Property

    Public ReadOnly Property [End]() As DateTimeOffset
        Get
            ' An input exactly at the rollover starts a new day that ends at tomorrow's rollover.
            Return If(inputTime < Me.Rollover(), Me.Rollover(), RolloverFor(1))
        End Get
    End Property

#End Region

#Region "Private Methods"

    Private Function Rollover() As DateTimeOffset
        Return RolloverFor(0)
    End Function

    Private Function RolloverFor(ByVal dayOffset As Short) As DateTimeOffset
        Dim inputAtEst, inputAtNzst, inputAtLocal, inEst, inNzst As DateTimeOffset
        inputAtEst = TimeZoneInfo.ConvertTime(inputTime, EST)
        inEst = inputAtEst.AddDays(dayOffset)
        inputAtNzst = TimeZoneInfo.ConvertTime(inputTime, NZST)
        inNzst = inputAtNzst.AddDays(dayOffset)

        ' The weekday test uses the shifted EST date, so a day that is Friday in EST uses the EST
        ' rollover even for the NewZealand group.
        If group = RolloverGroup.NewZealand AndAlso inEst.DayOfWeek <> DayOfWeek.Friday Then
            Dim dayStart As DateTime = inNzst.Date.Add(SEVEN_AM)
            ' The offset comes from NZST at that local time, so daylight saving is taken into
            ' account; the EST branch does the same below.
            inputAtLocal = New DateTimeOffset(dayStart, NZST.GetUtcOffset(dayStart))
            Return inputAtLocal
        Else
            Dim dayStart As DateTime = inEst.Date.Add(FIVE_PM)
            inputAtLocal = New DateTimeOffset(dayStart, EST.GetUtcOffset(dayStart))
            Return inputAtLocal
        End If
    End Function

#End Region
End Class
End Namespace
