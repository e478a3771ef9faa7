/*
 * Opens settings for chart items: mouse moves highlight the item under the cursor, and a press
 * takes that highlighted item, clears the highlight and opens its settings.
 */
namespace valrinex.prochart.tools {
using MouseEvent = net.awt.events.MouseEvent;
using valrinex.prochart.ui;

public class ConfigurationTool : MouseActionProcessor {

	internal ChartPanel panel = null;

	public virtual int ProcessMouseClick(MouseEvent e) {
		return MouseActionProcessor_Constants.ACTION_IGNORED;
	}

	public virtual int ProcessMouseDrag(MouseEvent e) {
		return MouseActionProcessor_Constants.ACTION_IGNORED;
	}

	public virtual int ProcessMouseMove(MouseEvent e) {
		panel.HighlightItemAt(e.GetPoint());
		return MouseActionProcessor_Constants.ACTION_CONSUMED;
	}

	public virtual bool IsDrawTool() {
		return false;
	}

	public virtual int ProcessMousePress(MouseEvent e) {
		object o = panel.GetHighlightedItem();
		panel.SetHighlightedItem(null);
		// A Configurable item gets a ToolConfigurationDialog at the press point; an item that
		// implements HasDialog shows its own dialog.
		if (o is Configurable) {
			Configurable desc = ((Configurable) o);
			if ((desc) != null) {
				ToolConfigurationDialog dialog = new ToolConfigurationDialog(desc, panel);
				dialog.SetLocation(e.GetPoint());
				dialog.SetVisible(true);
			}
		} else if (o is HasDialog) {
			((HasDialog) o).LaunchConfigurationDialog();
		}
		return MouseActionProcessor_Constants.ACTION_COMPLETE;
	}

	public virtual int ProcessMouseRelease(MouseEvent e) {
		return MouseActionProcessor_Constants.ACTION_IGNORED;
	}

	public virtual void SetChartPanel(ChartPanel p) {
		panel = p;
	}

	public  ConfigurationTool() {
	}
}
}
