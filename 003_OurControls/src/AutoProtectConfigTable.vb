Imports Foundation.AutoProtectOrders
Imports Foundation
Imports Utilities
Imports System.ComponentModel

''' <summary>
''' A table to show all Auto-Protect Order Configurations
''' </summary>
Public Class AutoProtectConfigTable

#Region "Privates"
	''' <summary>
	''' Filled once by the shared constructor and shared by every instance as the trigger side
	''' column's data source, so all tables show the same four choices in the same order.
	''' </summary>
	Private Shared ReadOnly TRIGGER_SIDE_COMBO_ITEMS As List(Of TriggerSideComboItem) = New List(Of TriggerSideComboItem)()

	''' <summary>
	''' Backs the grid from construction on. The Configs setter replaces this reference, and the
	''' previous list is then no longer bound.
	''' </summary>
	Private _configs As BindingList(Of AutoProtectionConfig) = New BindingList(Of AutoProtectionConfig)()

	''' <summary>
	''' Holds the requested state apart from column visibility, because the trigger side and max
	''' slippage columns are also gated by white-label flags. Since it starts as True, only a change
	''' to False hides the stop loss group.
	''' </summary>
	Private _showStopLossColumns As Boolean = True

#End Region

#Region "Constructors"

	''' <summary>
	''' Runs once, before the first instance is built, so the combo list already holds its items
	''' when a constructor binds it to the column.
	''' </summary>
	Shared Sub New()
		InitTriggerSideComboItems()
	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="AutoProtectConfigTable"/> class.
	''' </summary>
	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		' This must be disabled manually, so we can add the columns manually after binding is in effect
		ConfigGrid.AutoGenerateColumns = False

		' Columns find their model properties through the DataPropertyName values set in the
		' designer.
		ConfigGrid.DataSource = _configs

		' We specify value types of columns to ensure that they are rendered with the correct applications for their type
		InstrumentIdColumn.ValueType = GetType(String)
		InstrumentIdColumn.CellTemplate = New Grids.Columns.AutoProtectOrderInstrumentCell()

		' An Integer value type is also what CellValidating tests for, so these three columns get
		' the parse check.
		TakeProfitPipsColumn.ValueType = GetType(Integer)
		StopLossPipsColumn.ValueType = GetType(Integer)
		MaxSlippagePipsColumn.ValueType = GetType(Integer)

		' Each cell stores a TriggerSide value, which is matched against the ValueMember of the
		' combo items.
		TriggerSideColumn.ValueType = GetType(TriggerSide)

		' Set up the items to display in the column
		TriggerSideColumn.DataSource = TRIGGER_SIDE_COMBO_ITEMS

		' Tell the grid to use the DisplayText property of our item as the display value
		TriggerSideColumn.DisplayMember = "DisplayText"

		' Tell the column what property to store in the data model for each combo item selection
		TriggerSideColumn.ValueMember = "TriggerSide"

		' Set the column headers
		InstrumentIdColumn.HeaderText = My.Resources.Resources.autoProtectOrdersInstIdCol
		' Resource strings replace the header text set in the designer.
		TakeProfitPipsColumn.HeaderText = My.Resources.Resources.autoProtectOrdersTakeProfitPipsCol
		StopLossPipsColumn.HeaderText = My.Resources.Resources.autoProtectOrdersStopLossPipsCol
		TriggerSideColumn.HeaderText = My.Resources.Resources.autoProtectOrdersTriggerSideCol
		MaxSlippageEnabledColumn.HeaderText = My.Resources.Resources.autoProtectOrdersMaxSlippageEnabledCol
		MaxSlippagePipsColumn.HeaderText = My.Resources.Resources.autoProtectOrdersMaxSlippagePipsCol

		' Setting True still leaves each column hidden unless its white-label flag allows it.
		If Not Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode Then
			Me.ShowMaxSlippageEnabledColumn = True
			Me.ShowTriggerSideColumn = True
		End If

		' While CellValidating cancels, focus stays in the cell being edited.
		AddHandler ConfigGrid.CellValidating, AddressOf CellValidating
	End Sub

#End Region

#Region "Public Properties"

	''' <summary>
	''' Gets or sets a list of Auto-Protect Order Configurations to display in the grid
	''' </summary>
	''' <remarks>When the property set operation is fired, the grid will sort with Instrument Id column in ascending order.</remarks>
	''' <value>The list to display.</value>
	Property Configs() As BindingList(Of AutoProtectionConfig)
		Get
			Return _configs
		End Get
		Set(configsList As BindingList(Of AutoProtectionConfig))
			' The grid is rebound to the new list before sorting, so the sort applies to the new
			' rows.
			_configs = configsList
			ConfigGrid.DataSource = _configs

			'This will trigger OnSorted, which updates the read-only state of the rows
			ConfigGrid.Sort(InstrumentIdColumn, System.ComponentModel.ListSortDirection.Ascending)
		End Set
	End Property

	''' <summary>
	''' Gets or sets a value indicating whether [show take profit columns].
	''' </summary>
	''' <value><c>true</c> if [show take profit columns]; otherwise, <c>false</c>.</value>
	Property ShowTakeProfitColumns() As Boolean
		Get
			' Unlike the stop loss group, no field backs this property, so the getter reports the
			' column's actual visibility.
			Return TakeProfitPipsColumn.Visible
		End Get
		Set(value As Boolean)
			TakeProfitPipsColumn.Visible = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets a value indicating whether [show stop loss columns].
	''' The StopLoss Side column is controlled by the white-label customer since it should only be available if stop loss is available.
	''' </summary>
	''' <value><c>true</c> if [show stop loss columns]; otherwise, <c>false</c>.</value>
	Property ShowStopLossColumns() As Boolean
		Get
			Return _showStopLossColumns
		End Get
		Set(value As Boolean)
			' Because of this early return, setting the current value again does not re-read the
			' white-label flags.
			If _showStopLossColumns = value Then
				Return
			End If

			_showStopLossColumns = value
			StopLossPipsColumn.Visible = value
			' These two go through their property setters so the white-label flags still apply.
			' The pips columns are set directly.
			Me.ShowTriggerSideColumn = value
			Me.ShowMaxSlippageEnabledColumn = value
			MaxSlippagePipsColumn.Visible = value
		End Set
	End Property

	''' <summary>
	''' The getter returns real visibility, so it can read False right after True was set if
	''' ConditionalTouchOrderTakeProfitStopLoss is off.
	''' </summary>
	Property ShowMaxSlippageEnabledColumn() As Boolean
		Get
			Return MaxSlippageEnabledColumn.Visible
		End Get
		Set(value As Boolean)
			' The flag is read on every set, not cached.
			Dim shouldMaxSlippageEnabledColBeVisible As Boolean = WhiteLabelSupport.WhiteLabelBoolean((WhiteLabelSupport.WhiteLabelItem.ConditionalTouchOrderTakeProfitStopLoss), "")
			If value AndAlso shouldMaxSlippageEnabledColBeVisible Then
				Me.MaxSlippageEnabledColumn.Visible = True
			Else
				Me.MaxSlippageEnabledColumn.Visible = False
			End If
		End Set
	End Property

	''' <summary>
	''' The getter can read False after a True set when VIKING_ENABLE_STOP_TRIGGER_SIDE is off.
	''' </summary>
	Property ShowTriggerSideColumn() As Boolean
		Get
			Return TriggerSideColumn.Visible
		End Get
		Set(value As Boolean)
			Dim shouldTriggerSideColBeVisible As Boolean = WhiteLabelSupport.WhiteLabelBoolean((WhiteLabelSupport.WhiteLabelItem.VIKING_ENABLE_STOP_TRIGGER_SIDE), "")
			If value AndAlso shouldTriggerSideColBeVisible Then
				Me.TriggerSideColumn.Visible = True
			Else
				Me.TriggerSideColumn.Visible = False
			End If
		End Set
	End Property
#End Region

#Region "Public Methods (static)"

	''' <summary>
	''' The order of these additions is the order shown in the combo: Bid, Offer, Same, Opposite.
	''' </summary>
	Public Shared Sub InitTriggerSideComboItems()
		TRIGGER_SIDE_COMBO_ITEMS.Add(New TriggerSideComboItem(TriggerSide.Bid, My.Resources.Resources.bid))
		TRIGGER_SIDE_COMBO_ITEMS.Add(New TriggerSideComboItem(TriggerSide.Offer, My.Resources.Resources.offer))
		TRIGGER_SIDE_COMBO_ITEMS.Add(New TriggerSideComboItem(TriggerSide.Same, My.Resources.Resources.autoProtectOrdersConfigTriggerSideSame))
		TRIGGER_SIDE_COMBO_ITEMS.Add(New TriggerSideComboItem(TriggerSide.Opposite, My.Resources.Resources.autoProtectOrdersConfigTriggerSideOpposite))
	End Sub

#End Region

#Region "Event handlers"
	''' <summary>
	''' Handles the CellValidating event
	''' </summary>
	''' <param name="sender">The sender.</param>
	''' <param name="e">The <see cref="System.Windows.Forms.DataGridViewCellValidatingEventArgs"/> instance containing the event data.</param>
	Private Sub CellValidating(sender As Object, e As Global.System.Windows.Forms.DataGridViewCellValidatingEventArgs)
		Dim col As DataGridViewColumn = ConfigGrid.Columns(e.ColumnIndex)

		' Only parsability is checked, with no range. For example, "25" and "-5" pass, while "2.5"
		' or "abc" fail TryParse, and e.Cancel keeps the edit open.
		If col.ValueType Is GetType(Integer) Then
			Dim value As Integer
			Dim parsed = Integer.TryParse(Convert.ToString(e.FormattedValue), value)
			If Not parsed Then
				e.Cancel = True
			End If
		End If
	End Sub
	''' <summary>
	''' Only the checkbox column affects whether the pips cell on the same row is read-only.
	''' </summary>
	Private Sub ConfigGrid_OnCellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ConfigGrid.CellValueChanged
		If (e.ColumnIndex = Me.MaxSlippageEnabledColumn.Index) Then
			UpdateMaxSlippagePipsColumnReadonlyState(e.RowIndex)
		End If
	End Sub

	''' <summary>
	''' Keeps a row's max slippage pips cell editable only while that row's checkbox is ticked.
	''' </summary>
	Private Sub UpdateMaxSlippagePipsColumnReadonlyState(rowIndex As Integer)
		' Negative indexes, such as those raised for header cells, carry no row to update.
		If rowIndex < 0 Then
			Return
		End If

		' A Nothing value converts to False, so a row with no checkbox value gets a read-only pips
		' cell.
		Dim isMaxSlippageEnabled As Boolean = CType(ConfigGrid.Rows(rowIndex).Cells(MaxSlippageEnabledColumn.Index).Value, Boolean)
		Dim destinationCell = ConfigGrid.Rows(rowIndex).Cells(MaxSlippagePipsColumn.Index)
		destinationCell.ReadOnly = Not isMaxSlippageEnabled
		' Repaints the cell so the change in read-only state shows at once.
		ConfigGrid.InvalidateCell(MaxSlippagePipsColumn.Index, rowIndex)
	End Sub

	''' <summary>
	''' Without this, checkbox and combo edits stay pending until the cell loses focus. Committing
	''' now raises CellValueChanged, so ticking the box unlocks the pips cell immediately.
	''' </summary>
	Private Sub ConfigGrid_OnCurrentCellDirtyStateChanged(sender As Object, e As System.EventArgs) Handles ConfigGrid.CurrentCellDirtyStateChanged
		If ConfigGrid.IsCurrentCellDirty Then
			'Check the current cell in the dirty state is a combobox cell or a checkbox cell so we can commit them into the Grid as soon as possible
			If ConfigGrid.CurrentCell.OwningColumn.Equals(TriggerSideColumn) OrElse ConfigGrid.CurrentCell.OwningColumn.Equals(MaxSlippageEnabledColumn) Then
				ConfigGrid.CommitEdit(DataGridViewDataErrorContexts.Commit)
			End If
		End If
	End Sub

	''' <summary>
	''' Reapplies the read-only state to every row after a sort. The Configs setter relies on this
	''' after binding a new list.
	''' </summary>
	Private Sub ConfigGrid_OnSorted(sender As Object, e As System.EventArgs) Handles ConfigGrid.Sorted
		For r = 0 To ConfigGrid.Rows.Count - 1
			UpdateMaxSlippagePipsColumnReadonlyState(r)
		Next
	End Sub

	''' <summary>
	''' Only the row at e.RowIndex is refreshed, even when e.RowCount reports several added rows.
	''' The sort in the Configs setter later refreshes them all.
	''' </summary>
	Private Sub ConfigGrid_OnRowsAdded(sender As Object, e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles ConfigGrid.RowsAdded
		UpdateMaxSlippagePipsColumnReadonlyState(e.RowIndex)
	End Sub


	''' <summary>
	''' Event Handler for any Columns Sort Mode is changed.
	''' </summary>
	''' <remarks>
	''' This handler checks if the state of the content in the grid is changed and ensures all uncommitted value.
	''' </remarks>
	Private Sub ConfigGrid_OnColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles ConfigGrid.ColumnHeaderMouseClick
		' Runs on a column header click. A pending edit is written to the data before the rows
		' reorder, so the typed value is not lost.
		If ConfigGrid.IsCurrentCellDirty Then
			ConfigGrid.EndEdit(DataGridViewDataErrorContexts.Commit)
		End If
	End Sub
#End Region

End Class

''' <summary>
''' Pairs a TriggerSide with its localized label. The column names these properties as strings in
''' DisplayMember and ValueMember, so renaming them breaks the combo binding.
''' </summary>
Public Class TriggerSideComboItem
	Sub New(triggerSide As Foundation.AutoProtectOrders.TriggerSide, displayText As String)
		Me.TriggerSide = triggerSide
		Me.DisplayText = displayText
	End Sub
	Property TriggerSide As Foundation.AutoProtectOrders.TriggerSide
	Property DisplayText As String
End Class
