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
		return 2;
	}

	public virtual int ProcessMouseDrag(MouseEvent e) {
		return 2;
	}

	public virtual int ProcessMouseMove(MouseEvent e) {
		panel.HighlightItemAt(e.GetPoint());
		return 0;
	}

	public virtual int ProcessMousePress(MouseEvent e) {
		if (panel.DeleteDrawObjectAt(e.GetPoint())) return 1; else return 1;
	}

	public virtual int ProcessMouseRelease(MouseEvent e) {
		return 2;
	}

	public virtual void SetChartPanel(ChartPanel p) {
		panel = p;
	}

	public  DeletionTool() {
	}
}
}
