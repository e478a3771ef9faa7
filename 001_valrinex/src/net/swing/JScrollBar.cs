/*
 * Wraps a Windows Forms horizontal or vertical scroll bar behind a Java-style Adjustable
 * interface. CreateControl picks the control from the orientation, and the constructor takes
 * netControl as that scroll bar. Each ValueChanged event becomes an AdjustmentEvent sent to every
 * registered listener. Maximum is kept one below the Java value, so the maximum getters and
 * setters shift it by one.
 */
using valrinex.prochart.ui;
using net.awt;
using net.awt.events;

using AWTComponent = net.awt.AWTComponent;
namespace net.swing{

	
	public class JScrollBar : JComponent, Adjustable
	{
		private int orientation;

		// The main control
		private System.Windows.Forms.ScrollBar netScroll;
		
		// Scrollbar listeners list
		private System.Collections.Generic.LinkedList<AdjustmentListener> scrollList;
		
		public JScrollBar(int orientation)
		{
			this.orientation = orientation;
			
			// Init the back-end controls
			netScroll = (System.Windows.Forms.ScrollBar) netControl;
			
			// Init listeners lists
			scrollList = new System.Collections.Generic.LinkedList<AdjustmentListener>();
			
			// Add the new controls to the GUI
			netScroll.ValueChanged += new System.EventHandler(ValueChanged);
		}
		
		protected override System.Windows.Forms.Control CreateControl()
		{
			// Orientation 1 gives a horizontal bar and 2 a vertical one; any other value yields no
			// control.
			if (orientation == Adjustable_Constants.HORIZONTAL) // horizontal
				return new System.Windows.Forms.HScrollBar();
			else if (orientation == Adjustable_Constants.VERTICAL) // vertical
				return new System.Windows.Forms.VScrollBar();
			else
				return null;
		}
		
		private void ValueChanged(object sender, System.EventArgs e)
		{
			// Listeners receive the scroll bar as source and its current Value; the other
			// arguments are fixed.
			FireValueChanged(new AdjustmentEvent(this, 0, 0, netScroll.Value, false));
		}
		
		// Adjustable interface (partial)
		public int GetValue()
		{
			return netScroll.Value;
		}
		
		public void SetValue(int newValue)
		{
			// Clamps to the control's range first, because assigning an out-of-range Value to a
			// Windows Forms scroll bar throws ArgumentOutOfRangeException.
			if (newValue < netScroll.Minimum)
				newValue = netScroll.Minimum;
			if (newValue > netScroll.Maximum)
				newValue = netScroll.Maximum;
			netScroll.Value = newValue;
		}
		
		// Component interface (partial)
		public override void SetEnabled(bool enabled)
		{
			netScroll.Enabled = enabled;
		}
		
		public void SetValues(int newValue, int newExtent, int newMin, int newMax)
		{		
			// Extent becomes LargeChange, and the exclusive Java maximum becomes the inclusive
			// Windows Forms Maximum: SetValues(120, 10, 0, 100) sets Maximum to 99 and clamps the
			// value to 99.
			netScroll.LargeChange = newExtent;
			netScroll.Minimum = newMin;
			netScroll.Maximum = newMax - 1;
			if (newValue < netScroll.Minimum)
				newValue = netScroll.Minimum;
			if (newValue > netScroll.Maximum)
				newValue = netScroll.Maximum;
			netScroll.Value = newValue;
		}
		
		public int GetMaximum()
		{
			// Adds back the one that SetMaximum and SetValues subtract, so a round trip returns
			// the value passed in.
			return netScroll.Maximum + 1;
		}
		
		public void SetMaximum(int newMax)
		{
			netScroll.Maximum = newMax - 1;
		}
		
		public int GetVisibleAmount()
		{
			return netScroll.LargeChange;
		}

		public void SetVisibleAmount(int extent)
		{
			netScroll.LargeChange = extent;
		}
		
		// Adjustable Interface	
		public void AddAdjustmentListener(AdjustmentListener l)
		{
			// Duplicates are kept, so a listener added twice is notified twice.
			scrollList.AddLast(l);
		}

		public void RemoveAdjustmentListener(AdjustmentListener l)
		{
			// Removes only the first matching entry and does nothing when the listener is absent.
			scrollList.Remove(l);
		}
		
		internal void FireValueChanged(AdjustmentEvent e)
		{
			// Listeners are called in the order they were added.
			foreach(AdjustmentListener a in scrollList)
				a.AdjustmentValueChanged(e);
		}
	}
}
