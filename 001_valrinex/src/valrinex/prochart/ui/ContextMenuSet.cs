/*
 * Builds three popup menus once and shows one of them for a right-clicked chart object,
 * remembering that object and the click position until a menu choice is handled. Plain items carry
 * command strings: EDIT opens a configuration dialog, MOVE starts a move tool, and any other
 * command goes to the panel's DoCommand. The trendline menu's check boxes are filled from the
 * trendline before it is shown and are written back to it when toggled. A guard flag keeps that
 * filling-in from counting as a user change.
 */
using System;
using net.swing;
using net.awt.events;
using net.awt;

namespace valrinex.prochart.ui
{
	/// <summary> A set of context-sensitive menus for a chart panel.
	/// They're grotesquely long-winded when constructed as JMenu's;
	/// when constructed here as JPopupMenu's, they're much better.</summary>
	public class ContextMenuSet:ActionListener, ItemListener
	{
		/// <summary> The menu for deleting drawobjects.
		/// </summary>
		internal JPopupMenu simpleContextMenu;
		/// <summary> The menu for manipulating a trendline.  Though this could presumably
		/// be expressed generally in terms of drawobjects that hold a vector of anchors,
		/// it seemed easier to break out a separate menu.
		/// </summary>
		internal JPopupMenu trendlinePopupMenu;
		/// <summary> The menu for manipulating a generic pickable pickable.
		/// </summary>
		internal JPopupMenu simplestContextMenu;
		
		
		/// <summary> The panel this ContextMenuSet runs things on.  </summary>
		internal ChartPanel panel;
		
		/// <summary> Where the current menu was shown.  </summary>
		internal int showingAtX;
		internal int showingAtY;
		
		/// <summary> Internationalized labels for the simple context menu.
		/// </summary>
		internal System.String[] simplestItems = {Strings.GetString("ContextMenuSet.configureItem"), Strings.GetString("ContextMenuSet.deleteItem")};
		
		/// <summary> Action commands for the simple context menu.  </summary>
		internal System.String[] simplestCommands = {"EDIT", "DEL;USR;-1"};
		
		/// <summary> Internationalized labels for the simple context menu.
		/// </summary>
		internal System.String[] simpleItems = {Strings.GetString("ContextMenuSet.configureItem"), Strings.GetString("ContextMenuSet.deleteItem"), Strings.GetString("ContextMenuSet.moveItem")};
		
		/// <summary> Action commands for the simple context menu.  Note that although the menu
		/// has two command definitions that would otherwise be useful on the user command line,
		/// DEL and EDIT,  we cannot generally use them in implementing the menu because we cannot know the
		/// index of the pickable we want to edit or delete until the menu actually appears.
		/// </summary>
		internal System.String[] simpleCommands = {"EDIT", "DEL;USR;-1", "MOVE"};
		
		/// <summary> Internationalized labels for trendline context menu</summary>
		internal JMenuItem[] trendlineItems = {new JCheckBoxMenuItem(Strings.GetString("Trendline.extendRight")), new JCheckBoxMenuItem(Strings.GetString("Trendline.extendLeft")), new JCheckBoxMenuItem(Strings.GetString("Trendline.showLabel")), new JCheckBoxMenuItem(Strings.GetString("Trendline.solidLine")), new JMenuItem(Strings.GetString("ContextMenuSet.deleteItem")), new JMenuItem(Strings.GetString("ContextMenuSet.configureItem")), new JMenuItem(Strings.GetString("ContextMenuSet.moveItem"))};	
		
		/// <summary>
		/// These two commands are handled here directly instead of being passed to DoCommand.
		/// </summary>
		internal const System.String editCommand = "EDIT";
		internal const System.String moveCommand = "MOVE";
		
		/// <summary> The pickable that triggered the context menu.  There are probably better ways to do this, and
		/// whenever we get around to adding a necessary layer of indirection in pickables, the argument
		/// will go away.
		/// </summary>
		internal Pickable currentPickable = null;
		
		/// <summary> Creates a new ContextMenuSet for the given ChartPanel.</summary>
		public ContextMenuSet(ChartPanel panel_0)
		{
			panel = panel_0;
			
			simplestContextMenu = new JPopupMenu();
			
			// Each label is paired by index with its command, so the label and command arrays must
			// have the same length and order.
			for (int i = 0; i < simplestItems.Length; i++)
			{
				JMenuItem newItem = new JMenuItem(simplestItems[i]);
				newItem.SetActionCommand(simplestCommands[i]);
				newItem.AddActionListener(this);
				simplestContextMenu.Add(newItem);
			}
			
			simpleContextMenu = new JPopupMenu();
			
			for (int i = 0; i < simpleItems.Length; i++)
			{
				JMenuItem newItem = new JMenuItem(simpleItems[i]);
				newItem.SetActionCommand(simpleCommands[i]);
				newItem.AddActionListener(this);
				simpleContextMenu.Add(newItem);
			}
			
			trendlinePopupMenu = new JPopupMenu();
			
			for (int i = 0; i < trendlineItems.Length; i++)
			{
				trendlinePopupMenu.Add(trendlineItems[i]);
				// Check boxes report through ItemStateChanged, plain items through
				// ActionPerformed, and the plain items all start with the delete command.
				if (trendlineItems[i] is JCheckBoxMenuItem)
					((JCheckBoxMenuItem) trendlineItems[i]).AddItemListener(this);
				else
				{
					trendlineItems[i].AddActionListener(this);
					trendlineItems[i].SetActionCommand("DEL;USR;-1");
				}
			}
			
			// Relies on item order: of the seven items, the last two become configure (EDIT) and
			// move (MOVE), leaving index 4 as delete.
			trendlineItems[trendlineItems.Length - 2].SetActionCommand(editCommand);
			trendlineItems[trendlineItems.Length - 1].SetActionCommand(moveCommand);
		}
		
		/// <summary> Shows the context menu suited to the given pickable.</summary>
		public void  Show(Pickable p, AWTComponent c, int x, int y)
		{
			// The pickable and position are kept for ActionPerformed, which uses them after the
			// menu closes.
			currentPickable = p;
			showingAtX = x;
			showingAtY = y;
            
			// Shapes, pitchforks and unlisted pickables share the configure/delete/move menu,
			// condition sets get only configure and delete, and annotations get no menu at all.
			if ((p is valrinex.prochart.tools.Oval) || (p is valrinex.prochart.tools.Rectangle) || (p is valrinex.prochart.tools.Triangle))
			{
				simpleContextMenu.Show(c, x, y);
			}
			else if (p is valrinex.prochart.tools.Trendline)
			{
				// Check states are synced before showing, so the menu reflects this trendline.
				ConfigureTrendlineMenu((valrinex.prochart.tools.Trendline) p);
				trendlinePopupMenu.Show(c, x, y);
			}
			else if (p is valrinex.prochart.tools.Pitchfork)
			{
				simpleContextMenu.Show(c, x, y);
			}
			else if (p is Annotation)
			{
				// Annotations get no context menu.
			}
			else if (p is valrinex.prochart.alerts.ConditionSet)
			{
				simplestContextMenu.Show(c, x, y);
			}
			else
			{
				simpleContextMenu.Show(c, x, y);
			}
		}
		
		private void  ConfigureTrendlineMenu(valrinex.prochart.tools.Trendline t)
		{
			// Set while the states are written, so ItemStateChanged ignores any item events this
			// raises.
			configuringItems = true;
			((JCheckBoxMenuItem) trendlineItems[0]).SetState(t.extendRight);
			((JCheckBoxMenuItem) trendlineItems[1]).SetState(t.extendLeft);
			((JCheckBoxMenuItem) trendlineItems[2]).SetState(t.useLabel);
            ((JCheckBoxMenuItem)trendlineItems[3]).SetState(t.lineStyle == valrinex.prochart.tools.Trendline.LINE);
			configuringItems = false;
		}
		
		private void  UpdateTrendline(valrinex.prochart.tools.Trendline t)
		{
			// Copies all four check states back. The solid-line box gives lineStyle 2 when checked
			// and 3 otherwise, matching the test in ConfigureTrendlineMenu.
			t.extendRight = ((JCheckBoxMenuItem) trendlineItems[0]).GetState();
			t.extendLeft = ((JCheckBoxMenuItem) trendlineItems[1]).GetState();
			t.useLabel = ((JCheckBoxMenuItem) trendlineItems[2]).GetState();
            if (((JCheckBoxMenuItem)trendlineItems[3]).GetState())
                t.lineStyle = valrinex.prochart.tools.Trendline.LINE;
            else
                t.lineStyle = valrinex.prochart.tools.Trendline.DOT;

            // The GUI connector, when present, is told about the change.
            if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().TrendlineUpdate(0);
			panel.Repaint();
		}
		
		/// <summary> Defines what the menu actually does.</summary>
		public virtual void  ActionPerformed(ActionEvent e)
		{
			panel.menuVisible = false;
			
			System.String command = e.GetActionCommand();
			if (command.Equals(editCommand))
			{
				// Configurable objects get the generic dialog placed at the menu position, objects
				// with their own dialog open it themselves, and anything else is ignored.
				if (currentPickable is valrinex.prochart.tools.Configurable)
				{
					ToolConfigurationDialog d = new ToolConfigurationDialog((valrinex.prochart.tools.Configurable) currentPickable, panel);
					d.SetLocation(new net.awt.Point(showingAtX, showingAtY));
					d.SetVisible(true);
				}
				else if (currentPickable is valrinex.prochart.tools.HasDialog)
				{
					((valrinex.prochart.tools.HasDialog) currentPickable).LaunchConfigurationDialog();
				}
			}
			else if (command.Equals(moveCommand))
			{
				// The pickable is cast to Moveable; the move tool is installed and the object is
				// opened for editing.
				panel.AddToolAction(new valrinex.prochart.tools.MoveDrawObjectTool((Moveable) currentPickable));
				((Moveable) currentPickable).SetOpenForEditing(true);
			}
			else
			{
				// Other commands, such as DEL;USR;-1, go to the panel's command processor and are
				// then reported to the GUI connector.
				System.String s = e.GetActionCommand();
				if (s != null)
				{
					panel.DoCommand(s);
					if (panel.GetGUIConnector() != null)
							panel.GetGUIConnector().GeneralEventMessage(e.GetActionCommand());
				}
			}
			panel.menuVisible = false;
			// The pickable is forgotten after any choice, so a later item event without a new Show
			// does nothing.
			currentPickable = null;
		}
		
		/// <summary> True while the trendline menu items are being set from a trendline.</summary>
		private bool configuringItems = false;
		
		/// <summary> This takes care of check box menu items.</summary>
		public virtual void  ItemStateChanged(net.awt.events.ItemEvent e)
		{
			// Skips events caused by ConfigureTrendlineMenu and events that arrive after the
			// menu's pickable has been cleared.
			if (configuringItems)
				return ;
			if (currentPickable == null)
				return ;
			// Only the trendline menu has check boxes, so the current pickable is taken to be a
			// trendline.
			UpdateTrendline((valrinex.prochart.tools.Trendline) currentPickable);

			panel.menuVisible = false;
			currentPickable = null;
			panel.RedrawChart();
		}
	}
}
