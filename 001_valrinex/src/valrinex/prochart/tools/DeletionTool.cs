/*
 * Deletes drawn objects with the mouse: moves highlight the item under the cursor, and a press
 * asks the panel to delete the draw object at that point, returning 1 whether or not one was
 * removed.
 */
namespace valrinex.prochart.tools {
using MouseEvent = net.awt.events.MouseEvent;

public class DeletionTool : MouseActionProcessor {

	internal ChartPanel panel = null;

	public virtual bool IsDrawTool() {
		return false;
	}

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

	public virtual int ProcessMousePress(MouseEvent e) {
		if (panel.DeleteDrawObjectAt(e.GetPoint())) return MouseActionProcessor_Constants.ACTION_COMPLETE; else return MouseActionProcessor_Constants.ACTION_COMPLETE;
	}

	public virtual int ProcessMouseRelease(MouseEvent e) {
		return MouseActionProcessor_Constants.ACTION_IGNORED;
	}

	public virtual void SetChartPanel(ChartPanel p) {
		panel = p;
	}

	public  DeletionTool() {
	}
}
}
