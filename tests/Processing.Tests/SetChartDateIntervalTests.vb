' Opens the chart date-interval dialog modally on the test thread, for a chart fed by a stub data
' source. A Forms timer, started once the dialog is shown, plays the user: it enters a from date
' later than the to date and clicks OK. It then records whether the error label is up while the
' dialog is still open, and closes the dialog.
Imports System.Windows.Forms
Imports TradeBaseClasses
Imports Utilities

Namespace Global.Processing.Tests
    ''' <summary>
    ''' WinForms dialogs and ShowDialog need a single-threaded apartment.
    ''' </summary>
    <TestFixture, Apartment(Threading.ApartmentState.STA)>
    Public Class SetChartDateIntervalTests
        ''' <summary>
        ''' A chart's data of two bars, an hour ago and now.
        ''' </summary>
        Private Class TwoBars
            Inherits DataSource
            Public Overrides Sub UnregisterForData(obj As Object, callback As OnDataUpdate, type As DataUpdateType)
            End Sub
            Public Overrides Sub RegisterForData(obj As Object, callback As OnDataUpdate, type As DataUpdateType)
            End Sub
            Public Overrides Function GetDateRangeToDownloadFrom(type As GraphTime, Optional numbars As Integer = DEFAULT_DATA_POINTS_DOWNLOADED) As dateRange
                Return Nothing
            End Function
            Public Overrides Function Count(amount As Integer, incrementType As TimeIncrement) As Integer
                Return 2
            End Function
            ''' <summary>
            ''' Gives the same value for every data type: index 0 gives an hour before now and index
            ''' 1 gives now, matching the two bars that Count reports.
            ''' </summary>
            Public Overrides Function GetData(index As Integer, type As ChartDataType, ByRef graphObj As Graphable) As Object
                Return Date.Now.AddHours(index - 1)
            End Function
        End Class

        <Test>
        Public Sub OkWithTheFromDateAfterTheToDateKeepsTheDialogOpenWithItsError()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim chart As New com.obmelor.charting.VeChart()
            chart.DrawnSeries = New SeriesType("EUR/USD") With {.DataSource = New TwoBars(), .DataInterval = 1, .TimeType = TimeIncrement.MinuteIncrement}
            Using dialog As New SetChartDateInterval(chart)
                Dim find = Function(name As String) dialog.Controls.Find(name, True).First()
                Dim closed, errorShownAndOpen As Boolean
                AddHandler dialog.FormClosed, Sub() closed = True
                ' The user's entries and OK click while the dialog is up, then its close box.
                Dim user As New Timer With {.Interval = 100}
                AddHandler user.Tick, Sub()
                                          ' ShowDialog keeps pumping messages, so the timer would
                                          ' fire again; stopping it first makes this handler run
                                          ' only once.
                                          user.Stop()
                                          CType(find("dateFromDay"), DateTimePicker).Value = Date.Now.AddMinutes(-10)
                                          CType(find("dateToDay"), DateTimePicker).Value = Date.Now.AddMinutes(-20)
                                          CType(find("btnApplyDate"), Button).PerformClick()
                                          errorShownAndOpen = find("lblError").Visible AndAlso Not closed
                                          ' BeginInvoke queues the close to run after this handler
                                          ' returns, and a form closed without a result makes
                                          ' ShowDialog return Cancel.
                                          dialog.BeginInvoke(New Action(AddressOf dialog.Close))
                                      End Sub
                AddHandler dialog.Shown, Sub() user.Start()
                Assert.That(dialog.ShowDialog(), [Is].EqualTo(DialogResult.Cancel))
                Assert.That(errorShownAndOpen, [Is].True)
            End Using
        End Sub
    End Class
End Namespace
