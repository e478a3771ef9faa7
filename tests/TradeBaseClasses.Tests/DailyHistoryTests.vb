Imports NUnit.Framework
Imports Utilities
Imports TradeBaseClasses
Imports DataStorage

Public Class DailyHistoryTests
    ''' <summary>
    ''' A daily chart asks for the 209 bars that it shows and the 52 before them (DataReader): the
    ''' range that the storage makes of that request is neither cut short nor refused by the
    ''' earliest date allowed, here on the evening that New York's clocks went back.
    ''' </summary>
    <Test>
    Public Sub TheDailyHistoryThatAChartAsksForIsNeitherCutShortNorRefused()
        QuickFixEngine.ServerTime = New Date(2026, 11, 1, 23, 30, 0)
        Utils.GMTEndOfDayNY = New Date(2026, 11, 1, 22, 0, 0)
        Dim storage As New ClsDataStorage("EUR/USD", 4, MarketLevel.TopOfBook, 1, 4)
        Dim range As dateRange = storage.GetDateRangeToDownloadFrom(GraphTime.OneDay, 209 + 52)
        ' Weekdays from its first day to the day before its last, one daily bar each.
        Dim days As Integer = CInt((range.To_date.Date - range.From_date.Date).TotalDays)
        Dim weekdays As Integer = Enumerable.Range(0, days).Count(Function(i) range.From_date.AddDays(i).DayOfWeek Mod DayOfWeek.Saturday <> 0)
        Assert.That(weekdays, [Is].GreaterThanOrEqualTo(209 + 52))
        Assert.That(range.From_date, [Is].GreaterThanOrEqualTo(DataSource.GetEarliestDateAllowed(GraphTime.OneDay)))
    End Sub
End Class
