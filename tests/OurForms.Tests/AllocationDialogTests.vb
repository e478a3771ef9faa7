' Drives the money manager's allocation grid on the UI thread. A manual Default group with shares
' 0.5, 0.3 and 0.2 is saved, and the control is shown in a bare form. A click on client2's amount
' cell then opens the dialog, where a one-key entry is typed and confirmed. The click is queued
' with BeginInvoke so the test thread stays free to find and work the dialog that the click opens.
' The dialog's starting text and the cell's new value are compared at the end.
Imports System.Reflection
Imports OurForms
Imports Nevron.UI.WinForm.Controls

Namespace Global.Processing.Tests.Tickets
    Partial Public Class AllocationTests

        ''' <summary>
        ''' A click on a client's allocation cell opens the dialog at the client's share; a value of
        ''' one key typed there and Ok make it the client's share.
        ''' </summary>
        <Test>
        Public Sub TheAllocationDialogOpensAtTheClientsShareAndTakesAOneKeyEntry()
            ' Assigned inside the UI lambda and read by the test thread once OnUiThread has
            ' returned.
            Dim control As ClientAllocationCtrl = Nothing
            Dim form As New Form()
            TestEnvironment.OnUiThread(Sub()
                                           Dim group = MoneyManagerService.Instance.GetAllocationGroup("Default")
                                           group.Type = Processing.MoneyManager.AllocationType.Manual
                                           group.Allocations = New Dictionary(Of String, Decimal) From {{"client1", 0.5D}, {"client2", 0.3D}, {"client3", 0.2D}}
                                           ' The group is saved before the control is built, so
                                           ' the control loads these manual shares.
                                           group.Save()
                                           control = New ClientAllocationCtrl With {.Dock = DockStyle.Fill, .AllocationGroup = "Default"}
                                           form.Controls.Add(control)
                                           form.Show()
                                       End Sub)
            Dim grid = TicketTests.Find(Of NDataGridView)(control, "usergrid")
            Dim cell As DataGridViewCell = Nothing
            ' Single throws unless exactly one row has client2 as its account.
            TestEnvironment.OnUiThread(Sub() cell = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("accountusergrid").Value) = "client2").Cells("amountusergrid"))
            ' Queued rather than run as a blocking call, so the test thread goes on and can find
            ' and work the dialog while the click's handler is still running.
            ClsGlobalConfig.DelegateForm.BeginInvoke(Sub()
                                                         grid.CurrentCell = cell
                                                         ' OnCellClick is not public, so reflection raises
                                                         ' the grid's cell click as a mouse click would,
                                                         ' after CurrentCell has moved to the cell.
                                                         GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex)})
                                                     End Sub)
            Dim dialog As frmMMDialog = Nothing
            Assert.That(TestEnvironment.WaitFor(Function()
                                                    ' Only a visible dialog counts, so a hidden dialog
                                                    ' of the same type does not end the wait.
                                                    TestEnvironment.OnUiThread(Sub() dialog = Application.OpenForms.OfType(Of frmMMDialog).FirstOrDefault(Function(f) f.Visible))
                                                    Return dialog IsNot Nothing
                                                End Function), [Is].True)
            Dim shown As String = Nothing
            Dim share As Decimal
            TestEnvironment.OnUiThread(Sub()
                                           Dim box = TicketTests.Find(Of NNumericUpDown)(dialog, "nudAllocate")
                                           shown = box.Text
                                           ' The inner TextBox gets the text, as a keystroke
                                           ' would, rather than setting Value, so the test covers
                                           ' a typed entry.
                                           box.Controls.OfType(Of TextBox).Single().Text = "2"
                                           TicketTests.Find(Of NButton)(dialog, "nbtnOk").PerformClick()
                                       End Sub)
            ' This wait is not asserted; if it times out, the last value read into share is what
            ' the assert below compares.
            TestEnvironment.WaitFor(Function()
                                        TestEnvironment.OnUiThread(Sub() share = CDec(cell.Value))
                                        Return share = 2D
                                    End Function)
            ' The dialog opened at client2's saved 0.3, shown with four decimal places.
            Assert.That(shown, [Is].EqualTo("0.3000"))
            Assert.That(share, [Is].EqualTo(2D))
            TestEnvironment.OnUiThread(AddressOf form.Close)
        End Sub
    End Class
End Namespace
