/*
 * Shows value boxes once the cursor rests on the chart. A background thread counts time in
 * tickIncr steps, and MouseMoved resets the count. Once waitTime passes, the thread sets paintable
 * and repaints, so Paint draws a box in every visible window for the bar under the cursor. The box
 * stays until the cursor leaves its focus area. Panel and chart are held through weak references,
 * and the thread ends when either is collected or Stop is called.
 */
namespace valrinex.prochart {
using MouseActionProcessor = valrinex.prochart.tools.MouseActionProcessor;
using Graphics = net.awt.Graphics;
using Point = net.awt.Point;
using ImageObserver = net.awt.image.ImageObserver;
using FinanceChart = valrinex.prochart.chart.FinanceChart;
using java = ILOG.J2CsMapping.Collections;
using System;

/// Class <code>ValueBoxManager</code> is responsible for displaying
/// information when the user is hovering the cursor over a specific area.
public class ValueBoxManager : net.lang.Runnable, Paintable {

	private System.Threading.Thread runThread = null;

	private Point lastMouseLocation = null;

	/// a link to our original chart
	internal System.WeakReference chart = null;

	/// a link to the chart panel we're working on
	internal System.WeakReference panel = null;

	/// how long we want to wait before we try to draw a value box.
	/// in milliseconds
	internal long waitTime = 1000;

	/// how long have we waited so far
	internal long waitedSoFar = 0;

	/// how long we want to wait before incrementing the counter
	internal long tickIncr = 100;

	/// how large an area will be considered focused
    /// in pixels
	internal int focusSize = 5;

	/// if we're not yet somewhere where we want to draw this, but
	/// we have already achieved our wait time, set this flag to
	/// prevent paint.
	private bool paintable = false;
    
    /// True if the value box manager is running
    private bool isRunning = false;

	internal Point displayLocation = new Point(0, 0);

	internal  ValueBoxManager(ChartPanel panel) {
		this.panel = new System.WeakReference(panel);
		this.chart = new System.WeakReference(panel.innerChart);
		// The valueBoxTimeout parameter replaces waitTime in milliseconds; Int64.Parse throws for
		// a non-numeric value.
		String s = panel.GetParameter("valueBoxTimeout");
		if (s != null) {
			waitTime = Int64.Parse(s);
		}
		runThread = new System.Threading.Thread(new System.Threading.ThreadStart(Run));
		runThread.Priority = System.Threading.ThreadPriority.AboveNormal;
		runThread.Start();
	}

	public virtual void Run() {
        
		isRunning = true;
        while (runThread != null && panel.Target != null && chart.Target != null) {
			// Waits until the count exceeds waitTime. With 1000 and 100 that takes eleven ticks,
			// about 1.1 seconds, because a count of exactly 1000 still waits.
			while (this.isRunning && !(waitedSoFar > waitTime)) {
				try {
					System.Threading.Thread.Sleep( (int) tickIncr);
				} catch (System.Threading.ThreadInterruptedException) {
					PChart.Info("interrupted ValueBoxManager");
					runThread = null;
					return;
				}
				waitedSoFar += tickIncr;
			}
			if (panel.Target == null) {
				return;
			}
			MouseActionProcessor ma = (MouseActionProcessor) ((ChartPanel)panel.Target).mouseHandlerQueue[0];
			// No box is shown while another paintable is installed or the first queued mouse tool
			// is a draw, configuration or deletion tool; the count restarts instead.
			if (((ChartPanel)panel.Target).paintable != null || ma.IsDrawTool() || ma is tools.ConfigurationTool || ma is tools.DeletionTool) {
				waitedSoFar = 0;
			} else if (lastMouseLocation == null) {
				waitedSoFar = 0;
			} else {
				try {
					// displayLocation now refers to the same Point as lastMouseLocation.
					// MouseMoved later replaces lastMouseLocation but writes each new x into this
					// shared Point.
					displayLocation = lastMouseLocation;
					paintable = true;
					if (panel.Target != null) {
						((ChartPanel)panel.Target).Repaint();
					}
					// Because of that shared x, the x difference stays zero. The box stays while
					// the cursor moves sideways and is released once it moves focusSize pixels
					// vertically, leaves the chart or Stop is called.
					while (this.isRunning 
					       && lastMouseLocation != null
						&& System.Math.Abs(lastMouseLocation.x - displayLocation.x) < focusSize
						&& System.Math.Abs(lastMouseLocation.y - displayLocation.y) < focusSize) {
						try {
							System.Threading.Thread.Sleep( (int) tickIncr);
						} catch (System.Threading.ThreadInterruptedException) {
							PChart.Info("interrupted ValueBoxManager");
							runThread = null;
							return;
						}
					}
				} catch (System.NullReferenceException) {
				}
			}
			// Every pass ends with the count reset and the box hidden.
			waitedSoFar = 0;
			paintable = false;
		}
	}

	/// This method gets called when the user moves the mouse on the chart
	public void MouseMoved(Point p) {
		
		var localChart = ((FinanceChart)this.chart.Target);
		if (localChart == null)
			return;
		// Only positions strictly between the chart's edges are tracked; a new position restarts
		// the count, while a repeated one leaves it running.
		if (p.x < localChart.GetRightEdge()
			&& p.x > localChart.GetLeftEdge()
			&& !p.Equals(lastMouseLocation)) {
			lastMouseLocation = p;
			waitedSoFar = 0;
		} else if (!p.Equals(lastMouseLocation)) {
			// A new position outside the edges drops the location, which stops a pending box and
			// ends a shown one.
			lastMouseLocation = null;
		}
		// The x is always copied into displayLocation, so a shown box follows the cursor
		// horizontally.
		displayLocation.x = p.x;
	}

	/// This method gets called when the mouse enters the chart
	public void MouseEntered() {
		waitedSoFar = 0;
		paintable = false;
	}

	/// This method gets called when the mouse exits the chart
	public void MouseExited() {
		MouseEntered();
	}

	public virtual void Paint(Graphics g) {
		if (!paintable) {
			return;
		}
		var localChart = ((FinanceChart)this.chart.Target);
		if (localChart == null)
			return;

		// One bar index from the display x is used for all windows.
		var barIndex = localChart.BarAtLocation(displayLocation.x);
		var iter = new java.IteratorAdapter(
			localChart.GetVisibleChartWindows().GetEnumerator());
		while (iter.HasNext()) {
			// A failure in one window is swallowed so the others still draw.
			try {
				((valrinex.prochart.chart.ChartWindow)iter.Next()).DrawValueBox(g, 
						displayLocation, barIndex);
			} catch (Exception) {
			}
		}
	}
    
    /// Method Stop.
    public void Stop() {
        // Clearing runThread and isRunning ends the waiting and holding loops after their current
        // sleep, and then ends the thread loop.
        runThread = null;
        waitedSoFar = waitTime; //we want to immediately exit sleep
        isRunning = false;
    }
}
}
