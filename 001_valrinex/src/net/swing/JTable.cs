/*
 * Shows an AbstractTableModel in a read-only DataGridView bound to the model's netData. The table
 * acts as its own column model and selection model. It keeps one TableColumn per model column so
 * per-column renderers can format cells, and it relays grid selection changes to listeners unless
 * listDisabled is set. The column list is built before CellFormatting is attached.
 * SelectionChanged is attached only after the listener list exists and after the first
 * FireTableDataChanged.
 */
namespace net.swing {
using ILOG.J2CsMapping.Collections;
using System;
using net.awt;
using net.swing.events;
using net.swing.table;

public class JTable:JComponent, net.swing.table.TableColumnModel, ListSelectionModel
{
	internal System.Windows.Forms.DataGridView netGrid;
	private AbstractTableModel model;
	private System.Collections.ArrayList columns;
	private System.Collections.Generic.LinkedList<ListSelectionListener> selectionList;
	/// <summary>
	/// Set while code changes the selection, so SelectionChanged sends no notifications.
	/// </summary>
	internal bool listDisabled = false;
	
	public JTable(AbstractTableModel model)
	{
		this.model = model;
		model.SetTable(this);
		netGrid = (System.Windows.Forms.DataGridView) netControl;
		netGrid.DataSource = model.netData;
		netGrid.AllowDrop = false;
		netGrid.AllowUserToAddRows = false;
		netGrid.AllowUserToDeleteRows = false;
		netGrid.AllowUserToOrderColumns = false;
		netGrid.AllowUserToResizeRows = false;
		netGrid.ReadOnly = true;
		netGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
		
		columns = new System.Collections.ArrayList();
		// The number of columns is read from the model once, at construction.
		for (int i = 0; i < GetColumnCount(); i++)
			columns.Add(new TableColumn());
		
		netGrid.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(CellFormattingHandler);
		
		model.FireTableDataChanged();
		
		selectionList = new System.Collections.Generic.LinkedList<ListSelectionListener>();
		netGrid.SelectionChanged += new System.EventHandler(SelectionChanged);
	}
	
	protected override System.Windows.Forms.Control CreateControl()
	{
		return new System.Windows.Forms.DataGridView();
	}
	
	public TableColumnModel GetColumnModel()
	{
		return this;
	}
	
	public IIterator GetColumns()
	{
		return new IteratorAdapter(columns.GetEnumerator());
	}
	
	public int GetColumnCount()
	{
		return model.GetColumnCount();
	}
	
	public ListSelectionModel GetSelectionModel()
	{
		return this;
	}
	
	public void SetSelectionMode(int mode)
	{
		// The earlier flag is restored rather than cleared, so a suppression that is already
		// active stays in force. The ClearSelection call below runs without notifying listeners.
		bool wasDisabled = listDisabled;
		listDisabled = true;
		try
		{
			// Only mode 0 is mapped, to single full-row selection. Other modes keep the grid's
			// settings but still clear the selection.
			switch (mode)
			{
				
				case ListSelectionModel_Constants.SINGLE_SELECTION:
					netGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
					netGrid.MultiSelect = false;
					break;
				
			}
			netGrid.ClearSelection();
		}
		finally
		{
			listDisabled = wasDisabled;
		}
	}
	
	public void AddListSelectionListener(ListSelectionListener listener)
	{
		selectionList.AddLast(listener);
	}
	
	public void SetSelectionBackground(net.awt.Color color)
	{
		netGrid.RowsDefaultCellStyle.SelectionBackColor = color.netColor;
	}
	
	public int GetSelectedRow()
	{
		// Returns the first entry of SelectedRows, or -1 when no row is selected. Under single
		// full-row selection, that is the only selected row.
		if (netGrid.SelectedRows.Count > 0)
			return netGrid.SelectedRows[0].Index;
		else
			return - 1;
	}

	private void SelectionChanged(object sender, System.EventArgs e)
	{
		if (listDisabled)
			return;
		ListSelectionEvent evt = new ListSelectionEvent(this);
		foreach (ListSelectionListener l in selectionList)
			l.ValueChanged(evt);
	}
	
	private void CellFormattingHandler(object sender, System.Windows.Forms.DataGridViewCellFormattingEventArgs e)
	{
		TableColumn col = (TableColumn) columns[e.ColumnIndex];
		
		DefaultTableCellRenderer re = col.GetCellRenderer();
		
		if (re != null)
		{
			// netArgs gives the renderer the current formatting event only during this call. The
			// finally block resets it to null, even if the renderer throws.
			re.netArgs = e;
			try
			{
				// A cell counts as selected when its row equals GetSelectedRow(), and focus is
				// always passed as false. The renderer returned by the call is the one that
				// receives the value.
				re = re.GetTableCellRendererComponent(this, e.Value, (e.RowIndex == GetSelectedRow()), false, e.RowIndex, e.ColumnIndex);
				re.SetValue(e.Value);
			}
			finally
			{
				re.netArgs = null;
			}
			// Setting FormattingApplied to true tells the grid the renderer has set the display.
			// Without a renderer, the grid formats the value itself.
			e.FormattingApplied = true;
		}
		else
			e.FormattingApplied = false;
	}
}
}
