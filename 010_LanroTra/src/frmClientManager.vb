Public Class frmClientManager

    Private Sub frmClientManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.Resources.moneymanager

        ' Every instance of this window works on the one group named Default, and nothing on the
        ' form lets the user choose another.
        ClientAllocationCtrl1.AllocationGroup = "Default"
    End Sub


    Private Sub HandleClose() Handles Me.FormClosed
        ClientAllocationCtrl1.Dispose()

    End Sub
End Class
