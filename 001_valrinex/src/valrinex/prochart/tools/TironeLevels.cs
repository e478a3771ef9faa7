/*
 * Lets the user draw three horizontal levels over a span of bars and keeps them as Trendline
 * objects. A first mouse press fixes the anchor bar, and mouse moves update the latest bar. Paint
 * then shows a preview: a middle line at the average of the highest high and lowest low over the
 * span, and one line on each side a third of the way from the middle to the extremes. A second
 * press builds the three Trendlines from the startBar, endBar, midVal and doubleShift that Paint
 * left behind, so Paint must have run first. Moving, configuring and saving all rebuild or read
 * those Trendlines.
 */
using System;
using System.Text;
using valrinex.prochart.chart;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using valrinex.prochart;
using System.Collections;
namespace valrinex.prochart.tools
{
	
	
	
	/// <summary> A class that models a Tirone lines.
	/// 
	/// </summary>
	public class TironeLevels:MouseActionProcessor, Saveable, Pickable, Paintable, Configurable, Moveable
	{
		
		/// <summary> The id of the price window the lines are drawn in.</summary>
		protected internal const int PRICE_WINDOW = 1;
		
		
		/// <summary> Place to remember the first press of a new line draw</summary>
		private net.awt.Point firstMousePress;
		
		/// <summary> A point for each end of the paintable TironeLevels</summary>
		protected internal net.awt.Point start, end;
		
		/// <summary> The middle value of the lines.</summary>
		protected internal double midVal;
		/// <summary>
		/// Pixel distance between the middle line and each outer line, measured through the
		/// transform on every Paint.
		/// </summary>
		protected internal int intShift;
		/// <summary>
		/// Price distance between the middle line and each outer line. Paint sets it to a third of
		/// (high minus middle value), and BuildTrendlines and the save string use it.
		/// </summary>
		protected internal double doubleShift = 0;
		
		
		/// <summary> A datum for each anchor</summary>
		internal Datum anchorOne, anchorTwo;
		
		/// <summary> The pixel x position of each anchor point</summary>
		internal int anchorPointOne, anchorPointTwo;
		
		/// <summary> The panel this Trendline belongs to</summary>
		internal ChartPanel panel = null;
		/// <summary>
		/// Set together with panel and dataHandler by SetChartPanel; almost every method reaches
		/// the bars and windows through chart.
		/// </summary>
		internal FinanceChart chart = null;
		internal DataHandler dataHandler = null;
		
		/// <summary> A vector of the real trendlines that make up the Tirone.</summary>
		internal ArrayList trendlines = null;
		
		/// <summary> Highs and lows for this trendline</summary>
		internal double[] highs, lows;
		
		/// <summary> The start and stop bars for the line</summary>
		internal int startBar = 0, endBar = 0, anchorBar = 0, latestBar = 0;
		
		/// <summary> The top of the chart</summary>
		protected internal int top = 300;
		
		/// <summary> The geometry to convert points</summary>
		internal GeometryTransform transform = null;
		
		
		/// <summary> Save string, GUI description, and color</summary>
		public System.String descriptionString = "Tirone Levels";
		public net.awt.Color color = net.awt.Color.black;
		
		/// <summary> Flags for extending and labeling the lines</summary>
		internal bool extendRight = false;
		internal bool useLabels = false;
		
		/// <summary>width of line display </summary>
		public int lineWidth = 1;
		
		/// <summary>
		/// Localized start and end labels, loaded on the first GetDescription call and reused
		/// afterwards.
		/// </summary>
		internal System.String startString = null, endString = null;
		
		/// <summary> Variables for the moving the line</summary>
		internal bool isMoving = false;
		/// <summary>
		/// Which end a drag changes. StartMove sets one flag when the press is near that anchor's
		/// x, or both when it lands on a line body, and Move reads them.
		/// </summary>
		internal bool editingAnchorOne = false, editingAnchorTwo = false;
		
		/// <summary>A static Date format to use to display information. </summary>
		internal static SimpleDateFormat dateFormat = SimpleDateFormat.GetDateTimeInstance();
		
		/// <summary> Builds a new TironeLevels.
		/// 
		/// </summary>
		public TironeLevels()
		{
			descriptionString = Strings.GetString("TironeLevels.defaultDescription");
		}
		
		/// <summary> Builds a new TironeLevels from the input data.
		/// 
		/// </summary>
		public TironeLevels(Datum anchorOne, Datum anchorTwo, net.awt.Color color, double shift, bool extendRight, bool useLabels)
		{
			this.anchorOne = anchorOne;
			this.anchorTwo = anchorTwo;
			this.color = color;
			// The shift passed in becomes doubleShift, which BuildTrendlines uses for the outer
			// lines until a Paint recomputes it.
			this.doubleShift = shift;
			this.extendRight = extendRight;
			this.useLabels = useLabels;
			this.descriptionString = Strings.GetString("TironeLevels.defaultDescription");
		}
		
		/// <summary> Method to tell if this is a DrawTool</summary>
		/// <returns> this does this belong to a DrawTool class
		/// </returns>
		public virtual bool IsDrawTool()
		{
			return true;
		}
		
		/// <summary> Empty method</summary>
		/// <param name="int">the int representing the window to show the line
		/// </param>
		public virtual void SetWindow(int id)
		{
		}
		
		/// <summary> Processes the mouse click event</summary>
		/// <param name="the">MouseEvent representing the click
		/// </param>
		/// <returns>an int representing whether the event was consumed
		/// </returns>
		public virtual int ProcessMouseClick(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}
		
		/// <summary> Processes the mouse drag event
		/// 
		/// </summary>
		/// <returns> 
		/// </returns>
		public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}
		
		/// <summary> Process the mouse movement
		/// 
		/// </summary>
		/// <param name="the">MouseEvent representing the movement
		/// </param>
		/// <returns>an int representing if the event was consumed
		/// </returns>
		public virtual int ProcessMouseMove(net.awt.events.MouseEvent e)
		{
			//if there was no first mouse press, then there's nothing else to do
			if (firstMousePress == null)
				return MouseActionProcessor_Constants.ACTION_IGNORED;
			
			
			//if we are building the line, draw it as needed
			panel.SetPaintable(this);
			
			//constrain the point to the range of the window
			net.awt.Point nowPoint = e.GetPoint();
			// LimitPoint clamps only y to window 1's raw top and bottom edges; x passes through
			// unchanged and alone decides latestBar below.
			nowPoint = LimitPoint(nowPoint);
			
			//set the latest bar
			latestBar = this.chart.BarAtLocation(nowPoint.x);
			
			if (latestBar < 0)
				return MouseActionProcessor_Constants.ACTION_CONSUMED;
			
			return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}
		
		/// <summary> Built the points and call draw on each trendline that composes this 
		/// Tirone.
		/// </summary>
		/// <param name="the">graphics object to write to
		/// </param>
		public virtual void  Paint(net.awt.Graphics g)
		{
			//get the bottom of the chart
			top = this.chart.GetGlobals().maxY;
			
			//get the geometry transform
			transform = panel.GetWindowTransform(PRICE_WINDOW);
			
			//Set the clips
			g = this.chart.GetClippedWindow(g, PRICE_WINDOW);
			
			//set the bar boundaries
			startBar = Math.Min(latestBar, anchorBar);
			// Ordering the two bars lets the span grow either way: moving left of the first press
			// makes latestBar the start bar.
			endBar = Math.Max(latestBar, anchorBar);
			
			//now we need the first high and first low
			double high = GetHigh(startBar, endBar);
			// Example: highs 105, 110, 108 and lows 95, 90, 92 over the span give high 110 and low
			// 90, so midVal is 100, and below doubleShift becomes (110 - 100) / 3 ≈ 3.33.
			double low = GetLow(startBar, endBar);
			
			//compute and set the value of the middle line
			midVal = (high + low) / 2;
			
			//Compute the start and end points
			start = transform.TopDownPoint(top, startBar, midVal);
			// top is the chart's maxY; TopDownPoint maps a bar index and a price to pixels, so
			// both ends of the middle line sit at midVal.
			end = transform.TopDownPoint(top, endBar, midVal);
			
			//Draw the first line
			g.SetColor(panel.xorColor);
			// Drawn in the panel's xor color, so this is the preview while the span is chosen or
			// moved, not the finished Trendline.
			g.DrawLine(start.x, start.y, end.x, end.y);
			
			//draw anchors if we are moving the line
			if (isMoving)
			{
				ChartPanel.DrawMarker(g, start);
				ChartPanel.DrawMarker(g, end);
			}
			
			//now calculate the parallel lines
			doubleShift = (high - midVal) / 3;
			net.awt.Point testPoint;
			
			//So we comput an anchor point and then set a global shift value to 
			//this the distance between the anchor point and 
			//the higher line. We call calculate on the midval plus the shift instead
			//of using the doubleShift, because the transform may be operating
			//in log mode. In log mode we should see 1 2 4 8 16 spaced lines
			//instead of 1 3 5 7 9 spaced lines. 
			testPoint = transform.TopDownPoint(top, startBar, midVal + doubleShift);
			// Screen y grows downward, so testPoint at a higher price has a smaller y and intShift
			// comes out positive; start.y - intShift is then the upper line and start.y + intShift
			// the lower one.
			intShift = start.y - testPoint.y;
			g.SetColor(panel.xorColor);
			g.DrawLine(start.x, start.y + intShift, end.x, end.y + intShift);
			g.DrawLine(start.x, start.y - intShift, end.x, end.y - intShift);
			
			//If were moving, draw the anchors too
			if (isMoving)
			{
				net.awt.Point newLeft, newRight;
				
				// Markers at the start x for the lower and upper line, then the same pair at the
				// end x.
				newLeft = new net.awt.Point(start.x, start.y + intShift);
				newRight = new net.awt.Point(start.x, start.y - intShift);
				ChartPanel.DrawMarker(g, newLeft);
				ChartPanel.DrawMarker(g, newRight);
				
				newLeft = new net.awt.Point(end.x, end.y + intShift);
				newRight = new net.awt.Point(end.x, end.y - intShift);
				ChartPanel.DrawMarker(g, newLeft);
				ChartPanel.DrawMarker(g, newRight);
			}
		}
		
		
		/// <summary> Force a point to live in the bounds of the current window.
		/// </summary>
		/// <param name="the">point to check and maybe modify
		/// </param>
		/// <returns>the point itself 
		/// </returns>
		private net.awt.Point LimitPoint(net.awt.Point p)
		{
			//First check for bounds        
			if (p.y < this.chart.GetWindow(PRICE_WINDOW).GetRawTopEdge())
			{
				p.y = this.chart.GetWindow(PRICE_WINDOW).GetRawTopEdge();
			}
			else if (p.y > this.chart.GetWindow(PRICE_WINDOW).GetRawBottomEdge())
			{
				p.y = this.chart.GetWindow(PRICE_WINDOW).GetRawBottomEdge();
			}
			
			// The same Point object is changed in place and returned.
			return p;
		}
		
		/// <summary> Processes the mouse press event.
		/// 
		/// </summary>
		/// <param name="the">MouseEvent represnting the press
		/// </param>
		/// <returns>an int representing whether the event was consumed
		/// </returns>
		public virtual int ProcessMousePress(net.awt.events.MouseEvent e)
		{
			//if we havent' been initialized, initialize
			if (firstMousePress == null)
			{
				// The first press fixes the anchor bar; the span is completed by later mouse moves
				// and a second press.
				firstMousePress = e.GetPoint();
				
				//Make sure they are in a price Region
				int window = this.chart.GetWindow(firstMousePress);
				if (window != PRICE_WINDOW)
					return MouseActionProcessor_Constants.ACTION_COMPLETE;
				
				//get the top of the chart
				top = panel.GetSize().height;
				
				//get the geometry transform
				transform = panel.GetWindowTransform(PRICE_WINDOW);
				
				//get the Highs and lows
				highs = this.chart.GetDataHandler().GetTrimmedHighs();
				// Highs and lows are loaded once here and read by GetHigh and GetLow on every
				// Paint.
				lows = this.chart.GetDataHandler().GetTrimmedLows();
				
				//Set the anchors
				anchorBar = this.chart.BarAtLocation(e.GetX());
				if (anchorBar >= highs.Length || anchorBar < 0)
					return MouseActionProcessor_Constants.ACTION_COMPLETE;
			}
			else
			{
				//the button was pressed again. So let's build a vector of lines.
				
				// Make sure the color is next in the series (before, buildTrendlines takes
				// the current color as the base )
				color = panel.commandProcessor.GetNextTrendColor();
				
				//Build our new trendlines
				BuildTrendlines();
				
				//Add myself as a draw object
				this.chart.AddForegroundDrawObject(this, PRICE_WINDOW);
				
				return MouseActionProcessor_Constants.ACTION_COMPLETE;
			}
			return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}
		
		/// <summary> Processes the mouse release event
		/// 
		/// </summary>
		/// <param name="the">MouseEvent represnting the release
		/// </param>
		/// <returns>an int representing whether the event was consumed
		/// </returns>
		public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}
		
		/// <summary> Sets teh chart panel for the drawing
		/// 
		/// </summary>
		/// <param name="the">ChartPanel that this will exist on
		/// </param>
		public virtual void  SetChartPanel(ChartPanel p)
		{
			// Must run before mouse handling or painting, since those use chart and panel
			// directly.
			panel = p;
			chart = p.innerChart;
			dataHandler = p.dataHandler;
		}
		
		/// <summary> Returns the save string for this
		/// 
		/// </summary>
		/// <returns>the string to use to save this object
		/// </returns>
		public virtual System.String GetSaveString()
		{
			return _getSaveString("TIR;");
		}
		
		/// <summary>
		/// Writes semicolon-separated fields in a fixed order: the prefix, anchor one time and
		/// price, anchor two time and price, shift, extend flag, label flag, color, description,
		/// line width. A reader must take them back in the same order.
		/// </summary>
		protected internal System.String _getSaveString(System.String command)
		{
			System.Text.StringBuilder buffer = new System.Text.StringBuilder(command);
			
			//Timestamps the dates 
			SimpleDateFormat format = new SimpleDateFormat("yyyy MMdd HH:mm");
			// Datum x is read as milliseconds; multiplying by 10000 turns it into 100-nanosecond
			// DateTime ticks, so 1000 becomes one second.
			System.String anchorOneString = format.Format(new System.DateTime((System.Int64) anchorOne.GetX() * 10000));
			buffer.Append(anchorOneString + ";" + CommandProcessor.saveFormatter.Format(anchorOne.GetY()) + ";");
			
			System.String anchorTwoString = format.Format(new System.DateTime((System.Int64) anchorTwo.GetX() * 10000));
			buffer.Append(anchorTwoString + ";" + CommandProcessor.saveFormatter.Format(anchorTwo.GetY()) + ";");
			
			//Add shift
			buffer.Append(CommandProcessor.saveFormatter.Format(doubleShift) + ";");
			
			//Add in the extend. 
			if (extendRight)
				buffer.Append("1;");
			else
				buffer.Append("0;");
			
			//A 0/1 flag for the labels
			if (useLabels)
				buffer.Append("1;");
			else
				buffer.Append("0;");
			
			//Append the line color 
			buffer.Append(panel.commandProcessor.GetColorSaveString(color));
			
			//add the description string. 
			buffer.Append(";");
			buffer.Append(descriptionString + ";");
			buffer.Append(this.lineWidth);
			
			return buffer.ToString();
		}
		
		/// <summary> Tell if a point is on this painter object.
		/// </summary>
		/// <param name="the">Point to look up
		/// </param>
		/// <returns>whether the point is on this object
		/// </returns>
		public virtual bool Contains(net.awt.Point p)
		{
			// Before the Trendlines exist nothing is hit; afterwards a point hits if any of the
			// three lines reports it.
			if (trendlines == null)
				return false;
			
			IIterator i = new IteratorAdapter(trendlines.GetEnumerator());
			while (i.HasNext())
			{
				if (((Trendline) i.Next()).Contains(p))
					return true;
			}
			return false;
		}
		
		/// <summary> Draw all 3 lines for this drawable object</summary>
		public virtual void  Draw(net.awt.Graphics g)
		{
			//Double check that the trendlines have been built
			if (trendlines == null)
				BuildTrendlines();
			
			//Loop through and draw each 
			IIterator i = new IteratorAdapter(trendlines.GetEnumerator());
			while (i.HasNext())
			{
				((Trendline) i.Next()).Draw(g);
			}
			
			//Grab the points so that you can move them left or right easily.
			try
			{
				// Index 0 is always the middle line, because BuildTrendlines adds it first. Its
				// anchor pixels are what StartMove compares a press with and what Move shifts.
				Trendline first = (Trendline) trendlines[0];
				anchorPointOne = first.anchorPointOne.x;
				anchorPointTwo = first.anchorPointTwo.x;
			}
			catch (System.Exception)
			{
				//happens if the user hasn't finished drawing.
			}
		}
		
		/// <summary> Geth the Chart shell description</summary>
		/// <returns>the description string
		/// </returns>
		public virtual System.String GetDescription()
		{
			if (startString == null)
			{
				startString = Strings.GetString("TironeLevels.start");
				endString = Strings.GetString("TironeLevels.end");
			}
			
			// The result reads description|start label plus first anchor time|end label plus
			// second anchor time, all taken from the middle Trendline, so BuildTrendlines must
			// have run.
			System.Text.StringBuilder buffer = new System.Text.StringBuilder(descriptionString);
			Trendline line = (Trendline) trendlines[0];
			System.Nullable<DateTime> nTest = line.anchorOne.GetTimestamp();
			System.Nullable<DateTime> d2 = line.anchorTwo.GetTimestamp();
			buffer.Append("|" + startString + dateFormat.Format(nTest));
			buffer.Append("|" + endString + dateFormat.Format(d2));
			return buffer.ToString();
		}
		
		/// <summary> Method to highlight an object, called when the chart paints itself. </summary>
		public virtual void  Highlight(net.awt.Graphics g)
		{
			// Each Trendline highlights itself; trendlines must already be built here.
			IIterator i = new IteratorAdapter(trendlines.GetEnumerator());
			while (i.HasNext())
			{
				((Trendline) i.Next()).Highlight(g);
			}
		}
		
		/// <summary> Builds teh trendline objects from the data.</summary>
		protected internal virtual void  BuildTrendlines()
		{
			// The list is replaced on every call, so repeated builds never stack extra lines.
			trendlines = new System.Collections.ArrayList();
			// Missing anchors (a new tool, or after FinishMove) are taken from the bars at
			// startBar and endBar and set to midVal, all left by the last Paint. Anchors already
			// set, such as from configuration, are kept.
			if (anchorOne == null)
			{
				//calculate the anchors and end points
				anchorOne = this.chart.DatumAtIndex(startBar);
				anchorOne.SetY(midVal);
			}
			
			if (anchorTwo == null)
			{
				anchorTwo = this.chart.DatumAtIndex(endBar);
				anchorTwo.SetY(midVal);
			}
			
			int numLines = 10;
			// The first entry is the middle line, created with 0 where the outer lines pass
			// numLines and with no lineStyle set; Draw, Contains and GetDescription rely on it
			// being at index 0.
			Trendline testLine = new Trendline(anchorOne, anchorTwo, 0, color, panel, 0);
			testLine.extendRight = extendRight;
			testLine.extendLeft = false;
			testLine.useLabel = useLabels;
			testLine.lineWidth = lineWidth;
			trendlines.Add(testLine);
			
			Datum one, two;
			
			//clone the points
			one = (Datum) anchorOne.Clone();
			two = (Datum) anchorTwo.Clone();
			double yShift;
			
			//Shif them by the delta value
			yShift = doubleShift;
			
			
			//shift these guys
			one.SetY(anchorOne.GetY() + yShift);
			two.SetY(anchorTwo.GetY() + yShift);
			
			
			testLine = new Trendline(one, two, numLines, color, panel, 0);
			testLine.extendRight = extendRight;
			testLine.extendLeft = false;
			testLine.useLabel = useLabels;
			testLine.lineStyle = Trendline.DOT;
			testLine.lineWidth = lineWidth;
			
			trendlines.Add(testLine);
			
			//clone the points
			one = (Datum) anchorOne.Clone();
			two = (Datum) anchorTwo.Clone();
			
			//Shif them by the delta value
			yShift = -doubleShift;
			
			//shift these guys
			one.SetY(anchorOne.GetY() + yShift);
			two.SetY(anchorTwo.GetY() + yShift);
			
			testLine = new Trendline(one, two, numLines, color, panel, 0);
			testLine.extendRight = extendRight;
			testLine.extendLeft = false;
			testLine.useLabel = useLabels;
			testLine.lineStyle = 3;
			testLine.lineWidth = lineWidth;
			
			trendlines.Add(testLine);
		}
		
		/// <summary> Find the highest high for this slice.
		/// </summary>
		/// <param name="startBar">The starting bar
		/// 
		/// </param>
		/// <param name="endBar">the ending bar
		/// </param>
		/// <returns>the highest high in the slice
		/// </returns>
		protected internal double GetHigh(int startBar, int endBar)
		{
			if (highs == null)
				return System.Double.NegativeInfinity;
			
			//find the highest high
			double high = System.Double.MinValue;
			// Scans the inclusive range, with a negative start raised to 0; bars 2..4 holding 5,
			// 7, 6 give 7. MinValue is the starting bound, so any real high replaces it.
			for (int i = System.Math.Max(0, startBar); i <= endBar; i++)
			{
				high = System.Math.Max(high, highs[i]);
			}
			return high;
		}
		
		
		/// <summary> Find the lowest low for this slice.
		/// </summary>
		/// <param name="startBar">The starting bar
		/// 
		/// </param>
		/// <param name="endBar">the ending bar
		/// </param>
		/// <returns>the lowest low in the slice
		/// </returns>
		protected internal double GetLow(int startBar, int endBar)
		{
			if (lows == null)
				return System.Double.NegativeInfinity;
			
			//Find the lowest low 
			double low = System.Double.MaxValue;
			// Mirror of GetHigh: MaxValue is the starting bound and the smallest low in
			// startBar..endBar wins.
			for (int i = System.Math.Max(0, startBar); i <= endBar; i++)
			{
				low = System.Math.Min(low, lows[i]);
			}
			return low;
		}
		
		/// <summary> Returns a configuration set that lets us modify the look of this object.
		/// 
		/// </summary>
		/// <returns> the configuration object
		/// </returns>
		public virtual ToolConfiguration GetConfiguration()
		{
			return _getConfiguration("TironeLevels");
		}
		
		/// <summary>
		/// Item labels are localized keys built from name; _updateConfiguration must be given the
		/// same name to read the values back.
		/// </summary>
		protected internal ToolConfiguration _getConfiguration(System.String name)
		{
			ToolConfiguration tc = new ToolConfiguration();
			tc.commandProcessor = this.dataHandler.panel.commandProcessor;
			tc.AddItem(Strings.GetString(name + ".description"), this.descriptionString);
			tc.AddItem(Strings.GetString(name + ".anchorOne"), this.anchorOne);
			tc.AddItem(Strings.GetString(name + ".anchorTwo"), this.anchorTwo);
			tc.AddItem(Strings.GetString(name + ".color"), this.color);
			tc.AddItem(Strings.GetString(name + ".extendRight"), this.extendRight);
			tc.AddItem(Strings.GetString(name + ".useLabels"), this.useLabels);
			tc.AddItem(Strings.GetString(name + ".lineWidth"), new LineWidth(lineWidth));
			return tc;
		}
		
		/// <summary> Updates this object from the input configuration
		/// 
		/// </summary>
		/// <param name="the">configuration holding the new values
		/// </param>
		public virtual void  UpdateConfiguration(ToolConfiguration tc)
		{
			_updateConfiguration("TironeLevels", tc);
		}
		
		protected internal void  _updateConfiguration(System.String name, ToolConfiguration tc)
		{
			// Values are read back under the same labels. The anchors from the dialog are kept
			// because BuildTrendlines fills only null anchors, and doubleShift keeps its last
			// value.
			this.descriptionString = (System.String) tc.GetValue(Strings.GetString(name + ".description"));
			this.anchorOne = (Datum) tc.GetValue(Strings.GetString(name + ".anchorOne"));
			this.anchorTwo = (Datum) tc.GetValue(Strings.GetString(name + ".anchorTwo"));
			this.color = (net.awt.Color) tc.GetValue(Strings.GetString(name + ".color"));
			this.extendRight = (bool) tc.GetValue(Strings.GetString(name + ".extendRight"));
			this.useLabels = (bool) tc.GetValue(Strings.GetString(name + ".useLabels"));
			this.lineWidth = ((LineWidth) tc.GetValue(Strings.GetString(name + ".lineWidth"))).IntValue();
			BuildTrendlines();
			if (panel != null)
				panel.RedrawChart();
		}
		
		// === Moveable Interface ===
		
		/// <summary> If someone want's us to move this line somewhere, let's do it.
		/// 
		/// </summary>
		/// <param name="the">stating point
		/// </param>
		/// <param name="the">ending point
		/// </param>
		public virtual void  FinishMove(net.awt.Point from, net.awt.Point to)
		{
			// The bars that Move left in anchorBar and latestBar are ordered into startBar and
			// endBar, and the start is clamped at 0.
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
			
			startBar = Math.Max(0, startBar);
			
			// Clearing the anchors makes BuildTrendlines take new ones from startBar, endBar and
			// midVal, so the moved lines follow the span last painted.
			anchorOne = null;
			anchorTwo = null;
			BuildTrendlines();
			panel.RedrawChart();
			
			//ask the CP to update the move
			if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().MoveDrawItem(this);
		}
		
		/// <summary> See if the line is open for moving.
		/// 
		/// </summary>
		/// <returns> true is the line is open for moving
		/// </returns>
		public virtual bool IsOpenForEditing()
		{
			return isMoving;
		}
		
		/// <summary> Move this over if we can
		/// 
		/// </summary>
		/// <param name="the">start point to see if they clicked on this
		/// 
		/// </param>
		/// <param name="the">end point
		/// </param>
		public virtual void  Move(net.awt.Point from, net.awt.Point to)
		{
			//calculate the move
			int i = to.x - from.x;
			
			//move the anchor points/line
			int anchorOneBar = 0;
			int anchorTwoBar = 0;
			
			// Only horizontal motion counts: the pixel delta is added to the stored anchor x. For
			// example, anchorPointOne 200 dragged from 300 to 330 asks for the bar at 230. An end
			// not being edited keeps bar 0, which passes the -1 test below.
			if (editingAnchorOne == true)
			{
				anchorOneBar = this.chart.BarAtLocation(anchorPointOne + i);
			}
			
			if (editingAnchorTwo == true)
			{
				anchorTwoBar = this.chart.BarAtLocation(anchorPointTwo + i);
			}
			
			//Timestamps a good for moving 
			if (anchorOneBar != - 1 && anchorTwoBar != - 1)
			{
				// Bars are accepted only when neither lookup returned -1; on a body drag both ends
				// shift by the same pixel delta.
				if (editingAnchorOne == true)
					anchorBar = anchorOneBar;
				
				if (editingAnchorTwo == true)
					latestBar = anchorTwoBar;
			}
			
			// Only the preview is refreshed here; the Trendlines are rebuilt in FinishMove.
			panel.Repaint();
		}
		
		/// <summary> We use this interface method to open a line for moving if we've made
		/// a new line an we want it to move on a double click instead of single 
		/// click and drag.
		/// 
		/// </summary>
		/// <param name="boolean">whether it's open for editing or not.
		/// 
		/// </param>
		public virtual void  SetOpenForEditing(bool open)
		{
			// Setting isMoving makes Paint draw anchor markers; the panel is found through the
			// chart's time axis if SetChartPanel never ran.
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
		
		/// <summary> Initialize a move event, see if we can move and/or resize anything
		/// given the start point of a drag event
		/// 
		/// </summary>
		/// <param name="the">point to check for movement
		/// 
		/// </param>
		/// <returns> whether this line is open for editing or not
		/// 
		/// </returns>
		public virtual bool StartMove(net.awt.Point start)
		{
			// Every drag starts from cleared flags, so nothing from the previous move carries
			// over.
			isMoving = false;
			editingAnchorOne = false;
			editingAnchorTwo = false;
			if (panel == null)
			{
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			if (panel != null)
			{
				panel.SetPaintable(this);
			}
			
			
			//Test one end point
			if (System.Math.Abs(start.x - anchorPointOne) < 20)
			{
				isMoving = true;
				editingAnchorOne = true;
			}
			else if (System.Math.Abs(start.x - anchorPointTwo) < 20)
			{
				isMoving = true;
				editingAnchorTwo = true;
			}
			else if (Contains(start))
			{
				isMoving = true;
				editingAnchorOne = editingAnchorTwo = true;
			}
			
			
			// The near-anchor tests run before Contains, so a press within 20 pixels of an anchor
			// x edits only that end even when it is also on a line; the first anchor wins when
			// both are near.
			if (isMoving)
			{
				// Fresh highs and lows, plus the bars under the stored anchor pixels, give Paint
				// and Move the lines' current span to start from.
				highs = this.chart.GetDataHandler().GetTrimmedHighs();
				lows = this.chart.GetDataHandler().GetTrimmedLows();
				
				//Set the anchors
				anchorBar = this.chart.BarAtLocation(anchorPointOne);
				latestBar = this.chart.BarAtLocation(anchorPointTwo);
				
				return true;
			}
			
			return false;
		}
	}
}
