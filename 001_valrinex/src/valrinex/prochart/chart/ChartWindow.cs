/*
 * Renders one chart pane and handles its mouse-over overlays. Init links the pane to a shared time
 * axis, creates its plot area and y axis, and must run before anything else. Draw recomputes the
 * plot area from the pane's height fractions and clears the pickables list; the draw-object
 * methods then refill that list. Pointer, price-tag and value-box methods turn bar indexes and
 * prices into screen positions through the plot-area edges and the geometry transform. The date
 * formats, number formats and label strings are created on first use and shared by these methods.
 */
using System;
using System.Collections;

using valrinex.prochart;
using valrinex.prochart.studies;
using valrinex.prochart.gui;
using valrinex.prochart.ui;

using Text = ILOG.J2CsMapping.Text;
using net.awt;

namespace valrinex.prochart.chart 
{
	/// <summary>
	/// ChartWindows are graphs.
	/// </summary>
	public abstract class ChartWindow
	{
		/// <summary>
		/// Study objects shown in this pane, kept in insertion order; hit tests, pointer drawing
		/// and the value box all walk them in this order.
		/// </summary>
		public ArrayList studies = new ArrayList();
		public ArrayList foregroundDrawObjects = new ArrayList();
		public ArrayList backgroundDrawObjects = new ArrayList();
		/// <summary>
		/// Draw objects drawn since the last Draw call; Draw clears the list and the draw-object
		/// methods append to it.
		/// </summary>
		internal ArrayList pickables = new ArrayList();
		public bool isVisible = true;

		///<summary>Determines how much of the visible height of the plotarea the window will occupy, if null allocate height equal to other windows</summary>
		internal double? preferredHeight = null;

		/// <summary>
		/// Pane number; ResetID also copies it into every draw object.
		/// </summary>
		internal int windowNum = 0;
		internal DataHandler dataHandler = null; 
		/// <summary>
		/// When false, neither draw-object list is drawn or added to pickables.
		/// </summary>
		internal bool drawingVisible = true;
		/// <summary>
		/// When false, only Oscillator studies get pointers and value-box rows.
		/// </summary>
		internal bool studiesVisible = true;

		/// <summary>Determines where the axis labels are drawn</summary>
		internal int labelMargin = 50;

		/// <summary>Offset below Spaces apart all the windows</summary>
		public int gap = 10; 

		/// <summary>Distance between left side of panel and edge of window</summary>
		public int left  = 10;

		/// <summary>Distance between below side of panel and edge of window</summary>
		public int timeAxisGap = 40;
		public int halfTimeAxisGap = 20;
		
		/// <summary>
		/// When set, DrawActivePointers shows the date box and SetupPlotarea leaves a larger bottom
		/// gap for axis labels.
		/// </summary>
		internal bool hasTimeAxis = false;
		internal bool isTopWindow = false;

		public Plotarea plotarea;
		public DateTimeAxis timeAxis;
		public Axis yAxis;

		internal StyleConstants styleConstants;
		/// <summary>
		/// Fraction of the total height the pane spans; SetupPlotarea adds it to basePercent to get
		/// the top edge unless isTopWindow is set.
		/// </summary>
		internal double heightPercent;
		/// <summary>
		/// Fraction of the total height, measured from the bottom, where the pane starts.
		/// </summary>
		internal double basePercent;

		/// <summary>
		/// Created on first use by DrawPrice or DrawValueBox and shared by both, so digit settings
		/// made by one carry over into the next call of the other.
		/// </summary>
		public Text.DummyFormat priceFormat = null;
		public Text.SimpleDateFormat dayFormat = null;
		public Text.SimpleDateFormat monthFormat = null;
		public Text.SimpleDateFormat yearFormat = null;
		public Text.SimpleDateFormat hourMinuteFormat = null;
		public Text.DummyFormat percentFormat = null;
		
		/// <summary>
		/// Space in pixles between box border and text in box, used in value boxes 
		/// </summary>
		protected internal int padding = 3;

		/// <summary>
		/// The open, close, high and low labels stay null until DrawTimeInfo or GetTimestamp runs
		/// its first-use setup.
		/// </summary>
		internal string openString;
		internal string closeString;
		internal string highString;
		internal string lowString;
		internal string lastString = Strings.GetString("ValueBox.last");
		internal string volumeString = Strings.GetString("ValueBox.volume");


		/// <summary>
		/// Creates the plot area and y axis with the time axis's globals and data handler, so every
		/// pane sharing that time axis uses the same canvas size and data.
		/// </summary>
		public void Init( DateTimeAxis timeAxis_0 )
		{
			timeAxis = timeAxis_0;
			plotarea = new Plotarea(timeAxis_0.globals);
			yAxis = new Axis(null, false, plotarea);
			yAxis.side = 3;
			yAxis.globals = timeAxis_0.globals;
			dataHandler = timeAxis_0.dataHandler;
			yAxis.dataHandler = dataHandler;
		}

		/// <summary>
		/// Updates this pane and its y axis; studies already in the list keep the handler they were
		/// given in AddStudy.
		/// </summary>
		public void SetDataHandler( DataHandler d )
		{
			dataHandler = d;
			yAxis.dataHandler = d;
		}


		/// <summary>
		/// Draws the window in the appropriate manner.
		/// </summary>
		/// <param name="g">Graphics context to be used.</param>

		public virtual void Draw(Graphics g) 
		{
			// Layout must be recomputed first, because the panel size in globals may have changed
			// since the last draw.
			SetupPlotarea();
			pickables.Clear();
			plotarea.Draw(g);
		}

		internal void DrawLegends(Graphics g)
		{
		}

		/// <summary>
		/// Determines the position of the chart window in the panel.
		/// Note: window numbering starts from top: window 0 is at 
		/// the top of all the windows.
		/// </summary>
		protected internal void SetupPlotarea() 
		{
			// Plot-area bounds are stored as fractions of the canvas; VPixels turns pixel margins
			// into fractions. For example, with maxX 800, llX = 10/800 = 0.0125 and urX =
			// (800-50)/800 = 0.9375, which leaves labelMargin pixels on the right for axis labels.
			int totalWidth = plotarea.globals.maxX;
			int totalHeight = plotarea.globals.maxY;

			plotarea.SetLlX(VPixels(left, totalWidth));
			plotarea.SetUrX(VPixels(totalWidth - labelMargin, totalWidth));
			
			// Y fractions grow upward from the bottom. The top pane reaches 5 pixels below the
			// canvas top, for example 1 - 5/500 = 0.99; other panes stop at basePercent +
			// heightPercent.
			if (isTopWindow)
			{
				plotarea.SetUrY(1 - VPixels(5, totalHeight));
			}
			else
			{
				plotarea.SetUrY(basePercent + heightPercent);
			}

			// The bottom margin depends on whether the time axis shows a second row of labels
			// (timeAxisGap) or only one row (halfTimeAxisGap); panes without a time axis use gap.
			if (hasTimeAxis) {
				if(timeAxis.ShowSecondRowLabels()) plotarea.SetLlY(basePercent + VPixels(timeAxisGap, totalHeight));
				else plotarea.SetLlY(basePercent + VPixels(halfTimeAxisGap, totalHeight));
			} else {
				plotarea.SetLlY(basePercent + VPixels(gap, totalHeight));
			}
		}



		/// <summary>
		/// Draws all the objects in the backgroundDrawObjects list in the appropriate order.
		/// </summary>
		/// <param name="g">The graphics context to be used in rendering the objects.</param>
		protected internal void DrawBackgroundObjects(Graphics g) 
		{
			// Works on a clipped copy, so background objects stay inside the plot area and the
			// caller's Graphics keeps its clip. Foreground objects below are drawn on the caller's
			// Graphics without this clip.
			g = GetClippedWindow(g);

			if (drawingVisible) 
			{
				for (int i = 0; i < backgroundDrawObjects.Count; i++) 
				{
					Pickable p = (Pickable)backgroundDrawObjects[i];
					p.Draw(g);
					pickables.Add(p);
				}
			}
		}
	
		/// <summary>
		/// Draws all the objects in the foregroundDrawObjects list in the appropriate order.
		/// </summary>
		/// <param name="g">The graphics context to be used in rendering the objects.</param>
		protected internal void DrawForegroundObjects(Graphics g) 
		{
			if (drawingVisible) 
			{
				for (int i = 0; i < foregroundDrawObjects.Count; i++) 
				{
					Pickable p = (Pickable)foregroundDrawObjects[i];
					p.Draw(g);
					pickables.Add(p);
				}
			}
		}
		
		/// <summary>
		/// Used to specify a transformation from a world coordinate system to the coordinate system of a Java
		/// Graphics context.  This is the standard way of converting world geometry to screen geometry.
		/// </summary>
		/// <returns>The Transformation object</returns>	
		public GeometryTransform GetGeometryTransform() 
		{
			// A new transform is built on every call, so it reflects the current plot area and
			// axis ranges.
			return new GeometryTransform(plotarea, timeAxis, yAxis);
		}
		
		
		/// <summary>
		/// Determine if the position passed in is contained within the studyActivity 
		/// 'Box' of any of the studies in this window and if so then returns
		/// the studyNumber associated with that box.
		/// </summary>
		public int StudyDeleteBoxAt(Point p)
		{
			// Returns the first matching study in list order; studies whose deleteRectangle is
			// null are skipped, and -1 means none matched.
			for (int i = 0; i < studies.Count; i++) 
			{
				Study s = (Study)studies[i];
				if (s.deleteRectangle != null) 
				{
					if (s.DeleteBoxContains(p)) return s.studyNumber;
				}
			}
			return -1;
		}

		/// <summary>
		/// Determine if the position passed in is contained within the studyActivity 
		/// 'Box' of any of the studies in this window and if so then returns
		/// the studyNumber associated with that box.
		/// </summary>
		public int StudyLegendAt(Point p)
		{
			// Same first-match search as StudyDeleteBoxAt, but checks legend areas and has no null
			// check.
			for (int i = 0; i < studies.Count; i++) 
			{
				Study s = (Study)studies[i];
				if (s.LegendContains(p)) return s.studyNumber;
			}
			return -1;
		}

		/// <summary> 
		/// Draws the value boxes and the vertical and horizontal hairlines of the studies at that index.
		/// </summary>
		/// <param name="g">The graphics context on which to draw</param>
		/// <param name="bar">The day to draw</param>
		/// <param name="xLocation">The screen x-coordinate of bar</param>
		public virtual void DrawActivePointers(Graphics g, int bar, int xLocation, double yVal, bool mousePrice)
		{
			// Only a pane with the time axis shows the date box below its plot area.
			if (hasTimeAxis) {
				DrawTimeInfo(g, xLocation, bar);
			}

			ILOG.J2CsMapping.Collections.IIterator en = new ILOG.J2CsMapping.Collections.IteratorAdapter(studies.GetEnumerator());

			while(en.HasNext())
			{
				Study s = (Study)en.Next();
				// Hidden studies are skipped unless they are Oscillators, the same rule
				// DrawValueBox uses.
				if (studiesVisible || s is Oscillator) s.DrawActivePointers(g, bar);
			}
		}


		/// <summary>Draws the date and time that appear at the bottom on the window when
		/// the mouse pointer is over the window.</summary>
		/// <param name="g">The graphics context to draw on.</param>
		/// <param name="xLocation">The horizontal location of where the hairline will be drawn.</param>
		/// <param name="bar">The bar to be drawn.</param>
		protected internal void DrawTimeInfo(Graphics g, int xLocation, int bar) {
			
			// Any exception, for example a bar index outside dateTimeValues, is caught and
			// discarded, so no box is drawn.
			try {
				// pw is the screen y of the plot area's bottom edge (top-down pixels), the same
				// value as GetRawBottomEdge.
				int pw = plotarea.globals.maxY - GetBottomEdge();
				string s = null;
				// Same first-use setup as in GetTimestamp; whichever method runs first fills the
				// formats and labels for both.
				if (dayFormat == null) {
					
					dayFormat = new Text.SimpleDateFormat(Strings.GetString("ValueBox.dayFormat"), Strings.locale);
					monthFormat = new Text.SimpleDateFormat(Strings.GetString("ValueBox.monthFormat"), Strings.locale);
					yearFormat = new Text.SimpleDateFormat(Strings.GetString("ValueBox.yearFormat"), Strings.locale);
					hourMinuteFormat = new Text.SimpleDateFormat(Strings.GetString("ValueBox.hourMinuteFormat"), Strings.locale);

					openString = Strings.GetString("ValueBox.open");
					closeString = Strings.GetString("ValueBox.close");
					highString = Strings.GetString("ValueBox.high");
					lowString = Strings.GetString("ValueBox.low");
					lastString = Strings.GetString("ValueBox.last");
				}
				// The format is picked by chartInterval: below 20 hour-minute, below 22 day, below
				// 24 month, otherwise year.
				if (timeAxis.dataHandler.chartInterval < 
					20) s = hourMinuteFormat.Format((object)timeAxis.dateTimeValues[bar]);
				else if (timeAxis.dataHandler.chartInterval < 
					22) s = dayFormat.Format((object)timeAxis.dateTimeValues[bar]);
				else if (timeAxis.dataHandler.chartInterval < 
					24) s = monthFormat.Format((object)timeAxis.dateTimeValues[bar]);
				else s = yearFormat.Format((object)timeAxis.dateTimeValues[bar]);

				// draw background
				g.SetColor(styleConstants.textBackgroundColor);

				g.SetFont(timeAxis.GetLabelFont());
				FontMetrics fontMetrics = g.GetFontMetrics();
				// The box is centered on xLocation below the plot area. For example, with ascent
				// 10 the box is 14 high, its baseline y is pw + 17, and its top is pw + 3.
				int stringWidth = fontMetrics.StringWidth(s) + 4;
				int stringHeight = fontMetrics.GetAscent() + 4;
				int y = pw + stringHeight + 3;
				xLocation -= stringWidth / 2;
				g.FillRect(xLocation, y - stringHeight, stringWidth, stringHeight);

				// draw border (and border text)
				g.SetColor(styleConstants.textColor);

				g.DrawRect(xLocation, y - stringHeight, stringWidth, stringHeight);
				g.DrawString(s, xLocation + 2, y - 2);

			} catch (Exception e) {
			}
		}

		
		/// <summary>
		/// Requires that 'drawMousePrice' be NOT passed in true
		/// </summary>
		internal void DrawPrice (Graphics g, int index, bool usePointer, double mouseValue,
                                 bool drawMousePrice, double[] values, Gc gc)
		{
			// Uses the fill color of gc for the tag and the pointer.
			DrawPrice(g, index, usePointer, mouseValue, drawMousePrice, values, gc.GetFillColor());
		}


		internal void DrawUpDownPrice (Graphics g, int index, bool usePointer,
		                               double mouseValue, bool drawMousePrice, double[] values) 
		{
			// Without drawMousePrice, an index past the end of values draws nothing.
			if (drawMousePrice || index < values.Length) {
				// Up color for the mouse price, the first bar, or a rise from the previous value;
				// an equal or lower value uses down color. For example, values [10, 9] at index 1
				// gives downColor.
				if (drawMousePrice || index == 0 || values[index] > values[index - 1]) 
					DrawPrice(g, index, usePointer, mouseValue, drawMousePrice, values, styleConstants.upColor);
				else 
					DrawPrice(g, index, usePointer, mouseValue, drawMousePrice, values, styleConstants.downColor);
			}
		}


		private void DrawPrice (Graphics g, int index, bool usePointer, double mouseValue,
		                        bool drawMousePrice, double[] values, Color c)
		{
			// Both mouseValue and, below, the shown value must lie between axisStart and axisEnd,
			// or nothing is drawn.
			if (mouseValue < yAxis.axisStart || mouseValue > yAxis.axisEnd) return;

			if (priceFormat == null) {
				priceFormat = Text.DummyFormat.GetInstance(Strings.locale);
				#pragma warning disable 612, 618
				percentFormat = Text.DummyFormat.GetPercentInstance(Strings.locale);

			}

			try {
				double priceVal = mouseValue;
				if (!drawMousePrice) priceVal = values[index];
			
				if (priceVal < yAxis.axisStart || priceVal > yAxis.axisEnd) return;
				priceFormat.SetMaximumFractionDigits(dataHandler.decimals);
				string valS = null;
				if (yAxis.percentageAxis) {
					percentFormat.SetMaximumFractionDigits(dataHandler.decimals);
					// On a percentage axis the tag shows the change from the base. For example,
					// base 100 and price 105 give (105-100)/100 = 0.05, formatted by
					// percentFormat.
					valS = percentFormat.Format((object)((priceVal - yAxis.percentageBaseValue)/yAxis.percentageBaseValue));
				} else {
					valS = priceFormat.Format((object)priceVal);
				}
				Transform trans = GetGeometryTransform();
				// The transform returns a bottom-up y, so it is flipped into screen pixels here.
				int y = plotarea.globals.maxY - trans.Point(0, priceVal).y + 1;
				
				// The tag sits just right of the plot area, over the axis label margin.
				int x = GetRightEdge() + 3;

				g.SetFont(timeAxis.GetLabelFont());

				FontMetrics fontMetrics = g.GetFontMetrics();
				int stringWidth = fontMetrics.StringWidth(valS) + 4;
				int stringHeight = fontMetrics.GetAscent() + 4;

				// The optional triangle points left, with its tip at x-3 and 5 pixels of height
				// above and below y.
				if (usePointer) {
					g.SetColor(c);
					int[] xpoints = {x - 3, x - 6, x - 6},
					ypoints = {y,  y + 5, y - 5};
					g.FillPolygon(xpoints, ypoints, xpoints.Length);
				}

				g.SetColor(styleConstants.textBackgroundColor);
				g.FillRect(x, y - stringHeight + 3, stringWidth, stringHeight);
				g.SetColor(c);
				g.DrawRect(x, y - stringHeight + 3, stringWidth, stringHeight);

				// Errors while drawing are caught and discarded, as in DrawTimeInfo.
				g.DrawString(valS, x + 2, y);
			} catch(Exception e) {
			}
		}
		
		public int GetRightEdge() 
		{
			// These edges are pixel positions in the plot area's bottom-up space, found by scaling
			// the stored fractions by the canvas size.
			return (int)(plotarea.globals.maxX * plotarea.urX);
		}
		public int GetLeftEdge() 
		{
			return (int)(plotarea.globals.maxX * plotarea.llX);
		}
		public int GetTopEdge() 
		{
			return (int)(plotarea.globals.maxY * plotarea.urY);
		}
		public int GetBottomEdge() 
		{
			return (int)(plotarea.globals.maxY * plotarea.llY);
		}
		public int GetRawTopEdge() 
		{
			// The raw edges convert to top-down screen y. For example, maxY 500 and urY 0.9 give a
			// top edge of 450 and a raw top edge of 50.
			return plotarea.globals.maxY - GetTopEdge();
		}
		public int GetRawBottomEdge() 
		{
			return plotarea.globals.maxY - GetBottomEdge();
		}

		public Graphics GetClippedWindow(Graphics g)  {

			// Create returns a separate Graphics, so the clip set here does not affect the
			// caller's context.
			g = (Graphics) g.Create();
			Plotarea p = plotarea;
			Globals q = p.globals;
			int x1,x2,y1,y2;

			 x1 = (int) (p.llX * q.maxX);
			 y1 = (int) (p.llY * q.maxY);
			 y2 = (int) (p.urY * q.maxY);
			 x2 = (int) (p.urX * q.maxX);

			// The clip rectangle's top is maxY - y2, which converts the bottom-up top edge to
			// screen coordinates.
			g.ClipRect(x1,q.maxY - y2,(x2-x1),(y2-y1));
			return g;
		}

		public void RemoveTrendlines() {
			// Trendlines are first gathered into a separate list, because removing items from an
			// ArrayList while enumerating it throws InvalidOperationException.
			ArrayList old_dos_temp = new ArrayList();
			ILOG.J2CsMapping.Collections.IIterator en = new ILOG.J2CsMapping.Collections.IteratorAdapter(foregroundDrawObjects.GetEnumerator());
			while(en.HasNext()) {

				Object o = en.Next();
				if (o is valrinex.prochart.tools.Trendline) {
					old_dos_temp.Add(o);
				}
			}
			en = new ILOG.J2CsMapping.Collections.IteratorAdapter(old_dos_temp.GetEnumerator());
			while(en.HasNext()) {
				foregroundDrawObjects.Remove(en.Next());
			}
		}


		public void ClearDrawObjects()
		{
			foregroundDrawObjects.Clear();
			backgroundDrawObjects.Clear();
		}


		public void AddStudy(Study s) 
		{
			AddStudy(s, false);
		}

		/// <summary> 
		/// Implementation method for AddStudy(Study s);
		/// </summary>
		/// <param name="s">The study to be added to the window.</param>
		/// <param name="reloadData">True if user is deserealizing a study object</param>
		public void AddStudy(Study s, bool reloadData) 
		{
			// The study gets the data handler and axes before the GUI connector is notified of it.
			s.SetDataHandler(dataHandler);
			this.studies.Add(s);

			s.SetAxes(timeAxis, yAxis);
			
			if (dataHandler.panel.GetGUIConnector() != null) dataHandler.panel.GetGUIConnector().AddStudy(s);

			// Only the reload path triggers a refresh. Data is reloaded when the chart now needs
			// more leading bars than the handler holds; otherwise the chart is just redrawn.
			if (reloadData) 
			{
				//Do any new studies require extra data?	
				int actualPreBarsNeeded = dataHandler.panel.innerChart.GetPreBarRequirement();
				if (actualPreBarsNeeded > dataHandler.GetPreBars()) 
				{
					dataHandler.panel.ReloadData();
				} 
				else 
				{
					dataHandler.panel.RedrawChart();
				}
			}
		}
		
		/// <summary>
		/// Converts a pixel count to a fraction of height. A height of 0 gives Infinity or NaN
		/// instead of throwing, because the division is done on doubles.
		/// </summary>
		protected internal double VPixels(int pixels, int height) {
			return (double)pixels/(double)height;
		}

		/// <summary>
		/// Renumbers the pane and every draw object in both lists; studies are not touched.
		/// </summary>
		public void ResetID(int id) 
		{
			windowNum = id;
			ILOG.J2CsMapping.Collections.IIterator en = new ILOG.J2CsMapping.Collections.IteratorAdapter(foregroundDrawObjects.GetEnumerator());
			while(en.HasNext()) 
			{
				Pickable p = (Pickable)en.Next();
				p.SetWindow(id);
			}
			en = new ILOG.J2CsMapping.Collections.IteratorAdapter(backgroundDrawObjects.GetEnumerator());
			while(en.HasNext()) 
			{
				Pickable p = (Pickable)en.Next();
				p.SetWindow(id);
			}
		}

		public int GetWindowID() 
		{
			return windowNum;
		}

		public virtual void DrawValueBox(Graphics g, net.awt.Point loc, int bar)
		{
		}
 
		/// <summary>
		/// This method will draw large value boxes containing the price 
		/// information and study information for the day pointed at.
		/// </summary>
		protected internal virtual void DrawValueBox (Graphics g, net.awt.Point loc, int bar, bool isPriceWindow)
		{
			
			// Same first-use setup of the number formats as in DrawPrice.
			if (priceFormat == null) {
				priceFormat = Text.DummyFormat.GetInstance(Strings.locale);
				#pragma warning disable 612, 618
				percentFormat = Text.DummyFormat.GetPercentInstance(Strings.locale);

			}

			// Digit rules: the price pane uses the data handler's decimals; a pane whose first
			// study's type name contains ".Performance" uses exactly 2 digits; other panes use at
			// least 4 digits.
			if (isPriceWindow) {
				priceFormat.SetMaximumFractionDigits(dataHandler.decimals);
			} else {
				bool validate = false;
				if (studies.Count > 0 && studies[0].GetType().FullName.Contains(".Performance")) validate = true;
				if (validate) {
					priceFormat.SetMinimumFractionDigits(2);
					priceFormat.SetMaximumFractionDigits(2);
				} else priceFormat.SetMaximumFractionDigits(System.Math.Max(dataHandler.decimals, 4));
			}
			// A bar past the end of the trimmed closes is clamped to the last bar.
			if (bar >= dataHandler.GetTrimmedClosePrices().Length)
				bar = dataHandler.GetTrimmedClosePrices().Length - 1;
			ArrayList sArray = new ArrayList();
			ArrayList cArray = new ArrayList();

			if (isPriceWindow) 
			{
				// The price pane's rows are the ISIN, the last close (always the final bar, not
				// the hovered one), the timestamp, then OHLC. An isPriceWindow value of true
				// requires this object to be a PriceWindow, or the cast below throws.
				sArray.Add(dataHandler.GetISIN()); //Makes the ISIN first
				cArray.Add(styleConstants.textColor);

				sArray.Add(lastString + priceFormat.Format((object)dataHandler.GetTrimmedClosePrices()[dataHandler.GetTrimmedClosePrices().Length - 1]));
				cArray.Add(styleConstants.textColor);
				
				// GetTimestamp also runs the first-use setup that fills openString and the other
				// labels, so it must run before the OHLC row is built.
				sArray.Add(GetTimestamp(bar));
				cArray.Add(styleConstants.textColor);

				// For chartType 7, OHLC values come from the HeikenAshiCandle representation
				// instead of the raw trimmed prices.
				if (((PriceWindow)/**/this).chartType == FinanceChart.HEIKEN_ASHI)
				{
					HeikenAshiCandle heikenAshiCandle = (HeikenAshiCandle)/**/((PriceWindow)/**/this).priceDataRepresentation;
					
					sArray.Add(openString + priceFormat.Format((object)heikenAshiCandle.OpenAt(bar)) + ", " +
					           highString + priceFormat.Format((object)heikenAshiCandle.HighAt(bar)) + ", " +
					           lowString + priceFormat.Format((object)heikenAshiCandle.LowAt(bar)) + ", " +
					           closeString + priceFormat.Format((object)heikenAshiCandle.CloseAt(bar)));
					cArray.Add(styleConstants.textColor);
				}
				else
				{
					// NegativeInfinity marks a missing value; the OHLC row is left out when the
					// open or close is missing.
					if (dataHandler.GetTrimmedOpens()[bar] != double.NegativeInfinity && dataHandler.GetTrimmedClosePrices()[bar] != double.NegativeInfinity) 
					{
						sArray.Add(openString + priceFormat.Format((object)dataHandler.GetTrimmedOpens()[bar])  + ", " +
						           highString + priceFormat.Format((object)dataHandler.GetTrimmedHighs()[bar])  + ", " +
						           lowString + priceFormat.Format((object)dataHandler.GetTrimmedLows()[bar])  + ", " +
						           closeString + priceFormat.Format((object)dataHandler.GetTrimmedClosePrices()[bar]));
						cArray.Add(styleConstants.textColor);
					}
				}
			} 
			else if (this is VolumeWindow) 
			{
				try 
				{
					// Volume rows use 0 digits, and this setting stays on the shared priceFormat
					// until the next call resets it.
					priceFormat.SetMaximumFractionDigits(0);
					priceFormat.SetMinimumFractionDigits(0);
					sArray.Add(volumeString + priceFormat.Format((object)dataHandler.GetTrimmedVolumes()[bar]));
					cArray.Add(styleConstants.textColor);
				} 
				catch(Exception e) 
				{}
			}

			ILOG.J2CsMapping.Collections.IIterator en = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.studies.GetEnumerator());

			while (en.HasNext())  
			{
				Object o = en.Next();
				
				Study s = (Study)o;

				Text.DummyFormat format = priceFormat;
				// Oscillators with pctLabels format their values as percentages.
				if (s is Oscillator && ((Oscillator)s).pctLabels) format = percentFormat;
				
				// writing the sudyName in the boxVAlue
				if (!studiesVisible && !(s is Oscillator)) continue;
				sArray.Add(s.GetDefaultName());
				// The study's header row takes the color of its first indicator, so every study
				// shown needs at least one indicator.
				cArray.Add(((Indicator)s.GetIndicators()[0]).GetColor());

				ILOG.J2CsMapping.Collections.IIterator eni = new ILOG.J2CsMapping.Collections.IteratorAdapter(s.GetIndicators().GetEnumerator());

				while (eni.HasNext()) 
				{
					Indicator ind = (Indicator)eni.Next();
					double v = ind.GetValuesAtIndex(bar);
					// Indicator rows skip missing values, HorizontalLine indicators and style 4.
					if (v != double.NegativeInfinity && !(ind is HorizontalLine) && ind.GetStyle() != 4) 
					{
						sArray.Add("   " + ind.GetName() + ": " + format.Format((object)(ind.GetValuesAtIndex(bar))));
						cArray.Add(ind.GetColor());
					}
				}
				
				ArrayList meta = s.GetMetaIndicators();
				if (meta.Count > 0) 
				{
					eni = new ILOG.J2CsMapping.Collections.IteratorAdapter(meta.GetEnumerator());

					while (eni.HasNext()) 
					{
						MetaIndicator ind = (MetaIndicator)eni.Next();
						// Meta indicators with calculationType 7 or 8 are never listed.
						if (ind.calculationType != 7 && ind.calculationType != 8) 
						{
							double v = ind.GetValuesAtIndex(bar);
							if (v != double.NegativeInfinity)
							{
								sArray.Add("   " + ind.GetName() + ": " + format.Format((object)(ind.GetValuesAtIndex(bar))));
								cArray.Add(ind.GetColor());
							}
						}
					}
				}
			}
				
			g.SetFont(styleConstants.GetMediumTextFont());
			FontMetrics fm =  g.GetFontMetrics();
			// Each row takes ascent plus padding, plus one extra padding. For example, ascent 12,
			// padding 3 and 5 rows give 15*5+3 = 78, and the filled box adds padding again for 81.
			int requiredHeight = fm.GetMaxAscent() * sArray.Count + padding * sArray.Count+padding ;
			int requiredWidth = 0;
			string[] s1 = new string[sArray.Count];

			ILOG.J2CsMapping.Collections.Collections.ToArray(sArray, s1);
			Color[] c1 = new Color[cArray.Count];
			
			ILOG.J2CsMapping.Collections.Collections.ToArray(cArray, c1);
			
			for( int i = 0; i < s1.Length; i++ )
			{
				// The width is the widest row measured in the font it is drawn in, plus padding on
				// both sides.
				if ((i == 0) && (isPriceWindow)) g.SetFont(styleConstants.GetLargeTextFont());
				else g.SetFont(styleConstants.GetMediumTextFont());
				requiredWidth = System.Math.Max(requiredWidth, g.GetFontMetrics().StringWidth(s1[i]) + padding * 2);
			}
			
			loc = AdjustLoc(loc, requiredWidth, requiredHeight);
			Color cif = styleConstants.textBackgroundColor;
			// The same background color with alpha 190 out of 255, so the chart shows faintly
			// through the box.
			Color slightlyTransparentBackground = new Color(cif.GetRed(), cif.GetGreen(), cif.GetBlue(), 190);
			g.SetColor(slightlyTransparentBackground);
			g.FillRect(loc.x, loc.y, requiredWidth, requiredHeight+ padding);
			
			g.SetColor(styleConstants.textColor);
			g.DrawRect(loc.x, loc.y, requiredWidth, requiredHeight + padding);
			// The first baseline is one row step below the box top, and each following row moves
			// down by the same step.
			Point loc1 = new net.awt.Point(loc.x, loc.y + (fm.GetMaxAscent() + padding));
			for (int i = 0; i < s1.Length; i++) 
			{
				g.SetColor(c1[i]);
				// The price pane's first row, the ISIN, uses the large font.
				if ((i == 0) && (isPriceWindow)) 
				{
					g.SetFont(styleConstants.GetLargeTextFont());
				} 
				else 
				{
					g.SetFont(styleConstants.GetMediumTextFont());
				}
				g.DrawString(s1[i], loc1.x + padding, loc1.y);
				loc1.y += (fm.GetMaxAscent() + padding);
			}

		}


		/// <summary>
		/// This method alters the point passed in if necessary. This allows
		/// us to make the mouse point the point of the pointer to the box o
		/// the left or right.
		/// </summary>
		internal net.awt.Point AdjustLoc(net.awt.Point loc, int requiredWidth, int requiredHeight)
		{
			net.awt.Point temp_loc = new net.awt.Point(loc);
			// The box normally starts 20 pixels right of the mouse. If loc.x + 20 + width passes the
			// right edge, it flips to the left. For example, right edge 750, x 700 and width 120
			// give 840 > 750, so x = 700-140 = 560.
			temp_loc.x = loc.x + 20;
			if (loc.x + 20 + requiredWidth > GetRightEdge()) {
				temp_loc.x = (loc.x - (requiredWidth + 20));
			}
			// The box is kept inside the left edge and is vertically centered on the plot area in
			// screen coordinates, never above the canvas top.
			if (temp_loc.x < GetLeftEdge()) temp_loc.x = GetLeftEdge();
			temp_loc.y = GetRawTopEdge() + ((GetRawBottomEdge()-GetRawTopEdge())/2 -requiredHeight/2);
			if (temp_loc.y < 0) temp_loc.y = 0;
			return temp_loc;
		}

		protected internal string GetTimestamp(int bar) {
			// First-use setup of the date formats and the OHLC and last labels, shared with
			// DrawTimeInfo.
			if (dayFormat == null) {
				
				dayFormat = new Text.SimpleDateFormat(Strings.GetString("ValueBox.dayFormat"), Strings.locale);
				monthFormat = new Text.SimpleDateFormat(Strings.GetString("ValueBox.monthFormat"), Strings.locale);
				yearFormat = new Text.SimpleDateFormat(Strings.GetString("ValueBox.yearFormat"), Strings.locale);
				hourMinuteFormat = new Text.SimpleDateFormat(Strings.GetString("ValueBox.hourMinuteFormat"), Strings.locale);

				openString = Strings.GetString("ValueBox.open");
				closeString = Strings.GetString("ValueBox.close");
				highString = Strings.GetString("ValueBox.high");
				lowString = Strings.GetString("ValueBox.low");
				lastString = Strings.GetString("ValueBox.last");
			}

			string s = "";
			// Uses the same chartInterval thresholds as DrawTimeInfo, so the value box and the
			// date box below the chart match.
			if (timeAxis.dataHandler.chartInterval < 
				20) s = hourMinuteFormat.Format((object)timeAxis.dateTimeValues[bar]);
			else if (timeAxis.dataHandler.chartInterval < 
				22) s = dayFormat.Format((object)timeAxis.dateTimeValues[bar]);
			else if (timeAxis.dataHandler.chartInterval < 
				24) s = monthFormat.Format((object)timeAxis.dateTimeValues[bar]);
			else s = yearFormat.Format((object)timeAxis.dateTimeValues[bar]);

			return s;
		}

		protected internal void DrawCopyrightNotice(Graphics g) 
		{
			g.SetFont(styleConstants.GetMediumTextFont());
			FontMetrics fontMetrics = g.GetFontMetrics();
			string copyrightMessage = Strings.GetString("ImageCopyrightMessage");
			int stringWidth = fontMetrics.StringWidth(copyrightMessage);

			// The notice sits inside the plot area's bottom-left corner, 10 pixels in from the
			// left edge and 15 pixels above the bottom. The background is filled first and the
			// text baseline is placed one ascent lower.
			int x = GetLeftEdge()+10;
			int y = GetRawBottomEdge()-15; 
			
			g.SetColor(styleConstants.textBackgroundColor);
			g.FillRect(x, y, stringWidth, fontMetrics.GetMaxAscent());
			g.SetColor(styleConstants.textColor);
			g.DrawString(copyrightMessage, x, y + fontMetrics.GetMaxAscent());
		}

		public DataHandler GetDataHandler()
		{
			return dataHandler;
		}
	}
}
