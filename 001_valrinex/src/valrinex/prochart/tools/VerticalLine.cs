/*
 * Draws a vertical line at one bar across every visible chart window. It is placed by a mouse
 * press and stored as a distance in bars from the end of the trimmed close prices. While placing,
 * ProcessMouseMove records the pointer and Paint draws an XOR hairline at it over all panes. The
 * press turns the x into an offset and adds the line to the chart's list of vertical lines. Each
 * Draw recomputes the pixel x and keeps it in displayList, which Contains uses, so the line can
 * only be picked after it has been drawn once.
 */
using System;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using net.awt;
using net.awt.events;
using valrinex.prochart.chart;
namespace valrinex.prochart.tools
{
	public class VerticalLine : MouseActionProcessor, Saveable, Paintable, Pickable, Configurable, Moveable
	{
		public Color color;
		public int colorIndex = 0;
		/// <summary>
		/// 4 draws a dashed line and 3 a dotted one in DrawOnPlotarea; any other value draws a
		/// solid line.
		/// </summary>
		internal int lineStyle = 4;
		internal int lineWidth = 2;
		internal ChartPanel panel;
		internal FinanceChart chart;
		/// <summary>
		/// Bars counted back from the end. With 500 trimmed close prices, offset 20 puts the line
		/// at bar index 480; when a 501st price arrives, the same offset gives index 481.
		/// </summary>
		internal int offset;
		internal string description = Strings.GetString("VerticalLine.defaultDescription");
		public int window = 1;
		internal CommandProcessor commandProcessor;
		internal Point mouseMovePoint;
		/// <summary>
		/// Pixel x from the latest Draw; null before the first one.
		/// </summary>
		internal System.Nullable<int> displayList = null;
		internal bool isMoving = false;

		public VerticalLine()
		{
			return;
		}

		public VerticalLine(int offset, Color color, int style, int lineWidth, FinanceChart chart, string description)
		{
			this.offset = offset;
			this.color = color;
			this.lineStyle = style;
			this.lineWidth = lineWidth;
			this.description = description;
			this.chart = chart;
		}

		public virtual void SetChartPanel(ChartPanel p)
		{
			panel = p;
			this.chart = p.innerChart;
			commandProcessor = p.commandProcessor;
		}
		public virtual bool IsDrawTool()
		{
			return true;
		}

		public virtual void Draw(Graphics g)
		{
			Draw(g, false);
		}
		public virtual void Draw(Graphics g, bool highlight)
		{
			int length = this.chart.timeAxis.dataHandler.GetTrimmedClosePrices().Length;
			int loc = length - offset;
			// The x always comes from the price window's transform, so every pane gets the same
			// column.
			Transform transform = new GeometryTransform(this.chart.priceWindow.plotarea, this.chart.timeAxis, this.chart.GetPriceAxis());
			Point p = transform.Point(loc, 0.0);
			loc = p.x;
			displayList = new System.Nullable<int>(loc);
			IIterator windows = new IteratorAdapter(this.chart.GetVisibleChartWindows().GetEnumerator());
			Graphics g2 = g;
			while (windows.HasNext())
			{
				ChartWindow window = (ChartWindow)windows.Next();
				// Each pane draws on its own clipped copy of the original graphics and disposes it
				// afterward, so one pane's clip never carries over to the next.
				g = window.GetClippedWindow(g2.Create());
				DrawOnPlotarea(g, loc, window.plotarea, highlight);
				g.Dispose();
			}
		}

		protected internal void DrawOnPlotarea(Graphics g, int loc, Plotarea plotarea, bool highlight)
		{
			// Plot-area y values are fractions of the maximum height measured from the bottom, so
			// they are scaled and then flipped into screen y. Example: max y 600, upper 0.9 and
			// lower 0.5 give top 60 and bottom 300, and the middle marker lands at 300 + (60 -
			// 300) / 2 = 180.
			int top = (int)(this.chart.GetGlobals().GetMaxY() * plotarea.GetUrY());
			int bottom = (int)(this.chart.GetGlobals().GetMaxY() * plotarea.GetLlY());
			top = this.chart.GetGlobals().GetMaxY() - top;
			bottom = this.chart.GetGlobals().GetMaxY() - bottom;
			g.SetColor(color);
			if (highlight)
			{
				ChartPanel.DrawMarker(g, new Point(loc, top));
				ChartPanel.DrawMarker(g, new Point(loc, bottom + (top - bottom) / 2));
				ChartPanel.DrawMarker(g, new Point(loc, bottom));
			}
			// When highlighted, the line itself is drawn only during a move; otherwise only the
			// three markers show.
			if (!highlight || isMoving)
			{
				if (lineStyle == Trendline.DASH)
					Trendline.DrawDashedLine(g, lineWidth, loc, top, loc, bottom);
				else if (lineStyle == Trendline.DOT)
					Trendline.DrawDottedLine(g, lineWidth, loc, top, loc, bottom);
				else
				{
					Stroke s = new BasicStroke(lineWidth, BasicStroke.CAP_BUTT, BasicStroke.JOIN_MITER, 10f, null, 0f);
					((Graphics2D)(object) g).SetStroke(s);
					g.DrawLine(loc, top, loc, bottom);
				}
			}
		}
		
		public virtual string GetSaveString()
		{
			// The description is the last field. commandProcessor, which encodes the color, is
			// only set in SetChartPanel.
			return "VLD;" + offset + ";" + commandProcessor.GetColorSaveString(color) + ";" + lineStyle + ";" + lineWidth + ";" + window + ";" + description;
		}
		public virtual int ProcessMouseRelease(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		public virtual int ProcessMouseClick(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		public virtual int ProcessMouseDrag(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		public virtual int ProcessMouseMove(MouseEvent e)
		{
			panel.SetPaintable(this);
			mouseMovePoint = e.GetPoint();
			return MouseActionProcessor_Fields.PROCESSING;
		}
		public virtual int ProcessMousePress(MouseEvent e)
		{
			window = this.chart.GetWindow(e.GetPoint());
			AddToChart(e.GetX());
			panel.SetPaintable(null);
			return MouseActionProcessor_Fields.USED;
		}
		protected internal virtual void AddToChart(int @where)
		{
			// Example: 500 trimmed close prices and a press over bar 480 give offset 20. The new
			// line is dark gray and goes into chart.verticalLines, not into the foreground draw
			// objects that GannFan and BuySellMarker use.
			int index = this.chart.BarAtLocation(@where);
			offset = this.chart.timeAxis.dataHandler.GetTrimmedClosePrices().Length - index;
			color = Color.darkGray;
			this.chart.verticalLines.Add(this);
		}

		public virtual void Paint(Graphics g)
		{
			if (isMoving)
			{
				Draw(g, true);
				return;
			}
			DoVerticalHairline(g, mouseMovePoint);
		}
		/// <summary>
		/// Clamps x to the chart's right edge, which changes the stored point, and draws one
		/// segment for each pair of top and bottom edges.
		/// </summary>
		private void DoVerticalHairline(Graphics g, Point p)
		{
			//vertical hairline
			if (p.x > this.chart.GetRightEdge())
			{
				p.x = this.chart.GetRightEdge();
			}
			g.SetColor(panel.xorColor);
			int[] topEdges = this.chart.GetTopEdges();
			int[] bottomEdges = this.chart.GetBottomEdges();
			for (int i = 0; i < topEdges.Length; i++)
				g.DrawLine(p.x, topEdges[i], p.x, bottomEdges[i]);
		}
		public virtual bool Contains(Point p)
		{
			if (displayList == null)
				return false;
			int offset = displayList.Value;
			// Hits within 9 pixels on either side: with the line at 480, x 489 hits and x 490
			// misses.
			if (Math.Abs(p.x - offset) < 10)
			{
				return true;
			}
			return false;
		}
		public virtual string GetDescription()
		{
			return this.description;
		}
		public virtual void Highlight(Graphics g)
		{
			Draw(g, true);
		}
		public virtual void SetWindow(int id)
		{
			window = id;
		}
		public virtual ToolConfiguration GetConfiguration()
		{
			ToolConfiguration configuration = new ToolConfiguration();
			configuration.commandProcessor = panel.commandProcessor;
			configuration.AddItem(Strings.GetString("VerticalLine.descriptionString"), this.description);
			configuration.AddItem(Strings.GetString("VerticalLine.offset"), new System.Nullable<double>(offset));
			configuration.AddItem(Strings.GetString("VerticalLine.color"), color);
			configuration.AddItem(Strings.GetString("VerticalLine.lineStyle"), new System.Nullable<int>(lineStyle));
			configuration.AddItem(Strings.GetString("VerticalLine.lineWidth"), new LineWidth(lineWidth));
			return configuration;
		}
		public virtual void UpdateConfiguration(ToolConfiguration tc)
		{
			this.description = (string)tc.GetValue(Strings.GetString("VerticalLine.descriptionString"));
			System.Nullable<double> offsetAsDouble = (System.Nullable<double>)tc.GetValue(Strings.GetString("VerticalLine.offset"));
			// The offset comes back as a double, and Convert.ToInt32 rounds to the nearest integer
			// with halves going to even, so 20.5 becomes 20 and 21.5 becomes 22.
			this.offset = System.Convert.ToInt32(offsetAsDouble);
			this.color = (Color)tc.GetValue(Strings.GetString("VerticalLine.color"));
			lineStyle = ((System.Nullable<int>)tc.GetValue(Strings.GetString("VerticalLine.lineStyle"))).Value;
			lineWidth = ((LineWidth)tc.GetValue(Strings.GetString("VerticalLine.lineWidth"))).IntValue();
		}
		public virtual void FinishMove(Point from, Point to)
		{
			if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().MoveDrawItem(this);
		}
		public virtual bool IsOpenForEditing()
		{
			return isMoving;
		}
		public virtual void Move(Point from, Point to)
		{
			// Recomputes the offset from the bar under the pointer the same way AddToChart does;
			// the pixel x and hit position only change on the next Draw.
			int index = this.chart.BarAtLocation(to.x);
			offset = this.chart.timeAxis.dataHandler.GetTrimmedClosePrices().Length - index;
			panel.Repaint();
		}
		public virtual void SetOpenForEditing(bool open)
		{
			if (open)
			{
				isMoving = true;
				if (panel == null)
				{
					panel = this.chart.timeAxis.dataHandler.panel;
				}
				if (panel != null)
				{
					panel.SetPaintable(this);
					panel.Repaint();
				}
			}
			else
			{
				isMoving = false;
			}
		}
		/// <summary>
		/// panel falls back to the data handler's panel. A miss ends editing and clears the
		/// paintable; a hit makes the line the paintable, so Paint draws it highlighted.
		/// </summary>
		public virtual bool StartMove(Point start)
		{
			if (panel == null)
			{
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			if (!Contains(start))
			{
				if (panel != null)
				{
					panel.SetPaintable(null);
					panel.Repaint();
				}
				isMoving = false;
				return false;
			}
			isMoving = true;
			if (panel == null)
			{
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			if (panel != null)
			{
				panel.SetPaintable(this);
				panel.Repaint();
			}
			return true;
		}
	}

}
