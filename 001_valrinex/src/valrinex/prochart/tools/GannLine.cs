/*
 * An interactive tool that draws a Gann line at 45 degrees in pixels. While the mouse moves, it
 * previews a line from the pointer to the window's top, bottom or right edge. A press turns both
 * ends into data points and builds a Trendline from them. From then on, painting, saving, hit
 * testing, configuration and moving all pass to that Trendline, so any method that uses trendline
 * needs a successful press first.
 */
using net.awt;
using net.awt.events;
using valrinex.prochart.chart;

namespace valrinex.prochart.tools
{
    public class GannLine : MouseActionProcessor, Saveable, Pickable, Paintable, Configurable, Moveable
	{
		internal ChartPanel panel;
		/// <summary>
		/// right is the pixel x of the last time index, and bottom is derived from the y-axis
		/// start; both are recomputed on every mouse move.
		/// </summary>
		private int right = 0;

		private int bottom = 0;
        //each line has a single window
        internal int window = 1;
        /// <summary>
        /// True draws the line rising towards the top of the window, false draws it towards the
        /// bottom.
        /// </summary>
        public bool upLine = true;
		internal string defaultDescription = Strings.GetString("GannLine.defaultDescription");
        internal FinanceChart chart;
		private Point startPoint = null;
		private Point endPoint = null;
		/// <summary>
		/// Stays null until a press lands on valid data points; Draw, SetOpenForEditing and
		/// IsOpenForEditing check for null, the other delegating members don't.
		/// </summary>
		internal Trendline trendline;

		//Interface Pickable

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
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}

        public virtual int ProcessMouseDrag(MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}

		//implementation of MouseActionProcessor

		private Point LimitPoint(Point p)
		{
			// Only y is clamped, to the window's raw top and bottom edges, and the same Point
			// object is changed and returned.
			if (p.y < chart.GetWindow(window).GetRawTopEdge())
			{
				p.y = chart.GetWindow(window).GetRawTopEdge();
			}
			else if (p.y > chart.GetWindow(window).GetRawBottomEdge())
			{
				p.y = chart.GetWindow(window).GetRawBottomEdge();
			}
			return p;
		}

        public virtual int ProcessMouseMove(MouseEvent e)
		{
			// Registers this tool as the panel's paintable before any early return, so the preview
			// is painted while the tool is active.
			panel.SetPaintable(this);
			
			Point p = e.GetPoint();
			window = chart.GetWindow(p);
			if (window == -1)
				return MouseActionProcessor_Constants.ACTION_IGNORED;
			
			GeometryTransform t = panel.GetWindowTransform(window);
			// The x from the last time index marks the right edge where a line can end.
			Point scalePoint = t.Point(chart.timeAxis.dateTimeValues.Length - 1, chart.GetWindow(window).yAxis.GetAxisStart());
			right = scalePoint.x;
			bottom = chart.GetGlobals().maxY - scalePoint.y;
			p = LimitPoint(p);
			
			//use assisted point for better accuracy
			p = panel.GetAssistedPoint(p);
			if (p == null)
				return MouseActionProcessor_Constants.ACTION_IGNORED;
			
			// Equal steps in x and y keep the line at 45 degrees. With upLine, right = 500 and p =
			// (100, 80): diffX is 400 and diffY is 80, so the end is (180, 0). With p = (450, 200)
			// instead, diffX is 50, so the end is (500, 150).
			int diffX = right - p.x;
			int diffY = p.y;
			if (!upLine)
				diffY = bottom - p.y;
			
			//is desired endpoint closer to top/bottom terminus or right terminus?
			if (diffX > diffY)
			{
				//closer to top terminus:
				//increment right side p.x by diffX value (works for either direction)
				if (upLine)
					endPoint = new Point(p.x + diffY, 0);
				else
					endPoint = new Point(p.x + diffY, p.y + diffY);
			}
			else
			{
				//diffX < diffY, closer to right terminus:
				//move horizontally over by diffX value (works for either direction)
				if (upLine)
					endPoint = new Point(right, p.y - diffX);
				else
					endPoint = new Point(right, p.y + diffX);
			}
			
			// startPoint is stored only once endPoint is set, so a non-null startPoint always
			// comes with an endPoint.
			startPoint = p;
            return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}

		public virtual void Paint(net.awt.Graphics g)
		{
			// While the trendline is being moved, it paints itself; otherwise the preview is drawn
			// in the panel's XOR colour, clipped to the current window.
			if (trendline != null && trendline.isMoving)
			{
				trendline.Paint(g);
			}
			else
			{
                g.SetColor(panel.xorColor);
                g = panel.innerChart.GetClippedWindow(g, window);
				if (startPoint == null || endPoint == null)
					return ;
				g.DrawLine(startPoint.x, startPoint.y, endPoint.x, endPoint.y);
			}
		}

        /// <summary> process a mouse press event: turn off the painter here, set the coordinates for this gann line
        /// add the component to the chart
        /// </summary>
        public virtual int ProcessMousePress(MouseEvent e)
        {
            // A press with no earlier move runs the move logic first, so the end points come from
            // the press position.
            if (startPoint == null)
                ProcessMouseMove(e);
            window = chart.GetWindow(e.GetPoint());
            Datum d = panel.DatumForPoint(startPoint, window);
            // If either end doesn't map to a data point with a valid time index, the method
            // returns without creating a line.
            if(startPoint == null || d == null || chart.GetIndexForTime(d.GetTimestamp()) == FinanceChart.BAD_TIME_INDEX)
                return MouseActionProcessor_Constants.ACTION_COMPLETE;
            Datum d1 = d;
            d = panel.DatumForPoint(endPoint, window);
            if(endPoint == null || d == null || chart.GetIndexForTime(d.GetTimestamp()) == FinanceChart.BAD_TIME_INDEX)
                return MouseActionProcessor_Constants.ACTION_COMPLETE;
            Datum d2 = d;
            int style = 2;
            net.awt.Color color = panel.commandProcessor.GetNextTrendColor();


            // A new line takes the next trend colour, while a line placed again keeps its old
            // colour.
            if(trendline == null)
                trendline = new Trendline(d1, d2, style, color, panel, window);
            else
                trendline = new Trendline(d1, d2, style, trendline.color, panel, window);
            trendline.window = window;
            // Adding this tool as a foreground object and clearing the paintable ends the preview;
            // from here on, Draw paints the line.
            panel.innerChart.AddForegroundDrawObject(this, window);
            panel.SetPaintable(null);
            return MouseActionProcessor_Constants.ACTION_COMPLETE;
        }

        public virtual int ProcessMouseRelease(MouseEvent e)
		{
            return MouseActionProcessor_Constants.ACTION_IGNORED;

        }

        //end MouseActionProcessor
        //Interface Saveable

		public virtual void SetChartPanel(ChartPanel p)
		{
			panel = p;
            chart = p.innerChart;
			// This seeds right and bottom from window 1 and the price window; ProcessMouseMove
			// recomputes them for whatever window the pointer is in.
			GeometryTransform t = panel.GetWindowTransform(1);
			Point scalePoint = t.Point(chart.timeAxis.dateTimeValues.Length - 1, chart.priceWindow.yAxis.GetAxisStart());
			right = scalePoint.x;
			bottom = chart.GetGlobals().maxY - scalePoint.y;
		}

        public virtual string GetSaveString()
        {
            return trendline.GetSaveString();
        }

		//end Saveable
		//Interface Paintable

		public virtual bool Contains(Point p)
		{
			return trendline.Contains(p);
		}

		public virtual void Draw(net.awt.Graphics g)
		{
			if (trendline == null)
				return ;
			trendline.Draw(g);
			// The drawn anchor points are copied back, so a later preview starts from where the
			// trendline now sits, even after a move.
			startPoint = trendline.anchorPointOne;
			endPoint = trendline.anchorPointTwo;
		}

		public virtual string GetDescription()
		{
			// The description is the default text and the first anchor's formatted timestamp,
			// separated by "|".
			return defaultDescription + "|" + Trendline.dateFormat.Format(trendline.anchorOne.GetTimestamp());
		}

		public virtual void Highlight(net.awt.Graphics g)
		{
			trendline.Highlight(g);
		}

		//end Paintable
		//Interface Configurable

		public virtual ToolConfiguration GetConfiguration()
		{
			// The item labels are the keys UpdateConfiguration reads back, so both methods must
			// use the same localized strings.
			ToolConfiguration t = new ToolConfiguration();
			t.commandProcessor = panel.commandProcessor;
			t.AddItem(Strings.GetString("GannLine.color"), trendline.color);
			t.AddItem(Strings.GetString("GannLine.lineStyle"), trendline.lineStyle);
			t.AddItem(Strings.GetString("GannLine.lineWidth"), new LineWidth(trendline.lineWidth));
			return t;
		}

		/// <summary> Called when the configuration dialog completes </summary>
		public virtual void UpdateConfiguration(ToolConfiguration configuration)
		{
			// The casts require the dialog to return a Color, a value convertible to int and a
			// LineWidth for these keys.
			trendline.color = (net.awt.Color) configuration.GetValue(Strings.GetString("GannLine.color"));
			trendline.lineStyle = System.Convert.ToInt32(configuration.GetValue(Strings.GetString("GannLine.lineStyle")));
			trendline.lineWidth = ((LineWidth) configuration.GetValue(Strings.GetString("GannLine.lineWidth"))).IntValue();
		}

		//end of Configurable
		//Interface Moveable

		public virtual void Move(Point from, Point to)
		{
			trendline.Move(from, to);
		}

		/// <summary> finish the move for a selected Gann line, this is a trendline, just let the trendline handle the move / start move processes</summary>
		public virtual void FinishMove(Point from, Point to)
		{
			// The snap style is set to 2 only while the move is finished and the GUI is told, and
			// then the caller's style is restored.
			int oldSnapStyle = panel.GetSnapStyle();
			panel.SetSnapStyle(2);
			trendline.FinishMove(from, to);
			if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().MoveDrawItem(this);
			panel.SetSnapStyle(oldSnapStyle);
		}

		public virtual void SetOpenForEditing(bool open)
		{
			if (trendline == null)
				return ;
			trendline.SetOpenForEditing(open);
		}

		public virtual bool IsOpenForEditing()
		{
			if (trendline == null)
				return false;
			return trendline.IsOpenForEditing();
		}

		/// <summary> start moving this GannLine; both anchors are moved together
		/// </summary>
		/// <param name="start">the start point of the drag
		/// </param>
		public virtual bool StartMove(Point start)
		{
			// Both editing flags are set after the trendline's own StartMove, so they override
			// whatever it chose; its return value is still passed on.
			bool returnValue = trendline.StartMove(start);
			trendline.editingAnchorOne = true;
			trendline.editingAnchorTwo = true;
			return returnValue;
		}
	}
}
