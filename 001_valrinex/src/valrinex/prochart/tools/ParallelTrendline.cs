/*
 * Copies an existing trendline at a vertical offset using two mouse presses. The first press snaps
 * the pointer, selects the nearest trendline within 10 pixels and records its end points, then
 * registers the tool as the panel's paintable. Later mouse moves store the pointer, and Paint
 * redraws a provisional copy shifted by the vertical distance from the first press. The second
 * press converts both presses into prices through the window transform and shifts the parent's two
 * anchors by that price difference. It then adds the resulting trendline to the chart and stops
 * the provisional drawing. The tool's state lives in firstMousePress, the left and right points
 * and mouseMovePoint, and a non-null rightPoint is what enables move tracking.
 */
using System;
using System.Collections;
using net.awt;

using valrinex.prochart.chart;

namespace valrinex.prochart.tools
{
    /// <summary>
	/// This drawing tool forms a parallel copy of a selected trendline.  First the user clicks on a
	/// parent trendline which is then highlighted, and a copy (provisionally) is drawn a certain distance
	/// below it.  After repositioning the cursor, the final posistion of the new trendline is drawn when the
	/// user clicks a second time.
	/// </summary>
    public class ParallelTrendline : MouseActionProcessor, Paintable
    {
        /// <summary>
        /// Set by SetChartPanel, which must run before the first press because pressing,
        /// highlighting and generating all go through the panel and its chart.
        /// </summary>
        internal ChartPanel panel;
		internal FinanceChart chart;
		/// <summary>
		/// Null until the first press; once set, the next press takes the finishing branch instead
		/// of selecting again.
		/// </summary>
		internal Point firstMousePress;
		internal Point secondMousePress;
		/// <summary>
		/// The parent chosen by the first press, or null when nothing was close enough; its color
		/// and description pass to the copy.
		/// </summary>
		internal Trendline highlightedTrendline = null;
		/// <summary>
		/// Window whose transform turns press pixels into prices and to which the copy is added;
		/// nothing in this class assigns it, so it keeps its initial value here.
		/// </summary>
		internal int trendlineWindow = 0;
		
		// The next two variables serve as place-holders for the x-values of the parent trendline.  We keep
		// the value of x constant to prevent the copy from moving backwards and forwards when the mouse 
		// is between two bars.
		private Point leftPoint;
		private Point rightPoint;
		
		// Used by the Paint(Graphics) method in this class to move the trendline copy as the mouse
		// is moved, until the mouse is clicked the second time.
		private Point initialLeftPoint;
		private Point initialRightPoint;
		/// <summary>
		/// Last pointer position from ProcessMouseMove, which Paint hands to DrawMovingTrendline.
		/// </summary>
		internal Point mouseMovePoint;
		
		/// <returns>
		/// a value designating what, if anything, has been done with mouse input. 
		/// See the definition of the <param>MouseActionProcessor</param> interface. 
		/// </returns>   
		public virtual int ProcessMouseClick(net.awt.events.MouseEvent e)
		{
			// Clicks are left to other processors; this tool acts on presses and moves.
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <returns>
		/// a value designating what, if anything, has been done with mouse input. 
		/// See the definition of the <param>MouseActionProcessor</param> interface. 
		/// </returns>   
		public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <returns>Whether or not this tool is a drawing tool.</returns>   
		public virtual bool IsDrawTool()
		{
			return false;
		}
		
		/// <param name="e">The MouseEvent received by a container for a MouseAdapter.</param>
		/// <returns>
		/// a value designating what, if anything, has been done with mouse input. 
		/// </returns>
		/// @pre.notnull(panel != null)
		/// @pre.notnull(e != null)
		public virtual int ProcessMouseMove(net.awt.events.MouseEvent e)
		{
			// rightPoint is set only after a first press found a parent, so moves are stored and
			// consumed only while a copy is being placed.
			if(rightPoint != null)
			{
				mouseMovePoint = e.GetPoint();
				return MouseActionProcessor_Constants.PROCESSED_CONSUME;
			}
			else 
				return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <param name="e">The MouseEvent received by a container for a MouseAdapter.</param> 
		/// <returns>Whether or not the mouse action was processed by this trendline.</returns> 
		/// <ensures>\result == 1 || \result == 0 || \result == 2</ensures>  
		public virtual int ProcessMousePress(net.awt.events.MouseEvent e)
		{
			if(firstMousePress == null)
			{
				// The snapped first press is the reference for both the on-screen pixel offset and
				// the price offset computed on the second press.
				this.firstMousePress = panel.GetAssistedPoint(e.GetPoint());
				// The search for a parent uses the raw pointer, not the snapped point.
				HighlightTrendline(e.GetPoint());
				if(highlightedTrendline != null)
				{
					// The end points take the trendline's side x values and the first and last
					// entries of its display list, so that list must not be empty.
					this.rightPoint = new Point(highlightedTrendline.rightSide, highlightedTrendline.displayList[highlightedTrendline.displayList.Length-1]);
					this.leftPoint = new Point(highlightedTrendline.leftSide, highlightedTrendline.displayList[0]);
					// Kept separately because DrawMovingTrendline overwrites the y of leftPoint
					// and rightPoint on every paint and must offset from the original heights each
					// time.
					this.initialLeftPoint = new Point(this.leftPoint.x, this.leftPoint.y);
					this.initialRightPoint = new Point(this.rightPoint.x, this.rightPoint.y);
					// From here the panel calls Paint, which draws the copy following the pointer.
					panel.SetPaintable(this);
					return MouseActionProcessor_Constants.ACTION_CONSUMED;
				}
				else
					return MouseActionProcessor_Constants.ACTION_COMPLETE;
			}
			else
			{
				// The second press is snapped the same way, so the price difference is measured
				// between two assisted points.
				this.secondMousePress = panel.GetAssistedPoint(e.GetPoint());
				GenerateParallelTrendline();
				// Clearing the paintable ends the provisional drawing once the real trendline has
				// been added.
				panel.SetPaintable(null);
				return MouseActionProcessor_Constants.ACTION_COMPLETE;
			}
		}
		
		/// <returns>
		/// a value designating what, if anything, has been done with mouse input when the mouse is released. 
		/// See the definition of the <param>MouseActionProcessor</param> interface. 
		/// </returns>   
		public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.UNPROCESSED;
		}
		
		/// <param name="p">The ChartPanel the mouse adapter is associated with.</param> 
		public virtual void  SetChartPanel(ChartPanel p)
		{
			panel = p;
			// chart is needed by both the trendline search and the addition of the copy.
			this.chart = p.innerChart;
		}
		
		/// <param name="g">graphics object on which to draw.</param>
		public virtual void  Paint(net.awt.Graphics g)
		{
			DrawMovingTrendline(g, this.mouseMovePoint);
		}
		
		// PURPOSE: To draw the as yet un-placed parallel copy of the highlighted trendline.
		// PARAMS: g - graphics object on which to draw, p - the point to which the mouse was last dragged.
		// RETURNS: void. 
		// @pre.notnull(g, p)
		private void DrawMovingTrendline(Graphics g, Point p)
		{
			// Before the first press there is no reference point and nothing is drawn.
			if(this.firstMousePress == null || p == null)
				return;
			// Example: first press at y=200 and pointer at y=230 gives dif=30, so a parent drawn
			// from (50,150) to (300,120) appears at (50,180) to (300,150), keeping its length and
			// slope.
			int dif = p.y - this.firstMousePress.y;
			this.leftPoint.y = this.initialLeftPoint.y + dif;
			this.rightPoint.y = this.initialRightPoint.y + dif;
			g.DrawLine(this.leftPoint.x, this.leftPoint.y, this.rightPoint.x, this.rightPoint.y);
		}
		
		// PURPOSE: To seek and then highlight the Trendline nearest to the mouse, if any.
		// PARAMS: p - the location of the mouse
		// RETURNS: boolean value indicating whether we found a trendline to highlight. 
		private bool HighlightTrendline(Point p)
		{
			// Every pickable is scanned, but only Trendline entries are measured.
			ArrayList pickables = this.chart.GetPickables();
			if(pickables.Count == 0)
				return false;
			Trendline closest = null;
			IEnumerator iter = pickables.GetEnumerator();
			// Starting at Int32.MaxValue lets the first qualifying trendline become the candidate.
			int shortest = System.Int32.MaxValue;
			object o;
			Trendline t;
			int howClose;
			while(iter.MoveNext()) // While there are more pickables to check on...
			{
				o = iter.Current;
				if(o is Trendline) // Only Trendlines, please...
				{
					t =(Trendline) o;
					howClose = t.VDistanceFromMouse(p.x,p.y);
					// A distance of -1 is skipped; otherwise the line must be under 10 pixels away
					// and strictly closer than any earlier one, so on a tie the first one found is
					// kept.
					if(howClose != -1 && howClose < 10 && howClose < shortest) // If this trendline closer than any thus far,
					{
						shortest = howClose;
						closest = t;
					}
				}
			}
			// The previous selection gets one more Highlight call before it is replaced, and the
			// field is overwritten even on a miss, so a miss leaves no selection.
			Graphics graphics = panel.GetGraphics();
			if( highlightedTrendline != null)
				highlightedTrendline.Highlight(graphics);
			highlightedTrendline = closest;
			if(closest == null) // We didn't find anything to highlight.
				return false;
			highlightedTrendline.Highlight(graphics); // Draw it on the component.
			return true;
		}
		
		/// <summary>
		/// <para>Generates a parallel copy of the highlighted trendline.</para>
		/// </summary>
		private void  GenerateParallelTrendline()
		{
			// With no parent, the pending parameters are cleared and no trendline is added.
			if(this.highlightedTrendline == null)
			{
				// Sets the PropertiesDialog back to its default settings.
				panel.commandProcessor.pendingParams = null;
				return;
			}
			Datum anchorOne = (Datum) highlightedTrendline.anchorOne.Clone();
			Datum anchorTwo = (Datum) highlightedTrendline.anchorTwo.Clone();
			Transform xfm = this.panel.GetWindowTransform(trendlineWindow);
			// Pixel y grows downward, so each press is flipped against the panel height before
			// YValue turns it into a price.
			int surfaceHeight = panel.GetSize().height;
			// The difference in price between the two mouse presses:
			double testwhat = xfm.YValue(surfaceHeight - secondMousePress.y);
			double mythings = xfm.YValue(surfaceHeight - firstMousePress.y);
			// Example: if the second press maps to 105.0 and the first to 100.0, dif is 5.0 and
			// both anchors rise by 5.0, so the copy keeps the parent's slope in price terms.
			double dif = testwhat - mythings;
			anchorOne.SetY(dif + anchorOne.GetY());
			anchorTwo.SetY(dif + anchorTwo.GetY());
			// Line width is read from the command processor default at index 5; a non-integer
			// value makes int.Parse throw.
			int width = int.Parse(panel.commandProcessor.GetDefault(5));
			Color color = highlightedTrendline.color;
			Trendline newTrend = new Trendline(anchorOne, anchorTwo, width, color, this.panel, trendlineWindow);
			newTrend.descriptionString = highlightedTrendline.descriptionString;
			// The copy takes the parent's color and description and is added to the foreground
			// objects of trendlineWindow.
			this.chart.AddForegroundDrawObject(newTrend, trendlineWindow);
		}
    }	
}
