/*
 * Moves one drawn object by dragging. The object is either given to the constructor or taken from
 * the panel's highlight at press. StartMove begins the move, each drag calls Move, and release
 * calls FinishMove and redraws.
 */
namespace valrinex.prochart.tools {
using Point = net.awt.Point;
using MouseEvent = net.awt.events.MouseEvent;

public class MoveDrawObjectTool : MouseActionProcessor {

	public virtual bool IsDrawTool() {
		return false;
	}

	internal ChartPanel panel = null;

	internal Moveable moveItem = null;

	internal Point startPoint = null;

	internal Point dragPoint = null;

	public  MoveDrawObjectTool(Moveable moveItem) {
		this.moveItem = moveItem;
	}

	public  MoveDrawObjectTool() {
	}

	public virtual int ProcessMouseClick(MouseEvent e) {
		return MouseActionProcessor_Constants.ACTION_IGNORED;
	}

	public virtual int ProcessMouseDrag(MouseEvent e) {
		if (moveItem == null) return MouseActionProcessor_Constants.ACTION_COMPLETE;
		if (startPoint == null) startPoint = e.GetPoint();
		// Move always gets the first point and the current one, so it sees the total offset of the
		// drag, not the step since the last event.
		dragPoint = e.GetPoint();
		moveItem.Move(startPoint, dragPoint);
		return MouseActionProcessor_Constants.ACTION_CONSUMED;
	}

	public virtual int ProcessMouseMove(MouseEvent e) {
		if (moveItem == null) panel.HighlightItemAt(e.GetPoint());
		return MouseActionProcessor_Constants.ACTION_CONSUMED;
	}

	public virtual int ProcessMousePress(MouseEvent e) {
		if (moveItem == null) {
			
			Pickable p = panel.GetHighlightedItem();
			if (p is Moveable) moveItem = (Moveable) p;
		}
		if (moveItem == null) return MouseActionProcessor_Constants.ACTION_COMPLETE;
		startPoint = e.GetPoint();
		bool handled = moveItem.StartMove(startPoint);
		// If the object declines the move, the panel's paintable is cleared and the press returns
		// 1.
		if (handled) {
			return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}
		panel.SetPaintable(null);
		return MouseActionProcessor_Constants.ACTION_COMPLETE;
	}

	public virtual int ProcessMouseRelease(MouseEvent e) {
		if (moveItem != null) moveItem.FinishMove(startPoint, e.GetPoint());
		panel.RedrawChart();
		return MouseActionProcessor_Constants.ACTION_CONSUMED;
	}

	public virtual void SetChartPanel(ChartPanel p) {
		panel = p;
	}
}
}
