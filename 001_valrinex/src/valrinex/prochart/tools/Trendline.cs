/*
 * Draws and edits a two-point line on one window of a FinanceChart, stored as two Datum anchors
 * whose X is a millisecond count from DateTime's minimum value and whose Y is a chart value. Draw
 * maps the anchors to bar indexes, can extend the line to the window edges, and caches the
 * resulting screen endpoints that hit testing, highlighting and the alert icon reuse. A new line
 * is created by two mouse presses that feed AddToChart. A line is moved by StartMove, Move and
 * FinishMove, while Paint draws the preview from shared delta fields. The line also writes itself
 * as save text and holds alert conditions as a Measurable.
 */
using System;
using System.Text;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using net.awt;
using net.awt.events;
using net.awt.geom;
using net.awt.image;
using valrinex.prochart.chart;

namespace valrinex.prochart.tools
{
	/**
	 * This class draws a trendline from one point to another.  It can draw
	 * a trendline that extends the full length of the chart or simply between
	 * the two points.
	 * <p>
	 * The class represents a x value to y value trend line by keeping track of
	 * two {@link Datum} anchor points as chart x, y values.  To convert these
	 * coordinates to the display chart, one of the transform methods from 
	 * {@link FinanceChart} will be used depending on what parameters the drawing
	 * method has been given.
	 * <p>
	 * Templates will contain instances of this object be cloned into the chart,
	 * setting the {@link #anchorOne} and {@link #anchorTwo} points to be drawn
	 * based on the mouse position of the user.  Prepared trendlines to
	 * be drawn beyond what is shown can also be placed in the chart.
	 * 
	 * @see CommandProcessor
	 * @see Datum
	 * @see Pickable
	 * @see Saveable
	 */
	public class Trendline : Pickable, Saveable, Paintable, Configurable, Moveable, valrinex.prochart.alerts.Measurable, MouseActionProcessor
	{
		/// <summary>
		/// LABEL style to show a number at the end of the trendline when drawn 
		/// near an axis.
		/// </summary>
		public const int LABEL = 1;
		/// <summary>
		/// LINE style draws the line with standard visual thickness.
		/// </summary>
		public const int LINE = 2;
		/// <summary>
		/// LEFT style extends the trendline to the left of the chart display.
		/// </summary>
		public const int LEFT = 4;
		/// <summary>
		/// RIGHT style extends the trendline to the right of the chart display.
		/// </summary>
		public const int RIGHT = 8;
		/// <summary>
		/// DOT style draws a dotted line.
		/// </summary>
		public const int DOT = 3;
		/// <summary>
		/// DASH style draws a dashed line.
		/// </summary>
		public const int DASH = 4;

		/// <summary>
		/// Values for the type field; FIBO together with isFiboRetracement changes how Draw clips,
		/// places and words its label.
		/// </summary>
		public const int TRENDLINE = 0;

		public const int FIBO = 1;
		public const int RESISTANCE = 2;
		public const int TARGET = 3;

		/// <summary>
		/// These static defaults are read only when an instance is created, so changing them
		/// affects only lines made afterwards.
		/// </summary>
		public static int defaultLineStyle = LINE;
		public static int defaultLineWidth = 1;
		public string descriptionString = "Trendline";
		public net.awt.Color color = net.awt.Color.black;
		public int lineStyle = defaultLineStyle;
		public int lineWidth = defaultLineWidth;
		public bool extendRight = true;
		public bool extendLeft = false;
		public bool useLabel = true;
		public int type = TRENDLINE;
		public int groupID = 0;
		/// <summary>
		/// Chart window id the line belongs to; it selects the transform, clipping area and value
		/// axis, and ProcessMousePress resets it from the window under the first click.
		/// </summary>
		public int window = 0;
		/// <summary>
		/// Formats label values; the constructor and SetChartPanel set its fraction digits from the
		/// data handler's decimals.
		/// </summary>
		public DummyFormat format = null;
		/// <summary>
		/// Text appended after the value in a fibo retracement label.
		/// </summary>
		internal string fiboString = "";
		internal bool isFiboRetracement = false;
		internal FinanceChart chart;
		internal ChartPanel panel;
		internal DataHandler dataHandler;
		/// <summary>
		/// Shared by all instances and loaded on the first draw that shows an alert icon.
		/// </summary>
		internal static Image alertImage = null;
		/// <summary>
		/// Screen rows of the left and right drawn ends from the last Draw that got past the
		/// zero-span check, paired with leftSide and rightSide; VDistanceFromMouse and Highlight
		/// read only these cached values.
		/// </summary>
		internal int[] displayList = null;
		internal int rightSide = -1;
		internal int leftSide = -1;
		internal double[] lineVals = null;
		/// <summary>
		/// Anchor X values are millisecond counts that Draw turns into DateTime ticks; Y values are
		/// in the window's value units.
		/// </summary>
		public Datum anchorOne, anchorTwo;
		/// <summary>
		/// Screen positions of the unextended anchors from the last Draw; Move may shift them at
		/// the bar limits and FinishMove translates them in place before converting back to datums.
		/// </summary>
		internal Point anchorPointOne = null;
		internal Point anchorPointTwo = null;
		internal CommandProcessor commandProcessor = null;
		/// <summary>
		/// On and off lengths, in pixels, passed to BasicStroke as dash patterns for the DOT and
		/// DASH styles.
		/// </summary>
		internal static float[] dotArray = new float[] {2, 2};
		internal static float[] dashArray = new float[] {5, 5};
		internal System.Collections.ArrayList alertConditions = new System.Collections.ArrayList();
		public valrinex.prochart.alerts.ConditionSet conditionSetOwner = null;
		/// <summary>
		/// When true, GetSaveString writes anchor times as raw millisecond counts instead of
		/// formatted text.
		/// </summary>
		public static bool useGMTSaveStrings = false;
		/// <summary>
		/// Static and shared by all instances; GetDescription changes numberFormat's minimum
		/// fraction digits on every call.
		/// </summary>
		internal static SimpleDateFormat dateFormat = SimpleDateFormat.GetDateTimeInstance();
		internal static DummyFormat numberFormat = DummyFormat.GetInstance(Strings.locale);
		/// <summary>
		/// Localized start and end prefixes, loaded on the first GetDescription call.
		/// </summary>
		internal string startString = null, endString = null;
		internal bool isMoving = false;
		/// <summary>
		/// Pixel offsets of the drag in progress; Paint and FinishMove add them to the anchor
		/// points, and FinishMove resets them to zero.
		/// </summary>
		internal int moveDeltaX = 0, moveDeltaY = 0;
		/// <summary>
		/// Drawn end points in bar-index space after any extension; ValueAtIndex derives the line
		/// equation from them.
		/// </summary>
		private Datum startDraw, endDraw;
		internal Point mouseMovePoint;
		/// <summary>
		/// First click while the line is being created; null means creation has not started.
		/// </summary>
		internal Point firstMousePress;
		/// <summary>
		/// 18-pixel squares around each end, rebuilt by Paint while moving; StartMove tests them to
		/// choose which anchor to drag.
		/// </summary>
		internal net.awt.Rectangle editAnchorOneBox = null;
		internal net.awt.Rectangle editAnchorTwoBox = null;
		internal bool editingAnchorOne = false;
		internal bool editingAnchorTwo = false;

		/// <summary>
		/// Creates a trendline with only its description set to 
		/// Strings.defaultDescription.  This ctor is used to prepare templates.
		/// </summary>
		/// <seealso cref="Strings" />
		public Trendline()
		{
			// Templates get a localized default description; all other fields keep their declared
			// defaults.
			descriptionString = Strings.GetString("Trendline.defaultDescription");
		}

		/// <summary>
		/// Constructor used to create a trendline between two datum points.  Uses
		/// an existing chart line color and style.
		/// </summary>
		/// <param name="anchorOne">
		/// 	An anchor datum point for the trendline.
		/// </param>
		/// <param name="anchorTwo">
		/// 	An anchor datum point for the trendline.
		/// </param>
		/// <param name="style">
		/// 	The trendline line style integer as defined by {@link #LINE},
		/// 	{@link #DOT} or {@link #DASH}.
		/// </param>
		/// <param name="color">
		/// 	The trendline line color.
		/// </param>
		/// <param name="panel">
		/// 	The panel holding the chart on which this trendline is drawn.
		/// </param>
		/// <param name="window">
		/// 	The window in which this trendline is to be drawn.
		/// </param>

		public Trendline(Datum anchorOne, Datum anchorTwo, int style, Color color, ChartPanel panel, int window)
			: this()
		{

			this.chart = panel.innerChart;
			this.panel = panel;
			this.dataHandler = panel.dataHandler;
			commandProcessor = panel.commandProcessor;
			this.window = window;
			// The anchors are swapped so that anchorOne always has the earlier time; FinishMove
			// and AddToChart keep the same order.
			if (anchorOne.GetX() > anchorTwo.GetX())
			{
				Datum temp = anchorOne;
				anchorOne = anchorTwo;
				anchorTwo = temp;
			}
			this.anchorOne = anchorOne;
			this.anchorTwo = anchorTwo;
			this.color = color;
			SetStyles(style);
			format = DummyFormat.GetInstance(Strings.locale);
			format.SetMaximumFractionDigits(dataHandler.decimals);
			format.SetMinimumFractionDigits(dataHandler.decimals);
			// Window 1 formats with the data handler's decimals; any other window uses its y-axis
			// label format, with the maximum fraction digits capped at the data decimals, so an
			// axis with 4 digits and data with 2 ends at 2.
			if (window == 1)
			{
				format.SetMaximumFractionDigits(dataHandler.decimals);
				format.SetMinimumFractionDigits(dataHandler.decimals);
			}
			else
			{
				format = (DummyFormat)this.chart.GetWindow(window).yAxis.GetLabelFormat();
				format.SetMaximumFractionDigits(System.Math.Min(format.GetMaximumFractionDigits(), dataHandler.decimals));
			}
		}

		/// <summary>
		/// Returns a new ToolConfiguration with the current configurable
		/// options of this trendline.
		/// </summary>
		/// <seealso cref="Configurable.getConfiguration" />
		/// <seealso cref="ToolConfiguration" />
		public virtual ToolConfiguration GetConfiguration()
		{
			ToolConfiguration tc = new ToolConfiguration();
			tc.commandProcessor = dataHandler.panel.commandProcessor;
			// A line owned by a condition set exposes only color and line style; its description,
			// anchors, width, extension and label flags are not offered.
			if (conditionSetOwner == null)
			{
				tc.AddItem(Strings.GetString("Trendline.description"), descriptionString);
				tc.AddItem(Strings.GetString("Trendline.anchorOne"), anchorOne);
				tc.AddItem(Strings.GetString("Trendline.anchorTwo"), anchorTwo);
			}
			tc.AddItem(Strings.GetString("Trendline.color"), color);
			tc.AddItem(Strings.GetString("Trendline.lineStyle"), lineStyle);
			if (conditionSetOwner == null)
			{
				tc.AddItem(Strings.GetString("Trendline.lineWidth"), new LineWidth(lineWidth));
				tc.AddItem(Strings.GetString("Trendline.extendRight"), extendRight);
				tc.AddItem(Strings.GetString("Trendline.extendLeft"), extendLeft);
				tc.AddItem(Strings.GetString("Trendline.showLabel"), useLabel);
			}
			return tc;
		}

		/// <summary>
		/// Indicates if this prochart.Pickable should be part of the chart in
		/// which it is, assembled in the middle of the horizontal chart in a
		/// vertical line, or all the way over on the left hand edge of the chart.
		/// Trendlines are drawing tools as opposed to being vertical lines or
		/// studies densely packed in the left edge of the price window of the
		/// chart.
		/// </summary>
		/// <returns>
		/// True if this Pickable is part of the chart it is.
		/// </returns>
		/// <seealso cref="valrinex.prochart.tools.Pickable.IsDrawTool()" />
		public virtual bool IsDrawTool()
		{
			return true;
		}

		/// <summary>
		/// Updates this trendline object to have the configurable values
		/// of the other supplied.  This method is used to connect the values of
		/// a configurable object to elements of a user interface when that
		/// UI is open in the HTML applet.
		/// </summary>
		/// <param name="tc">
		/// 	A ToolConfiguration object with the proper values to update
		/// 	this object with.
		/// </param>
		/// <seealso cref="valrinex.prochart.tools.Configurable.UpdateConfiguration(tools.ToolConfiguration)" />
		public virtual void UpdateConfiguration(ToolConfiguration tc)
		{
			// Reads back the keys GetConfiguration wrote, under the same conditionSetOwner test,
			// so the two methods must change together; each cast assumes the type GetConfiguration
			// stored under that key.
			if (conditionSetOwner == null)
			{
				descriptionString = (string) tc.GetValue(Strings.GetString("Trendline.description"));
				anchorOne = (Datum) tc.GetValue(Strings.GetString("Trendline.anchorOne"));
				anchorTwo = (Datum) tc.GetValue(Strings.GetString("Trendline.anchorTwo"));
			}
			color = (Color) tc.GetValue(Strings.GetString("Trendline.color"));
			lineStyle = (int) tc.GetValue(Strings.GetString("Trendline.lineStyle"));
			if (conditionSetOwner == null)
			{
				LineWidth theWidth = (LineWidth) tc.GetValue(Strings.GetString("Trendline.lineWidth"));
				lineWidth = theWidth.IntValue();
				object temp = tc.GetValue(Strings.GetString("Trendline.extendRight"));
				extendRight = (bool) temp;
				temp = tc.GetValue(Strings.GetString("Trendline.extendLeft"));
				extendLeft = (bool) temp;
				temp = tc.GetValue(Strings.GetString("Trendline.showLabel"));
				useLabel = (bool) temp;
			}
		}

		/// <summary>
		/// This method performs no function.  It is for Drawable compliance.
		/// </summary>
		/// <param name="style">
		/// 	Not used.
		/// </param>
		/// <seealso cref="valrinex.prochart.tools.Drawable.setStyles(int)" />
		public void SetStyles(int style)
		{
		}

		/// <summary>
		/// Sets the window this object is to be drawn in.
		/// </summary>
		/// <param name="id">
		/// 	The window this object is to be drawn in.
		/// </param>
		public virtual void SetWindow(int id)
		{
			window = id;
		}

		/// <summary>
		/// Draws the trendline as currently configured in this object instance
		/// onto the prochart.chart.FinanceChart.  If the anchor Datums for the
		/// positioning of the line are both offscreen, the line will not be drawn.
		/// If the {@link #leftExtend} or {@link #rightExtend} member variables
		/// are true, the trendline line is drawn to the corresponding edge of the
		/// screen in the window with id defined in {@link #window}.
		/// </summary>
		/// <param name="g">
		/// 	The Graphics context to draw the line into.
		/// </param>
		public virtual void Draw(Graphics g)
		{
			// A line owned by a condition set is hidden entirely while the chart hides conditions.
			if (conditionSetOwner != null && !chart.conditionsVis) return;
			// Multiplying the millisecond count by 10000 gives DateTime ticks, so the chart can
			// find the bar index that holds each anchor time.
			DateTime? ds1 = new DateTime(1, 1, 1).AddTicks((long)this.anchorOne.GetX() * 10000L);
			int ix1 = this.chart.GetIndexForTime(ds1);
            DateTime? ds2 = new DateTime(1, 1, 1).AddTicks((long)this.anchorTwo.GetX() * 10000L);
			int ix2 = this.chart.GetIndexForTime(ds2);
			// Both anchors must fall on a known bar, otherwise nothing is drawn and startDraw and
			// endDraw keep their previous values.
			if (ix1 == FinanceChart.BAD_TIME_INDEX || ix2 == FinanceChart.BAD_TIME_INDEX)
			{
				return;
			}
			// When both anchors fall on the same bar, a horizontal line has its start moved back
			// one bar so that dx is 1 and the slope is 0; a vertical line is not drawn.
			if (ix1 == ix2)
			{
				if (this.anchorOne.GetY() == this.anchorTwo.GetY())
				{
					// on same bar and we're drawing a horizontal line
					ix1--;
				}
				else
				{
					return;
				}
			}
			Datum secondPoint = null;
            // From here on startDraw and endDraw are in bar-index space; ValueAtIndex relies on
            // them even when Draw is called with a null Graphics and returns just below.
            endDraw = new Datum(ix2, anchorTwo.GetY(), null);
            startDraw = new Datum(ix1, anchorOne.GetY(), null);

			

			// A null Graphics is how ValueAtIndex asks only for the unextended startDraw and
			// endDraw.
			if (g == null) return;
			Graphics tempG = g;
			g = GetClippedWindow(g);
			GeometryTransform transform = GetTransform();
			// The transform measures y upward from the global max Y, so subtracting from GetMaxY
			// gives the screen row; every transformed point below gets the same flip.
			anchorPointOne = transform.Point(startDraw.GetX(), startDraw.GetY());
			anchorPointTwo = transform.Point(endDraw.GetX(), endDraw.GetY());
			anchorPointOne.y = chart.GetGlobals().GetMaxY() - anchorPointOne.y;
			anchorPointTwo.y = chart.GetGlobals().GetMaxY() - anchorPointTwo.y;
            
			// The line equation is needed for either extension and for the label value, so it is
			// computed whenever any of the three is on.
			if (this.extendLeft || this.extendRight || this.useLabel)
			{
				// The slope and intercept are in bar-index units: b is the value at index 0 and
				// countAtEnd is the value at the end of the time axis. For example, ix1 10 at 100
				// and ix2 20 at 110 give m 1 and b 90, and a time axis ending at 50 gives
				// countAtEnd 140.
				double dx = ix2 - ix1;
				double dy = anchorTwo.GetY() - anchorOne.GetY();
				double m = dy/dx;
				double b = anchorTwo.GetY() - m*ix2;
				double countAtEnd = m*this.chart.timeAxis.GetAxisEnd() + b;
				Axis axis = this.chart.GetAxisFromWindow(this.window);
				// If the line passes the top of the value axis before the right edge, the far
				// point becomes where it crosses the top. With the example and a top of 130, x is
				// (130 - 90) / 1 = 40. The label still shows countAtEnd, 140. The method returns
				// without drawing when b is also above the top.
				if (countAtEnd > axis.GetAxisEnd())
				{
					// need to draw start point computed from anchorTwo to the
					// right edge of the chart.					
					if (b > axis.GetAxisEnd()) { g.Dispose(); return; } //still off chart...	
					double maxY = axis.GetAxisEnd();
					double x = (maxY - b)/m;
					secondPoint = new Datum(x, maxY, null);
					secondPoint.SetLabel(format.Format(countAtEnd));
				}
				else if (countAtEnd < axis.GetAxisStart())
				{
					// need to draw start point computed from anchorTwo to the
					// left edge of the chart.
					if (b < axis.GetAxisStart()) { g.Dispose(); return; } // off chart
					double minY = axis.GetAxisStart();
					double x = (minY - b)/m;
					secondPoint = new Datum(x, minY, null);
					secondPoint.SetLabel(format.Format(countAtEnd));
				}
				else
				{
					// When the line stays inside the value range, the far point lies exactly at
					// the end of the time axis.
					secondPoint = new Datum(this.chart.timeAxis.GetAxisEnd(), countAtEnd, null);
					secondPoint.SetLabel(format.Format(countAtEnd));
				}
				if (extendRight)
				{
					// change the trendline's ending to flow off the right
					// hand edge of the screen if it doesn't end on the
					// right hand side.
					endDraw = secondPoint;
				}
				// Extending left starts the line where it enters the window: at index 0 with value
				// b when b is in range, otherwise where it crosses the top or bottom of the axis.
				if (extendLeft)
				{
					if (b > axis.GetAxisEnd())
					{
						// need to extend from left hand side off the
						// screen to where it intersects the left hand
						// edge of the window
						double maxY = axis.GetAxisEnd();
						double x = (maxY - b)/m;
						startDraw = new Datum(x, maxY, null);
					}
					else if (b < axis.GetAxisStart())
					{
						// need to extend the starting point off of the
						// chart's axis to its left hand side
						double minY = axis.GetAxisStart();
						double x = (minY - b)/m;
						startDraw = new Datum(x, minY, null);
					}
					else
					{
						startDraw = new Datum(0, b, null);
					}
				}
			}
			g.SetColor(color);
			Point lp1 = transform.Point(startDraw.GetX(), startDraw.GetY());
			lp1.y = chart.GetGlobals().GetMaxY() - lp1.y;
			Point lp2 = transform.Point(endDraw.GetX(), endDraw.GetY());
			lp2.y = chart.GetGlobals().GetMaxY() - lp2.y;
			// The screen x of the drawn ends is cached for VDistanceFromMouse and Highlight.
			rightSide = lp2.x;
			leftSide = lp1.x;
			switch (lineStyle)
			{
				case LINE:
					// Solid lines use lineWidth minus half a pixel. Dotted and dashed lines use
					// the full width and restore the previous stroke afterwards.
					Stroke s = new BasicStroke(lineWidth - 0.5f, BasicStroke.CAP_BUTT, BasicStroke.JOIN_MITER, 10.0f, null, 0.0f);
					((Graphics2D) g).SetStroke(s);
					g.DrawLine(lp1.x, lp1.y, lp2.x, lp2.y);
					break;
				case DOT:
					DrawDottedLine(g, lineWidth, lp1.x, lp1.y, lp2.x, lp2.y);
					break;
				case DASH:
					DrawDashedLine(g, lineWidth, lp1.x, lp1.y, lp2.x, lp2.y);
					break;
			}
			// A span of zero bars ends the draw here, before displayList is set and before any
			// label or alert icon is drawn.
			int barSpan = (int) System.Math.Abs(endDraw.GetX() - startDraw.GetX());
			if (barSpan == 0) { g.Dispose(); return; }
			displayList = new int[] {lp1.y, lp2.y};
			// The clipped context is released here except for a fibo retracement, which keeps
			// drawing its label and icon through it.
			if (type != FIBO || !isFiboRetracement) g.Dispose();

			// draw the label last so it overwrites the pixels
			if (useLabel)
			{
				// Other lines draw the label on the original context, so the tag may extend past
				// the window's clipping area.
				if (type != FIBO || !isFiboRetracement) g = tempG;
				g.SetColor(color);
				g.SetFont(chart.styleConstants.GetSmallTextFont());
				FontMetrics fm = g.GetFontMetrics();
				// secondPoint is always set when useLabel is on; its label carries the value
				// computed at the end of the time axis.
				string temp = secondPoint.GetLabel() ?? format.Format(secondPoint.GetY());
				// The tag is pulled back to the chart's right edge so it stays visible when the
				// line is extended past the plotted area.
				if (lp2.x > chart.GetRightEdge())
				{
					lp2.x = chart.GetRightEdge();
				}
				// A fibo retracement label sits above the start of the line, has fiboString
				// appended, and gets no background box.
				if (type == FIBO && isFiboRetracement)
				{
					lp2.x = lp1.x;
					lp2.y = lp2.y - (fm.GetMaxAscent() + 3);
					temp = temp + "  " + fiboString;
				}
				else
				{
					// The background is filled before the outline and the text, so the tag covers
					// the line pixels under it.
					g.SetColor(chart.styleConstants.textBackgroundColor);
					g.FillRect(lp2.x + 2, lp2.y - 3, fm.StringWidth(temp) + 3, fm.GetMaxAscent() + 3);
					g.SetColor(color);
					g.DrawRect(lp2.x + 2, lp2.y - 3, fm.StringWidth(temp) + 3, fm.GetMaxAscent() + 3);
				}
				g.DrawString(temp, lp2.x + 3, lp2.y + fm.GetMaxAscent() - 2);
			}

			if (alertConditions.Count > 0 && this.chart.alertsVis)
			{
				// The icon is placed on the line one bar in from the first visible bar, or at the
				// start of the drawn line when the line begins further right.
				int startIndex = 0;
				if (this.chart.timeAxis.clippedStartIndex != null) startIndex = (int)this.chart.timeAxis.clippedStartIndex;
				startIndex++; // start one bar in from left.
				double Y = this.ValueAtIndex(startIndex);
				Point lp = transform.Point(startIndex, Y);
				lp.y = this.chart.GetGlobals().maxY - lp.y;
				if (lp.x < lp1.x) lp = lp1;

				// The image is loaded once and the code waits until it has fully loaded, so that
				// its width and height are known for centering; any exception from waiting is
				// ignored.
				if (alertImage == null)
				{
					alertImage = PChart.GetImage(typeof(valrinex.prochart.alerts.Condition), "alert.gif");
					MediaTracker mt = new MediaTracker(panel);
					mt.AddImage(alertImage, 0);
					try
                    {
                        mt.WaitForAll();
					}
					catch (Exception)
					{
					}
				}
				// The icon is centered on the computed point.
				if (type != FIBO || !isFiboRetracement) g = tempG;
				g.DrawImage(alertImage, lp.x - alertImage.GetWidth(panel)/2, lp.y - alertImage.GetHeight(panel)/2, panel);
			}
			if (type == FIBO && isFiboRetracement) g.Dispose();
		}

		/// <returns>
		/// The {@link GeometryTransform} for the window to which this
		/// object is to be drawn.
		/// </returns>
		/// <seealso cref="FinanceChart.GetWindow(int)" />
		internal GeometryTransform GetTransform()
		{
			return this.chart.GetWindow(window).GetGeometryTransform();
		}

		/// <param name="g">
		/// 	A Graphics context from which to retrieve a clipping rectangle.
		/// </param>
		/// <returns>
		/// A clipped window Graphics object than will keep drawing off of
		/// the edge of the price chart from spilling into the volume chart,
		/// etc.
		/// </returns>
		/// <seealso cref="FinanceChart.GetClippedWindow(net.awt.Graphics,int)" />
		internal Graphics GetClippedWindow(Graphics g)
		{
			return this.chart.GetClippedWindow(g, window);
		}

		/// <summary>
		/// Draws a dotted line.
		/// </summary>
		/// <param name="g">
		/// 	The Graphics context to draw into.
		/// </param>
		/// <param name="lineWidth">
		/// 	The width of the dotted line.
		/// </param>
		/// <param name="startX">
		/// 	Parameters to draw the line from (startX, startY) to
		/// 	(endX, endY).
		/// </param>
		/// <param name="startY"></param>
		/// <param name="endX"></param>
		/// <param name="endY"></param>
		static internal void DrawDottedLine(Graphics g, int lineWidth, int startX, int startY, int endX, int endY)
		{
			Stroke temp = new BasicStroke(lineWidth, BasicStroke.CAP_BUTT, BasicStroke.JOIN_MITER, 10.0f, dotArray, 0.0f);
			Graphics2D g2 = (Graphics2D) g;
			// The caller's stroke is saved and restored, so later drawing on the same context is
			// unaffected.
			Stroke ogStroke = g2.GetStroke();
			g2.SetStroke(temp);
			g2.Draw(new Line2D.Float(startX, startY, endX, endY));
			g2.SetStroke(ogStroke);
		}

		/// <summary>
		/// Draws a dashed line.
		/// </summary>
		/// <param name="g">
		/// 	The Graphics context to draw into.
		/// </param>
		/// <param name="lineWidth">
		/// 	The width of the dashed line.
		/// </param>
		/// <param name="startX">
		/// 	Parameters to draw the line from (startX, startY) to
		/// 	(endX, endY).
		/// </param>
		/// <param name="startY"></param>
		/// <param name="endX"></param>
		/// <param name="endY"></param>
		static internal void DrawDashedLine(Graphics g, int lineWidth, int startX, int startY, int endX, int endY)
		{
			// This works like DrawDottedLine but uses the 5-on, 5-off dashArray pattern.
			Stroke temp = new BasicStroke(lineWidth, BasicStroke.CAP_BUTT, BasicStroke.JOIN_MITER, 10.0f, dashArray, 0.0f);
			Graphics2D g2 = (Graphics2D) g;
			Stroke ogStroke = g2.GetStroke();
			g2.SetStroke(temp);
			g2.Draw(new Line2D.Float(startX, startY, endX, endY));
			g2.SetStroke(ogStroke);
		}

		/// <summary>
		/// Determines the vertical distance from the mouse to the current
		/// trendline instance.
		/// </summary>
		/// <param name="mouseX">
		/// 	The x location of the mouse in the FinanceChart.
		/// </param>
		/// <param name="mouseY">
		/// 	The y location of the mouse in the FinanceChart.
		/// </param>
		/// <returns> 
		/// The vertical distance from the mouse to the trendline.
		/// </returns>
		/// <seealso cref="Pickable.VDistanceFromMouse" />
		public virtual int VDistanceFromMouse(int mouseX, int mouseY)
		{
			try
			{
				// Only the screen values cached by the last Draw are used. Mouse positions outside
				// the drawn x span get int.MaxValue, so they never count as near.
				if (mouseX < leftSide || mouseX > rightSide) return int.MaxValue;
				int xDist = this.rightSide - this.leftSide;
				int yDist = displayList[displayList.Length - 1] - displayList[0];
				// The line's row is interpolated at mouseX. With ends at (100, 50) and (200, 150)
				// the slope is 1, so mouseX 150 gives row 100 and a mouse at row 104 is 4 pixels
				// away.
				double slope = yDist/(double) xDist;
				int startX = mouseX - leftSide;
				int startY = (int) (this.displayList[0] + slope*startX);
				return System.Math.Abs(mouseY - startY);
			}
			catch (Exception)
			{
				// Any exception, such as displayList still being null before the first draw, gives
				// -1.
				return -1;
			}
		}

		/// <summary>
		/// Returns a string in the format defined in save file format:
		/// <p>
		/// TRD;window;anchorTime1;anchorValue1;anchorTime2;anchorValue2;
		/// lineColor;lineStyle;extendRight;extendLeft;useLabel;descriptionString;lineWidth
		/// </summary>
		/// <returns>
		/// A String in save file format.
		/// </returns>
		/// <seealso cref="prochart.Saveable.GetSaveString" />
		public virtual string GetSaveString()
		{
			// Fields are joined by semicolons in a fixed order that the loading side must read in
			// the same order.
			StringBuilder saveString = new StringBuilder("TRD;");
			saveString.Append(this.window + ";");
            // The pattern writes the year, then month and day, then hours and minutes, with no
            // seconds; with useGMTSaveStrings the raw millisecond count replaces it.
            SimpleDateFormat format = new SimpleDateFormat("yyyy MMdd HH:mm");
            string timeStamp = format.Format(new DateTime(1, 1, 1).AddTicks((long)this.anchorOne.GetX() * 10000L));
			if (useGMTSaveStrings)
			{
				timeStamp = ((long) this.anchorOne.GetX()).ToString();
			}
			saveString.Append(timeStamp + ";" + CommandProcessor.saveFormatter.Format(anchorOne.GetY()) + ";");
            timeStamp = format.Format(new DateTime(1, 1, 1).AddTicks((long)this.anchorTwo.GetX() * 10000L));
			if (useGMTSaveStrings)
			{
				timeStamp = ((long) this.anchorTwo.GetX()).ToString();
			}
			saveString.Append(timeStamp + ";" + CommandProcessor.saveFormatter.Format(anchorTwo.GetY()) + ";");
			saveString.Append(commandProcessor.GetColorSaveString(color));
			saveString.Append(";");
			saveString.Append(lineStyle + ";");
			// The three flags are written as 1 or 0.
			saveString.Append((extendRight) ? 1 : 0);
			saveString.Append(";");
			saveString.Append((extendLeft) ? 1 : 0);
			saveString.Append(";");
			saveString.Append((useLabel) ? 1 : 0);
			saveString.Append(";");
			saveString.Append(descriptionString);
			saveString.Append(";" + lineWidth);
			return saveString.ToString();
		}

		/// <summary>
		/// Returns a string indicating the description of the trendline.
		/// </summary>
		/// <returns>
		/// A string form of the trendline's description.
		/// </returns>
		/// <seealso cref="valrinex.prochart.tools.Pickable.GetDescription" />
		public virtual string GetDescription()
		{
			if (startString == null)
			{
				startString = Strings.GetString("Trendline.start");
				endString = Strings.GetString("Trendline.end");
			}
			// The static numberFormat follows the price window's label precision, so all instances
			// see the latest setting.
			numberFormat.SetMinimumFractionDigits(this.chart.priceWindow.yAxis.GetLabelPrecision());
			// The result is pipe-separated: the description, then start and end parts, then one
			// part per alert condition that has an alert.
			StringBuilder sb = new StringBuilder(descriptionString);
            DateTime? date1 = new DateTime(1, 1, 1).AddTicks((long)this.anchorOne.GetX() * 10000L);
            DateTime? date2 = new DateTime(1, 1, 1).AddTicks((long)this.anchorTwo.GetX() * 10000L);

			// A slope of exactly zero marks a horizontal line, whose parts show only dates because
			// both values are equal.
			double slope = (this.anchorTwo.GetY() - anchorOne.GetY())/(anchorTwo.GetX() - anchorOne.GetX());
			// A line owned by a condition set shows no anchor parts, only its description and
			// alert parts.
			if (this.conditionSetOwner == null) // only if not in conditionset!
			{
				if (slope == 0.0)
				{
					// means we're drawing a horizontal line and these points
					// shouldn't show values, only their dates.
					sb.Append("|" + startString + dateFormat.Format(date1));
					sb.Append("|" + endString + dateFormat.Format(date2));
				}
				else
				{
					sb.Append("|" + startString + dateFormat.Format(date1) + ", " + numberFormat.Format(anchorOne.GetY()));
					sb.Append("|" + endString + dateFormat.Format(date2) + ", " + numberFormat.Format(anchorTwo.GetY()));
				}
			}
			if (alertConditions.Count > 0)
			{
				for (int i = 0; i < alertConditions.Count; i++)
				{
					valrinex.prochart.alerts.Condition c = (valrinex.prochart.alerts.Condition) alertConditions[i];
					if (c.GetAlert() != null)
					{
						// Alert IDs are shown one-based by adding 1.
						sb.Append("|" + Strings.GetString("Trendline.alertDescription") + (c.GetAlert().GetID() + 1) + " " + StringForMeasurable(c.measurable1) + " " + c.GetRelationshipString() + " " + StringForMeasurable(c.measurable2));
					}
				}
			}
			return sb.ToString();
		}

		/// <summary>
		/// Turns one side of a condition into display text. A price becomes the localized price
		/// word and an indicator becomes its study and indicator names joined by a comma. A
		/// horizontal trendline shows its value, any other trendline shows as the selected line,
		/// and anything else uses ToString.
		/// </summary>
		private string StringForMeasurable(object value)
		{
			if (value is valrinex.prochart.alerts.MeasurablePrice)
				return Strings.GetString("AlertStatusDialog.price");
			else if (value is valrinex.prochart.studies.Indicator)
			{
				return ((valrinex.prochart.studies.Indicator) value).GetParentStudy().GetName() + "," + ((valrinex.prochart.studies.Indicator) value).GetName();
			}
			else if (value is Trendline)
			{
				Trendline trendline = (Trendline) value;

				if (trendline.anchorOne.GetY() == trendline.anchorTwo.GetY())
				{
					return Strings.GetString("AlertStatusDialog.value") + numberFormat.Format(trendline.anchorTwo.GetY());
				}
				else
				{
					return Strings.GetString("AlertStatusDialog.selectedLine");
				}
			}
			else
				return value.ToString();
		}

		/// <summary>
		/// Indicates if this prochart.Pickable contains the Point p within
		/// it.  This is used to indicate that the point has been clicked on and
		/// subsequent actions are being taken on the Pickable.  The Pickable is
		/// created in the parent's portion of the InteractiveChart and returned
		/// to the user, and the InteractiveChart handles the processing of future
		/// MouseEvents.
		/// </summary>
		/// <param name="p">
		/// 	A point to check for inclusion in this region.
		/// </param>
		/// <returns>
		/// True if the supplied point is included in this Pickable's region.
		/// </returns>
		/// <seealso cref="Pickable.Contains" />
		public virtual bool Contains(Point p)
		{
			// A point within 10 pixels vertically of the last drawn line counts as a hit;
			// StartMove uses a tighter 5-pixel limit.
			if (VDistanceFromMouse(p.x, p.y) < 10) return true;
			return false;
		}

		/// <summary>
		/// Clicks, drags and releases are not used; each returns 2, the same code ProcessMousePress
		/// returns when it declines an event.
		/// </summary>
		public virtual int ProcessMouseClick(MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}

		public virtual int ProcessMouseDrag(MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}

		public virtual int ProcessMouseMove(MouseEvent e)
		{
			// Mouse moves are ignored until the first press has started a line.
			if (firstMousePress == null) return MouseActionProcessor_Constants.ACTION_IGNORED;
            mouseMovePoint = e.GetPoint();
			// The point is clamped vertically to the window before the panel's assistance is
			// applied, so assistance works on an in-window point.
			mouseMovePoint = this.LimitPoint(mouseMovePoint);
			mouseMovePoint = panel.GetAssistedPoint(mouseMovePoint);
			return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}

		public virtual int ProcessMousePress(MouseEvent e)
		{
			// The first press records the start point and the window under it, and makes this line
			// the panel's paintable so Paint draws a rubber band. The second press builds the
			// line, clears the paintable and returns 1.
			if (firstMousePress == null)
			{
				firstMousePress = e.GetPoint();
				firstMousePress = panel.GetAssistedPoint(firstMousePress);
				// A null assisted point means there is nothing to anchor to, so creation does not
				// start and 2 is returned.
				if (firstMousePress != null)
				{
					window = this.chart.GetWindow(firstMousePress);
					panel.SetPaintable(this);
					return MouseActionProcessor_Constants.ACTION_CONSUMED;
				}
				else return MouseActionProcessor_Constants.ACTION_IGNORED;
			}
			else
			{
				AddToChart(panel.GetAssistedPoint(e.GetPoint()));
				panel.SetPaintable(null);
				return MouseActionProcessor_Constants.ACTION_COMPLETE;
			}
		}

		/// <summary>
		/// Changes the ChartPanel in which this Pickable exists.  This method
		/// is used to set the ChartPanel on a template when it is cloned.
		/// </summary>
		/// <param name="p">
		/// 	The new parent for this Pickable.
		/// </param>
		public virtual void SetChartPanel(ChartPanel p)
		{
			// This rebinds a cloned template to a panel. Unlike the constructor, it always formats
			// with the data handler's decimals, whatever the window.
			panel = p;
			this.chart = p.innerChart;
			dataHandler = p.dataHandler;
			commandProcessor = p.commandProcessor;
			format = DummyFormat.GetInstance(Strings.locale);
			format.SetMaximumFractionDigits(dataHandler.decimals);
			format.SetMinimumFractionDigits(dataHandler.decimals);
		}

		/// <summary>
		/// Signals from the user interface that an object is to be moved and
		/// cause the Moveable object to do any preparatory work for moving,
		/// such as getting ready to draw xor lines to show its new position.
		/// <p>
		/// This method must set the ChartPanel on which this object will be
		/// drawn, because user interface for targeting move operations rely on
		/// the fact that this object knows what ChartPanel it is going to be
		/// operating on.
		/// </summary>
		/// <param name="start">
		/// 	The x, y starting point for the move operation.
		/// </param>
		/// <returns>
		/// True if the move is to continue as determined by the object
		/// knowing if it will be able to move in the first place.
		/// </returns>
		/// <seealso cref="Moveable.StartMove(net.awt.Point)" />
		public virtual bool StartMove(Point start)
		{
			// is it near the line, are we supposed to move?
			if (this.panel == null)
			{
				// A line restored without a panel reaches one through the time axis's data
				// handler.
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			isMoving = true;
			// With both flags true the whole line is translated; a press inside one anchor box
			// narrows the drag to that anchor.
			editingAnchorOne = editingAnchorTwo = true;
			if (this.editAnchorOneBox != null && this.editAnchorOneBox.Contains(start))
			{
				editingAnchorTwo = false;
			}
			else if (this.editAnchorTwoBox != null && this.editAnchorTwoBox.Contains(start))
			{
				editingAnchorOne = false;
			}
			else if (this.VDistanceFromMouse(start.x, start.y) > 5)
			{
				if (panel != null)
				{
					panel.SetPaintable(null);
					panel.Repaint();
				}
				isMoving = false;
				editAnchorOneBox = editAnchorTwoBox = null;
				return false;
			}
			if (this.panel == null)
			{
				panel = this.chart.timeAxis.dataHandler.panel;
			}
			// Making the line the paintable lets Paint draw the move preview on each repaint.
			if (panel != null)
			{
				panel.SetPaintable(this);
				panel.Repaint();
			}
			return true;
		}

		/// <summary>
		/// Moves the trendline.
		/// </summary>
		/// <param name="from">
		/// 	The starting location for the move.
		/// </param>
		/// <param name="to">
		/// 	The ending location for the move.
		/// </param>
		/// <seealso cref="Moveable.Move" />
		public virtual void Move(Point from, Point to)
		{
			// Move only records the drag offsets for Paint and FinishMove; the anchors themselves
			// change in FinishMove.
			int deltaX = to.x - from.x;
			moveDeltaY = to.y - from.y;
			// A dragged end may land only between bar index 1 and the last date index.
			int rightEdge = this.chart.timeAxis.dateTimeValues.Length - 1;
			int leftEdge = 1;

			// A horizontal line moves only vertically, as a whole, whatever anchor box was
			// pressed.
			if (anchorPointOne.y == anchorPointTwo.y)
			{
				// it's horizontal, just move vertically.
				this.editingAnchorOne = this.editingAnchorTwo = true;
				moveDeltaX = 0;
				// moveDeltaY is set above this
				panel.Repaint();
			}
			else
			{
				if (editingAnchorTwo)
				{
					// If the dragged end would pass the last bar, its cached screen point is slid
					// back along the line so that adding deltaX lands it on the last bar's x, and
					// y shifts by slope times the x change to stay on the line. For example, an
					// end at x 500 with deltaX 40 and the last bar at x 520 moves to 480 and later
					// lands at 520.
					int ix = this.chart.BarAtLocation(anchorPointTwo.x + deltaX);
					if (ix > rightEdge)
					{
						// reset m,b
						Transform transform = this.GetTransform();
						int revisedMouseX = transform.Point(rightEdge, 0).x - deltaX;

						double m = (anchorPointTwo.y - anchorPointOne.y)/(double) (anchorPointTwo.x - anchorPointOne.x);
						int dx = anchorPointTwo.x - revisedMouseX;
						int revisedMouseY = (int) (dx*m);
						anchorPointTwo.x = revisedMouseX;
						anchorPointTwo.y = anchorPointTwo.y - revisedMouseY;
					}
					// The same adjustment applies at the left limit, bar index 1.
					if (ix < leftEdge)
					{
						Transform transform = GetTransform();
						int revisedMouseX = transform.Point(leftEdge, 0).x - deltaX;
						double m = (anchorPointTwo.y - anchorPointOne.y)/(double) (anchorPointTwo.x - anchorPointOne.x);
						int dx = anchorPointTwo.x - revisedMouseX;
						int revisedMouseY = (int) (dx*m);
						anchorPointTwo.x = revisedMouseX;
						anchorPointTwo.y = anchorPointTwo.y - revisedMouseY;
					}
				}
				// Anchor one gets the same limits; when the whole line is dragged, both ends are
				// checked.
				if (editingAnchorOne)
				{
					int ix = this.chart.BarAtLocation(anchorPointOne.x + deltaX);
					if (ix > rightEdge)
					{
						// reset m,b
						Transform transform = GetTransform();
						int revisedMouseX = transform.Point(rightEdge, 0).x - deltaX;
						double m = (anchorPointTwo.y - anchorPointOne.y)/(double) (anchorPointTwo.x - anchorPointOne.x);
						int dx = anchorPointOne.x - revisedMouseX;
						int revisedMouseY = (int) (dx*m);
						anchorPointOne.x = revisedMouseX;
						anchorPointOne.y = anchorPointOne.y - revisedMouseY;
					}
					if (ix < leftEdge)
					{
						Transform transform = GetTransform();
						int revisedMouseX = transform.Point(leftEdge, 0).x - deltaX;
						double m = (anchorPointTwo.y - anchorPointOne.y)/(double) (anchorPointTwo.x - anchorPointOne.x);
						int dx = anchorPointOne.x - revisedMouseX;
						int revisedMouseY = (int) (dx*m);
						anchorPointOne.x = revisedMouseX;
						anchorPointOne.y = anchorPointOne.y - revisedMouseY;
					}
				}
				// deltaX is stored only after any limit adjustments have moved the cached points.
				moveDeltaX = deltaX;
				panel.Repaint();
			}
		}

		/// <summary>
		/// Finalizes the move, the points of the trendline are each
		/// updated to translate them along the correct drag distance.
		/// If the trendline was not in edit mode, its anchor points are
		/// translated by the drag distance.  Otherwise, the anchor in edit
		/// mode is moved by the drag distance.
		/// </summary>
		/// <param name="from">
		/// 	The starting point for the move operation.
		/// </param>
		/// <param name="to">
		/// 	The ending point for the move operation.
		/// </param>
		/// <seealso cref="Moveable.Move" />
		public virtual void FinishMove(Point from, Point to)
		{
			// p1 and p2 are the cached anchor points themselves, so translating them also moves
			// anchorPointOne and anchorPointTwo.
			Point p1 = anchorPointOne;
			Point p2 = anchorPointTwo;
			if (anchorPointOne.y == anchorPointTwo.y)
			{
				p1.Translate(0, moveDeltaY);
				p2.Translate(0, moveDeltaY);
			}
			else
			{
				if (editingAnchorOne) p1.Translate(moveDeltaX, moveDeltaY);
				if (editingAnchorTwo) p2.Translate(moveDeltaX, moveDeltaY);
			}
			//direct the panel to set the new anchors to the nearest values
			int oldSnap = panel.GetSnapStyle();
			panel.SetSnapStyle(2);
			Datum d1 = panel.DatumForPoint(p1, window);
			Datum d2 = panel.DatumForPoint(p2, window);
			panel.SetSnapStyle(oldSnap);
			// if the trendline is horizontal and off the chart, 
			// put the whole thing back on the chart.
			if (anchorPointOne.y == anchorPointTwo.y)
			{
				// A horizontal line dragged to where no datum exists is placed back between the
				// window's left and right edges at the same row.
				if (d1 == null)
				{
					p1 = new Point(panel.innerChart.GetWindow(window).GetLeftEdge() + 1, p1.y);
					p2 = new Point(panel.innerChart.GetWindow(window).GetRightEdge() - 1, p2.y);
					d1 = panel.DatumForPoint(p1, window);
					d2 = panel.DatumForPoint(p2, window);
				}
			}
			// If either point still has no datum, the old anchors are kept.
			if (d1 != null && d2 != null)
			{
				anchorOne = d1;
				anchorTwo = d2;
			}
			// The anchors are reordered so that anchorOne has the earlier time, the same rule the
			// constructor keeps.
			if (anchorOne.GetX() > anchorTwo.GetX())
			{
				Datum d = anchorOne;
				anchorOne = anchorTwo;
				anchorTwo = d;
			}

			// The move state is reset so the next Paint and the next move start from zero offsets.
			moveDeltaX = moveDeltaY = 0;
			editingAnchorOne = false;
			editingAnchorTwo = false;
			// Open alert views are refreshed so they show values from the moved line.
			if (alertConditions.Count > 0)
			{
				if (panel.alertsStatus != null)
				{
					panel.alertsStatus.UpdateTable();
				}
				if (panel.conditionSetDialog != null)
				{
					panel.conditionSetDialog.UpdateCondition();
				}
			}
			// The GUI connector is told the item has moved, after the anchors are final.
			if (panel.GetGUIConnector() != null) panel.GetGUIConnector().MoveDrawItem(this);
		}

		/// <summary>
		/// Sets the openForEditing state.  This method is used to either
		/// prepare this Moveable instance for moving, or to paint the moveable
		/// instance.  When a value is passed of false, the Moveable must
		/// clean itself up after external movement, whether that is exercised
		/// through Move(Point, Point) or FinishMove(Point, Point).
		/// </summary>
		/// <param name="open">
		/// 	True if editing is open, false if it is not.
		/// </param>
		/// <seealso cref="Pickable.SetOpenForEditing" />
		public virtual void SetOpenForEditing(bool open)
		{
			// Opening edit mode marks the line as moving and shows its preview. Closing assumes
			// the panel has already been set.
			if (open)
			{
				isMoving = true;
				if (this.panel == null)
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
				panel.SetPaintable(null);
				panel.Repaint();
			}
		}

		/// <summary>
		/// Indicates if this Moveable object is in edit mode for moving.
		/// </summary>
		/// <returns>
		/// True if this object is in edit mode.  False otherwise.
		/// </returns>
		/// <seealso cref="Pickable.IsOpenForEditing" />
		public virtual bool IsOpenForEditing()
		{
			return isMoving;
		}

		/// <summary>
		/// Highlights this pickable item with some extra graphics (dots around the
		/// tool) to indicate that it has been selected.
		/// </summary>
		/// <param name="g">
		/// 	The Graphics context to draw highlight marks into.
		/// </param>
		/// <seealso cref="Pickable.Highlight" />
		public virtual void Highlight(Graphics g)
		{
			// Markers are drawn at both drawn ends and at the midpoint, all clipped to the line's
			// window.
			g = GetClippedWindow(g);
			try
			{
				if (displayList == null) return;
				Point leftPoint = new Point(leftSide, displayList[0]);
				Point rightPoint = new Point(rightSide, displayList[displayList.Length - 1]);
				ChartPanel.DrawMarker(g, leftPoint);
				ChartPanel.DrawMarker(g, rightPoint);

				// These are the midpoint coordinates; sides 100 and 200 give x 150.
				int deltaX = rightSide + (leftSide - rightSide)/2;
				int deltaY = leftPoint.y + (rightPoint.y - leftPoint.y)/2;
				ChartPanel.DrawMarker(g, new Point(deltaX, deltaY));
			}
			catch (System.IndexOutOfRangeException)
			{
			}
			finally
			{
				g.Dispose();
			}
		}

		/// <summary>
		/// Paints the Paintable on the Graphics object.  While the line is
		/// being drawn, a line from the first mouse press to the mouse
		/// position is painted; while it is being moved, the moved line with
		/// its markers is painted.
		/// </summary>
		/// <param name="g">
		/// 	The Graphics context to paint into.
		/// </param>
		/// <seealso cref="valrinex.prochart.tools.Paintable.Paint" />
		public virtual void Paint(Graphics g)
		{
			// While the line is not being moved, this is the creation rubber band, drawn in the
			// panel's xor color from the first press to the latest clamped mouse point.
			if (!isMoving)
			{
				if (mouseMovePoint == null)
				{
					return;
				}
				g.SetColor(panel.xorColor);
				g.DrawLine(firstMousePress.x, firstMousePress.y, mouseMovePoint.x, mouseMovePoint.y);
			}
			else
			{
				// must be moving
				Graphics oldG = g;
				g = GetClippedWindow(g);
				Point p1 = new Point(anchorPointOne.x, anchorPointOne.y);
				Point p2 = new Point(anchorPointTwo.x, anchorPointTwo.y);
				// A horizontal line's preview spans the full panel width at its new row.
				if (anchorPointOne.y == anchorPointTwo.y)
				{
					p1 = new Point(0, anchorPointOne.y + moveDeltaY);
					p2 = new Point(panel.GetSize().width, anchorPointTwo.y + moveDeltaY);
				}
				else
				{
					if (editingAnchorOne) p1 = new Point(anchorPointOne.x + moveDeltaX, anchorPointOne.y + moveDeltaY);
					if (editingAnchorTwo) p2 = new Point(anchorPointTwo.x + moveDeltaX, anchorPointTwo.y + moveDeltaY);
				}
				g.SetColor(panel.xorColor);
				g.DrawLine(p1.x, p1.y, p2.x, p2.y);
				ChartPanel.DrawMarker(g, p1);
				ChartPanel.DrawMarker(g, p2);
				// The boxes are rebuilt on each paint at the previewed ends, and StartMove tests
				// presses against them.
				editAnchorOneBox = new net.awt.Rectangle(p1.x - 9, p1.y - 9, 18, 18);
				editAnchorTwoBox = new net.awt.Rectangle(p2.x - 9, p2.y - 9, 18, 18);

				// For a horizontal line, a value tag is drawn at the chart's right edge on the
				// unclipped context. Its value is read back from the screen row through the
				// transform, undoing the max-Y flip.
				if (p1.y == p2.y) // horizontal line, put a tick on the price axis
				{
					Transform t = GetTransform();
					double yValue = t.YValue(this.chart.GetGlobals().maxY - p1.y);
					g.Dispose();
					g = oldG;
					string temp = format.Format(yValue);
					g.SetColor(this.chart.styleConstants.textBackgroundColor);
					g.SetFont(chart.styleConstants.GetSmallTextFont());
					FontMetrics fm = g.GetFontMetrics();
					p2.x = chart.GetRightEdge();
					g.FillRect(p2.x + 2, p2.y - 3, fm.StringWidth(temp) + 3, fm.GetMaxAscent() + 3);
					g.SetColor(panel.xorColor);
					g.DrawRect(p2.x + 2, p2.y - 3, fm.StringWidth(temp) + 3, fm.GetMaxAscent() + 3);
					g.DrawString(temp, p2.x + 3, p2.y + fm.GetMaxAscent() - 2);
				}
				if (g != oldG) g.Dispose();
			}
		}

		/// <summary>
		/// Adds this trendline to the chart and cleans up paint after itself.
		/// </summary>
		/// <param name="p">
		/// 	A point to add into the chart.
		/// </param>

		protected internal virtual void AddToChart(Point p)
		{
			// Nothing is added unless creation started with a first press and the window is known.
			if (firstMousePress == null || window == -1)
			{
				return;
			}
			// Both presses are converted to datums in the same window; a null datum means that
			// press was outside the graph.
			Datum startDatum = panel.DatumForPoint(firstMousePress, window);
			Datum endDatum = panel.DatumForPoint(p, window);
			if (startDatum == null || endDatum == null)
			{
				// Must have mouse pressed outside the graph, don't draw
				// the trendline.
				return;
			}
			// the commandProcessor hands back the next color to use for
			// a trendline.
			color = commandProcessor.GetNextTrendColor();
			// The datums are ordered so that anchorOne has the earlier time, whichever press came
			// first.
			if (startDatum.GetX() > endDatum.GetX())
			{
				anchorOne = endDatum;
				anchorTwo = startDatum;
			}
			else
			{
				anchorOne = startDatum;
				anchorTwo = endDatum;
			}
			AddToChartDisplayList();
		}

		public void AddToChartDisplayList()
		{
			// Registering the line as a foreground object of its window makes the chart draw it
			// from now on.
			this.chart.AddForegroundDrawObject(this, window);
		}

		/// <summary>
		/// Ignores mouse releases; the trendline is finished on the
		/// second mouse press.
		/// </summary>
		/// <param name="e"></param>
		public virtual int ProcessMouseRelease(MouseEvent e)
		{
			return MouseActionProcessor_Constants.ACTION_IGNORED;
		}

		protected internal Point LimitPoint(Point p)
		{
			return LimitPoint(p, this.chart, window);
		}

		static protected internal Point LimitPoint(Point p, FinanceChart chart, int window)
		{
			// Only y is clamped, to the window's raw top and bottom edges; p is changed in place
			// and then returned.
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

		/// <summary>
		/// Returns the value at a given index of the chart using the equation
		/// of the trendline.  The index is continuous in that it need not
		/// bar.  The value is calculated from the time corresponding to the
		/// index.
		/// </summary>
		/// <param name="index">
		/// 	The index to interpolate the value for along the 
		/// 	trendline drawing.
		/// </param>
		/// <returns>
		/// The value of the trendline anchored by the startDraw and
		/// endDraw datum points at the supplied index.
		/// </returns>
		public virtual double ValueAtIndex(int index)
		{
			// Draw(null) computes startDraw and endDraw without painting, for a line that has
			// never been drawn.
			if (startDraw == null || endDraw == null) Draw(null);
			// They stay null when an anchor has no bar, and double.MinValue is returned.
			if (startDraw == null || endDraw == null)
			{
				System.Console.Out.WriteLine("bad trendline measurable");
				return double.MinValue;
			}
			// The value is computed from startDraw in bar-index space. With startDraw (10, 100)
			// and endDraw (20, 110) the slope is 1, so index 15 gives 105.
			double slope = (endDraw.GetY() - startDraw.GetY())/(endDraw.GetX() - startDraw.GetX());
			double b = startDraw.GetY();
			double roundedCount = startDraw.GetX();
			return b + slope*(index - roundedCount);
		}

		public void AddCheckedCondition(valrinex.prochart.alerts.Condition condition)
		{
			// A condition is added only once, however often it is checked.
			if (!alertConditions.Contains(condition)) ILOG.J2CsMapping.Collections.Collections.Add(alertConditions, condition);
		}

		public void RemoveCheckedCondition(valrinex.prochart.alerts.Condition condition)
		{
			ILOG.J2CsMapping.Collections.Collections.Remove(alertConditions, condition);
		}

		public bool HasCheckedCondition(valrinex.prochart.alerts.Condition condition)
		{
			return alertConditions.Contains(condition);
		}

		public bool HasCheckedConditions()
		{
			return alertConditions.Count > 0;
		}

		public IIterator GetAlertConditions()
		{
			// The iterator walks the live list, so conditions added or removed later are seen by
			// it.
			return new IteratorAdapter(alertConditions.GetEnumerator());
		}
	}
}
