/*
 * Shows a DefaultListModel in a native ListBox. The constructor casts the base control, hands
 * itself to the model through SetList, and relays every native selection change to the registered
 * ListSelectionListener objects in registration order. The selection getters and setters work
 * directly on the ListBox items, not on the model.
 */
namespace net.swing {
using System;
using ILOG.J2CsMapping.Collections;
using net.awt;
using net.swing.events;

public class JList:JComponent
{
	internal System.Windows.Forms.ListBox netList;
	private DefaultListModel model;
	private System.Collections.Generic.LinkedList<ListSelectionListener> selectionList;

	public JList(DefaultListModel model)
	{
		this.model = model;
		// netControl comes from the base class, and this cast relies on it being the ListBox that
		// CreateControl below returns.
		netList = (System.Windows.Forms.ListBox) netControl;
		model.SetList(this);
		selectionList = new System.Collections.Generic.LinkedList<ListSelectionListener>();
		netList.SelectedValueChanged += new System.EventHandler(SelectedValueChanged);
	}

	protected override System.Windows.Forms.Control CreateControl()
	{
		return new System.Windows.Forms.ListBox();
	}

	public object GetSelectedValue()
	{
		if (netList.SelectedIndex != - 1)
			return netList.Items[netList.SelectedIndex];
		else
			return null;
	}

	public void SetSelectedValue(object item, bool shouldScroll)
	{
		if (item == null)
			netList.ClearSelected();
		else
			netList.SelectedIndex = netList.Items.IndexOf(item);
	}

	public int GetSelectedIndex()
	{
		return netList.SelectedIndex;
	}

	public void SetSelectedIndex(int index)
	{
		// An index out of range is ignored, and the current selection stays as it was.
		if ((0) <= index && index < netList.Items.Count)
			netList.SelectedIndex = index;
	}

	public void SetSelectionMode(int mode)
	{
		// Modes 0, 1 and 2 map to single, simple multiple and extended selection. Any other value
		// leaves the mode unchanged.
		switch (mode)
		{
			case ListSelectionModel_Constants.SINGLE_SELECTION: 
				netList.SelectionMode = System.Windows.Forms.SelectionMode.One;
				break;
			
			case ListSelectionModel_Constants.SINGLE_INTERVAL_SELECTION: 
				netList.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple;
				break;
			
			case ListSelectionModel_Constants.MULTIPLE_INTERVAL_SELECTION: 
				netList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
				break;
			}
	}

	public void AddListSelectionListener(ListSelectionListener listener)
	{
		selectionList.AddLast(listener);
	}

	private void SelectedValueChanged(object sender, System.EventArgs e)
	{
		// All listeners share one event object for each change.
		ListSelectionEvent evt = new ListSelectionEvent(this);
		foreach (ListSelectionListener l in selectionList)
			l.ValueChanged(evt);
	}
}
}
