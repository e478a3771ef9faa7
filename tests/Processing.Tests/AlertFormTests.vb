' Checks the alert form shown when an alert fires and again when the alert is opened for
' modifying, reading its fields on the UI thread and closing it each time. The two appearances
' differ in whether the re-enable text is visible.
Imports System.Windows.Forms

Namespace Global.Processing.Tests
    <TestFixture, NonParallelizable>
    Public Class AlertFormTests
        ''' <summary>
        ''' The alert form that the alert manager shows next, as its pair list, re-enable text and
        ''' value read once it is up; the form is then closed.
        ''' </summary>
        Private Shared Function NextForm() As Tuple(Of String, Boolean, Decimal)
            ' Polls the UI thread until a frmAlertSimple is open, reads its fields in one pass and
            ' closes it, so the next call waits for a new form.
            Dim seen As Tuple(Of String, Boolean, Decimal) = Nothing
            TestEnvironment.WaitFor(Function()
                                        TestEnvironment.OnUiThread(Sub()
                                                                       Dim form = Application.OpenForms.OfType(Of frmAlertSimple).FirstOrDefault()
                                                                       If form Is Nothing Then Return
                                                                       ' Controls are found by name among all descendants;
                                                                       ' a missing one throws from First.
                                                                       Dim find = Function(name As String) form.Controls.Find(name, True).First()
                                                                       seen = Tuple.Create(String.Join(",", CType(find("cmbAvailable"), ComboBox).Items.Cast(Of String)),
                                                                                           find("lblRenable").Visible, CType(find("nudValue"), NumericUpDown).Value)
                                                                       form.Close()
                                                                   End Sub)
                                        Return seen IsNot Nothing
                                    End Function)
            Return seen
        End Function

        <Test>
        Public Sub FiredAlertShowsItsNoticeAndModifyEditsIt()
            Assert.That(TestEnvironment.LogOn(), [Is].True)
            ' With a '>' condition at 0.25, the value field is expected to show 0.25 exactly as a
            ' Decimal.
            Dim alert As Alert = ClsGlobalConfig.AlertManager.AddAlert("EUR/GBP", "SELL", ">", 0.25)
            TestEnvironment.OnUiThread(Sub() ClsGlobalConfig.GridManager.AddAlert(alert, True))
            Assert.That(NextForm(), [Is].EqualTo(Tuple.Create("EUR/GBP", True, 0.25D)))
            ' As the Alerts panel's Modify command opens it.
            ClsGlobalConfig.DelegateForm.BeginInvoke(Sub() ClsGlobalConfig.AlertManager.ShowAlertForm(alert))
            Assert.That(NextForm(), [Is].EqualTo(Tuple.Create("EUR/GBP", False, 0.25D)))
        End Sub
    End Class
End Namespace
