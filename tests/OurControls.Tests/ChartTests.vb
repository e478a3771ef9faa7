' Supplies the data producer that the chart engine creates, and checks charts built on it.
' DataReader carries the namespace and class name that veProChart names, so chart.DataReader()
' returns an instance of it. FullUpdate answers with 100 generated daily bars, and the other
' members only keep a setting or ignore it. The chart tests show a real form before starting the
' chart. Other tests check the start bar that DateToIntervalCtrl counts, and that a limit order
' taken off the chart panel is gone from the panel's tool actions.
Imports valrinex.prochart

Namespace Global.Processing.com.obmelor.charting
    ''' <summary>
    ''' The data producer veProChart names for the chart engine to create; in the program it is
    ''' 005's, here it answers every full update with 100 daily bars.
    ''' </summary>
    Public Class DataReader
        Implements IDataProducer
        Private _symbol As String
        ''' <summary>
        ''' These only keep what the setters were given, for the getters to return; the bars ignore
        ''' them.
        ''' </summary>
        Private _interval, _duration, _preBars, _priceType As Integer

        Public Sub FullUpdate(dh As IDataConsumer) Implements IDataProducer.FullUpdate
            Dim bars As New ArrayList()
            For i As Integer = 0 To 99
                ' Each close rises by 0.001 a bar, from 1.1 up to 1.199 at i = 99.
                Dim close As Double = 1.1 + i / 1000
                ' High and low sit 0.001 either side of the close.
                bars.Add(New OHLCV With {.time = New DateTime(2024, 1, 1).AddDays(i), .open = close, .high = close + 0.001, .low = close - 0.001, .close = close, .volume = 1})
            Next
            ' The whole list is handed over in one call.
            dh.SetPendingData(bars)
        End Sub

        Public Sub SetApplet(a As net.applet.Applet) Implements IDataProducer.SetApplet
        End Sub
        Public Function GetApplet() As net.applet.Applet Implements IDataProducer.GetApplet
            Return Nothing
        End Function
        Public Sub SetSymbol(s As String) Implements IDataProducer.SetSymbol
            _symbol = s
        End Sub
        Public Function GetSymbol() As String Implements IDataProducer.GetSymbol
            Return _symbol
        End Function
        Public Sub SetInterval(interval As Integer) Implements IDataProducer.SetInterval
            _interval = interval
        End Sub
        Public Function GetInterval() As Integer Implements IDataProducer.GetInterval
            Return _interval
        End Function
        ''' <summary>
        ''' The multiple is not kept.
        ''' </summary>
        Public Sub SetCustomInterval(interval As Integer, multiple As Integer) Implements IDataProducer.SetCustomInterval
            _interval = interval
        End Sub
        Public Sub SetDuration(d As Integer) Implements IDataProducer.SetDuration
            _duration = d
        End Sub
        Public Function GetDuration() As Integer Implements IDataProducer.GetDuration
            Return _duration
        End Function
        ''' <summary>
        ''' Custom durations are ignored, and GetCustomDuration returns Nothing.
        ''' </summary>
        Public Sub SetCustomDuration(start As DateTime?, [end] As DateTime?) Implements IDataProducer.SetCustomDuration
        End Sub
        Public Function GetCustomDuration() As DateTime?() Implements IDataProducer.GetCustomDuration
            Return Nothing
        End Function
        Public Sub PrependRequest(bars As Integer) Implements IDataProducer.PrependRequest
        End Sub
        Public Sub StartRealTime() Implements IDataProducer.StartRealTime
        End Sub
        Public Sub StopRealTime() Implements IDataProducer.StopRealTime
        End Sub
        Public Sub SetPreBars(preBars As Integer) Implements IDataProducer.SetPreBars
            _preBars = preBars
        End Sub
        Public Function GetPreBars() As Integer Implements IDataProducer.GetPreBars
            Return _preBars
        End Function
        Public Sub SetPriceType(type As Integer) Implements IDataProducer.SetPriceType
            _priceType = type
        End Sub
        Public Function GetPriceType() As Integer Implements IDataProducer.GetPriceType
            Return _priceType
        End Function
    End Class
End Namespace

Namespace Global.OurControls.Tests
    ''' <summary>
    ''' STA, because the chart and the forms are Windows Forms controls.
    ''' </summary>
    <TestFixture, Apartment(Threading.ApartmentState.STA)>
    Public Class ChartTests
        <Test>
        Public Sub ChartShowsTheProducersBarsAfterStart()
            Dim chart As New veProChart()
            Dim form As New Form With {.ClientSize = New Drawing.Size(800, 600)}
            chart.Dock = DockStyle.Fill
            form.Controls.Add(chart)
            ' The form is shown before Start, so the chart has a handle and a size to lay its bars
            ' out in.
            form.Show()
            Try
                ' Shows that the engine created this file's DataReader rather than another
                ' producer.
                Assert.IsInstanceOf(Of Processing.com.obmelor.charting.DataReader)(chart.DataReader())
                chart.Start(New Instrument(), 4, 8, 1)
                ' Lets queued window messages run, so the pending bars are taken in before they
                ' are counted.
                Application.DoEvents()
                Assert.Greater(chart.GetBarsShown(), 0)
            Finally
                ' Closed in Finally, so a failed assertion leaves no window open.
                form.Close()
            End Try
        End Sub

        <Test>
        Public Sub HistoryStartCountsBarsOfTheTimeFrameItWasSwitchedTo()
            ' The control counts back from the server time, which is set to now.
            Utilities.QuickFixEngine.ServerTime = Date.UtcNow
            Using ctrl As New DateToIntervalCtrl()
                ctrl.IntervalChanged(Utilities.TimeIncrement.HourIncrement, 1)
                ' 10 hours and 5 minutes back on one-hour bars gives 10 whole bars.
                ctrl.FromDate = Date.Now.AddHours(-10).AddMinutes(-5)
                Assert.AreEqual(10, ctrl.StartBar)
            End Using
        End Sub

        <Test>
        Public Sub ALimitOrderTakenOffTheChartLeavesThePanelsToolActions()
            Dim chart As New veProChart()
            Dim form As New Form With {.ClientSize = New Drawing.Size(800, 600)}
            chart.Dock = DockStyle.Fill
            form.Controls.Add(chart)
            form.Show()
            Try
                Dim instrument As New Instrument()
                chart.Start(instrument, 4, 8, 1)
                Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                ' The chart panel comes from the non-public chartApplicationPanel1 property.
                Dim panel = CType(GetType(veProChart).GetProperty("chartApplicationPanel1", flags).GetValue(chart), valrinex.prochart.control.ChartApplicationPanel).GetChartPanel()
                Dim order As New LimitOrder(panel, 1.1, "1", Nothing, Utilities.QuickFixEngineConstants.SideType.Buy, 5, "EUR/USD", instrument, "2"c)
                order.InstallInChartPanel()
                ' Installing the order first makes the removal take something away from the panel.
                order.RemoveFromChartPanel()
                ' The panel's non-public userToolActions list is read to show the order is no
                ' longer in it.
                Assert.That(CType(GetType(valrinex.prochart.ChartPanel).GetField("userToolActions", flags).GetValue(panel), ArrayList), Has.No.Member(order))
            Finally
                form.Close()
            End Try
        End Sub
    End Class
End Namespace
