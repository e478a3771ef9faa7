Imports System.Windows.Forms
Imports Processing.Utils

''' <summary>
''' A context menu with one item per grid column, built by ColumnManagerContextMenu; clicking an
''' item raises Clicked with its check state and the column name in its Tag, then resyncs its
''' check mark from the grid.
''' </summary>
<Obsolete("Don't use this class anymore. Instead, use, ColumnManagerContextMenu")> _
Public Class GridContextMenu
    Inherits ContextMenuStrip
    Public Event Clicked(ByVal selected As Boolean, ByVal column As String)

    Dim _grid As DataGridView


    Sub New(ByVal grid As DataGridView)
        _grid = grid
        ColumnManagerContextMenu.SetupMenuItemsByColumns(Me, grid, AddressOf ItemClick)
    End Sub

    Private Sub ItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' The check state is read before the resync below, so handlers see the state the item
        ' showed when it was clicked.
        RaiseEvent Clicked(menuItem.CheckState = CheckState.Checked, menuItem.Tag.ToString)
        'New and improved: If you clicked on the header text it wasn't auto toggling for you.
        menuItem.Checked = ColumnManagerContextMenu.IsColumnChecked(_grid, menuItem.Tag.ToString)
    End Sub

End Class
