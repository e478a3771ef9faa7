/*
 * Scales one chart axis to the loaded price or volume series, then draws its line, tick marks,
 * grid lines and labels on one side of the plot area. Draw is the entry point for each repaint. It
 * picks a division count from the plot height and rescales the axis (linear, logarithmic or
 * decade-based scientific log) unless the user fixed the range. It then draws the line, ticks,
 * grids and labels in that order. The scaling methods leave their results in shared fields
 * (axisStart, axisEnd, element counts, increments, log bounds, transformer), and each drawing
 * method sets startPoint and increment before asking WhereOnAxis for pixel positions. Label text
 * comes from a custom list, a percentage format, a user format or a locale number format, and
 * labels are staggered or shortened with an ellipsis when they do not fit.
 */
using System;

using valrinex.prochart.chart;

using ILOG.J2CsMapping.Text;

using net.awt;

namespace valrinex.prochart.chart
{
	/// <summary>
	/// Each instance keeps its scaling results and drawing positions in fields between calls, so
	/// one axis object should be driven by one Draw at a time; the Synchronized methods lock on the
	/// instance.
	/// </summary>
	[Serializable]
	public class Axis
	{
		/// <summary>
		/// Supplies the trimmed volume, close, high and low series read by GetMaxValsFromData and
		/// GetMinValsFromData. DrawLabels on the RIGHT side also reads its panel's inner chart for
		/// label alignment, so it must be set before scaling or before drawing that side.
		/// </summary>
		internal DataHandler dataHandler = null;
		/// <summary>
		/// Chooses which series the autoscaler reads, matching VOLUME (0), HLOC (1) and PRICE (2).
		/// HLOC takes highs for the maximum and lows for the minimum, while the other two read one
		/// series for both ends. Any other value leaves both extremes at their empty sentinels.
		/// </summary>
		public int scaleType = 2;
		/// <summary>
		/// When true, LinearScale uses the data minimum and maximum as the axis ends without
		/// rounding and returns at once. The label, tick and grid counts keep their previous
		/// values.
		/// </summary>
		public bool strictEnds = false;
		/// <summary>
		/// When true, non-log labels show the relative change from percentageBaseValue rather than
		/// the raw value (see GetLabel).
		/// </summary>
		internal bool percentageAxis = false;
		/// <summary>
		/// Reference value for percentage labels: a value equal to it prints as zero percent.
		/// GetLabel divides by it, so it must be non-zero.
		/// </summary>
		internal double percentageBaseValue = 1.0;
		/// <summary>
		/// Built lazily by DrawLabels with two fraction digits. GetLabel formats with it, so
		/// percentage labels only work once DrawLabels has created it.
		/// </summary>
		internal DummyFormat percentageFormat = null;
		/// <summary>
		/// First bar index, inclusive, scanned by Max and Min. -1 means the first bar, and other
		/// negative values are clamped to 0.
		/// </summary>
		internal int scaleStartBar = - 1;
		/// <summary>
		/// Last bar index, inclusive, scanned by Max and Min. -1 means the last bar, and larger
		/// values are clamped to the array length. Example: scaleEndBar 9 over 100 values scans
		/// indexes up to 9 only.
		/// </summary>
		internal int scaleEndBar = - 1;
		/// <summary>
		/// Values for scaleType; GetMaxValsFromData and GetMinValsFromData show the series each one
		/// selects.
		/// </summary>
		public const int VOLUME = 0;
		public const int HLOC = 1;
		public const int PRICE = 2;
		private const long serialVersionUID = 1L;
		/// <summary>
		/// Means "no fixed end": SetAxisStart and SetAxisEnd clear the user bound when given it,
		/// and the data-extreme methods return it when no usable value exists.
		/// </summary>
		public const double AUTO_SCALE = System.Double.NegativeInfinity;
		/// <summary>
		/// Side codes stored in side. BOTTOM and TOP lay positions out along x, LEFT and RIGHT
		/// along y.
		/// </summary>
		public const int BOTTOM = 0;
		public const int LEFT = 1;
		public const int RIGHT = 3;
		public const int TOP = 2;
		/// <summary>
		/// Element codes passed to WhereOnAxis. On a log axis, minTicks steps by minTickIncrement
		/// and the others by labelIncrement. On a scientific log axis, minTicks (and gridLines
		/// while minor grids are drawn) use the sub-decade offsets.
		/// </summary>
		protected internal const int axisLabels = 1;
		protected internal const int gridLines = 2;
		protected internal const int minTicks = 3;
		protected internal const int majTicks = 4;
		/// <summary>
		/// Turns a natural logarithm into a base-10 one in the static Log10.
		/// </summary>
		internal const double LOG_10_E = 0.4342942;
		private const long MILLION = 1000000L;
		private const long THOUSAND = 1000L;
		/// <summary>
		/// Set on the Graphics by DrawLabels before any label is drawn.
		/// </summary>
		internal Color labelColor;
		/// <summary>the line to be drawn</summary>
		internal Gc lineGc;
		/// <summary>
		/// Pen for grid lines. It is swapped for sciLogMinorGridGc while scientific log minor grids
		/// are drawn, then restored.
		/// </summary>
		internal Gc gridGc;
		/// <summary>
		/// Pen for major and minor tick marks; the constructor gives it the grid colour.
		/// </summary>
		internal Gc tickGc;
		/// <summary>a automatic labeling formatting mechanism</summary>
		internal DummyFormat numberFormat;
		/// <summary>
		/// Current range in data units. The scaling methods overwrite both values. Under log
		/// scaling they stay in data units, and logAxisStart and logAxisEnd hold their base-10
		/// logs.
		/// </summary>
		protected internal double axisStart = 0.0;
		protected internal double axisEnd = 10.0;
		/// <summary>
		/// When true, Draw recomputes the range from the data on every repaint. When false, the
		/// user range is kept and only log or step settings are refitted.
		/// </summary>
		internal bool autoScale = true;
		/// <summary>should the major tick marks be drawn?</summary>
		internal bool majTickVis = false;
		/// <summary>should the minor tick marks be drawn?</summary>
		internal bool minTickVis = false;
		/// <summary>should the grids be drawn for this axis?</summary>
		internal bool gridVis = true;
		/// <summary>should the labels be drawn for this axis?</summary>
		internal bool labelVis = true;
		/// <summary>should the line be drawn for this axis?</summary>
		internal bool lineVis = true;
		/// <summary>the reference to the Globals for this axis</summary>
		protected internal Globals globals;
		/// <summary>the plotarea to which this axis is attached</summary>
		protected internal Plotarea plotarea;
		/// <summary>the start point of the line for this axis, to be calculated</summary>
		protected internal Point startPoint;
		/// <summary>the end point for this axis, to be calculated</summary>
		protected internal Point endPoint;
		/// <summary>the labeling font to be used - from Globals</summary>
		internal Font labelFont = Gc.defaultFont;
		/// <summary>
		/// the number of decimal places the labels should have. if -1 then any
		/// number of decimal places be used
		/// </summary>
		internal int labelPrecision = 2;
		/// <summary>the label's relative angle (clockwise) from horizontal. 0, 90 degree
		/// increments only</summary>
		internal int labelAngle = 0;
		/// <summary>the number of majorTicks to be drawn</summary>
		protected internal int numMajTicks = 5;
		/// <summary>the number of grids to be drawn</summary>
		protected internal int numGrids = 5;
		/// <summary>the number of minorTicks to be drawn</summary>
		protected internal int numMinTicks = 10;
		/// <summary>the number of labels to be drawn</summary>
		protected internal int numLabels = 5;
		/// <summary>length of the majTick to be drawn - from the end of the axis to the
		/// beginning of the tick</summary>
		internal int majTickLength = 5;
		/// <summary>length of the minTick to be drawn</summary>
		internal int minTickLength = 2;
		/// <summary>which side should this axis be drawn on, default is RIGHT</summary>
		internal int side = RIGHT;
		/// <summary>increment per grid/tick/label</summary>
		protected internal float increment;
		/// <summary>should the Y axis be drawn to a log scale</summary>
		internal bool logScaling = false;
		/// <summary>
		/// User request for decade-based scientific log scaling. internalSciLogScaling is the
		/// working copy used during a draw.
		/// </summary>
		internal bool sciLogScaling = false;
		/// <summary>
		/// Copied from sciLogScaling at the start of each Draw. LogScale also sets it when the
		/// range spans more than two decades. WhereOnAxis and GetLabel read it, and
		/// SciLogAxisDrawCleanup clears it.
		/// </summary>
		internal bool internalSciLogScaling = false;
		/// <summary>user defined axis label format</summary>
		internal IlFormat userFormat = null;
		protected internal Font userTitleFont;
		/// <summary>variable holding user defined label font</summary>
		protected internal Font userLabelFont;
		/// <summary>
		/// Marks the horizontal axis. Together with barScaling it suppresses the end label and the
		/// end ticks.
		/// </summary>
		internal bool isXAxis = false;
		/// <summary>
		/// On a linear axis, LinearScale widens the data range to include zero. On the x axis it
		/// also drops the end tick and the end label.
		/// </summary>
		internal bool barScaling = false;
		/// <summary>
		/// Lets DrawLabels put horizontal labels on two alternating rows when a label is wider than
		/// its slot.
		/// </summary>
		protected internal bool autoStagger = true;
		/// <summary>if set non-zero, put labels on every <code>labelSkip</code> cycles</summary>
		protected internal int labelSkip = 1;
		/// <summary>the number of axis labels to use if non-zero, then a user set value wins,
		/// if 0, then let the axis itself figure out the proper value</summary>
		protected internal int numAxLabels = 0;
		/// <summary>spacing between elements on an axis - either ticks or grids</summary>
		protected internal double stepSize = 2.0;
		/// <summary>user defined axis start value</summary>
		protected internal double? userAxisStart = null;
		/// <summary>user defined axis end value</summary>
		protected internal double? userAxisEnd = null;
		/// <summary>
		/// While true, SetAxisStart and SetAxisEnd are ignored and Scale keeps the current range,
		/// only refitting log scaling. SetPanningAxisStart and SetPanningAxisEnd still apply.
		/// </summary>
		public bool panning = false;
		/// <summary>user defined axis value step size</summary>
		protected internal double? userAxisStepSize = null;
		/// <summary>transforms the logical values argument into screen coordinates</summary>
		protected internal Transform transformer = null;
		/// <summary>a logical place to hold the log datum for converting to screen points</summary>
		private Datum logDatum = null;
		/// <summary>when logaxis scaling, this is the calculated change per label</summary>
		internal double labelIncrement = 0.0;
		/// <summary>the y logical value base increment</summary>
		internal double minTickIncrement = 0.0;
		/// <summary>
		/// Set when log scaling replaced a linear start at or below zero with a power of ten. Label
		/// values and log positions then use axisStart for index 0 and count later indexes from
		/// zero.
		/// </summary>
		internal bool isZeroStart = false;
		/// <summary>the log10 of the axisStart value</summary>
		protected internal double logAxisStart = 1.0;
		/// <summary>the log10 of the axisEnd value</summary>
		protected internal double logAxisEnd = 2.0;
		/// <summary>the number of divisions to display on the axis</summary>
		public double noDiv = 5;
		/// <summary>the gap to use for the axis title created by the Renderer</summary>
		protected internal int titleGap = 10;
		/// <summary>is there any actual data at all or not - used for log axis scaling</summary>
		protected internal bool noData = false;
		/// <summary>should the grids be drawn dashed?</summary>
		public bool dashedGrids = false;
		/// <summary>a vector of Strings containing the labels to be drawn</summary>
		private System.Collections.ArrayList labelVector = null;
		/// <summary>for more exposition of this, see Chart.Y_AXIS_SIMPLEST_LENGTH</summary>
		internal int simplePriceAxisHeight = 300;
		/// <summary>and for this, see Chart.Y_AXIS_SIMPLEST_LENGTH</summary>
		internal int simplestPriceAxisHeight = 200;
		private string thousandsSuffix = "K";
		private string millionsSuffix = "M";
		private string billionsSuffix = "B";
		/// <summary>maximum number of labels to be shown by a scientific log axis</summary>
		protected internal int sciLogMaxLabelCount = 22;
		/// <summary>should we show minor grids for scientific log scaling</summary>
		protected internal bool sciLogUseMinorGrids = true;
		/// <summary>should we show major grids for scientific log scaling</summary>
		protected internal bool sciLogUseMajorGrids = true;
		/// <summary>held pointer to the gc currently being used for grids</summary>
		protected internal Gc sciLogMinorGridGc = null;
		/// <summary>is grid display currently for minor grids</summary>
		private bool doingMinorGrids = true;
		/// <summary>
		/// what is the natural magnitude of the axis we will use to calculate
		/// labels/grids/ticks
		/// </summary>
		private int axMagnitude;
		/// <summary>used for deciding which labels/grids to drawm when numLabels greater than
		/// threshold</summary>
		internal int labelMultiplier = 1;
		/// <summary>saved number of grids, restored after the sci log grids are drawn</summary>
		private int sciLogSaveNumGrids;
		/// <summary>the grid gc saved while the sci log minor grids are drawn</summary>
		private Gc sciLogTempGc = null;
		internal static double[] twoFiveSteps = new double[] { 0.0, 0.903, 2.097 };
		/// <summary>
		/// Offsets, in units of increment, of the ten positions within each decade;
		/// WhereOnSciLogAxis picks an entry by step modulo 10.
		/// </summary>
		internal static double[] oneTwoSteps = new double[] { 0.0, 3.01, 4.771, 6.02, 6.989, 7.781, 8.451, 9.031, 9.542, 10.0 };
		protected internal static readonly double errorThreshold = System.Math.Pow(2.0, - 25.0);
		/// <summary>
		/// Appended by MakeShortLabel to labels it truncates.
		/// </summary>
		internal static string ellipses = "...";
		
		/// <summary>
		/// With no plot area, globals stays null until SetPlotarea supplies one, and drawing needs
		/// both a plot area and a data handler.
		/// </summary>
		public Axis() : this(null, false, null)
		{
		}
		
		/// <param name="xAxis">false - this is the vertical axis, true - this is horizontal</param>
		public Axis(DataHandler d, bool xAxis, Plotarea plt)
		{
			// Horizontal axes move to BOTTOM; vertical ones keep the RIGHT default.
			this.isXAxis = xAxis;
			if (isXAxis)
				this.side = Axis.BOTTOM;
			this.plotarea = plt;
			this.dataHandler = d;
			// Globals come from the plot area here. SetPlotarea later fills them only if they are
			// still null.
			if (plotarea != null)
				globals = plotarea.globals;
			else
				globals = null;
			labelColor = Color.black;
			// The line and tick pens copy the grid colour, so all three match until they are
			// replaced through SetLineGc, SetTickGc or SetGridGc.
			lineGc = new Gc(globals);
			gridGc = new Gc(globals);
			gridGc.lineColor = new Color(0x00E0E0E0);
			tickGc = new Gc(globals);
			tickGc.lineColor = gridGc.lineColor;
			lineGc.lineColor = gridGc.lineColor;
			labelColor = Color.black;
		}
		
		/// <summary>allows one to feed in any labels desired for the labeling of an axis</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void  AddLabels(String[] str)
		{
			// Replaces any earlier list. GetLabel returns entry i for label index i and falls back
			// to numeric text for indexes past the end. labelSkip still blanks skipped indexes
			// first.
			labelVector = new System.Collections.ArrayList();

			for (int i = 0; i < str.Length; i++)
				labelVector.Add(str[i]);
		}
		
		/// <summary>did the user
		/// specify the stepSize? if so, then how many major tick/grid/
		/// </summary>
		protected internal void  CalculateElementCount()
		{
			// Without a user step the counts and range are left untouched.
			if (userAxisStepSize == null)
				return ;
			double lstepSize = userAxisStepSize.Value;
			// Rounds the end up to a whole number of steps above the data maximum. Example: start
			// 0, maximum 47, step 10 gives ceil(4.7) = 5 steps, so the end is 50, with 5 labels,
			// grids and major ticks and 10 minor ticks.
			axisEnd = axisStart + (System.Math.Ceiling((GetMaxValsFromData() - axisStart) / lstepSize)) * lstepSize;
			numLabels = (int) (System.Math.Floor((double) (axisEnd - axisStart) / lstepSize));
			numGrids = numLabels;
			numMajTicks = numLabels;
			numMinTicks = 2 * numLabels;
		}
		
		/// <summary>just like a normal axis,
		/// but with logarithmic scaling.</summary>
		protected internal void  CheckLogAx()
		{
			// Logarithms need positive ends, so a user range touching zero or below is replaced by
			// autoscaling. Scale may itself switch log scaling off.
			if (axisStart <= 0 || axisEnd <= 0)
			{
				PChart.Info("user settings invalid for logscaling, autoscaling instead");
				Scale();
				return ;
			}
			
			// Any exception is swallowed, leaving whichever fields were already updated.
			try
			{
				isZeroStart = false;
				// Label and tick values are spaced evenly in data units and only their positions
				// pass through the log transform. Example: 10 to 110 with 5 labels gives values
				// 10, 30, 50, 70, 90, 110, with gaps shrinking on screen toward the high end.
				labelIncrement = (axisEnd - axisStart) / numLabels;
				minTickIncrement = (axisEnd - axisStart) / numMinTicks;
				numGrids = numLabels;
				numMajTicks = numLabels;
				
				logAxisStart = Transform.Log10(axisStart);
				logAxisEnd = Transform.Log10(axisEnd);
				InitializeTransform();
				// Log mapping is enabled only on the dimension along this axis.
				if (side == BOTTOM || side == TOP)
				{
					transformer.logXScaling = true;
				}
				else
				{
					transformer.logYScaling = true;
				}
			}
			catch (System.Exception)
			{
			}
		}
		
		/// <summary>draw the axis depending on where it is</summary>
		public virtual void  Draw(Graphics g)
		{
			// calculate desired number of y divisions to display
			int chartHeight = (int) (globals.maxY * (plotarea.urY - plotarea.llY));
			// Picks the division count LinearScale aims for from the plot height in pixels.
			// Example: a height of 250 is not below 200 but is below 300, so noDiv is 10.
			if (chartHeight < simplestPriceAxisHeight)
			{
				noDiv = 5;
			}
			else if (chartHeight < simplePriceAxisHeight)
			{
				noDiv = 10;
			}
			else
			{
				noDiv = 20;
			}

			if (logScaling)
			{
				// Redone on every draw because LogScale may switch the working flag on and
				// SciLogAxisDrawCleanup switches it off.
				SelectLogScalingType();
			}
			
			if (autoScale)
			{
				Scale();
			}
			else if (logScaling)
			{
				// A fixed range on a log axis is checked and converted to log bounds.
				CheckLogAx();
			}
			else
			{
				// A fixed linear range only needs its end and counts recomputed from a user step.
				if (userAxisStepSize != null)
				{
					// then the number of ticks and labels will be automatically
					// calculated
					CalculateElementCount();
				}
			}

			// Runs before DrawGrids so the first grid pass draws the minor grids.
			if (logScaling && internalSciLogScaling)
				SciLogAxisDrawSetup(g);

			// Ticks, grids and labels each reset startPoint and increment before computing
			// positions, so each can rely on its own values.
			DrawLine(g);
			DrawTicks(g);
			
			if (gridVis)
				DrawGrids(g);
			
			// A label failure is written to standard error so the scientific log cleanup and the
			// transform reset still run.
			try
			{
				if (labelVis)
					DrawLabels(g);
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}

			// Draws the second, major grid pass after the labels and clears the working sci log
			// flag.
			if (logScaling && internalSciLogScaling)
				SciLogAxisDrawCleanup(g);

			// Dropped so the next draw builds a transform from the new range.
			transformer = null;
		}
		
		/// <summary>also responsible for drawing lines here</summary>
		protected internal virtual void  DrawGrids(Graphics g)
		{
			int i;
			// Grid 0 lies on the axis line itself, so it is skipped.
			int from = 1;
			// need to start with 1 to skip the 'BASE line' - grid - only then won't
			// we be able to see the
			// actual line...
			
			startPoint = new Point((int) (globals.maxX * plotarea.llX), (int) (globals.maxY * plotarea.llY));
			// Plot-area bounds are fractions of the canvas size, scaled here to pixels.
			endPoint = new Point((int) (globals.maxX * plotarea.urX), (int) (globals.maxY * plotarea.urY));
			
			// Each end moves one pixel inward across the axis, keeping grid lines just inside the
			// plot area's edges.
			if (side == BOTTOM || side == TOP)
			{
				startPoint.y = startPoint.y + 1;
				endPoint.y = endPoint.y - 1;
			}
			else
			{
				startPoint.x = startPoint.x + 1;
				endPoint.x = endPoint.x - 1;
			}
			
			// gets the spacing for grids, ticks and lables
			// and draws normal grids
			switch (side)
			{
				
				case BOTTOM: 
				case TOP: 
					// Vertical grid lines stop 10 pixels short of endPoint.y. The grid count
					// divides the width here.
					increment = GetIncrement(endPoint.x, startPoint.x, numGrids);
					for (i = from; i < numGrids; i++)
					{
						if (dashedGrids)
							gridGc.SetLineStyle(0);
						gridGc.DrawLine(g, WhereOnAxis(i, Axis.gridLines), startPoint.y, WhereOnAxis(i, Axis.gridLines), endPoint.y - 10);
					}
					// Without outline fills, a closing grid line is drawn at the far edge.
					if (!plotarea.gc.outlineFills)
						gridGc.DrawLine(g, endPoint.x, startPoint.y, endPoint.x, endPoint.y - 2);
					
					break;
				
				
				case RIGHT: 
				case LEFT: 
					// The grid count divides the height here. Example: 400 pixels with 5 grids
					// gives 80 pixels per grid.
					increment = GetIncrement(endPoint.y, startPoint.y, numGrids);
					for (i = from; i < numGrids; i++)
					{
						if (dashedGrids)
						{
							int drawx = startPoint.x;
							int drawxend = endPoint.x;
							int drawy = WhereOnAxis(i, Axis.gridLines);
							// Dashes are 3 pixels long every 6 pixels. Example: from x 100 to 118,
							// segments start at 100, 106 and 112.
							for (; drawx < drawxend; drawx += 6)
							{
								gridGc.DrawLine(g, drawx, drawy, drawx + 3, drawy);
							}
						}
						else
						{
							gridGc.DrawLine(g, startPoint.x, WhereOnAxis(i, Axis.gridLines), endPoint.x, WhereOnAxis(i, Axis.gridLines));
						}
					}
					
					// Without outline fills, a closing horizontal line is drawn at the top edge.
					if (!plotarea.gc.outlineFills)
						gridGc.DrawLine(g, startPoint.x, endPoint.y, endPoint.x, endPoint.y);
					break;
				}
		}

		/// <summary>draws the labels for the axis - depending on where it is</summary>
		protected internal virtual void  DrawLabels(Graphics g)
		{
			int i, LabelOffset;
			double axDiff;
			
			g.SetFont(GetLabelFont());
			FontMetrics fm = g.GetFontMetrics();
			g.SetColor(labelColor);
			
			// The percentage format is created here on first use; GetLabel depends on it.
			if (percentageAxis)
			{
				if (percentageFormat == null)
				{
					percentageFormat = DummyFormat.GetPercentInstance(Strings.locale);
					percentageFormat.SetMinimumFractionDigits(2);
				}
			}
			
			// If it's vertical axis
			if (side == RIGHT)
			{
				// try to fit all the numLabels
				int panelHeight = (int) (globals.maxY * (plotarea.urY - plotarea.llY));
				int labelHeight = fm.GetMaxAscent();
				// Halves the count until the labels' ascents fit the plot height. Example: height
				// 100, ascent 12, 20 labels gives 240, then 120, then 60 at 5 labels. The reduced
				// count stays in numLabels until the next scaling pass sets it again.
				while (numLabels * labelHeight > panelHeight && numLabels > 1)
				{
					numLabels /= 2;
				}
			}

			String labelString;
			int startX, startY, maxLabelWidth = 0, labelWidth = 0, calLabWidth = 0;
			
			switch (side)
			{
				
				case BOTTOM:
					startPoint = plotarea.GetLLPoint();
					// Labels sit past the major tick plus a 2-pixel gap.
					startY = startPoint.y - majTickLength - 2;
					endPoint = plotarea.GetURPoint();
					
					increment = GetIncrement(endPoint.x, startPoint.x, numLabels);
					// Value step per label. Example: 10 to 50 with 4 labels gives 10, 20, 30, 40,
					// 50.
					axDiff = (axisEnd - axisStart) / numLabels;
					
					String[] labels;
					// A bar-scaled x axis gets no extra end label.
					if (barScaling && isXAxis)
						labels = new String[numLabels];
					else
						labels = new String[numLabels + 1];
					
					bool staggered = false;
					
					// All strings are built first so the stagger decision can see every label
					// before any is drawn.
					for (i = 0; i < labels.Length; i++)
					{
						if (i < labels.Length)
							labelString = GetLabel(axisStart + axDiff * i, i);
						else
							labelString = GetLabel(axisEnd, i);

						if (!staggered)
						{
							// Staggering turns on when a label without a "|" plus 4 pixels is
							// wider than its slot. Example: slot 40, width 38 gives 42 > 40.
							if ((labelString.IndexOf("|") == - 1) && fm.StringWidth(labelString) + 4 > increment && autoStagger)
								staggered = true;
						}
						
						labels[i] = labelString;
					}
					
					int labDrop;
					int stringHeight = fm.GetMaxAscent() + 2;
					
					// Draws labels 0 to numLabels - 1; the end label is drawn after the loop.
					for (i = 0; i < numLabels; i++)
					{
						labelString = labels[i];
						if (labelAngle == 0 && staggered)
						{
							// stagger them - every alternate one
							int label2Offset = startY - (stringHeight * (i % 2));
							// Odd-indexed labels move one row height (ascent plus 2) away from the
							// axis.
							lineGc.DrawSmartString(g, WhereOnAxis(i, Axis.axisLabels), label2Offset, side, labelAngle, fm, labelString);
						}
						else
						{
							lineGc.DrawSmartString(g, WhereOnAxis(i, Axis.axisLabels), startY, side, labelAngle, fm, labelString);
						}
						
						// Tracks the label band depth: string height for horizontal labels, string
						// width for rotated ones.
						if (labelAngle != 0)
						{
							labelWidth = Gc.GetStringWidth(fm, labelString);
							if (labelWidth > maxLabelWidth)
								maxLabelWidth = labelWidth;
						}
						else
						{
							labDrop = Gc.GetStringHeight(fm, labelString);
							if (labDrop > maxLabelWidth)
								maxLabelWidth = labDrop;
						}
					}
					
					// Staggered labels take two rows.
					if (labelAngle == 0 && staggered)
						maxLabelWidth = stringHeight * 2;

					if (barScaling && isXAxis)
						break;
					
					// The loop has left i equal to numLabels, so this draws the end label at the
					// axis end position.
					labelString = labels[i];

					if (labelAngle == 0 && staggered)
					{
						// stagger every other one
						LabelOffset = startY - (stringHeight * (i % 2));
						lineGc.DrawSmartString(g, WhereOnAxis(i, Axis.axisLabels), LabelOffset, side, labelAngle, fm, labelString);
					}
					else
					{
						lineGc.DrawSmartString(g, WhereOnAxis(i, Axis.axisLabels), startY, side, labelAngle, fm, labelString);
					}
					break;
				
				
				case LEFT: 
					startPoint = plotarea.GetLLPoint();
					endPoint = plotarea.GetURPoint();
					increment = GetIncrement(endPoint.y, startPoint.y, numLabels);
					axDiff = (axisEnd - axisStart) / numLabels;
					
					// Labels end left of the plot, past the major tick plus 2 pixels. startX
					// doubles as the width available to them.
					startX = startPoint.x - majTickLength - 2;

					for (i = 0; i < numLabels; i++)
					{
						labelString = GetLabel(axisStart + axDiff * i, i);
						if (labelAngle != 90)
							calLabWidth = Gc.GetStringWidth(fm, labelString);
						else
							calLabWidth = Gc.GetStringHeight(fm, labelString);

						// Labels wider than that space are cut with an ellipsis. Example: startX
						// 40 and a 55-pixel label is trimmed until it fits in 40 pixels.
						if (calLabWidth > startX)
						{
							labelString = MakeShortLabel(labelString, fm, startX);
							calLabWidth = startX;
						}
						if (calLabWidth > maxLabelWidth)
							maxLabelWidth = calLabWidth;
						lineGc.DrawSmartString(g, startX, WhereOnAxis(i, Axis.axisLabels), side, labelAngle, fm, labelString);
					}

					if (barScaling && isXAxis)
						break;
					
					// i equals numLabels here, so labelSkip and labelVector treat the end label as
					// the next index.
					labelString = GetLabel(axisEnd, i);
					if (labelAngle != 90)
						calLabWidth = Gc.GetStringWidth(fm, labelString);
					else
						calLabWidth = Gc.GetStringHeight(fm, labelString);

					if (calLabWidth > startX)
					{
						labelString = MakeShortLabel(labelString, fm, startX);
						calLabWidth = startX;
					}
					lineGc.DrawSmartString(g, startX, WhereOnAxis(i, Axis.axisLabels), side, labelAngle, fm, labelString);
					break;
				
				
				case TOP: 
					startPoint = plotarea.GetLLPoint();
					
					// Labels start past the tick, a 2-pixel gap and the font descent.
					LabelOffset = startPoint.y + majTickLength + 2 + fm.GetMaxDescent();
					
					endPoint = plotarea.GetURPoint();
					increment = GetIncrement(endPoint.x, startPoint.x, numLabels);
					axDiff = (axisEnd - axisStart) / numLabels;
					
					if (barScaling && isXAxis)
						labels = new String[numLabels];
					else
						labels = new String[numLabels + 1];
					
					// The stagger test mirrors BOTTOM, but odd rows move by adding stringHeight.
					staggered = false;
					
					for (i = 0; i < labels.Length; i++)
					{
						if (i < labels.Length)
							labelString = GetLabel(axisStart + axDiff * i, i);
						else
							labelString = GetLabel(axisEnd, i);
						if (!staggered)
						{
							if ((labelString.IndexOf("|") == - 1) && fm.StringWidth(labelString) + 4 > increment && autoStagger)
								staggered = true;
						}
						labels[i] = labelString;
					}
					
					labDrop = 0;
					stringHeight = fm.GetMaxAscent() + 2;
					
					for (i = 0; i < numLabels; i++)
					{
						labelString = labels[i];
						if (labelAngle == 0 && staggered)
						{
							// stagger every other one
							int labelOffset = LabelOffset + (stringHeight * (i % 2));
							lineGc.DrawSmartString(g, WhereOnAxis(i, Axis.axisLabels), labelOffset, side, labelAngle, fm, labelString);
						}
						else
						{
							lineGc.DrawSmartString(g, WhereOnAxis(i, Axis.axisLabels), LabelOffset, side, labelAngle, fm, labelString);
						}
						
						if (labelAngle != 0)
						{
							labelWidth = Gc.GetStringWidth(fm, labelString);
							if (labelWidth > maxLabelWidth)
								maxLabelWidth = labelWidth;
						}
						else
						{
							labDrop = Gc.GetStringHeight(fm, labelString);
							if (labDrop > maxLabelWidth)
								maxLabelWidth = labDrop;
						}
					}
					
					// A staggered band counts as two rows whatever the angle.
					if (staggered)
						maxLabelWidth = stringHeight * 2;
					
					if (barScaling && isXAxis)
						break;
					
					labelString = labels[i];
					if (labelAngle == 0 && staggered)
					{
						// stagger every other one
						int labelOffset = LabelOffset + (stringHeight * (i % 2));
						lineGc.DrawSmartString(g, WhereOnAxis(i, Axis.axisLabels), labelOffset, side, labelAngle, fm, labelString);

					}
					else
					{
						lineGc.DrawSmartString(g, WhereOnAxis(i, Axis.axisLabels), LabelOffset, side, labelAngle, fm, labelString);
					}
					break;

				case RIGHT: 
					startPoint = plotarea.GetLRPoint();
					endPoint = plotarea.GetURPoint();
					increment = GetIncrement(endPoint.y, startPoint.y, numLabels);
					axDiff = (axisEnd - axisStart) / numLabels;

					startX = startPoint.x + majTickLength + 2;
					// Space from the label start to the canvas's right edge; longer labels are
					// shortened with an ellipsis.
					int availableWidth = globals.maxX - startX;
					
					for (i = 0; i < numLabels; i++)
					{
						labelString = GetLabel(axisStart + axDiff * i, i);
						if (labelAngle != 90)
							calLabWidth = Gc.GetStringWidth(fm, labelString);
						else
							calLabWidth = Gc.GetStringHeight(fm, labelString);

						if (calLabWidth > availableWidth)
						{
							labelString = MakeShortLabel(labelString, fm, availableWidth);
							calLabWidth = availableWidth;
						}

						if (calLabWidth > maxLabelWidth)
							maxLabelWidth = calLabWidth;

						int labelAlignXPos = startX;
						// With right alignment, each label's right edge sits at startPoint.x plus
						// labelMargin. Example: x 500, margin 60, width 35 gives 525.
						if (dataHandler.panel.innerChart.axisLabelAlignRight)
							labelAlignXPos = startPoint.x + dataHandler.panel.innerChart.labelMargin - Gc.GetStringWidth(fm, labelString);

						lineGc.DrawSmartString(g, labelAlignXPos, WhereOnAxis(i, Axis.axisLabels), side, labelAngle, fm, labelString);
					}

					if (barScaling && isXAxis)
						break;
					
					// i equals numLabels, so this is the label at axisEnd.
					labelString = GetLabel(axisEnd, i);
					if (labelAngle != 90)
						calLabWidth = Gc.GetStringWidth(fm, labelString);
					else
						calLabWidth = Gc.GetStringHeight(fm, labelString);

					if (calLabWidth > availableWidth)
					{
						labelString = MakeShortLabel(labelString, fm, availableWidth);
						calLabWidth = availableWidth;
					}

					int labelAlignmentXPos = startX;
					if (dataHandler.panel.innerChart.axisLabelAlignRight)
						labelAlignmentXPos = startPoint.x + dataHandler.panel.innerChart.labelMargin - Gc.GetStringWidth(fm, labelString);

					lineGc.DrawSmartString(g, labelAlignmentXPos, WhereOnAxis(i, Axis.axisLabels), side, labelAngle, fm, labelString);
					break;
				}

			// Only if any labels have been drawn!
			if (maxLabelWidth == 0)
				maxLabelWidth = fm.GetMaxAscent();

			// The renderer gets the measured band as the title gap. If nothing was measured, one
			// font ascent is used.
			titleGap = maxLabelWidth;
		}
		
		/// <summary>draw the line (axis) denoted by this Axis object</summary>
		protected internal void  DrawLine(Graphics g)
		{
			if (!lineVis)
			{
				return ;
			}
			// Each side joins two plot-area corners, for example RIGHT runs from the upper-right
			// to the lower-right corner.
			switch (side)
			{
				
				case BOTTOM: 
					lineGc.DrawLine(g, plotarea.GetLLPoint(), plotarea.GetLRPoint());
					break;
				
				
				case LEFT: 
					lineGc.DrawLine(g, plotarea.GetLLPoint(), plotarea.GetULPoint());
					break;
				
				
				case TOP: 
					lineGc.DrawLine(g, plotarea.GetULPoint(), plotarea.GetURPoint());
					break;
				
				
				case RIGHT: 
					lineGc.DrawLine(g, plotarea.GetURPoint(), plotarea.GetLRPoint());
					break;
				}
		}
		
		/// <summary>also handles drawings for graphs we wish to draw w/a log scale</summary>
		protected internal virtual void  DrawTicks(Graphics g)
		{
			int i, from;
			// Major ticks are spread over numMajTicks and minor ticks over numMinTicks, each
			// recomputing increment first.
			if (majTickVis)
			{
				switch (side)
				{
					
					case BOTTOM: 
						startPoint = plotarea.GetLLPoint();
						from = startPoint.y;
						endPoint = plotarea.GetLRPoint();
						// Example: 200 pixels and 4 major ticks gives ticks at offsets 0, 50, 100
						// and 150. The end tick then adds 200.
						increment = GetIncrement(endPoint.x, startPoint.x, numMajTicks);
						
						for (i = 0; i < numMajTicks; i++)
						{
							tickGc.DrawLine(g, WhereOnAxis(i, Axis.majTicks), from, WhereOnAxis(i, Axis.majTicks), from - majTickLength);
						}
						// The loop stops one step short of the end, so the end tick is drawn
						// separately, except on a bar-scaled x axis.
						if (barScaling == false || isXAxis == false)
							tickGc.DrawLine(g, endPoint.x, from, endPoint.x, from - majTickLength);
						
						break;
					
					
					case LEFT: 
						startPoint = plotarea.GetLLPoint();
						from = startPoint.x;
						endPoint = plotarea.GetULPoint();
						increment = GetIncrement(endPoint.y, startPoint.y, numMajTicks);
						for (i = 0; i < numMajTicks; i++)
						{
							tickGc.DrawLine(g, from, WhereOnAxis(i, Axis.majTicks), from - majTickLength, WhereOnAxis(i, Axis.majTicks));
						}
						if (barScaling == false || isXAxis == false)
							tickGc.DrawLine(g, from, endPoint.y, from - majTickLength, endPoint.y);
						break;
					
					
					case TOP: 
						startPoint = plotarea.GetULPoint();
						from = startPoint.y;
						endPoint = plotarea.GetURPoint();
						increment = GetIncrement(endPoint.x, startPoint.x, numMajTicks);
						for (i = 0; i < numMajTicks; i++)
						{
							tickGc.DrawLine(g, WhereOnAxis(i, Axis.majTicks), from, WhereOnAxis(i, Axis.majTicks), from + majTickLength);
						}
						if (barScaling == false || isXAxis == false)
							tickGc.DrawLine(g, endPoint.x, from, endPoint.x, from + majTickLength);
						
						break;
					
					
					case RIGHT: 
						startPoint = plotarea.GetLRPoint();
						from = startPoint.x;
						endPoint = plotarea.GetURPoint();
						increment = GetIncrement(endPoint.y, startPoint.y, numMajTicks);
						for (i = 0; i < numMajTicks; i++)
						{
							tickGc.DrawLine(g, from, WhereOnAxis(i, Axis.majTicks), from + majTickLength, WhereOnAxis(i, Axis.majTicks));
						}
						if (barScaling == false || isXAxis == false)
							tickGc.DrawLine(g, from, endPoint.y, from + majTickLength, endPoint.y);
						break;
					}
			}
			// Minor ticks use minTickLength and the minTicks element code, so log axes place them
			// on the minor spacing.
			if (minTickVis)
			{
				switch (side)
				{
					
					case BOTTOM: 
						startPoint = plotarea.GetLLPoint();
						from = startPoint.y;
						endPoint = plotarea.GetLRPoint();
						increment = GetIncrement(endPoint.x, startPoint.x, numMinTicks);
						for (i = 0; i < numMinTicks; i++)
						{
							tickGc.DrawLine(g, WhereOnAxis(i, Axis.minTicks), from, WhereOnAxis(i, Axis.minTicks), from - minTickLength);
						}
						if (barScaling == false || isXAxis == false)
							tickGc.DrawLine(g, endPoint.x, from, endPoint.x, from - minTickLength);
						break;
					
					
					case LEFT: 
						startPoint = plotarea.GetLLPoint();
						from = startPoint.x;
						endPoint = plotarea.GetULPoint();
						increment = GetIncrement(endPoint.y, startPoint.y, numMinTicks);
						for (i = 0; i < numMinTicks; i++)
						{
							tickGc.DrawLine(g, from, WhereOnAxis(i, Axis.minTicks), from - minTickLength, WhereOnAxis(i, Axis.minTicks));
						}
						if (barScaling == false || isXAxis == false)
							tickGc.DrawLine(g, from, endPoint.y, from - minTickLength, endPoint.y);
						break;
					
					
					case TOP: 
						startPoint = plotarea.GetULPoint();
						from = startPoint.y;
						endPoint = plotarea.GetURPoint();
						increment = GetIncrement(endPoint.x, startPoint.x, numMinTicks);
						for (i = 0; i < numMinTicks; i++)
						{
							tickGc.DrawLine(g, WhereOnAxis(i, Axis.minTicks), from, WhereOnAxis(i, Axis.minTicks), from + minTickLength);
						}
						break;
					
					
					case RIGHT: 
						startPoint = plotarea.GetLRPoint();
						from = startPoint.x;
						endPoint = plotarea.GetURPoint();
						increment = GetIncrement(endPoint.y, startPoint.y, numMinTicks);
						for (i = 0; i < numMinTicks; i++)
						{
							tickGc.DrawLine(g, from, WhereOnAxis(i, Axis.minTicks), from + minTickLength, WhereOnAxis(i, Axis.minTicks));
						}
						if (barScaling == false || isXAxis == false)
							tickGc.DrawLine(g, from, endPoint.y, from + minTickLength, endPoint.y);
						break;
					}
			}
		}
		
		/// <summary>
		/// A user format wins. Otherwise the locale number format is created on first use.
		/// </summary>
		protected internal String FmtLabel(double inVal)
		{
			if (userFormat != null)
			{
				return userFormat.Format(inVal);
			}
			
			if (numberFormat == null)
				InitNumberFormat();
			
            return numberFormat.Format(inVal);
		}

		public bool GetAutoScale()
		{
			return autoScale;
		}
		
		/// <returns>the axisEnd</returns>
		public virtual double GetAxisEnd()
		{
			return axisEnd;
		}
		
		/// <returns>the axisStart</returns>
		public virtual double GetAxisStart()
		{
			return axisStart;
		}
		
		public double GetAxisStepSize()
		{
			// Returns -1 when no user step is set.
			if (userAxisStepSize == null)
				return - 1.0;
			return userAxisStepSize.Value;
		}
		
		
		public bool GetBarScaling()
		{
			return barScaling;
		}
		
		public Globals GetGlobals()
		{
			return globals;
		}
		
		/// <returns>the gridGc</returns>
		public Gc GetGridGc()
		{
			return gridGc;
		}
		
		public bool GetGridVis()
		{
			return gridVis;
		}
		
		/// <summary>to handle integer divide inaccuracy</summary>
		protected internal float GetIncrement(int end, int start, int num)
		{
			// Float division keeps positions from drifting. Example: 300 pixels in 7 steps gives
			// 42.857, so step 7 lands at 300 rather than 7 × 42 = 294.
			return (float) ((float) end - (float) start) / num;
		}
		
		protected internal String GetLabel(double inVal, int count)
		{
			// Checks in order: skipped index, custom list, log or sci log text, percentage, then
			// plain formatting. Example: labelSkip 3 keeps indexes 0, 3 and 6 and blanks the rest.
			if (labelSkip > 0 && count % labelSkip != 0)
				return "";
			else if (labelVector != null && count < labelVector.Count)
			{
				return (String) labelVector[count];
			}
			else
			{
				if (logScaling)
					if (internalSciLogScaling)
						return GetSciLogLabel(inVal, count);
					else
						return GetLogLabel(inVal, count);
				else
				{
					if (percentageAxis)
					{
						// Example: base 50 and value 55 give 0.1, shown by the percent format as
						// 10 percent with two decimals.
						inVal = (inVal - percentageBaseValue) / percentageBaseValue;
						return percentageFormat.Format(inVal);
					}
					else
						return FmtLabel(inVal);
				}
			}
		}
		
		public int GetLabelAngle()
		{
			return labelAngle;
		}
		
		
		public Color GetLabelColor()
		{
			return labelColor;
		}
		
		public Font GetLabelFont()
		{
			if (userLabelFont != null)
				return userLabelFont;
			
			return labelFont;
		}
		
		public IlFormat GetLabelFormat()
		{
			if (userFormat != null)
				return userFormat;
			return numberFormat;
		}
		
		public int GetLabelPrecision()
		{
			// The user format is cast to DummyFormat, so any other format type throws
			// InvalidCastException here.
			if (userFormat != null)
				return ((DummyFormat) userFormat).GetMaximumFractionDigits();
			
			return labelPrecision;
		}
		
		public bool GetLabelVis()
		{
			return labelVis;
		}
		
		/// <returns>the lineGc</returns>
		public Gc GetLineGc()
		{
			return lineGc;
		}
		
		public bool GetLineVis()
		{
			return lineVis;
		}
		
		/// <summary>
		/// The value argument is ignored; the value is rebuilt from the index and labelIncrement.
		/// Example with isZeroStart, axisStart 1 and increment 20: indexes 0, 1 and 2 give 1, 20
		/// and 40.
		/// </summary>
		protected internal String GetLogLabel(double dummy, int index)
		{
			double val;
			// set the log values start and end
			if (!isZeroStart)
				val = axisStart + index * labelIncrement;
			else
			{
				if (index == 0)
					val = axisStart;
				else
					val = 0 + index * labelIncrement;
			}
			
			// calculate the label text
			IlFormat labFormat = GetLabelFormat();
			// GetLabelFormat returns the user format or numberFormat, so it is null only before
			// numberFormat is created.
			if (labFormat != null)
			{
				return labFormat.Format(val);
			}
			else
			{
				if (numberFormat == null)
					InitNumberFormat();
                return numberFormat.Format(val);
            }
		}
		
		public bool GetLogScaling()
		{
			return logScaling;
		}
		
		public int GetMajTickLength()
		{
			return majTickLength;
		}
		
		public bool GetMajTickVis()
		{
			return majTickVis;
		}
		
		protected internal double GetMaxValsFromData()
		{
			double max = System.Double.NegativeInfinity;
			// A user end wins and the data is not read.
			if (userAxisEnd != null)
				return userAxisEnd.Value;

			switch (scaleType)
			{
				
				case 0:
                    // Each case scans only the bars between scaleStartBar and scaleEndBar.
                    max = Max(dataHandler.GetTrimmedVolumes());
					break;
				
				
				case 2:
					max = Max(dataHandler.GetTrimmedClosePrices());
					break;
				
				
				case 1:
					max = Max(dataHandler.GetTrimmedHighs());
					break;
				}
			
			if (max == System.Double.NegativeInfinity)
				return System.Double.NegativeInfinity;
			else
				return max;
		}
		
		/// <summary>
		/// Ignores NegativeInfinity entries as missing bars. Example: [5, -inf, 9, 7] with bars 1
		/// to 2 scans -inf and 9 and returns 9. With nothing usable it returns NegativeInfinity.
		/// </summary>
		private double Max(double[] vals)
		{
			double max = System.Double.NegativeInfinity;
			
			int istart = 0;
			if (scaleStartBar != - 1)
				istart = System.Math.Max(0, scaleStartBar);
            			
			int aend = vals.Length;
			if (scaleEndBar != - 1)
				aend = System.Math.Min(vals.Length, scaleEndBar + 1);
			
			for (int i = istart; i < aend; i++)
			{
				if (vals[i] != System.Double.NegativeInfinity)
					max = System.Math.Max(max, vals[i]);
			}
			
			return max;
		}
		
		/// <summary>
		/// Same window and missing-value rule as Max. With nothing usable it returns
		/// PositiveInfinity, which the caller maps.
		/// </summary>
		private double Min(double[] vals)
		{
			int istart = 0;
			if (scaleStartBar != - 1)
				istart = System.Math.Max(0, scaleStartBar);
			
			int aend = vals.Length;
			if (scaleEndBar != - 1)
				aend = System.Math.Min(vals.Length, scaleEndBar + 1);
			
			double min = System.Double.PositiveInfinity;

			for (int i = istart; i < aend; i++)
			{
				if (vals[i] != System.Double.NegativeInfinity)
					min = System.Math.Min(min, vals[i]);
			}
			
			return min;
		}
		
		public int GetMinTickLength()
		{
			return minTickLength;
		}
		
		public bool GetMinTickVis()
		{
			return minTickVis;
		}
		
		protected internal double GetMinValsFromData()
		{
			double min = System.Double.PositiveInfinity;
			// A user start wins and the data is not read.
			if (userAxisStart != null)
				return userAxisStart.Value;

			switch (scaleType)
			{
				
				case 0:
					min = Min(dataHandler.GetTrimmedVolumes());
					break;
				
				
				case 2:
					min = Min(dataHandler.GetTrimmedClosePrices());
					break;
				
				
				case 1:
					min = Min(dataHandler.GetTrimmedLows());
					break;
				}
			
			// Maps "no data" to NegativeInfinity so both extremes share one sentinel, which
			// LinearScale tests.
			if (min == System.Double.PositiveInfinity)
				return System.Double.NegativeInfinity;
			else
				return min;
		}
		
		/// <summary>maps the rough step onto a normalized step size for the given magnitude</summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		private double GetNormalizedIncrement(double rough, double tenMag)
		{
			// Ranges are tried in order with inclusive bounds, so the first match wins. Examples
			// with tenMag 10: rough 0.03 gives 0.5, 0.3 gives 5, 0.71 gives 10, 1.74 gives 20, and
			// anything above 9 gives 10.
			if (InRange(rough, 0.0, 0.05))
			{
				return (0.05 * tenMag);
			}
			else if (InRange(rough, 0.0, 0.1))
			{
				return 0.1 * tenMag;
			}
			else if (InRange(rough, 0.1, 0.25))
			{
				return 0.25 * tenMag;
			}
			else if (InRange(rough, 0.25, 0.5))
			{
				return 0.5 * tenMag;
			}
			else if (InRange(rough, 0.5, 1.0))
			{
				return tenMag;
			}
			else if (InRange(rough, 1.0, 9.0))
			{
				return 2.0 * tenMag;
			}
			else
				return tenMag;
		}
		
		public int GetNumGrids()
		{
			return numGrids;
		}
		
		public int GetNumLabels()
		{
			return numLabels;
		}
		
		public int GetNumMajTicks()
		{
			return numMajTicks;
		}
		
		public int GetNumMinTicks()
		{
			return numMinTicks;
		}

		public Plotarea GetPlotarea()
		{
			return plotarea;
		}
		
		public int GetSide()
		{
			return side;
		}
		
		/// <returns>the tickGc</returns>
		public Gc GetTickGc()
		{
			return tickGc;
		}
		
		/// <summary>initialize fonts from globals - these may be overridden by user calls</summary>
		protected internal void  InitFonts()
		{
			// Without globals the label font keeps its default.
			if (globals != null)
			{
				labelFont = globals.GetDefaultFont();
			}
		}
		
		protected internal void  InitNumberFormat()
		{
			try
			{
				// Falls back to the default locale's format when the configured locale's resources
				// are missing.
				numberFormat = DummyFormat.GetInstance(Strings.locale);
			}
			catch (System.Resources.MissingManifestResourceException)
			{
				PChart.Info("locale unavailable, using default locale instead");
				numberFormat = DummyFormat.GetInstance();
			}
		}
		
		/// <summary>tests whether the passed value (x) is within the bounds specified by the
		/// doubles lo (low end) and hi (high end).
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		private bool InRange(double x, double lo, double hi)
		{
			// Both bounds are inclusive.
			return x <= hi && x >= lo;
		}

		public bool IsXAxis()
		{
			return isXAxis;
		}
		
		/// <returns>true if we were able to scale linearly, false otherwise - this can happen
		/// when the data set has no values to plot</returns>
		protected internal bool LinearScale()
		{
			// Worked example: data 12.3 to 47.8, noDiv 5, precision 2. Range 35.5 gives tenMag 10
			// and rough 0.71, so the step is 10. Start 10, end 50, 4 labels, grids and major
			// ticks, 8 minor ticks.
			double minVals, maxVals, range, tenMag, rough, normStepSize;
			double axis_start = System.Double.MaxValue;
			double axis_end = System.Double.MinValue;
			
			maxVals = GetMaxValsFromData();
			minVals = GetMinValsFromData();

			// Strict ends skip rounding, the no-data check and all count updates.
			if (strictEnds)
			{
				axisStart = minVals;
				axisEnd = maxVals;
				return true;
			}

			// if we didn't find any non-NaN values to plot
			if (maxVals == System.Double.NegativeInfinity && minVals == System.Double.NegativeInfinity)
			{
				noData = true;
				return false;
			}
			else
				noData = false;
			
			// set up bar graphs nicely
			// ie draw bars from the zero lower bound to the top chart limit
			if (barScaling == true && logScaling == false)
			{
				if (minVals > 0)
					minVals = 0;
				if (maxVals < 0)
					maxVals = 0;
			}
			
			// is this one of those times where we have a single value to plot?
			if (maxVals == minVals && userAxisStart == null && userAxisEnd == null)
			{
				// then jury - rig an axis range for this one value
				if (!(minVals == 0.0))
					range = System.Math.Abs(minVals * 2);
				else if (maxVals == 0.0)
					range = 2;
				else
					range = maxVals;
			}
			else
				range = maxVals - minVals;

			// tenMag is the power of ten at or below the range, for example 10 for 35.5.
			double lg = Transform.Log10(range);
			tenMag = System.Math.Pow(10.0, System.Math.Floor(lg));
			// rough is the step size, in units of tenMag, that gives noDiv divisions.
			rough = (range / (noDiv * tenMag));

			if (userAxisStepSize == null)
				normStepSize = GetNormalizedIncrement(rough, tenMag);
			else
				normStepSize = userAxisStepSize.Value;

			// The step is truncated to labelPrecision decimals and kept at least one unit of the
			// last decimal. Example: precision 2 and step 0.005 truncate to 0, raised to 0.01.
			double delta = System.Math.Pow(10, labelPrecision);
			stepSize = System.Math.Floor(normStepSize * delta) / delta;
			double smallStep = System.Math.Pow(10, - labelPrecision);
			if (stepSize < smallStep)
				stepSize = smallStep;

			// make axis_start a multiple of stepSize that is less than or
			// equal to minVals
			axis_start = System.Math.Floor(minVals / stepSize) * stepSize;
			double stepStart;
			// Steps upward from the floored multiple until past the minimum, then backs off one
			// step. The start then never exceeds the minimum, even if floating error left the
			// floor a step low. Example: minimum 10, step 10 gives a start of 10.
			do
			{
				stepStart = axis_start + stepSize;
				axis_start = stepStart;
			}
			while (stepStart <= minVals);

			axis_start -= stepSize;

			// Adds whole steps until the end reaches the maximum. Example: from 10 with step 10
			// and maximum 47.8, the end becomes 50.
			axis_end = axis_start;
			double incrEnd;
			do
			{
				incrEnd = axis_end + stepSize;
				axis_end = incrEnd;
			}
			while (incrEnd < maxVals);

			axisStart = axis_start;
			axisEnd = axis_end;

			// Rounding absorbs floating error in the division. Example: 0.3 / 0.1 is
			// 2.9999999999999996 in doubles but gives 3 labels.
			numLabels = (int) (long) System.Math.Round((axis_end - axis_start) / stepSize, System.MidpointRounding.AwayFromZero);

			// Ticks and grids match the labels one to one.
			numMajTicks = numLabels;
			numGrids = numLabels;
			// there are 2 minor ticks for every major tick
			numMinTicks = 2 * numMajTicks;
			
			return true;
		}
		
		/// <summary>this method decides which specific type of log scale (either regular or
		/// sci log) to use for creating this axis
		/// </summary>
		private void  SelectLogScalingType()
		{
			// Copies the user's choice so this draw starts from it.
			internalSciLogScaling = sciLogScaling;
		}
		
		/// <summary>
		/// calls linear scaling in order to get the first and last axis ticks and
		/// labels positioned appropriately.
		/// </summary>
		protected internal bool LogScale()
		{
			
			// do we wanna do a sci log scaling operation instead
			if (internalSciLogScaling)
				return SciLogScale();
			
			// The sci log path handles its own range and log bounds.
			double minVals, maxVals;

			maxVals = GetMaxValsFromData();
			minVals = GetMinValsFromData();

			// Logarithms need positive data, so returning false makes Scale switch log scaling off
			// and scale linearly.
			if ((maxVals <= 0 || minVals <= 0) && !(maxVals == System.Double.NegativeInfinity && minVals == System.Double.NegativeInfinity))
				// we can't do log scaling when there are zero's or negative numbers in
				// the
				// data set
			{
				return false;
			}
			else if (maxVals == System.Double.NegativeInfinity && minVals == System.Double.NegativeInfinity)
			{
				noData = true;
				return true;
			}
			
			// Linear scaling supplies rounded ends and counts; the log bounds are fitted to them
			// afterwards.
			LinearScale();
			try
			{
				labelIncrement = (axisEnd - axisStart) / numLabels;
				minTickIncrement = (axisEnd - axisStart) / numMinTicks;
				
				// Linear rounding can give a start of zero. Example: data 3 to 90 gives step 20,
				// range 0 to 100 and 5 labels, so the start becomes 10^floor(log10 3) = 1 and
				// isZeroStart is set.
				if (axisStart <= 0)
				{
					logAxisStart = System.Math.Floor(System.Math.Log(minVals) / System.Math.Log(10.0));
					axisStart = System.Math.Pow(10.0, logAxisStart);
					isZeroStart = true;
				}
				else
				{
					logAxisStart = Transform.Log10(axisStart);
					isZeroStart = false;
				}

				logAxisEnd = Transform.Log10(axisEnd);

				// More than two decades switches to scientific log. Example: 1 to 1000 spans 3
				// decades.
				if (logAxisEnd - logAxisStart > 2)
				{
					internalSciLogScaling = true;
					return SciLogScale();
				}

				// The transform is built from the log-adjusted start and end.
				InitializeTransform();
				if (side == BOTTOM || side == TOP)
				{
					transformer.logXScaling = true;
				}
				else
				{
					transformer.logYScaling = true;
				}
			}
			catch (System.Exception)
			{
				return false;
			}
			
			return true;
		}
		
		/// <summary>readjust the scaling for the axis on which this call was made</summary>
		public virtual void  Scale()
		{
			// While panning the user's range stays. Only log bounds are refitted, and a failed log
			// fit leaves log scaling on.
			if (panning)
			{
				if (logScaling)
					LogScale();
				return ;
			}
			// Cleared before scaling; LinearScale sets it again if the window has no data.
			noData = false;
			
			if (!logScaling)
				LinearScale();
			else
			{
				// A failed log fit switches logScaling off for later draws as well.
				if (!(LogScale()))
				{
					logScaling = false;
					LinearScale();
				}
			}
		}
		
		public void  SetAutoScale(bool yesNo)
		{
			// Ignored while scientific log scaling is requested, since that mode always
			// autoscales.
			if (!sciLogScaling)
				autoScale = yesNo;
		}
		
		public void  SetAxisEnd(double num)
		{
			if (panning)
				return ;
			// NegativeInfinity (AUTO_SCALE) clears only the user bound and leaves the current
			// axisEnd in place.
			if (num == System.Double.NegativeInfinity)
			{
				userAxisEnd = null;
			}
			else
			{
				userAxisEnd = num;
				axisEnd = num;
			}
		}
		
		/// <summary>axis start specifically numerically</summary>
		/// <param name="num">as for setAxisEnd</param>
		public void  SetAxisStart(double num)
		{
			if (panning)
				return ;
			// NegativeInfinity (AUTO_SCALE) clears only the user bound and leaves the current
			// axisStart in place.
			if (num == System.Double.NegativeInfinity)
			{
				userAxisStart = null;
			}
			else
			{
				axisStart = num;
				userAxisStart = num;
			}
		}

		public void SetPanningAxisStart(double num)
		{
			// Same as SetAxisStart without the panning guard, so it works while panning.
			if (num == System.Double.NegativeInfinity)
			{
				userAxisStart = null;
			}
			else
			{
				axisStart = num;
				userAxisStart = num;
			}
		}

		public void SetPanningAxisEnd(double num)
		{
			// Same as SetAxisEnd without the panning guard.
			if (num == System.Double.NegativeInfinity)
			{
				userAxisEnd = null;
			}
			else
			{
				userAxisEnd = num;
				axisEnd = num;
			}
		}
		
		/// <remarks>
		/// specifying a stepSize allows the user to dictate the number of
		/// grids/labels/ticks respectively
		/// </remarks>
		/// <param name="step">
		/// the stepSize; zero or a negative number clears the user step size.
		/// </param>
		public void  SetAxisStepSize(double step)
		{
			// LinearScale uses the user step instead of the normalized one, and with autoScale off
			// CalculateElementCount derives the end and counts from it.
			if (step <= 0)
			{
				userAxisStepSize = null;
			}
			else
				userAxisStepSize = step;
		}
		
		public void  SetBarScaling(bool yesNo)
		{
			barScaling = yesNo;
		}
		
		/// <param name="g">the Globals object to use for this axis</param>
		public void  SetGlobals(Globals g)
		{
			// Null is ignored. The three pens and the plot area receive the new globals.
			if (g == null)
				return ;
			globals = g;
			lineGc.globals = g;
			tickGc.globals = g;
			gridGc.globals = g;
			plotarea.globals = g;
		}
		
		/// <param name="g">
		/// the Gc to use for the grid lines for this axis
		/// </param>
		public void  SetGridGc(Gc g)
		{
			// The given Gc is changed in place to carry this axis's globals.
			gridGc = g;
			g.globals = globals;
		}
		
		/// <param name="onOff">
		/// - set the grids to draw agreeable with the user's request
		/// </param>
		public void  SetGridVis(bool onOff)
		{
			gridVis = onOff;
		}
		public void  SetIsXAxis(bool xAx)
		{
			isXAxis = xAx;
		}
		
		/// <summary>the angle from horizontal the labels are to have - remember, 90 degree
		/// increments only (and 0)
		/// </summary>
		public void  SetLabelAngle(int num)
		{
			labelAngle = num;
		}
		/// <param name="c">
		/// the color to use for the labels
		/// </param>
		public void  SetLabelColor(Color c)
		{
			labelColor = c;
		}
		
		/// <param name="f">
		/// the font to use for the labels
		/// </param>
		public void  SetLabelFont(Font f)
		{
			userLabelFont = f;
		}
		
		public void  SetLabelFormat(IlFormat format)
		{
			userFormat = format;
		}
		
		/// <param name="num">
		/// the locale decimal precision with which to draw the labels
		/// if -1 then any number of decimal places are drawn for labels
		/// </param>
		public void  SetLabelPrecision(int num)
		{
			// LinearScale also truncates its step to this many decimals. Example: num 2 gives
			// numberFormat 2 to 5 fraction digits and a DummyFormat user format exactly 2; other
			// user format types are left as they are.
			labelPrecision = num;
			if (numberFormat == null)
				InitNumberFormat();
			if (num != - 1)
			{
				numberFormat.SetMinimumFractionDigits(num);
				numberFormat.SetMaximumFractionDigits(num + 3);
				if (userFormat != null)
				{
					try
					{
						((DummyFormat) userFormat).SetMinimumFractionDigits(num);
						((DummyFormat) userFormat).SetMaximumFractionDigits(num);
					}
					catch (System.Exception )
					{
					}
				}
			}
			else
				numberFormat = DummyFormat.GetInstance(Strings.locale);
		}
		
		/// <param name="onOff">
		/// - turn the labels on or off
		/// </param>
		public void  SetLabelVis(bool onOff)
		{
			labelVis = onOff;
		}
		
		/// <param name="g">
		/// the Gc to use for the graph line
		/// </param>
		public void  SetLineGc(Gc g)
		{
			lineGc = g;
			lineGc.globals = globals;
		}
		
		/// <param name="onOff">
		/// - set the line visibility agreeable with the user's request
		/// </param>
		public void  SetLineVis(bool onOff)
		{
			lineVis = onOff;
		}
		
		/// <param name="yesNo">
		/// - decide whether to do log scaling on the Y Axis
		/// </param>
		public void  SetLogScaling(bool yesNo)
		{
			logScaling = yesNo;
		}
		
		/// <summary>sets the flag to invoke use of a sci log axis
		/// will autoscale.
		/// </summary>
		public void  SetSciLogScaling(bool yesNo)
		{
			// Turning it on also forces log scaling and autoscaling; turning it off leaves both as
			// they are.
			if (yesNo)
			{
				logScaling = true;
				autoScale = true;
			}
			sciLogScaling = yesNo;
		}
		
		public bool GetSciLogScaling()
		{
			return sciLogScaling;
		}
		
		/// <param name="num">
		/// - length of the major tick
		/// </param>
		public void  SetMajTickLength(int num)
		{
			majTickLength = num;
		}
		
		/// <param name="onOff">
		/// - sate whether the majTicks are drawn
		/// </param>
		public void  SetMajTickVis(bool onOff)
		{
			majTickVis = onOff;
		}
		
		/// <param name="num">
		/// - length of the min tickls
		/// </param>
		public void  SetMinTickLength(int num)
		{
			minTickLength = num;
		}

		/// <param name="onOff">
		/// - sate whether the minTicks are drawn
		/// </param>
		public void  SetMinTickVis(bool onOff)
		{
			minTickVis = onOff;
		}
		
		public void  SetNumGrids(int num)
		{
			numGrids = num;
		}
		
		public void  SetNumLabels(int num)
		{
			numLabels = num;
		}

		public void  SetNumMajTicks(int num)
		{
			numMajTicks = num;
		}
		
		public void  SetNumMinTicks(int num)
		{
			numMinTicks = num;
		}

		public void  SetPlotarea(Plotarea p)
		{
			plotarea = p;
			// The plot area's globals are used only if this axis has none yet.
			if (globals == null)
			{
				if (p != null)
					globals = p.globals;
			}
		}
		
		public void  SetSide(int num)
		{
			side = num;
		}
		
		/// <param name="g">
		/// the Gc to use for the tick lines associated with this axis
		/// </param>
		public void  SetTickGc(Gc g)
		{
			tickGc = g;
			tickGc.globals = globals;
		}

		public void SetLabelSkip(int skip)
		{
			// Stored one higher so that 0 means every label. Example: SetLabelSkip(2) stores 3 and
			// labels indexes 0, 3 and 6.
			labelSkip = skip + 1;
		}

		public int GetLabelSkip()
		{
			return labelSkip - 1;
		}

		public void SetAutoStagger(bool autoStagger_0)
		{
			autoStagger = autoStagger_0;
		}

		public bool GetAutoStagger()
		{
			return autoStagger;
		}
		
		public override String ToString()
		{
			return this.GetType().FullName + "[ xAxis? " + isXAxis + " stepSize " + stepSize + " axisStart " + axisStart + " axisEnd " + axisEnd + " numMajTicks " + numMajTicks + " numMinTicks " + numMinTicks + " numLabels " + numLabels + " ]";
		}
		
		protected internal virtual int WhereOnAxis(int whichStep, int whichElement)
		{
			// Needs startPoint and increment set by the calling draw method. Linear example:
			// startPoint.x 100, increment 42.857, step 3 gives 100 + floor(128.57) = 228.
			if (internalSciLogScaling)
			{
				return WhereOnSciLogAxis(whichStep, whichElement);
			}
			else if (logScaling)
			{
				return WhereOnLogAxis(whichStep, whichElement);
			}
			else
			{
				if (side == BOTTOM || side == TOP)
					return startPoint.x + (int)System.Math.Floor((double)(increment * whichStep));
				else
					return startPoint.y + (int)System.Math.Floor((double)(increment * whichStep));
			}
		}

		protected internal int WhereOnLogAxis(int whichStep, int whichElement)
		{
			
			// One Datum is reused for every position to avoid allocating per tick.
			if (logDatum == null)
			{
				logDatum = new Datum(0.0, 0.0, globals);
			}
			
			// Minor ticks step by minTickIncrement and the other elements by labelIncrement. Index
			// 0 of a zero-start axis is pinned to axisStart.
			if (whichElement == Axis.minTicks)
			{
				if (!isZeroStart)
				{
					logDatum.SetY(axisStart + whichStep * minTickIncrement);
					logDatum.SetX(axisStart + whichStep * minTickIncrement);
				}
				else
				{
					if (whichStep == 0)
					{
						logDatum.SetY(axisStart);
						logDatum.SetX(axisStart);
					}
					else
					{
						logDatum.SetY(0 + whichStep * minTickIncrement);
						logDatum.SetX(0 + whichStep * minTickIncrement);
					}
				}
			}
			else
			{
				// IE: (whichElement == axisLabels || whichElement == gridLines ||
				// whichElement == majTicks)
				if (!isZeroStart)
				{
					logDatum.SetY(axisStart + whichStep * labelIncrement);
					logDatum.SetX(axisStart + whichStep * labelIncrement);
				}
				else
				{
					if (whichStep == 0)
					{
						logDatum.SetY(axisStart);
						logDatum.SetX(axisStart);
					}
					else
					{
						logDatum.SetY(0 + whichStep * labelIncrement);
						logDatum.SetX(0 + whichStep * labelIncrement);
					}
				}
			}
			// Created on demand and reset at the end of each Draw, so it always reflects the
			// current range.
			if (transformer == null)
				InitializeTransform();
			// Both coordinates hold the value, but only the one along this axis is read back.
			Point p = transformer.Point(logDatum.x, logDatum.y);
			
			if (side == BOTTOM || side == TOP)
				return p.x;
			else
				return p.y;
		}

		private void InitializeTransform()
		{
			// The axis range maps onto its own dimension, and a dummy 0 to 1 range onto the other.
			if (side == BOTTOM || side == TOP)
			{
				transformer = new Transform(axisStart, 0, axisEnd, 1, plotarea.GetLLPoint(), plotarea.GetURPoint());
			}
			else
			{
				transformer = new Transform(0, axisStart, 1, axisEnd, plotarea.GetLLPoint(), plotarea.GetURPoint());
			}
		}
		
		/// <summary>method to insure we show grids properly in the case of the sci log
		/// axis..as such, it will set the appropriate grid spacing to be used by
		/// the sci log axis. the flag sciLogUseMinorGrids controls beheavior in
		/// this case.
		/// </summary>
		/// <param name="g">the Graphics object in use</param>
		private void SciLogAxisDrawSetup(Graphics g)
		{
			// Saves the pen and grid count so cleanup can restore them.
			sciLogTempGc = gridGc;
			sciLogSaveNumGrids = numGrids;
			if (sciLogUseMinorGrids)
			{
				doingMinorGrids = true;
				if (sciLogMinorGridGc == null)
				{
					sciLogMinorGridGc = new Gc(globals);
					sciLogMinorGridGc.SetLineColor(Color.lightGray);
				}
				
				SetGridGc(sciLogMinorGridGc);
				// One minor grid per minor tick. doingMinorGrids makes WhereOnSciLogAxis use the
				// sub-decade offsets for them.
				numGrids = numMinTicks;
			}
			else
			{
				doingMinorGrids = false;
			}
		}
		
		/// <summary>method to clean up grid display after a sci log axis drawing operation
		/// is completed..applies if either minor or major grids are to be
		/// displayed in that axis update th egrids spacing appropriately by
		/// calling the regular axis drawing code on an already updated Graphics
		/// object.
		/// </summary>
		/// <param name="g">the Graphics object in use</param>
		private void SciLogAxisDrawCleanup(Graphics g)
		{
			// Restores the normal grid pen before the second grid pass.
			SetGridGc(sciLogTempGc);
			// After minor grids, the grid count returns to one per decade and positions stop
			// using the minor offsets.
			if (sciLogUseMinorGrids)
			{
				doingMinorGrids = false;
				SetGridGc(sciLogTempGc);
				numGrids = sciLogSaveNumGrids;
			}
			// Second grid pass, drawn over the minor grids.
			if (gridVis && sciLogUseMajorGrids)
				DrawGrids(g);
			// Cleared so the next Draw starts again from sciLogScaling.
			internalSciLogScaling = false;
		}
		
		/// <summary>readjust the axis start and end (axisStart and axisEnd) respectively so
		/// that they are both powers of 10
		/// </summary>
		protected internal void  CheckSciLogAx()
		{
			// Start is rounded down and end up to whole numbers, and their difference is kept.
			// Example: 1.3 and 3.2 give 1 and 4, a magnitude of 3.
			axisStart = System.Math.Floor(axisStart);
			axisEnd = System.Math.Ceiling(axisEnd);
			axMagnitude = (int) (axisEnd - axisStart);
		}
		
		/// <summary>Returns a label for a specific index in the scientific log axis.
		/// </summary>
		/// <param name="dummy">must be present to adhere to the polymorphisms used
		/// in calling this function</param>
		/// <param name="index">which label index we're talking about</param>
		/// <returns>the String value for the label</returns>
		protected internal String GetSciLogLabel(double dummy, int index)
		{
			// Example: logAxisStart -2, labelMultiplier 2 and index 3 give 10^(-2 + 6) = 10000.
			double intVal = System.Math.Pow(10.0, logAxisStart + ((double) index) * ((double) labelMultiplier));
			return FmtLabel(intVal);
		}

		internal static double Log10(double inVal)
		{
			// Natural log times LOG_10_E gives the base-10 log.
			return System.Math.Log(inVal) * LOG_10_E;
		}

		/// <summary>scales the axis to whole powers of 10 around the data and reduces the
		/// number of labels when there are more than sciLogMaxLabelCount
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		protected internal bool SciLogScale()
		{
			// Reset so a previous reduction does not carry over.
			labelMultiplier = 1;
			double maxVals = GetMaxValsFromData();
			double minVals = GetMinValsFromData();

			// Logarithms need positive data; false makes Scale fall back to linear.
			if (maxVals <= 0 || minVals <= 0)
				return false;

			try
			{
				// The ends are widened to whole decades. Example: 0.03 to 4500 gives log bounds -2
				// and 4, an axis from 0.01 to 10000, 6 labels, grids and major ticks, and 60 minor
				// ticks.
				logAxisStart = System.Math.Floor(Log10(minVals));
				logAxisEnd = System.Math.Ceiling(Log10(maxVals));
				axisStart = System.Math.Pow(10.0, logAxisStart);
				axisEnd = System.Math.Pow(10.0, logAxisEnd);
				axMagnitude = (int) (logAxisEnd - logAxisStart);
				numMinTicks = 10 * axMagnitude;
				numLabels = numMajTicks = numGrids = axMagnitude;

				// Only numLabels shrinks: it is divided by the smallest of 2, 3, 5, 7 or 11 that
				// divides it, and labelMultiplier grows to match. Example: 30 decades give 15
				// labels, one every 2 decades. A prime count such as 23 cannot be reduced and
				// stays.
				if (numLabels > sciLogMaxLabelCount)
				{
					bool reducible = true;
					while (reducible && numLabels > sciLogMaxLabelCount)
					{
						if (numLabels % 2 == 0)
						{
							numLabels /= 2;
							labelMultiplier *= 2;
						}
						else if (numLabels % 3 == 0)
						{
							numLabels /= 3;
							labelMultiplier *= 3;
						}
						else if (numLabels % 5 == 0)
						{
							numLabels /= 5;
							labelMultiplier *= 5;
						}
						else if (numLabels % 7 == 0)
						{
							numLabels /= 7;
							labelMultiplier *= 7;
						}
						else if (numLabels % 11 == 0)
						{
							numLabels /= 11;
							labelMultiplier *= 11;
						}
						else
							reducible = false;
					}
				}
			}
			catch (System.Exception)
			{
				return false;
			}

			return true;
		}
		
		protected internal int WhereOnSciLogAxis(int whichStep, int whichElement)
		{
			int TicSpacing = 0;
			// The local side shadows the field but holds the same value.
			int side = GetSide();
			
			if (whichElement == Axis.minTicks || ((doingMinorGrids == true) && whichElement == Axis.gridLines))
			{
				// Adds the whole groups of ten steps to the table offset for the remainder.
				// Example: step 13, increment 4 gives 10 × 4 + 4 × 6.02 = 64.
				TicSpacing = (int) (((whichStep - (whichStep % 10)) * increment) + (increment * oneTwoSteps[whichStep % 10]));
				// With outline fills, the last minor grid returns -10 instead of a position on the
				// axis.
				if (whichStep == numGrids - 1 && plotarea.gc.outlineFills)
					return - 10;
			}
			else
			{
				// Major elements fall one increment apart, one per label step.
				TicSpacing = (int) (increment * whichStep);
			}
			
			if (side == BOTTOM || side == TOP)
				return startPoint.x + TicSpacing;
			else
				return startPoint.y + TicSpacing;
		}
		
		/// <summary>used as a measure of the maximum number of labels to be drawn dictates
		/// whether we use higher resolution (ie: base 10, base 3, base 5, base7)
		/// log axis divisions
		/// </summary>
		public void  SetSciLogMaxLabelCount(int count)
		{
			// Only the label count is reduced; grids and major ticks stay at one per decade.
			sciLogMaxLabelCount = count;
		}

		public int GetSciLogMaxLabelCount()
		{
			return sciLogMaxLabelCount;
		}

		/// <summary>sci log axis: lets user dictate whether major grids for his/her axis are
		/// to be displayed on the sci log axis.
		/// </summary>
		/// <param name="majGrid">user dictates this</param>
		public void  SetSciLogUseMajorGrids(bool majGrid)
		{
			sciLogUseMajorGrids = majGrid;
		}
		
		public bool GetSciLogUseMajorGrids()
		{
			return sciLogUseMajorGrids;
		}

		/// <summary>sci log axis: lets user dictate whether minor grids for his/her axis are
		/// to be displayed on the sci log axis
		/// </summary>
		/// <param name="minGrid">user dictates this</param>
		public void  SetSciLogUseMinorGrids(bool minGrid)
		{
			sciLogUseMinorGrids = minGrid;
		}
		
		public bool GetSciLogUseMinorGrids()
		{
			return sciLogUseMinorGrids;
		}

		/// <summary>sci log axis: lets user dictate which grid gc to use for minor grids of
		/// a sci log axis
		/// </summary>
		/// <param name="gc">user dictates which gc to use</param>
		public void  SetSciLogMinorGridGc(Gc gc)
		{
			// The given Gc is changed in place to carry this axis's globals.
			gc.globals = globals;
			sciLogMinorGridGc = gc;
		}

		public Gc GetSciLogMinorGridGc()
		{
			return sciLogMinorGridGc;
		}
		
		protected internal String MakeShortLabel(String s, FontMetrics fm, int availableWidth)
		{
			// The last character is always dropped, then characters are removed until the text
			// plus the ellipsis fits. Example: "123456.78" in 40 pixels keeps removing characters
			// from the end. If no text fits, Substring throws and an empty label is returned.
			int ellipsesLength = fm.StringWidth(ellipses);
			String newLabel = s.Substring(0, (s.Length - 1) - (0));
			while (fm.StringWidth(newLabel) + ellipsesLength > availableWidth)
			{
				try
				{
					newLabel = newLabel.Substring(0, newLabel.Length - 1 - 0); // remove a char
				}
				catch (System.ArgumentOutOfRangeException)
				{
					return "";
				}
			}
			
			return newLabel + ellipses;
		}
	}
}
