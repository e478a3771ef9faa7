/*
 * Draws a channel with three mouse presses: the first anchors a point, the second adds a trendline
 * from that point, and the third adds a copy of that trendline shifted vertically to follow the
 * cursor. Between presses, Paint draws either a rubber-band line or a parallel preview in the
 * panel's xorColor. The preview's last pixel endpoints, kept in lastHairlineStart and
 * lastHairlineEnd, are what the third press converts back into chart values. The tool installs
 * itself as the panel's paintable on the first press and removes itself on the third.
 */
using System;
using valrinex.prochart.chart;
using net.awt.events;
using net.awt;


namespace valrinex.prochart.tools
{
	/// <summary> A tool which draws a pair of trendlines.
	/// 
	/// </summary>
    public class Channel : MouseActionProcessor, Paintable, Configurable
	{
		internal Datum dat1;
		internal Datum dat2;
		internal ChartPanel panel;
		internal FinanceChart chart;
		
		/// <summary>
		/// Index of the chart window the first press fell in; it stays -1 until then, and while it
		/// is -1 AddToChart does nothing.
		/// </summary>
		internal int window = - 1;
		
		internal net.awt.Point firstMousePress = null;
		internal net.awt.Point secondMousePress = null;
		internal net.awt.Point finalMousePress = null;
		internal net.awt.Point mouseMovePoint;
		
		/// <summary>
		/// Pixel endpoints of the last parallel preview, with y already flipped.
		/// GenerateSecondTrendline reads them, so a preview must have been painted before the third
		/// press.
		/// </summary>
		internal net.awt.Point lastHairlineEnd = null;
		internal Trendline highlightedTrendline = null;
		
		internal net.awt.Point lastHairlineStart = null;
		internal double parallelHairlineSlope = 0;
		internal int parallelHairlineDelta = 0;
		
		
		/// <summary> Creates a new Channel tool.
		/// </summary>
		public Channel()
		{
		}

        

		/// <summary> Sets the panel and chart this tool draws on.
		/// The first click marks the first anchor, the second fixes the first trendline,
		/// the third creates the parallel trendline.
		/// </summary>
		public virtual void  SetChartPanel(ChartPanel p)
		{
			panel = p;
			this.chart = p.innerChart;
		}
		
		/// <summary> Returns true if this action is a chart edit</summary>
		public virtual bool IsDrawTool()
		{
			return true;
		}
		
		public virtual int ProcessMouseClick(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.NOT_DONE_CONSUMED;
		}
		
		public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.NOT_DONE_CONSUMED;
		}
		
		public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.NOT_DONE_CONSUMED;
		}
		
		public virtual int ProcessMouseMove(net.awt.events.MouseEvent e)
		{
			// Before the first press there is nothing to preview; after it, each move records the
			// snapped cursor point that Paint uses.
			if (firstMousePress == null)
				return MouseActionProcessor_Constants.NOT_DONE_CONSUMED;
			
			mouseMovePoint = panel.GetAssistedPoint(e.GetPoint());
			if (secondMousePress == null)
			{
				//Redraw the cursor hairline
				return MouseActionProcessor_Constants.ACTION_CONSUMED;
			}
			else if (finalMousePress == null)
			{
				//Redraw the second trendline
				return MouseActionProcessor_Constants.ACTION_CONSUMED;
			}
			else
				return MouseActionProcessor_Constants.ACTION_COMPLETE;
		}
		
		public virtual int ProcessMousePress(net.awt.events.MouseEvent e)
		{
			int retVal;
			// Each press advances one step of the three; only the third returns 1.
			if (firstMousePress == null)
			{
				panel.SetPaintable(this);
				firstMousePress = panel.GetAssistedPoint(e.GetPoint());
				// If the snapped point is null, the press is not counted and the next press starts
				// over as a first press.
				if (firstMousePress == null)
					return MouseActionProcessor_Constants.NOT_DONE_CONSUMED;
				window = this.chart.GetWindow(firstMousePress);
				retVal = 0;
			}
			else if (secondMousePress == null)
			{
				secondMousePress = panel.GetAssistedPoint(e.GetPoint());
				GenerateFirstTrendline();
				panel.RedrawChart();
				retVal = 0;
			}
			else
			{
				finalMousePress = panel.GetAssistedPoint(e.GetPoint());
				GenerateSecondTrendline();
				panel.SetPaintable(null);
				
				retVal = 1;
			}
			return retVal;
		}
		
		
		public virtual void  Paint(net.awt.Graphics g)
		{
            if (firstMousePress == null)
            {
                return;
            }
            // Until the second press, a straight line follows the cursor from the first point;
            // after it, the parallel preview is drawn instead.
            if (secondMousePress == null && mouseMovePoint != null)
			{
                g.SetColor(panel.xorColor);
                g.DrawLine(firstMousePress.x, firstMousePress.y, mouseMovePoint.x, mouseMovePoint.y);
			}
			else
			{
				DoParallelHairline(g, mouseMovePoint);
			}		
        }
		
		
		
		protected internal void  GenerateFirstTrendline()
		{
			AddToChart(firstMousePress, secondMousePress);
			panel.Repaint();
		}
		
		
		protected internal void  GenerateSecondTrendline()
		{
			// No first trendline was created, or no preview was painted, so the pending command
			// parameters are cleared and nothing is added.
			if (highlightedTrendline == null || lastHairlineStart == null || lastHairlineEnd == null)
			{
				panel.commandProcessor.pendingParams = null;
				return ;
			}
			
			// The copy keeps the original anchors' x positions and the style flags; only each
			// anchor's y is replaced by the previewed line's value at that end.
			Datum anchor1 = (Datum) highlightedTrendline.anchorOne.Clone();
			Datum anchor2 = (Datum) highlightedTrendline.anchorTwo.Clone();
			
			Transform t = panel.GetWindowTransform(window);
			
			int height = panel.GetSize().height;
			
			// The preview's y values were flipped against the panel height, so they are flipped
			// back before being converted to chart values.
			double firstY = t.YValue(height - lastHairlineStart.y);
			anchor1.SetY(firstY);
			double secondY = t.YValue(height - lastHairlineEnd.y);
			anchor2.SetY(secondY);
			
			net.awt.Color c = highlightedTrendline.color;
			
			Trendline newTrendline = new Trendline(anchor1, anchor2, 0, c, panel, window);
			newTrendline.descriptionString = highlightedTrendline.descriptionString;
			newTrendline.extendRight = highlightedTrendline.extendRight;
			newTrendline.extendLeft = highlightedTrendline.extendLeft;
			newTrendline.useLabel = highlightedTrendline.useLabel;
			
			this.chart.AddForegroundDrawObject(newTrendline, window);
		}
		
		
		
		protected internal void  AddToChart(net.awt.Point p1, net.awt.Point p2)
		{
			// Needs a first press inside a window, and both points must map to datums; otherwise
			// no trendline is added and highlightedTrendline is left as it was.
			if ((firstMousePress == null) || (window == - 1))
				return ;
			
			Datum dat1 = null;
			Datum dat2 = null;
			dat1 = panel.DatumForPoint(p1, window);
			dat2 = panel.DatumForPoint(p2, window);
			
			if ((dat1 == null) || (dat2 == null))
			{
				return ;
			}

            int lineStyle = Int32.Parse(panel.commandProcessor.GetDefault(CommandProcessor.TREND_STYLE));
            net.awt.Color c = panel.commandProcessor.GetNextTrendColor();
			
			panel.dataHandler.AdjustAnchor(dat1);
			panel.dataHandler.AdjustAnchor(dat2);
			Trendline trend = new Trendline(dat1, dat2, lineStyle, c, panel, window);
			trend.descriptionString = Strings.GetString("Channel.defaultDescription");
			
			// Remembered as the line that the third press copies.
			highlightedTrendline = trend;
			
			this.chart.AddForegroundDrawObject(trend, window);
		}
		
		private void  DoParallelHairline(net.awt.Graphics g, net.awt.Point p)
		{
			if (this.chart == null)
				return ;
			
			if (p == null || highlightedTrendline == null)
				return ;
			
			int top = this.chart.GetWindowTopEdge(window);
			int bottom = this.chart.GetWindowBottomEdge(window);
			
			// Clamps the cursor to the window's top and bottom edges; this writes into the passed
			// point, which is mouseMovePoint.
			if (p.y < top)
			{
				p.y = top; 
			}
			else if (p.y > bottom)
			{
				p.y = bottom;
			}

            g.SetColor(panel.xorColor);
			GeometryTransform t = this.chart.GetWindow(window).GetGeometryTransform();
			
			// The anchor's x is taken as whole milliseconds: times 10000 it gives DateTime ticks,
			// which the chart maps to a bar index.
			DateTime? d = new DateTime((long) highlightedTrendline.anchorOne.GetX() * 10000); 
			int index = this.chart.GetIndexForTime(d);
			lastHairlineStart = t.Point(index, highlightedTrendline.anchorOne.GetY());
			d = new DateTime((long) highlightedTrendline.anchorTwo.GetX() * 10000); 
			index = this.chart.GetIndexForTime(d);
			lastHairlineEnd = t.Point(index, highlightedTrendline.anchorTwo.GetY());
			// Flips y against the panel height; GenerateSecondTrendline undoes the same flip.
			lastHairlineStart.y = panel.GetSize().height - lastHairlineStart.y;
			lastHairlineEnd.y = panel.GetSize().height - lastHairlineEnd.y;
			
			double xDelta = lastHairlineEnd.x - lastHairlineStart.x;
			double yDelta = lastHairlineEnd.y - lastHairlineStart.y;
			parallelHairlineSlope = (xDelta == 0) ? 0 : yDelta / xDelta;
			parallelHairlineDelta = (int) yDelta;
			
			// The end is placed so that the parallel line passes through the cursor. With ends
			// (100,200) and (200,150), the slope is -0.5 and the delta -50; a cursor at (150,300)
			// gives end y 300 - (int)(-50 * -0.5) = 275 and start y 275 + 50 = 325.
			lastHairlineEnd.y = GetProjectedParallelEndY(p);
			
			lastHairlineStart.y = lastHairlineEnd.y - parallelHairlineDelta;
			
			g.DrawLine(lastHairlineStart.x, lastHairlineStart.y, lastHairlineEnd.x, lastHairlineEnd.y);
		}
		
		private int GetProjectedParallelEndY(net.awt.Point p)
		{
			int dx = p.x - lastHairlineEnd.x;
			return p.y - (int) (dx * parallelHairlineSlope);
		}
		
		public virtual ToolConfiguration GetConfiguration()
		{
			return null;
		}
		
		public virtual void  UpdateConfiguration(ToolConfiguration configuration)
		{
		}
	}
}
