/*
 * Lets the user drag the boundary between stacked plot areas. Mouse moves and presses test the
 * pointer against the top edge of every plot area but the first. Within 3 pixels of an edge, the
 * tool registers itself as the panel's paintable, changes the cursor and records which boundary it
 * is over. A press on a boundary starts a drag, each drag records the pointer and repaints a gray
 * bar at its height, and release passes the last drag y and the boundary index to the chart's
 * AdjustPlotareas.
 */
using System;
using net.awt;
using valrinex.prochart.chart;

namespace valrinex.prochart.tools
{
	/// <summary>
	/// This class is a plot adjustment processor -- this class gives the user the ability to make a plotarea bigger or smaller with the mouse.
	/// </summary>
    public class PlotAdjuster : MouseActionProcessor, Paintable
    {
        /// <summary>
        /// Set by NearTopEdge to an index of at least 1 into GetTopEdges, and reset to -1 when no
        /// boundary is under the pointer or after an adjustment.
        /// </summary>
        internal int plotAdjusterIndex = -1; // index of the plotarea upper margin being nagivated
		/// <summary>
		/// Height of the gray bar; it snaps to the edge on hover and follows the pointer while
		/// dragging.
		/// </summary>
		private int drawLocation = 0;
		internal ChartPanel panel; // parent
		internal FinanceChart chart; // associated chart		
		/// <summary>
		/// Non-null only when the last press landed on a boundary; drags are ignored without it.
		/// </summary>
		internal Point firstMousePress;
		/// <summary>
		/// Last drag position; release uses its y as the new boundary height.
		/// </summary>
		internal Point secondMousePress;
		/// <summary>
		/// Cursor that was showing before the hover cursor was set; null while not hovering.
		/// </summary>
		private Cursor savedCursor;
		
		// explicitly dictate ignored method calls to the driving many-method event handler
		/// <returns>whether this mouse action processor is a drawing tool. This processor is not a drawing tool.</returns>
		public virtual bool IsDrawTool()
		{
			return false;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>the MouseActionProcessor constant that indicates what the mouse action was. Always returns <param>PROCESSED_CONSUME</param> here.</returns>
		public virtual int ProcessMouseClick(net.awt.events.MouseEvent e)
		{
			// Every click is consumed, wherever it lands.
			return MouseActionProcessor_Constants.PROCESSED_CONSUME;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>whether the mouse actions were processed as a plot adjust.</returns>
		public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e)
		{
			if(firstMousePress == null)
				return MouseActionProcessor_Constants.UNPROCESSED;
			secondMousePress = e.GetPoint();
			this.drawLocation = e.GetY();
			// Repainting makes Paint draw the bar at the new drag height.
			panel.Repaint();
			return MouseActionProcessor_Constants.PROCESSED_CONSUME;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>whether the mouse actions were processed as a plot adjust.</returns>
		public virtual int ProcessMouseMove(net.awt.events.MouseEvent e)
		{
			// NearTopEdge also sets or clears the paintable, cursor and boundary index, so every
			// move refreshes the hover state.
			if(NearTopEdge(e.GetPoint()))
			{
				panel.Repaint();
				return MouseActionProcessor_Constants.PROCESSED_CONSUME;
			}
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>whether the mouse actions were processed as a plot adjust.</returns>
		public virtual int ProcessMousePress(net.awt.events.MouseEvent e)
		{
			if(NearTopEdge(e.GetPoint()))
			{
				firstMousePress = e.GetPoint();
				return MouseActionProcessor_Constants.PROCESSED_CONSUME;
			}
			// A press away from any boundary clears the drag start, so the drags that follow are
			// ignored.
			firstMousePress = null;
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <param name="e">the MouseEvent that dictates the nature of the mouse processing.</param>
		/// <returns>whether the mouse actions were processed as a plot adjust.</returns>
		public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e)
		{
			// Release always reports the tool done; the adjustment itself happens only once a drag
			// position has been recorded.
			AdjustPlotBoundaries(e.GetPoint());
			return MouseActionProcessor_Constants.PROCESSED_TOOLDONE;
		}
		
		/// <param name="p">the associated chart panel.</param>
		public virtual void  SetChartPanel(ChartPanel p)
		{
			panel = p;
			chart = p.innerChart;
		}
		
		/// <param name="p">the point that indicates the mouse location</param>
		/// <returns>whether the given point is near a top edge.</returns>
		private bool NearTopEdge(Point p)
		{			
			// Remember the current cursor.
			Cursor cursor = panel.GetCursor();
			int[] plotareaUppers = chart.GetTopEdges();
			int plotareaUpperEdge;
			// Cover every plotarea except for the top plotarea.
			for (int i = 1; i < plotareaUppers.Length; i++)
			{
				// Example: an edge at y=100 matches a pointer at y=98 through y=102, but not one
				// at y=103, because a difference of 3 is not less than 3.
				plotareaUpperEdge = plotareaUppers[i];
				// if the location is within three pixels of a top-edge
				if(System.Math.Abs(plotareaUpperEdge - p.y) < 3)
				{
					// The first matching edge wins: the bar snaps exactly onto it, and the index i
					// identifies which boundary a later release moves.
					drawLocation = plotareaUpperEdge;
					if(savedCursor == null)
						savedCursor = cursor;
					panel.SetPaintable(this);
					panel.SetCursor(Cursor.GetPredefinedCursor(Cursor.HSPLIT_CURSOR));
					plotAdjusterIndex = i;
					return true;
				}
			}
			panel.SetCursor(savedCursor != null ? savedCursor : cursor);
			savedCursor = null;
			// The tool releases the paintable only if it holds it, so another tool's painting is
			// left alone, and the repaint erases the bar.
			if(panel.GetPaintable() == this)
			{
				panel.SetPaintable(null);
				panel.Repaint();
			}
			plotAdjusterIndex = -1;
			return false;
		}
		
		/// <param name="p">The point inside the plot area.</param>
		private void  AdjustPlotBoundaries(Point p)
		{
			if(this.secondMousePress == null)
				return;
			// The boundary index and the new pixel height go to the chart, and the index is reset
			// so the next hover starts fresh.
			chart.AdjustPlotareas(this.plotAdjusterIndex, secondMousePress.y);
			this.plotAdjusterIndex = -1;
			this.secondMousePress = null;
		}
		
		/// <param name="g">the graphics object to draw with.</param> 
		public virtual void  Paint(net.awt.Graphics g)
		{
			// Redrawing the buffered chart first erases the bar drawn at the previous height.
			g.DrawImage(panel.imageBuffer, 0, 0, panel);
			g.SetColor(Color.lightGray);
			// The raised bar is 3 pixels tall and ends just above drawLocation: for drawLocation
			// 200 it covers rows 197 to 199 across the full panel width.
			g.Fill3DRect(0, this.drawLocation - 3, panel.GetSize().width, 3, true);
		}
    }
}
