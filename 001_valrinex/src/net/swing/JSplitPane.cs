/*
 * Panel with no layout manager that places two components side by side or stacked around a divider
 * position. A separate splitter component gets a resize cursor and a SplitterListener, and
 * dragging it moves the divider. Every divider change reruns Layout, which sizes the first
 * component up to the divider and the second after the divider gap.
 */
using net.awt;
using net.awt.events;
using net.swing;
namespace net.swing{

	public class JSplitPane : JPanel {
		public const int VERTICAL_SPLIT = 0;
		public const int HORIZONTAL_SPLIT = 1;

		internal AWTComponent firstComp;
		internal AWTComponent secondComp;
		internal AWTComponent splitter;
		
		private int orientation;
		private int divSize; 
		private int divLoc;
		/// <summary>
		/// A value of zero or less means no upper limit.
		/// </summary>
		private int maxDivLoc;
		
		public JSplitPane(int orientation, AWTComponent firstComp, AWTComponent secondComp, AWTComponent splitter) {
			this.orientation = orientation;
			this.firstComp = firstComp;
			this.secondComp = secondComp;
			this.splitter = splitter;

			SetLayout(null);
			Add(firstComp);
			Add(secondComp);

			// Add title mouse listener
			MouseAdapter splitterListener = new SplitterListener(this);
			splitter.SetCursor(net.awt.Cursor.GetPredefinedCursor(2));
			splitter.AddMouseListener(splitterListener);
			splitter.AddMouseMotionListener(splitterListener);
		}
		
		public int GetOrientation () {
			return orientation;
		}
		
		public int GetDividerSize () {
			return divSize;
		}
		
		public void SetDividerSize(int width) {
			divSize = width;
		}
		
		public void SetMaximumDividerLocation(int loc) {
			this.maxDivLoc = loc;
		}
		
		public void SetDividerLocation(int loc) {
			if (maxDivLoc > 0 && loc > maxDivLoc) loc = maxDivLoc;
			this.divLoc = loc;
			Layout();
		}
		
		public int GetDividerLocation() {
			return divLoc;
		}
		
		public override void Layout() {
			int divLoc = GetDividerLocation();
			if (maxDivLoc > 0 && divLoc > maxDivLoc) divLoc = maxDivLoc;
			if (orientation == JSplitPane.HORIZONTAL_SPLIT) {
				// For a horizontal split with width 300, divider 100 and divider size 5, the first
				// component gets x 0 and width 100, and the second gets x 105 and width 195.
				if (firstComp != null) firstComp.SetBounds(0, 0, divLoc, GetHeight());
				if (secondComp != null) secondComp.SetBounds(divLoc + GetDividerSize(), 0, GetWidth() - divLoc - GetDividerSize(), GetHeight());
			} else {
				if (firstComp != null) firstComp.SetBounds(0, 0, GetWidth(), divLoc);
				if (secondComp != null) secondComp.SetBounds(0, divLoc + GetDividerSize(), GetWidth(), GetHeight() - divLoc - GetDividerSize());
			}
		}

		public sealed class SplitterListener : MouseAdapter {
			JSplitPane pane;
			
			int origLoc;
			int xstart;
			int ystart;
			
			public SplitterListener(JSplitPane pane)
			{
				this.pane = pane;
			}
			
			public override void MousePressed(MouseEvent e) {
				origLoc = pane.GetDividerLocation();
				// Press coordinates are saved so that each drag measures how far the mouse has
				// moved since the press.
				xstart = e.GetX();
				ystart = e.GetY();
			}
			
			public override void MouseDragged(MouseEvent e) {
				// A splitter whose type is named BlinkButton has its public CancelClick method
				// invoked by reflection on every drag event.
				if (pane.splitter.GetType().Name == "BlinkButton")
					pane.splitter.GetType().GetMethod("CancelClick").Invoke(pane.splitter, new object[] {});
				
				// The position is the divider location saved at the press plus the
				// mouse offset from the press point.
				int pos = pane.GetOrientation() == JSplitPane.HORIZONTAL_SPLIT ?
				origLoc + e.GetX() - xstart :
				origLoc + e.GetY() - ystart;
				
				// Drawing stays off during the relayout and is turned back on in finally, so the
				// two components repaint once.
				pane.SuspendDrawing();
				try {
					pane.SetDividerLocation(pos);
				} finally {
					pane.ResumeDrawing();
				}
			}
		}
	}
}
