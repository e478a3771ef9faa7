Imports System.Reflection
Imports System.Threading
Imports NUnit.Framework
Imports Utilities
Imports TradeBaseClasses

Public Class DataSourceTests
    ''' <summary>
    ''' A source whose every request fails and is handed back to the fail queue, due at once.
    ''' </summary>
    Private Class FailingSource
        Inherits DataSource
        Public Attempts As Integer
        Public Overrides Function HandleRequest(req As DataRequest) As Boolean
            Interlocked.Increment(Attempts)
            AddFailedRequest(req, 0)
            Return False
        End Function
        Public Overrides Sub RegisterForData(obj As Object, callback As OnDataUpdate, type As DataUpdateType)
        End Sub
        Public Overrides Sub UnregisterForData(obj As Object, callback As OnDataUpdate, type As DataUpdateType)
        End Sub
        Public Overrides Function GetDateRangeToDownloadFrom(type As GraphTime, Optional numbars As Integer = DEFAULT_DATA_POINTS_DOWNLOADED) As dateRange
            Return Nothing
        End Function
    End Class

    <Test>
    Public Sub RetriesAFailedRequestEachIntervalAndStopsAfterTenRetries()
        DataSource.Initialize()
        Dim source As New FailingSource()
        ' The shared retry timer ticks every 30 s; here every 100 ms.
        Dim timer As Timer = CType(GetType(DataSource).GetField("_failTimer", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timer)
        timer.Change(0, 100)
        Try
            source.MakeDataRequest(Me, GraphTime.FiveMin, New dateRange(TimeFormat.GMT), Nothing, "EUR/USD")
            Assert.AreEqual(1, source.Attempts)
            ' One retry a tick, not all at once.
            Thread.Sleep(500)
            Assert.That(source.Attempts, [Is].InRange(2, 10))
            ' The first try and ten retries; then the request is dropped.
            Dim waited As Integer = 0
            While source.Attempts < 11 AndAlso waited < 5000
                Thread.Sleep(50)
                waited += 50
            End While
            Thread.Sleep(500)
            Assert.AreEqual(11, source.Attempts)
        Finally
            timer.Change(DataSource.FAIL_TIMEOUT, DataSource.FAIL_TIMEOUT)
        End Try
    End Sub
End Class
