Public Class ColumnManagerContextMenu
    Inherits ContextMenuStrip
    ''' <summary>
    ''' Grid whose columns this menu shows and hides.
    ''' </summary>
    Private ReadOnly grid As DataGridView

    ''' <summary>
    ''' Items and header menus are built once from the grid's current columns. Columns added later
    ''' get neither.
    ''' </summary>
    Public Sub New(ByVal grid As DataGridView)
        SetupMenuItemsByColumns(Me, grid, AddressOf ContextMenu_Clicked)
        Me.grid = grid
        SetContextMenuToColumnHeaders()
        AddHandler grid.CellContextMenuStripNeeded, AddressOf ShowContextMenu
    End Sub

#Region "Methods"
	''' <summary>
	''' Remove items in the context menu based on their name
	''' </summary>
	Public Sub ExcludeColumns(ByVal excludedColumns As IEnumerable(Of String))
        ' Items are found by name, which SetupMenuItemsByColumns sets to the column name.
        For Each s In excludedColumns
            Me.Items.Remove(Me.Items(s))
        Next
    End Sub

    Public Sub ShowContextMenu(ByVal sender As Object, ByVal e As DataGridViewCellContextMenuStripNeededEventArgs)
        ' RowIndex -1 is the header row and ColumnIndex -1 is the row-header column, so the menu
        ' appears only on column headers.
        If e.RowIndex = -1 AndAlso e.ColumnIndex <> -1 Then
            e.ContextMenuStrip = Me
        End If
    End Sub

    Private Sub SetContextMenuToColumnHeaders()
        If grid Is Nothing Then Return

        For Each col As DataGridViewColumn In grid.Columns
            col.HeaderCell.ContextMenuStrip = Me
        Next
    End Sub

    ''' <summary>
    ''' Clears first, so it can rebuild an existing menu. Only columns tagged "USERCONFIG" get an
    ''' item. The item's Name and Tag hold the column name, and its tick starts from the column's
    ''' Visible value.
    ''' </summary>
    Public Shared Sub SetupMenuItemsByColumns(ByVal contextMenu As ContextMenuStrip, ByVal grid As DataGridView, ByVal clickedHandler As EventHandler)
        contextMenu.Items.Clear()

        For Each col As DataGridViewColumn In grid.Columns
            If col.Tag IsNot Nothing AndAlso col.Tag.ToString = "USERCONFIG" Then
                Dim contextMenuItem As New ToolStripMenuItem(col.HeaderText)
                contextMenuItem.Tag = col.Name
                contextMenuItem.Name = col.Name

                AddHandler contextMenuItem.Click, clickedHandler
                contextMenuItem.CheckOnClick = True
                contextMenuItem.Checked = col.Visible

                contextMenu.Items.Add(contextMenuItem)
            End If
        Next
    End Sub

    Public Shared Function IsColumnChecked(ByVal grid As DataGridView, ByVal columnName As String) As Boolean
        Return grid.Columns.Item(columnName).Visible
    End Function
#End Region

#Region "Event Handlers"
    Private Function ContextMenu_Clicked(ByVal sender As Object, ByVal e As EventArgs) As Boolean
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim tagName As String
        Dim check As Boolean

        ' CheckOnClick toggles the tick before Click is raised, so check is the state the user
        ' just chose.
        check = item.CheckState = CheckState.Checked

        tagName = item.Tag.ToString


        ' Hiding is refused when only one column is visible, whether or not it is on screen.
        If check Or grid.Columns.GetColumnCount(DataGridViewElementStates.Visible) > 1 Then
            grid.Columns.Item(tagName).Visible = check
        End If

        ' Resets the tick from the column's actual visibility. For example, unticking the last
        ' visible column leaves it visible and ticks the item again.
        item.Checked = IsColumnChecked(grid, item.Tag.ToString)
        Return True
    End Function
#End Region

End Class
