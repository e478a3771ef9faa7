/*
 * Draws a regression channel: a least-squares line through the closing prices of a chosen bar
 * range in the price window, plus two bands above and below it. The bands are offset by the
 * largest distance of any high or low from the line. The first press loads the trimmed close, high
 * and low arrays and fixes anchorBar. Mouse moves then update latestBar so Paint previews the
 * channel, and the second press turns the preview into three Trendline objects. BuildTrendlines
 * takes startBar, endBar, startVal, endVal and doubleShift from the last Paint, so Paint must run
 * before that press.
 */
using System;
using System.Collections;
using System.Text;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Collections;
using net.awt;
using net.awt.events;
using valrinex.prochart.chart;
namespace valrinex.prochart.tools
{
	/// <summary> This class draws a regression line and two symmetric lines along the outside of the bars, at the high and the low prices.  Anchor points are indeces set by the events.  To remove drag problems <see cref="FinishMove(Point, Point)"/>
	/// <see cref="Move(Point, Point)"/> were added. </summary>
	
	public class RaffChannels
							: MouseActionProcessor, Saveable, Pickable,
							  Paintable, Configurable, Moveable
	{
		
		/// <summary> The channel is always drawn in the price window</summary>
		private const int PRICE_WINDOW = 1;
		
		/// <summary> First point on mouse press event</summary>
		private Point firstMousePress = null;
		
		public string descriptionString = "Raff Channels";
		public Color color = Color.black;
		
		/// <summary> Start point of the regression line</summary>
		private Point start = null;
		
		/// <summary> End point of the regression line</summary>
		private Point end = null;
		
		/// <summary> value at the start point</summary>
		private double startVal;
		
		/// <summary> value at the end point</summary>
		private double endVal;
		
		/// <summary> processor and datahandler</summary>
		internal ChartPanel panel = null;
		internal FinanceChart chart = null;
		internal DataHandler dataHandler = null;
		
		/// <summary>
		/// Holds the regression line at index 0 and the upper and lower bands at 1 and 2, in
		/// BuildTrendlines' order. It stays null until that runs.
		/// </summary>
		internal ArrayList trendlines = null;
		
		/// <summary> arrays used to calculate and plot the inside trendlines</summary>
		internal double[] prices = null, // close
						  highs, lows;
		
		/// <summary> bar indices</summary>
		internal int startBar = 0, endBar = 0, anchorBar = 0, latestBar = 0;
		
		/// <summary> declare</summary>
		internal Datum anchorOne = null, anchorTwo = null;
		/// <summary>
		/// The line fitted by the last Regress, using the bar index as x: value = intercept + slope
		/// * bar.
		/// </summary>
		internal double slope = 0, intercept = 0;
		/// <summary>
		/// Pixel x positions of the regression line's two anchors. They are copied after each Draw
		/// and compared with the mouse x in StartMove and Move.
		/// </summary>
		internal int anchorPointOne, anchorPointTwo;
		
		/// <summary>
		/// intShift is the band offset in pixels for the current preview. doubleShift is the same
		/// offset in price units, and it is the value that gets saved.
		/// </summary>
		private int intShift = 0;
		private double doubleShift = 0;
		private int top = 300;
		internal GeometryTransform transform = null;
		internal bool extendRight = false;
		internal bool useLabels = false;
		public int lineWidth = Trendline.defaultLineWidth;
		internal String startString = null;
		internal String endString = null;
		internal bool isMoving = false;
		internal bool editingAnchorOne = false;
		internal bool editingAnchorTwo = false;
		
		//formatter
		internal static SimpleDateFormat dateFormat = SimpleDateFormat.GetDateTimeInstance();
		
		/// <summary> Constructor</summary>
		public RaffChannels()
		{
			descriptionString = Strings.GetString("RaffChannels.defaultDescription");
		}
		
		/// <summary> Loading constructor</summary>
		/// <param name="anchorOne">The start anchor</param>
		/// <param name="anchorTwo">The stop anchor</param>
		/// <param name="color">the color
		/// </param>
		public RaffChannels(Datum anchorOne, Datum anchorTwo, Color color, double shift, bool extendRight,
							bool useLabels)
		{
			this.anchorOne = anchorOne;
			this.anchorTwo = anchorTwo;
			this.color = color;
			this.doubleShift = shift;
			this.extendRight = extendRight;
			this.useLabels = useLabels;
		}
		
		/// <summary> flag</summary>
		public virtual bool IsDrawTool()
		{
			return true;
		}
		
		/// <summary> Ignored; the channel is always drawn in the price window</summary>
		public virtual void  SetWindow(int id)
		{
		}
		
		/// <summary> Method to process a valid mouse click</summary>
		/// <seealso cref="valrinex.prochart.chart.studies.Processor.ProcessMouseClick">
		/// </seealso>
		public virtual int ProcessMouseClick(MouseEvent e)
		{
			return MouseActionProcessor_Fields.PROCESS;
		}
		
		/// <summary> Method to process a valid mouse drag
		/// </summary>
		/// <seealso cref="valrinex.prochart.chart.studies.Processor.ProcessMouseDrag">
		/// </seealso>
		public virtual int ProcessMouseDrag(MouseEvent e)
		{
			return MouseActionProcessor_Fields.PROCESS;
		}
		
		/// <summary> Method to track the mouse while the channel is being drawn</summary>
		public virtual int ProcessMouseMove(MouseEvent e)
		{
			// Ignored until the first press. After it, the mouse y is clamped to the price window,
			// and the bar under the mouse x becomes latestBar, which the next Paint uses as the
			// moving end.
			if (firstMousePress == null)
				return MouseActionProcessor_Fields.PROCESS;
			panel.SetPaintable(this);
			Point pt = e.GetPoint();
			pt = LimitPoint(pt);
			latestBar = chart.BarAtLocation(pt.x);
			return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}
		
		public virtual void  Paint(Graphics g)
		{
			top = chart.GetGlobals().maxY;
			transform = panel.GetWindowTransform(PRICE_WINDOW);
			g = chart.GetClippedWindow(g, PRICE_WINDOW);
			
			// Orders the two bars so startBar is the smaller, clamped to 0. endBar is the larger
			// either way.
			if (anchorBar < latestBar)
			{
				startBar = anchorBar;
				endBar = latestBar;
			}
			else
			{
				startBar = latestBar;
				endBar = anchorBar;
			}
			if (startBar < 0)
				startBar = 0;
			endBar = System.Math.Max(latestBar, anchorBar);
			
			// Regress refits slope and intercept, and startVal and endVal are then read off that
			// line at the two ends.
			Regress();
			g.SetColor(panel.xorColor);
			startVal = RegressValueAtBar(startBar);
			endVal = RegressValueAtBar(endBar);
			
			start = transform.TopDownPoint(top, startBar, startVal);
			end = transform.TopDownPoint(top, endBar, endVal);
			
			g.DrawLine(start.x, start.y, end.x, end.y);
			
			if (isMoving)
			{
				ChartPanel.DrawMarker(g, start);
				ChartPanel.DrawMarker(g, end);
			}
			
			//first shift the outside set
			doubleShift = GetShift();
			
			// The price offset becomes pixels by mapping startVal + doubleShift and measuring the
			// y gap. If start.y is 250 and the shifted point lands at 210, intShift is 40, so the
			// bands are drawn at y 210 (above) and 290 (below).
			Point test = transform.TopDownPoint(top, startBar, startVal + doubleShift);
			intShift = start.y - test.y;
			
			
			g.SetColor(panel.xorColor);
			g.DrawLine(start.x, start.y + intShift, end.x, end.y + intShift);
			g.DrawLine(start.x, start.y - intShift, end.x, end.y - intShift);
			
			
			if (isMoving)
			{
				Point p = new Point(start.x, start.y + intShift);
				Point mock = new Point(start.x, start.y - intShift);
				ChartPanel.DrawMarker(g, p);
				ChartPanel.DrawMarker(g, mock);
				p = new Point(end.x, end.y + intShift);
				mock = new Point(end.x, end.y - intShift);
				ChartPanel.DrawMarker(g, p);
				ChartPanel.DrawMarker(g, mock);
			}
		}
		
		/// <summary> Method to limit a point to the bounds of the chart
		/// </summary>
		/// <param name="p">the mouse point to limit
		/// </param>
		/// <returns> Point
		/// </returns>
		private Point LimitPoint(Point p)
		{
			// Only y is clamped, to the price window's raw top and bottom edges. p itself is
			// changed and returned.
			if (p.y < chart.GetWindow(PRICE_WINDOW).GetRawTopEdge())
			{
				p.y = chart.GetWindow(PRICE_WINDOW).GetRawTopEdge();
			}
			else if (p.y > chart.GetWindow(PRICE_WINDOW).GetRawBottomEdge())
			{
				p.y = chart.GetWindow(PRICE_WINDOW).GetRawBottomEdge();
			}
			return p;
		}
		
		/// <summary> Method to return the regress value at the given bar</summary>
		/// <param name="bar">the bar for which the value is desired
		/// </param>
		/// <returns> double
		/// </returns>
		private double RegressValueAtBar(int bar)
		{
			return intercept + slope * bar;
		}
		
		/// <summary> Method to find the greatest shift in price for a given
		/// set of bars
		/// </summary>
		/// <returns> double
		/// </returns>
		protected internal virtual double GetShift()
		{
			// Scans bars from startBar to endBar, capped at the last close, and keeps the largest
			// absolute gap between the line and each high or low. A bar where the line is at 100,
			// the high is 104 and the low is 97 contributes 4. An empty range returns 0.
			double shift = 0;
			for (int j = startBar; j < prices.Length; ++j)
			{
				if (j > endBar)
					break;
				double midPoint = RegressValueAtBar(j);
				shift = System.Math.Max(shift, System.Math.Abs(highs[j] - midPoint));
				shift = System.Math.Max(shift, System.Math.Abs(lows[j] - midPoint));
			}
			return shift;
		}
		
		/// <summary> Method to process a mouse press that may represent a valid mouse click</summary>
		/// <seealso cref="valrinex.prochart.chart.studies.Processor.ProcessMousePress">
		/// </seealso>
		public virtual int ProcessMousePress(MouseEvent e)
		{
			// On the first press, the point is remembered. Only in the price window are the
			// trimmed price arrays captured and the bar under the mouse taken as anchorBar. A
			// press elsewhere, or a bar out of range, returns DONE and ends the tool.
			if (firstMousePress == null)
			{
				firstMousePress = e.GetPoint();
				int whichWindow = chart.GetWindow(firstMousePress);
				if (whichWindow != PRICE_WINDOW)
					return MouseActionProcessor_Fields.DONE;
				top = panel.GetSize().height;
				transform = panel.GetWindowTransform(PRICE_WINDOW);
				prices = chart.GetDataHandler().GetTrimmedClosePrices();
				highs = chart.GetDataHandler().GetTrimmedHighs();
				lows = chart.GetDataHandler().GetTrimmedLows();
				anchorBar = chart.BarAtLocation(e.GetX());
				if (anchorBar >= prices.Length || anchorBar < 0)
				{
					return MouseActionProcessor_Fields.DONE;
				}
				return MouseActionProcessor_Constants.ACTION_CONSUMED;
			}
			// get the color here
			color = panel.commandProcessor.GetNextTrendColor();
			BuildTrendlines();
			chart.AddForegroundDrawObject(this, PRICE_WINDOW);
			
			return MouseActionProcessor_Fields.DONE;
		}
		
		/// <summary> Method to process a mouse release</summary>
		public virtual int ProcessMouseRelease(MouseEvent e)
		{
			return MouseActionProcessor_Fields.PROCESS;
		}
		
		/// <seealso cref="valrinex.prochart.chart.event.Processor.SetChartPanel">
		/// </seealso>
		public virtual void  SetChartPanel(ChartPanel p)
		{
			panel = p;
			chart = p.innerChart;
			dataHandler = p.dataHandler;
		}
		
		/// <summary> Method to get the string used to save this object</summary>
		/// <returns> String
		/// </returns>
		public virtual string GetSaveString()
		{
			// Writes 'RFD;', then each anchor as date and price, the price shift, the extend-right
			// and label flags as 1 or 0, the color, the description and the line width, separated
			// by semicolons. The panel must be set to produce the color string.
			StringBuilder genericBuff = new StringBuilder("RFD;");
			SimpleDateFormat df = new SimpleDateFormat("yyyy MMdd HH:mm");
			String dateString = df.Format(new DateTime((long) (anchorOne.GetX() * 10000L)));
			genericBuff.Append(dateString + ";" + CommandProcessor.saveFormatter.Format(anchorOne.GetY()) + ";");
			dateString = df.Format(new DateTime((long) (anchorTwo.GetX() * 10000L)));
			genericBuff.Append(dateString + ";" + CommandProcessor.saveFormatter.Format(anchorTwo.GetY()) + ";");
			genericBuff.Append(CommandProcessor.saveFormatter.Format(doubleShift) + ";");
			if (extendRight)
				genericBuff.Append("1;");
			else
				genericBuff.Append("0;");
			if (useLabels)
				genericBuff.Append("1;");
			else
				genericBuff.Append("0;");
			genericBuff.Append(panel.commandProcessor.GetColorSaveString(color));
			genericBuff.Append(";");
			genericBuff.Append(descriptionString + ";");
			genericBuff.Append(lineWidth);
			return genericBuff.ToString();
		}
		
		/// <summary> Method to determine if the flag is contained at the given point
		/// </summary>
		/// <param name="p">The mouse point to be tested
		/// </param>
		/// <returns> boolean
		/// </returns>
		public virtual bool Contains(Point p)
		{
			// Nothing is hit before the trendlines exist. After that, a hit on any of the three
			// lines counts.
			if (trendlines == null)
				return false;
			for (IIterator it = new IteratorAdapter(trendlines.GetEnumerator()); it.HasNext(); )
			{
				if (((Trendline) (it.Next())).Contains(p))
					return true;
			}
			return false;
		}
		
		/// <summary> Method to draw the object</summary>
		public virtual void  Draw(Graphics g)
		{
			// Builds the trendlines on first use, which needs either stored anchors or a prior
			// Paint. After drawing, the regression line's anchor x positions are copied for
			// StartMove and Move.
			if (trendlines == null)
				BuildTrendlines();
			for (IIterator it = new IteratorAdapter(trendlines.GetEnumerator()); it.HasNext(); )
			{
				((Trendline) (it.Next())).Draw(g);
			}
			Trendline t = (Trendline) trendlines[0];
			anchorPointOne = t.anchorPointOne.x;
			anchorPointTwo = t.anchorPointTwo.x;
		}
		
		/// <summary> Method to get the description of this object
		/// </summary>
		/// <returns> String
		/// </returns>
		public virtual string GetDescription()
		{
			// The start and end labels are loaded once and cached. The times come from the
			// regression line's anchors, so the trendlines must exist.
			if (startString == null)
			{
				startString = Strings.GetString("RaffChannels.start");
				endString = Strings.GetString("RaffChannels.end");
			}
			StringBuilder sb = new StringBuilder(descriptionString);
			Trendline t = (Trendline) trendlines[0];
			System.DateTime? startTime = t.anchorOne.GetTimestamp();
			System.DateTime? stop = t.anchorTwo.GetTimestamp();
			sb.Append("|" + startString + dateFormat.Format(startTime));
			sb.Append("|" + endString + dateFormat.Format(stop));
			return sb.ToString();
		}
		
		/// <summary> Method to highlight this object, used for pending actions
		/// </summary>
		/// <param name="g">the graphics from the chartpanel
		/// </param>
		public virtual void  Highlight(Graphics g)
		{
			//mark all anchor points
			for (IIterator it = new IteratorAdapter(trendlines.GetEnumerator()); it.HasNext(); )
			{
				((Trendline) (it.Next())).Highlight(g);
			}
		}
		
		private void  BuildTrendlines()
		{
			trendlines = new ArrayList();
			// Missing anchors are taken from the bars at startBar and endBar and set to the line
			// values Paint computed. Anchors that are already present, as after loading or
			// configuring, are kept.
			if (anchorOne == null)
			{
				anchorOne = chart.DatumAtIndex(startBar);
				anchorOne.SetY(startVal);
			}
			if (anchorTwo == null)
			{
				anchorTwo = chart.DatumAtIndex(endBar);
				anchorTwo.SetY(endVal);
			}
			int density = 10;
			
			Trendline t = new Trendline(anchorOne, anchorTwo, 0, color, panel, 0);
			t.extendRight = extendRight;
			t.extendLeft = false;
			t.useLabel = useLabels;
			t.lineWidth = lineWidth;
			trendlines.Add(t);
			
			// Band anchors are clones, so changing their y leaves the regression anchors intact.
			// With anchors at 100 and 110 and a shift of 5, the upper band runs from 105 to 115
			// and the lower from 95 to 105.
			Datum d1 = (Datum) anchorOne.Clone();
			Datum d2 = (Datum) anchorTwo.Clone();
			d1.SetY(anchorOne.GetY() + doubleShift);
			d2.SetY(anchorTwo.GetY() + doubleShift);
			t = new Trendline(d1, d2, density, color, panel, 0);
			t.extendRight = extendRight;
			t.extendLeft = false;
			t.useLabel = useLabels;
			t.lineStyle = Trendline.DOT;
			t.lineWidth = lineWidth;
			trendlines.Add(t);
			
			d1 = (Datum) anchorOne.Clone();
			d2 = (Datum) anchorTwo.Clone();
			d1.SetY(anchorOne.GetY() - doubleShift);
			d2.SetY(anchorTwo.GetY() - doubleShift);
			t = new Trendline(d1, d2, density, color, panel, 0);
			t.extendRight = extendRight;
			t.extendLeft = false;
			t.useLabel = useLabels;
			t.lineStyle = Trendline.DOT;
			t.lineWidth = lineWidth;
			trendlines.Add(t);
		}
		
		/// <summary> Method to perform the regress of closing prices.
		/// The bars used in the regression are calculated using the
		/// startBar and endBar ints.  I am calling regress with
		/// closing prices because the outside bands usually include
		/// the whole bar so there no more whitespace.
		/// </summary>
		private void  Regress()
		{
			// Without price arrays there is nothing to fit, and slope and intercept keep their
			// values.
			if (prices == null)
				return ;
			// Fits over bars max(0, startBar) to endBar, capped at the last close. For startBar 5
			// and endBar 9 on a 100-bar series, numBars is 5 and x runs from 5 to 9.
			int trimLast = System.Math.Min(endBar, prices.Length - 1);
			int numBars = trimLast - System.Math.Max(0, startBar) + 1;
			double[] bars = new double[numBars];
			double[] closings = new double[numBars];
			for (int j = System.Math.Max(0, startBar), index = 0; index < numBars; ++j, ++index)
			{
				bars[index] = j;
				closings[index] = prices[j];
			}
			Regress(bars, closings);
		}
		
		/// <summary> Method to perform the regress first sets the needed
		/// variable slope, intercept and endVal then returns endVal
		/// since it is the only important variable needed.
		/// </summary>
		/// <param name="X">the x values
		/// </param>
		/// <param name="Y">the y values
		/// </param>
		private double Regress(double[] X, double[] Y)
		{
			// Ordinary least squares. For x values 0, 1, 2 and y values 10, 12, 14, the sums are
			// 3, 36, 5 and 40 and the shared denominator is 6. That gives slope (120 - 108) / 6 =
			// 2, intercept (180 - 120) / 6 = 10, and predicted end value 14.
			double sumX = 0, sumY = 0, sumXY = 0, sumXX = 0;
			int n;
			int N = Y.Length;
			for (n = 0; n < Y.Length; ++n)
			{
				sumX += X[n];
				sumY += Y[n];
				sumXX += X[n] * X[n];
				sumXY += X[n] * Y[n];
			}
			// at least two points necessary for a line
			if (N < 2)
			{
				return 0;
			}
			double a = (N * sumXY - sumX * sumY) / (N * sumXX - sumX * sumX);
			double b = (sumY * sumXX - sumXY * sumX) / (N * sumXX - sumX * sumX);
			double predValue = b + a * X[X.Length - 1];
			slope = a;
			intercept = b;
			endVal = predValue;
			return predValue;
		}
		
		public virtual ToolConfiguration GetConfiguration()
		{
			ToolConfiguration config = new ToolConfiguration();
			config.commandProcessor = dataHandler.panel.commandProcessor;
			config.AddItem(Strings.GetString("RaffChannels.description"), descriptionString);
			config.AddItem(Strings.GetString("RaffChannels.anchorOne"), anchorOne);
			config.AddItem(Strings.GetString("RaffChannels.anchorTwo"), anchorTwo);
			config.AddItem(Strings.GetString("RaffChannels.color"), color);
			config.AddItem(Strings.GetString("RaffChannels.extendRight"), extendRight);
			config.AddItem(Strings.GetString("RaffChannels.useLabels"), useLabels);
			config.AddItem(Strings.GetString("RaffChannels.lineWidth"), new LineWidth(lineWidth));
			return config;
		}
		
		public virtual void  UpdateConfiguration(ToolConfiguration tc)
		{
			descriptionString = (String) (tc.GetValue(Strings.GetString("RaffChannels.description")));
			anchorOne = (Datum) (tc.GetValue(Strings.GetString("RaffChannels.anchorOne")));
			anchorTwo = (Datum) (tc.GetValue(Strings.GetString("RaffChannels.anchorTwo")));
			color = (Color) (tc.GetValue(Strings.GetString("RaffChannels.color")));
			extendRight = (bool) (tc.GetValue(Strings.GetString("RaffChannels.extendRight")));
			useLabels = (bool) (tc.GetValue(Strings.GetString("RaffChannels.useLabels")));
			lineWidth = (((LineWidth) (tc.GetValue(Strings.GetString("RaffChannels.lineWidth")))).IntValue());
			// Rebuilding with the new anchors keeps the current doubleShift, so the bands stay at
			// the same price offset from the edited anchors.
			BuildTrendlines();
			if (panel != null)
				panel.RedrawChart();
		}
		
		///<summary>Finish the motion to the given point </summary>
		/// <seealso cref="valrinex.prochart.chart.studies.Moveable.FinishMove">
		/// </seealso>
		public virtual void  FinishMove(Point from, Point to)
		{
			// Reorders the bars as Paint does, then clears both anchors so BuildTrendlines
			// recreates them from startBar, endBar and the last Paint's startVal and endVal. The
			// GUI connector, when present, is told the item moved.
			if (anchorBar < latestBar)
			{
				startBar = anchorBar;
				endBar = latestBar;
			}
			else
			{
				startBar = latestBar;
				endBar = anchorBar;
			}
			startBar = System.Math.Max(0, startBar);
			anchorOne = null;
			anchorTwo = null;
			BuildTrendlines();
			panel.RedrawChart();
			if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().MoveDrawItem(this);
		}
		
		/// <seealso cref="valrinex.prochart.chart.studies.Movable.IsOpenForEditing">
		/// </seealso>
		public virtual bool IsOpenForEditing()
		{
			return isMoving;
		}
		
		/// <summary>Move from one point to another </summary>
		/// <seealso cref="valrinex.prochart.chart.studies.Movable.Move">
		/// </seealso>
		public virtual void  Move(Point from, Point to)
		{
			// Only horizontal motion counts: the pixel x of each edited end is shifted by the drag
			// distance and mapped back to a bar. A lookup giving -1 leaves both bars unchanged. An
			// unedited end keeps its bar because its temporary value stays 0.
			int diff = to.x - from.x;
			int tempAnchorBar = 0; // temp anchor bar
			int tempLatestBar = 0;
			if (editingAnchorOne)
			{
				tempAnchorBar = chart.BarAtLocation(anchorPointOne + diff);
			}
			if (editingAnchorTwo)
			{
				tempLatestBar = chart.BarAtLocation(anchorPointTwo + diff);
			}
			if (tempAnchorBar != - 1 && tempLatestBar != - 1)
			{
				if (editingAnchorOne)
					anchorBar = tempAnchorBar;
				if (editingAnchorTwo)
					latestBar = tempLatestBar;
			}
			panel.Repaint();
		}
		
		/// <summary>Set whether the study is open for movement or not </summary>
		/// <seealso cref="valrinex.prochart.chart.studies.Movable.SetOpenForEditing">
		/// </seealso>
		public virtual void  SetOpenForEditing(bool open)
		{
			isMoving = open;
			// Falls back to the panel reached through the chart's time axis when none was set,
			// then becomes the panel's paintable so Paint shows the editing markers.
			if (panel == null)
			{
				panel = chart.timeAxis.dataHandler.panel;
			}
			if (panel != null)
			{
				panel.SetPaintable(this);
				panel.Repaint();
			}
		}
		
		/// <summary>Method to handle the initial mouse pressed event when a
		/// mouse action has been assigned to move studies </summary>
		/// <param name="start_0">the point where the mouse press occurred</param>
		/// <seealso cref="valrinex.prochart.chart.studies.Movable.StartMove">
		/// </seealso>
		public virtual bool StartMove(Point start_0)
		{
			isMoving = false;
			editingAnchorOne = false;
			editingAnchorTwo = false;
			if (panel == null)
			{
				panel = chart.timeAxis.dataHandler.panel;
			}
			if (panel != null)
			{
				panel.SetPaintable(this);
			}
			// A press within 20 pixels of the first anchor's x drags that end. Otherwise, within
			// 20 pixels of the second drags the other end, and otherwise a hit on any line drags
			// both. With anchorPointOne at 300, a press at x 315 edits anchor one.
			if (System.Math.Abs(start_0.x - anchorPointOne) < 20)
			{
				isMoving = true;
				editingAnchorOne = true;
			}
			else if (System.Math.Abs(start_0.x - anchorPointTwo) < 20)
			{
				isMoving = true;
				editingAnchorTwo = true;
			}
			else if (Contains(start_0))
			{
				isMoving = true;
				editingAnchorOne = editingAnchorTwo = true;
			}
			// A successful start reloads the price arrays and resets anchorBar and latestBar from
			// the current end pixels, so Move and Paint begin from the drawn channel.
			if (isMoving)
			{
				prices = chart.GetDataHandler().GetTrimmedClosePrices();
				highs = chart.GetDataHandler().GetTrimmedHighs();
				lows = chart.GetDataHandler().GetTrimmedLows();
				anchorBar = chart.BarAtLocation(anchorPointOne);
				latestBar = chart.BarAtLocation(anchorPointTwo);
				return true;
			}
			return false;
		}
	}
}
