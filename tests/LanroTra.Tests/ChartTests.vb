Imports Utilities

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' A chart of a pair, opened as the instrument grid's chart menu opens it, over the price
    ''' history that the hub's history service gives.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class ChartTests
        <Test>
        Public Sub ChartOfAPairShowsTheHistoryBarsAndEndsLoading()
            Dim main As FrmMain = TestEnvironment.MainWindow()
            main.Invoke(Sub() ClsGlobalConfig.TradeDisplayManager.DrawChart("EUR/USD", ""))
            Dim chart = ClsGlobalConfig.ChartContainer.ActiveChart
            Dim bars As Integer
            Assert.That(TestEnvironment.WaitFor(Function()
                                                    main.Invoke(Sub() bars = All(Of OurControls.veProChart)(main).Sum(Function(c) c.GetBarsShown()))
                                                    Return bars > 0 AndAlso Not chart.Loading
                                                End Function), [Is].True, "bars " & bars)
        End Sub

        Private Shared Function All(Of T As Control)(parent As Control) As IEnumerable(Of T)
            Return parent.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is T, {CType(c, T)}, All(Of T)(c)))
        End Function
    End Class
End Namespace
