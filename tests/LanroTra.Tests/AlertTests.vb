Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' The main window's alerts grid, whose table keeps each alert's enabled state as text.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class AlertTests
        <Test>
        Public Sub EnableDisableBoxIsTickedForAnEnabledAlertAndUntickedOnceDisabled()
            Dim main As FrmMain = TestEnvironment.MainWindow()
            Dim grid = TestEnvironment.Member(Of DataGridView)(main, "alertGrid")
            Dim alert As Processing.Alert = Nothing
            ' As the alert form's OK adds a new alert, enabled; then as the row's Disable alert does.
            Dim box = Function(enabled As Boolean) main.Invoke(Function()
                                                                   If alert Is Nothing Then alert = ClsGlobalConfig.AlertManager.AddAlert("EUR/USD", "SELL", ">=", 100)
                                                                   ClsGlobalConfig.GridManager.AddAlert(alert, enabled)
                                                                   Return grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(4).Value Is alert).Cells(3).FormattedValue
                                                               End Function)
            Assert.That(box(True), [Is].EqualTo(True))
            Assert.That(box(False), [Is].EqualTo(False))
        End Sub
    End Class
End Namespace
