' Checks that an alert above 0.5 on AUD/USD stops being Active once rates arrive, and that firing
' it shows at least one alert form, which is then closed.
Imports System.Windows.Forms

Namespace Global.Processing.Tests
    <TestFixture, NonParallelizable>
    Public Class AlertMgrTests
        <Test>
        Public Sub AlertFiresWhenTheRateCrossesIt()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            Dim alert As Alert = ClsGlobalConfig.AlertManager.AddAlert("AUD/USD", "BUY", ">", 0.5)
            TestEnvironment.OnUiThread(Sub() ClsGlobalConfig.GridManager.AddAlert(alert, True))
            Assert.That(TestEnvironment.WaitFor(Function() alert.Status <> Alert.StatusType.Active), [Is].True)
            Dim shown As Boolean
            TestEnvironment.OnUiThread(Sub()
                                           ' ToList copies the open forms first, since closing
                                           ' each one changes Application.OpenForms; all are
                                           ' closed so none stays up for later tests.
                                           For Each form In Application.OpenForms.OfType(Of frmAlertSimple).ToList()
                                               shown = True
                                               form.Close()
                                           Next
                                       End Sub)
            Assert.That(shown, [Is].True)
        End Sub
    End Class
End Namespace
