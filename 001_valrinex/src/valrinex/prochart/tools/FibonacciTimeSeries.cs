/*
 * Draws vertical lines across one chart window at fixed bar offsets from an anchor bar (0, 3, 5,
 * 8, 13, 21, 34, 55 by default). The anchor is kept as a timestamp and turned into a bar index,
 * which is recomputed whenever the data handler's interval, duration or after-bar count changes.
 * Draw and Highlight share one routine that also records each line's pixel x, which Contains and
 * StartMove then test against. A mouse press places the anchor and registers the tool; during a
 * move the anchor follows the pointer bar by bar until FinishMove.
 */
using System;
using valrinex.prochart.chart;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using valrinex.prochart;
using System.Collections;
namespace valrinex.prochart.tools
{
	
	
	/// <summary> A class that models a Fibonacci projection that extends from a start date. 
	/// </summary>
	public class FibonacciTimeSeries:Pickable, MouseActionProcessor, Saveable, Configurable, Moveable, Paintable
	{
		/// <summary> The panel and chart this object is drawn on</summary>
		private ChartPanel panel;
		private FinanceChart chart;
		
		/// <summary> The color to draw the lines</summary>
		public net.awt.Color color = net.awt.Color.darkGray;
		
		
		/// <summary> the offsets of the lines</summary>
		internal int[] fiboOffsets = new int[]{0, 3, 5, 8, 13, 21, 34, 55};
		
		
		/// <summary> String values for descriptions</summary>
		internal System.String defaultDescription = Strings.GetString("FibonacciTimeSeries.defaultDescription");
		internal System.String anchorString = Strings.GetString("FibonacciTimeSeries.anchorString");
		
		/// <summary> the width of the lines in the display</summary>
		public int lineWidth = Trendline.defaultLineWidth;
		
		/// <summary> anchor points</summary>
		internal System.Nullable<DateTime> anchor = null;
		/// <summary>
		/// Bar index of the anchor; set directly on press and move, or resolved from anchor in
		/// Draw.
		/// </summary>
		internal System.Nullable<int> anchorIndex = null;
		
		/// <summary> The window (Price, Time, etc.)</summary>
		internal int window = 1;
		
		/// <summary> Values for recalibrating anchorIndex if the duration or number of after bars are changed</summary>
		private System.Nullable<int> lastInterval = null;
		/// <summary>
		/// Together with lastInterval and lastAfterBars, holds the data settings from when
		/// anchorIndex was last resolved; while any is null, the next Draw resolves it.
		/// </summary>
		private System.Nullable<int> lastDuration = null;
		private System.Nullable<int> lastAfterBars = null;
		
		///<summary>A place to remember whether the lines are being picked up and moved</summary>
		bool isMoving = false;
		
		
		/// <summary> Empty constructor.</summary>
		public FibonacciTimeSeries()
		{
		}
		
		/// <summary>
		/// Must be called before drawing or mouse handling, which use chart and panel.
		/// </summary>
		public virtual void  SetChartPanel(ChartPanel p)
		{
			panel = p;
			chart = p.innerChart;
		}
		
		public virtual void  SetWindow(int id)
		{
			window = id;
		}
		public int GetWindow()
		{
			return window;
		}
		
		/// <summary> Constructor to set the seires to draw.
		/// 
		/// </summary>
		/// <param name="longValues">the speficic datapoints to draw lines through
		/// </param>
		public FibonacciTimeSeries(System.Collections.ArrayList longValues)
		{
			//We only need the start anchor
			long[] values = new long[longValues.Count];
			// Only the first value becomes the anchor: it is read as milliseconds and multiplied
			// by 10000 into DateTime ticks. An empty list makes values[0] throw.
			for (int i = 0; i < values.Length && i < longValues.Count; i++)
			{
				values[i] = (System.Int64) ((System.Nullable<System.Int64>) longValues[i]);
			}
			anchor = new System.DateTime(values[0] * 10000);
		}
		
		
		/// <summary> Method to specify that this is, in fact, a drawn obect
		/// 
		/// </summary>
		/// <returns> whether this is a DrawTool -- yes
		/// </returns>
		public virtual bool IsDrawTool()
		{
			return true;
		}
		
		/// <summary> Get the number of bars between the grid lines
		/// 
		/// </summary>
		/// <returns> the number of bars for the line spacings
		/// </returns>
		public int[] GetFiboOffsets()
		{
			return fiboOffsets;
		}
		
		
		/// <summary> Set the number of bars between each gridline
		/// 
		/// </summary>
		/// <param name="f">the new separation value
		/// </param>
		public void  SetFiboOffsets(int[] f)
		{
			// Copies at most as many values as there are offsets (8 by default). A longer array is
			// cut, and a shorter one replaces only the leading entries: {1, 2} gives 1, 2, 5, 8,
			// 13, 21, 34, 55.
			for (int i = 0; i < fiboOffsets.Length; i++)
				if (i < f.Length)
					fiboOffsets[i] = f[i];
		}
		
		
		/// <summary> Get the color
		/// 
		/// </summary>
		/// <returns> the color
		/// </returns>
		public net.awt.Color GetColor()
		{
			return color;
		}
		
		
		/// <summary> Set the color
		/// 
		/// </summary>
		/// <param name="c">the color
		/// </param>
		public void  SetColor(net.awt.Color c)
		{
			color = c;
		}
		
		/// <summary> Draw myself on the chart.Determines where the anchor is then
		/// draws grid lines every b bars.
		/// </summary>
		/// <param name="the">graphics object to write to
		/// </param>
		public virtual void  Draw(net.awt.Graphics g)
		{
			Draw(g, chart, false);
		}
		
		/// <summary> Method to highlight an object, called when the chart paints itself. </summary>
		public virtual void  Highlight(net.awt.Graphics g)
		{
			Draw(g, chart, true);
		}
		/// <summary>
		/// Paint always uses the highlighted style: markers, plus the xor line while moving.
		/// </summary>
		public virtual void  Paint(net.awt.Graphics g)
		{
			Highlight(g);
		}
		
		
		private void  Draw(net.awt.Graphics g, FinanceChart chart, bool highlight)
		{
			//If this object was just created, it won't have an anchor index.
			//But if it was recalled from the cfg file or we change the values
			//of the duration or afterBars we need to recalculate the anchor index
			DataHandler dh = chart.timeAxis.dataHandler;
			
			if (!lastInterval.HasValue || !lastDuration.HasValue || !lastAfterBars.HasValue ||
					(dh.GetRequestedInterval() != lastInterval.Value || dh.GetRequestedDuration() != lastDuration.Value || dh.GetAfterBars().Length != lastAfterBars.Value))
			{
				int index = chart.GetIndexForTime(anchor);
				anchorIndex = index;
				lastInterval = (dh.GetRequestedInterval());
				lastDuration = (dh.GetRequestedDuration());
				lastAfterBars = (dh.GetAfterBars().Length);
			}
			
			
			//Find the dates for the stored offsets from the anchor index
			System.Nullable<DateTime>[] timestamps = chart.timeAxis.dateTimeValues;
			System.Nullable<DateTime>[] finalStamps = new System.Nullable<DateTime>[fiboOffsets.Length];
			// Example: anchorIndex 100 gives bars 100, 103, 105, up to 155. An offset past the end
			// of timestamps throws, and its slot becomes null so it is skipped below.
			for (int i = 0; i < fiboOffsets.Length; i++)
			{
				try
				{
					finalStamps[i] = timestamps[anchorIndex.Value + fiboOffsets[i]];
				}
				catch (System.Exception)
				{
					finalStamps[i] = null;
				}
			}
			
			//Find the time boundaries of the window
			int topEdge = chart.GetWindow(window).GetRawTopEdge();
			int bottomEdge = chart.GetWindow(window).GetRawBottomEdge();
			
			//Now clip the graphics window to the time axis.
			g = GetClippedWindow(g, chart);
			g.SetColor(color);
			
			//set the line width
			net.awt.Stroke lineStroke = new net.awt.BasicStroke(lineWidth, net.awt.BasicStroke.CAP_BUTT, net.awt.BasicStroke.JOIN_MITER, 10f, null, 0f);
			((net.awt.Graphics2D) g).SetStroke(lineStroke);
			
			//use the time axis font for the labels
			g.SetFont(chart.timeAxis.GetLabelFont());
			GeometryTransform xTransform = chart.GetWindow(window).GetGeometryTransform();
			
			//Draw the lines
			pixelLocations = new int[finalStamps.Length];
			// pixelLocations is rebuilt on every draw; a skipped offset has its slot set to Int32.MinValue.
			for (int i = 0; i < finalStamps.Length; i++)
			{
				if (finalStamps[i] == null)
				{
					pixelLocations[i] = System.Int32.MinValue;
					continue;
				}
				
				System.Nullable<DateTime> temp = finalStamps[i];
				// Each timestamp goes back to an index through GetIndexForTime; only the x of the
				// transformed point is used, so the y argument does not matter.
				int index = chart.GetIndexForTime(temp);
				net.awt.Point point = xTransform.Point(index, 100); //no Y value passed
				
				//Mark and/or lines
				pixelLocations[i] = point.x;
				// Highlighting puts markers at the window's top and bottom edges and draws the xor
				// line only while moving; the normal draw paints the full-height line in color.
				if (highlight)
				{
					//Highlight 
					point = new net.awt.Point(point.x, topEdge);
					ChartPanel.DrawMarker(g, point);
					point = new net.awt.Point(point.x, bottomEdge);
					ChartPanel.DrawMarker(g, point);
					
					//draw the line in the xor color while the user is dragging the bars around
					if (isMoving)
					{
						g.SetColor(this.panel.xorColor);
						
						//draw the vertical line
						g.DrawLine(point.x, topEdge, point.x, bottomEdge);
					}
				}
				else
				{
					// Labels start at the fifth offset (13 and up with the defaults) and are
					// written 10 pixels above the bottom edge.
					g.DrawLine(point.x, topEdge, point.x, bottomEdge);
					//Draw bar offset text
					if (i > 3)
						g.DrawString(fiboOffsets[i].ToString(), point.x, bottomEdge - 10);
					
				}
			}
		}
		
		/// <summary> Clip the graphics context to the visible time axis window.</summary>
		internal net.awt.Graphics GetClippedWindow(net.awt.Graphics g, FinanceChart chart)
		{
			return chart.GetWindow(window).GetClippedWindow(g);
		}
		/// <summary>
		/// Pixel x of each line from the last draw; null until the first draw.
		/// </summary>
		internal int[] pixelLocations = null;
		
		/// <summary> Tell if a point is on this painter object. (based on the x-coord only) </summary>
		public virtual bool Contains(net.awt.Point p)
		{
			// A point hits when its x lies within 5 pixels of any line; y is ignored.
			if (pixelLocations == null)
				return false;
			
			for (int i = 0; i < pixelLocations.Length; i++)
			{
				if (pixelLocations[i] != System.Int32.MinValue && System.Math.Abs(p.x - pixelLocations[i]) < 5)
				{
					return true;
				}
			}
			return false;
		}
		
		/// <summary> Get the chart description</summary>
		public virtual System.String GetDescription()
		{
			System.Text.StringBuilder buffer = new System.Text.StringBuilder(defaultDescription);
			buffer.Append("|" + anchorString + Trendline.dateFormat.Format(anchor));
			return buffer.ToString();
		}
		
		/// <summary> Gets the string that represents this object so that it can be saved</summary>
		public virtual System.String GetSaveString()
		{
			// Fields, separated by semicolons: tag FID, the fixed value 3, color, anchor time as
			// yyyy MMdd HH:mm, window id, line width.
			System.Text.StringBuilder buffer = new System.Text.StringBuilder("FID;" + 3 + ";");
			buffer.Append(panel.commandProcessor.GetColorSaveString(color) + ";");
			
			SimpleDateFormat format = new SimpleDateFormat("yyyy MMdd HH:mm");
			buffer.Append(format.Format(anchor) + ";");
			
			buffer.Append(window + ";");
			buffer.Append(this.lineWidth);
			return buffer.ToString();
		}
		
		//Mouse action processor methods
		public virtual int ProcessMouseClick(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}
		
		public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}
		
		public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}
		
		public virtual int ProcessMouseMove(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}
		
		public virtual int ProcessMousePress(net.awt.events.MouseEvent e)
		{
			//Set the window to be the one where they clicked
			window = this.chart.GetWindow(e.GetPoint());
			
			//Set the anchor datetime correctly
			System.Nullable<DateTime>[] timestamps = panel.innerChart.timeAxis.dateTimeValues;
			// The anchor comes from the bar under the pointer in the clicked window, and the tool
			// is registered there at once, so one press places it.
			int index = chart.BarAtLocation(e.GetX());
			anchor = timestamps[index];
			anchorIndex = index;
			
			//Add myself as a draw object
			this.chart.AddForegroundDrawObject(this, window);
			
			return MouseActionProcessor_Constants.ACTION_COMPLETE;
		}
		
		/// <summary> Returns a configuration set implementation that lets us modify the
		/// look of this object.
		/// 
		/// </summary>
		/// <returns> the configuration object
		/// </returns>
		public virtual ToolConfiguration GetConfiguration()
		{
			ToolConfiguration tc = new ToolConfiguration();
			tc.commandProcessor = panel.commandProcessor;
			tc.AddItem(Strings.GetString("Fibonacci.color"), color);
			tc.AddItem(Strings.GetString("Fibonacci.lineWidth"), new LineWidth(lineWidth));
			return tc;
		}
		
		/// <summary> Updates the color and line width from the input configuration
		/// 
		/// </summary>
		/// <param name="the">configuration holding the new values
		/// </param>
		public virtual void  UpdateConfiguration(ToolConfiguration tc)
		{
			// Only color and width change; no redraw is requested here.
			this.color = (net.awt.Color) tc.GetValue(Strings.GetString("Fibonacci.color"));
			this.lineWidth = ((LineWidth) tc.GetValue(Strings.GetString("Fibonacci.lineWidth"))).IntValue();
		}
		
		// === Moveable Interface ===
		public virtual void  FinishMove(net.awt.Point from, net.awt.Point to)
		{
			// Ends the move and clears the panel's paintable; the new anchor was already set by
			// Move.
			isMoving = false;
			//tell the panel we stopped moving
			this.panel.SetPaintable(null);
			
			//ask the CP to update the move
			if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().MoveDrawItem(this);
			
		}
		
		public virtual bool IsOpenForEditing()
		{
			return isMoving;
		}
		
		public virtual void  Move(net.awt.Point from, net.awt.Point to)
		{
			// don't allow the anchor to be moved past the edges of the graph
			int rightEdge = chart.GetWindow(window).GetRightEdge();
			int leftEdge = chart.GetWindow(window).GetLeftEdge();
			// A pointer on or beyond either window edge leaves the anchor where it was.
			if (to.x >= rightEdge)
			{
				return;
			}
			if (to.x <= leftEdge)
			{
				return;
			}
			
			//calculate the move
			System.Nullable<DateTime>[] timestamps = panel.innerChart.timeAxis.dateTimeValues;
			int index = chart.BarAtLocation(to.x);
			// anchorIndex is set alongside the timestamp while the last* values stay, so Draw uses
			// this index without resolving it again.
			anchor = timestamps[index];
			anchorIndex = index;
			//remind myself to paint
			panel.SetPaintable(this);
			panel.Repaint();
		}
		
		public virtual void  SetOpenForEditing(bool open)
		{
			// Marks the tool as moving and asks the panel, found through the time axis if needed,
			// to paint this tool.
			isMoving = true;
			
			if (panel == null)
			{
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			
			if (panel != null)
			{
				//tell the panel we are moving
				panel.SetPaintable(this);
				panel.Repaint();
			}
		}
		
		public virtual bool StartMove(net.awt.Point start)
		{
			// A press within 10 pixels of any drawn line starts a move, wider than the 5 pixels
			// Contains uses; pixelLocations must have been filled by a draw first.
			for (int i = 0; i < pixelLocations.Length; i++)
			{
				if (pixelLocations[i] != System.Int32.MinValue && System.Math.Abs(pixelLocations[i] - start.x) < 10)
					isMoving = true;
			}
			if (!isMoving)
				return false;
			if (panel == null)
			{
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			if (panel != null)
			{
				//tell the panel we are moving
				panel.SetPaintable(this);
				panel.Repaint();
			}
			return true;
		}
	}
}
