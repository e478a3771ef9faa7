/*
 * Draws a Gann fan: nine straight lines spreading out from one anchor bar, each with a fixed slope
 * ratio, placed by a mouse press in a chart window. Before placement, ProcessMouseMove tracks a
 * clamped, assisted cursor point, and Paint draws a preview fan in the panel's XOR color from that
 * point to the pixel column held in right. SetChartPanel must run first, because it sets panel,
 * chart and right. Once placed, the fan is a list of Trendline objects that do the drawing,
 * hit-testing, highlighting, moving and saving, and this class passes each call on to every line.
 */
using System;
using System.Text;
using net.awt;
using net.awt.events;
using ILOG.J2CsMapping.Collections;
using valrinex.prochart.chart;
namespace valrinex.prochart.tools
{
	public class GannFan : MouseActionProcessor, Saveable, Pickable, Paintable, Configurable, Moveable
	{
		/// <summary>
		/// Slope factors, in pixels of vertical change per pixel of horizontal distance. Both
		/// trendline builders and the preview loop walk this array, so its length sets how many
		/// lines a fan has.
		/// </summary>
		public static double[] angles = new double[]{0.125, 0.25, 0.3333333333333333, 0.5, 1.0, 2.0, 3.0, 4.0, 8.0};
		internal ChartPanel panel;
		internal FinanceChart chart;
		public Datum anchor;
		public Color color;
		internal Point startPoint;
		internal Point endPoint;
		/// <summary>
		/// Stays null until a fan is placed or rebuilt from values. Paint, SetOpenForEditing and
		/// IsOpenForEditing check for null; the other members that walk the list expect it to be
		/// filled.
		/// </summary>
		internal System.Collections.ArrayList trendlines = null;
		/// <summary>
		/// Pixel x where the preview and the generated lines end, taken from the last time index in
		/// SetChartPanel or GenerateTrendlines.
		/// </summary>
		private int right = 0;
		internal int window = 1;
		public int style = valrinex.prochart.tools.Trendline.defaultLineStyle;
		public int lineWidth = valrinex.prochart.tools.Trendline.defaultLineWidth;
		/// <summary>
		/// When false, the multiplier becomes -1 and the lines fall from the anchor instead of
		/// rising.
		/// </summary>
		public bool upFan = true;

		internal string defaultDescription = Strings.GetString("GannFan.defaultDescription");

		public GannFan()
		{
			return;
		}

		/// <summary>
		/// Rebuilds a fan from stored values: endPoints holds one price per angle and right the
		/// shared end time, so endPoints needs at least as many values as angles.
		/// </summary>
		public GannFan(Datum d, Color color, int lineStyle, double[] endPoints, System.Nullable<System.DateTime> right, ChartPanel panel)
		{
			anchor = d;
			this.color = color;
			this.style = lineStyle;
			this.panel = panel;
			this.chart = panel.innerChart;
			GenerateTrendlines(endPoints, right);
		}

		public virtual bool IsDrawTool()
		{
			return true;
		}

		public virtual void SetWindow(int id)
		{
			window = id;
		}

		public virtual int ProcessMouseClick(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		public virtual int ProcessMouseDrag(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		/// <summary>
		/// The move is ignored when GetWindow returns -1, meaning the pointer is over no chart
		/// window; otherwise the point is clamped and assisted and becomes the preview origin.
		/// </summary>
		public virtual int ProcessMouseMove(MouseEvent e)
		{
			panel.SetPaintable(this);
			Point p = e.GetPoint();
			window = this.chart.GetWindow(p);
			if (window == - 1)
				return MouseActionProcessor_Fields.IGNORE;
			p = LimitPoint(p);
			p = panel.GetAssistedPoint(p);
			startPoint = p;
			return MouseActionProcessor_Fields.PROCESSING;
		}
		public virtual void Paint(Graphics g)
		{
			// While the placed fan is being dragged, its real lines are painted in XOR; otherwise
			// a preview fan is drawn from startPoint.
			if (trendlines != null && ((Trendline)trendlines[0]).isMoving)
			{
				IIterator iterator = new IteratorAdapter(trendlines.GetEnumerator());
				while (iterator.HasNext())
				{
					Trendline tl = (Trendline)iterator.Next();
					g.SetColor(panel.xorColor);
					tl.isMoving = true;
					tl.Paint(g);
				}
			}
			else
			{
				if (startPoint == null)
					return;
				g = this.chart.GetWindow(window).GetClippedWindow(g);
				g.SetColor(panel.xorColor);
				int dx = right - startPoint.x;
				double multiplier = 1.0;
				if (!upFan)
					multiplier = - 1.0;
				for (int i = 0; i < angles.Length; i++)
				{
					// Screen y grows downward. Example: startPoint (100, 200) and right 400 give
					// dx 300; angle 0.5 then gives newY 200 - 150 = 50 for an up fan, or 350 when
					// upFan is false.
					int newY = (int)(startPoint.y - multiplier * (dx * angles[i]));
					g.DrawLine(startPoint.x, startPoint.y, right, newY);
				}
			}
		}
		/// <summary>
		/// Clamps y to the current window's raw top and bottom edges and leaves x alone. With edges
		/// 50 and 300, y 20 becomes 50 and y 320 becomes 300. The point is changed in place and
		/// also returned.
		/// </summary>
		private Point LimitPoint(Point p)
		{
			if (p.y < this.chart.GetWindow(window).GetRawTopEdge())
			{
				p.y = this.chart.GetWindow(window).GetRawTopEdge();
			}
			else if (p.y > this.chart.GetWindow(window).GetRawBottomEdge())
			{
				p.y = this.chart.GetWindow(window).GetRawBottomEdge();
			}
			return p;
		}
		public virtual int ProcessMousePress(MouseEvent e)
		{
			// The press is always consumed, but the fan is placed only when the point maps to a
			// datum whose timestamp has a valid time index.
			window = this.chart.GetWindow(e.GetPoint());
			startPoint = e.GetPoint();
			startPoint = LimitPoint(startPoint);
			startPoint = panel.GetAssistedPoint(startPoint);
			if (startPoint == null)
				return MouseActionProcessor_Fields.IGNORE;
			Datum d = panel.DatumForPoint(startPoint, window);
			if (startPoint == null || d == null || this.chart.GetIndexForTime(d.GetTimestamp()) == FinanceChart.BAD_TIME_INDEX)
				return MouseActionProcessor_Fields.USED;
			anchor = d;
			color = panel.commandProcessor.GetNextTrendColor();
			// Builds the lines from the press point and the stored right, registers the fan as a
			// foreground object, and then clears the preview paintable.
			GenerateTrendlines();
			panel.innerChart.AddForegroundDrawObject(this, window);
			panel.SetPaintable(null);
			return MouseActionProcessor_Fields.USED;
		}

		/// <summary>
		/// With no startPoint, the origin comes from the anchor through the window transform and
		/// right from the last time index. Otherwise the existing startPoint and right are reused;
		/// UpdateConfiguration clears startPoint so the lines are rebuilt from the anchor. Each end pixel is
		/// turned back into a datum, so every trendline holds price and time rather than pixels.
		/// </summary>
		private void GenerateTrendlines()
		{
			trendlines = new System.Collections.ArrayList();
			if (startPoint == null)
			{
				GeometryTransform transform = panel.GetWindowTransform(window);
				startPoint = transform.TopDownPoint(panel.GetSize().height, this.chart.GetIndexForTime(anchor.GetTimestamp()), anchor.GetY());
				Point p = transform.Point(this.chart.timeAxis.dateTimeValues.Length - 1, 0.0);
				right = p.x;
			}
			double multiplier = 1.0;
			if (!upFan)
				multiplier = - 1.0;
			for (int i = 0; i < angles.Length; i++)
			{
				int dx = right - startPoint.x;
				int newY = (int)(startPoint.y - multiplier * (dx * angles[i]));
				endPoint = new Point(right, newY);
				Datum da = panel.DatumForPoint(endPoint, window);
				Trendline line = new Trendline(anchor, da, 0, color, panel, window);
				line.extendRight = true;
				line.lineStyle = style;
				line.lineWidth = lineWidth;
				line.useLabel = false;
				line.descriptionString = Strings.GetString("GannFan.defaultDescription");
				line.window = window;
				trendlines.Add(line);
			}
		}

		private void GenerateTrendlines(double[] endVals, System.Nullable<System.DateTime> right)
		{
			trendlines = new System.Collections.ArrayList();
			for (int i = 0; i < angles.Length; i++)
			{
				// .NET ticks are 100 ns, so dividing by 10000 gives milliseconds, the unit
				// BuySellMarker multiplies by 10000 to rebuild a DateTime. Reading right.Value
				// throws if right has no value.
				Datum da = new Datum(right.Value.Ticks / 10000, endVals[i], null);
				Trendline line = new Trendline(anchor, da, 0, color, panel, window);
				line.extendRight = true;
				line.lineStyle = style;
				line.useLabel = false;
				line.lineWidth = lineWidth;
				line.window = window;
				trendlines.Add(line);
			}
		}

		public virtual int ProcessMouseRelease(MouseEvent e)
		{
			return MouseActionProcessor_Fields.IGNORE;
		}
		public virtual void SetChartPanel(ChartPanel p)
		{
			panel = p;
			this.chart = p.innerChart;
			// right becomes the pixel x of the last time index under window 0's transform; the y
			// of 0.0 is not used.
			GeometryTransform toWindow = panel.GetWindowTransform(0);
			Point start = toWindow.Point(this.chart.timeAxis.dateTimeValues.Length - 1, 0.0);
			right = start.x;
		}
		/// <summary>
		/// Every trendline's save string is followed by "#", so a nine-line fan yields nine
		/// "#"-terminated parts, trailing separator included.
		/// </summary>
		public virtual string GetSaveString()
		{
			StringBuilder val = new StringBuilder();
			IIterator iterator = new IteratorAdapter(trendlines.GetEnumerator());
			while (iterator.HasNext())
			{
				val.Append(((Trendline)iterator.Next()).GetSaveString() + "#");
			}
			return val.ToString();
		}
		public virtual bool Contains(Point p)
		{
			IIterator iterator = new IteratorAdapter(trendlines.GetEnumerator());
			while (iterator.HasNext())
			{
				if (((Trendline)iterator.Next()).Contains(p))
					return true;
			}
			return false;
		}
		public virtual void Draw(Graphics g)
		{
			IIterator iterator = new IteratorAdapter(trendlines.GetEnumerator());
			while (iterator.HasNext())
			{
				((Trendline)iterator.Next()).Draw(g);
			}
		}
		/// <summary>
		/// Combines the resource text, "|" and the first line's anchor time, so at least one
		/// trendline must exist.
		/// </summary>
		public virtual string GetDescription()
		{
			Trendline tl = (Trendline)trendlines[0];
			return defaultDescription + "|" + Trendline.dateFormat.Format(tl.anchorOne.GetTimestamp());
		}
		public virtual void Highlight(Graphics g)
		{
			IIterator iterator = new IteratorAdapter(trendlines.GetEnumerator());
			while (iterator.HasNext())
			{
				((Trendline)iterator.Next()).Highlight(g);
			}
		}
		public virtual ToolConfiguration GetConfiguration()
		{
			ToolConfiguration configuration = new ToolConfiguration();
			configuration.commandProcessor = panel.commandProcessor;
			configuration.AddItem(Strings.GetString("GannFan.color"), color);
			configuration.AddItem(Strings.GetString("GannFan.lineStyle"), new System.Nullable<int>(style));
			configuration.AddItem(Strings.GetString("GannFan.lineWidth"), new LineWidth(lineWidth));
			return configuration;
		}
		public virtual void UpdateConfiguration(ToolConfiguration configuration)
		{
			color = (Color)configuration.GetValue(Strings.GetString("GannFan.color"));
			System.Nullable<int> style = (System.Nullable<int>)configuration.GetValue(Strings.GetString("GannFan.lineStyle"));
			this.style = style.Value;
			this.lineWidth = ((LineWidth)configuration.GetValue(Strings.GetString("GannFan.lineWidth"))).IntValue();
			startPoint = null;
			GenerateTrendlines();
		}
		public virtual void Move(Point from, Point to)
		{
			IIterator iterator = new IteratorAdapter(trendlines.GetEnumerator());
			while (iterator.HasNext())
			{
				Trendline tl = (Trendline)iterator.Next();
				tl.Move(from, to);
			}
			panel.Repaint();
		}
		public virtual void FinishMove(Point from, Point to)
		{
			// The snap style is set to 2 only while the trendlines finish their moves, then the
			// previous style is restored. The anchor ends up as the last line's first anchor.
			int save = panel.GetSnapStyle();
			panel.SetSnapStyle(2);
			IIterator iterator = new IteratorAdapter(trendlines.GetEnumerator());
			while (iterator.HasNext())
			{
				Trendline tl = (Trendline)iterator.Next();
				tl.FinishMove(from, to);
				anchor = tl.anchorOne;
			}
			panel.SetSnapStyle(save);
		}
		public virtual void SetOpenForEditing(bool open)
		{
			if (trendlines == null)
				return;
			IIterator iterator = new IteratorAdapter(trendlines.GetEnumerator());
			while (iterator.HasNext())
			{
				Trendline tl = (Trendline)iterator.Next();
				tl.SetOpenForEditing(open);
			}
		}
		public virtual bool IsOpenForEditing()
		{
			if (trendlines == null || trendlines.Count == 0)
				return false;
			return ((Trendline)trendlines[0]).IsOpenForEditing();
		}
		/// <summary>
		/// Hit-tests the lines until one contains the point. On a hit, every line is marked moving
		/// with both anchors being edited, so the whole fan shifts together. The fan then becomes
		/// the panel's paintable, which sends Paint down its XOR path.
		/// </summary>
		public virtual bool StartMove(Point start)
		{
			IIterator iterator = new IteratorAdapter(trendlines.GetEnumerator());
			bool contains = false;
			while (!contains && iterator.HasNext())
			{
				Trendline tl = (Trendline)iterator.Next();
				contains = tl.Contains(start);
			}
			if (!contains)
				return false;
			iterator = new IteratorAdapter(trendlines.GetEnumerator());
			while (iterator.HasNext())
			{
				Trendline tl = (Trendline)iterator.Next();
				tl.panel = this.chart.timeAxis.dataHandler.panel;
				tl.isMoving = true;
				tl.editingAnchorOne = true;
				tl.editingAnchorTwo = true;
			}
			panel.SetPaintable(this);
			panel.Repaint();
			return true;
		}
	}

}
