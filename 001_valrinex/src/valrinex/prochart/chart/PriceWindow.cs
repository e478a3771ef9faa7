/*
 * Draws the main price pane of a chart and keeps the settings shared across the whole chart. Draw
 * is the hub of the window. It picks a price representation for the current chart type. It
 * recalculates flagged studies and sizes the y axis to fit price, overlays and study indicators.
 * It then paints the series, studies, chart patterns, overlays, candlestick markers, annotations
 * and orders through a clipped graphics, and draws legends through the full one. Draw also
 * rebuilds the table of overlay delete-button rectangles, which OverlayDeleteBoxAt hit-tests, so
 * hit-testing reflects only the most recent draw. Globals holds the chart size, an image and a
 * default font that Resize adjusts to the chart width.
 */
using System;
using System.Collections;
using net.awt;
using net.awt.image;
using valrinex.prochart.candlesticks;
using valrinex.prochart.orders;
using valrinex.prochart.studies;
using valrinex.prochart.studies.patterns;
using valrinex.prochart.ui;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;

namespace valrinex.prochart.chart
{
	/// <summary>A ChartWindow used for the main chart showing price, 
	/// overlays and patterns such as candlesticks and chart patterns.
	/// </summary>
	public class PriceWindow : ChartWindow
	{
        /// <summary>The volume window that can be drawn under the price</summary>
        protected internal VolumeWindow volumeWindow = null;

		/// <summary>
		/// The PriceData belonging to this PriceWindow
		/// </summary>
		public DataRepresentation priceDataRepresentation = null;
	
		/// <summary>
		/// The Color of the PriceData of this PriceWindow
		/// </summary>
        public Color priceColor;

        /// <summary>
        /// The overlays belonging to this PriceWindow
        /// </summary>
        public ArrayList overlays = new ArrayList();

		/// <summary>
		/// The overlays whose legends are to be drawn
		/// </summary>
		private Hashtable overlayLegends = null;


		/// <summary>
		/// The PriceData Type currently displayed by this PriceWindow
		/// </summary>
        protected internal int chartType = 2;
            
		/// <summary>
		/// Tells the PriceWindow if a Mouse PricePointer should be drawn
		/// </summary>
		public bool drawMousePrice = false;

		/// <summary>
		/// Tells the PriceWindow to change the prices in the Axis to show percentage change
		/// for overlays. 
		/// </summary>
		public bool showPercentageChange = false;

        /// <summary>
        /// Determines whether the price candlesticks are set to their inherent up/down colors
        /// </summary>
        internal bool useUpDownColors = false;

        /// <summary>
        /// Displays the actual annotations on-chart, as oppossed to the listing in the table
        /// </summary>
        public ArrayList annotations = new ArrayList();

        /// <summary>Determines whether the annotations are shown on the priceWindow</summary>
        public bool showAnnotations = true;

        /// <summary>Tells whether the <see cref="patterns"/> added should be displayed on the priceWindow</summary>
        public bool patternsVisible = true;

        /// <summary>Displays the CandlestickPatterns</summary>
        public ArrayList candlestickPatterns = new ArrayList();

        /// <summary>Determines whether the Candlestick Patterns should be shown</summary>
        public bool showCandlestickPatterns = true;

        /// <summary>Displays the ChartPatterns</summary>
        public ArrayList patterns = new ArrayList();

        /// <summary>
        /// Displays the orders.
        /// </summary>
        public ArrayList orders = new ArrayList();

        /// <summary>
        /// Determines whether the orders should be shown
        /// </summary>
        public bool showOrders = true;

        /// <summary>
        /// Displays the volume under the price
        /// </summary>
        public bool showVolumeUnderPrice = false;

		/// <summary>
		/// Constructs a new PriceWindow
		/// </summary>
		internal PriceWindow() : base()
		{
			// The window starts with these height and base fractions. DrawVolumeWindow copies
			// whatever values they hold at draw time onto the volume window, so volume drawn under
			// price shares the price pane's placement.
			heightPercent = 0.6;
			basePercent = 0.4;
			hasTimeAxis = true;
			isTopWindow = true;
		}

        /// <summary>Sets the Chart Type - candlesticks, dotcharts etc</summary>
		public void SetChartType(int type)
		{
			// Returns early only when the type is unchanged and a representation already exists,
			// so the existing representation and its Gc settings are kept. When the representation
			// is null, it is rebuilt even for the same type, and Draw relies on this when it calls
			// SetChartType(chartType).
			if (type == chartType && priceDataRepresentation != null) return;
			// The axis is created lazily so that every representation constructor below receives a
			// non-null y axis.
			if (yAxis == null) yAxis = new Axis(dataHandler, false, plotarea);
            // Type codes are: 0 candlestick, 1 TechnicalLine drawn as a scatter plot, 2 HLOC (the
            // field's initial value), 3 connected TechnicalLine, 4 StepLine, 5 Histogram, 6
            // InvisibleLine, 7 HeikenAshiCandle.
            switch (type)
            {
                case 0:
                    priceDataRepresentation = new Candlestick(dataHandler, timeAxis, yAxis, plotarea);
                    break;
                case 1:
                    priceDataRepresentation = new TechnicalLine(dataHandler, timeAxis, yAxis, plotarea);
                    ((TechnicalLine)priceDataRepresentation).scatterPlot = true;
                    break;
                case 2:
                    priceDataRepresentation = new HLOC(dataHandler, timeAxis, yAxis, plotarea);
                    break;
                case 3:
                    priceDataRepresentation = new TechnicalLine(dataHandler, timeAxis, yAxis, plotarea);
                    ((TechnicalLine)priceDataRepresentation).scatterPlot = false;
                    break;
                case 5:
                    priceDataRepresentation = new Histogram(dataHandler, timeAxis, yAxis, plotarea);
                    break;
                case 6:
                    priceDataRepresentation = new InvisibleLine(dataHandler, timeAxis, yAxis, plotarea);
                    break;
                case 4:
                    priceDataRepresentation = new StepLine(dataHandler, timeAxis, yAxis, plotarea);
                    break;

				case 7:
                    priceDataRepresentation = new HeikenAshiCandle(dataHandler, timeAxis, yAxis, plotarea);
                    break;
            }
			// chartType records the requested code even when no case matched, in which case the
			// previous representation stays in use.
			this.chartType = type;
		}

		/// <summary>
		/// Returns the chart type
		/// </summary>
		public int GetChartType() {return chartType;}

		/// <summary>
		/// Draws the PriceWindow
		/// </summary>
		public override void Draw(Graphics g)
		{
			// An interval of -1 forces type 3, a TechnicalLine. The cast further down that turns
			// on bid/ask display depends on the representation being a TechnicalLine whenever the
			// interval is -1.
			if (dataHandler.chartInterval == -1 && this.chartType != FinanceChart.LINE)
			{
				this.SetChartType(FinanceChart.LINE);
			}

			// The colour and style are re-read on every draw, so style changes take effect on the
			// next repaint without rebuilding the representation.
			this.priceColor = this.styleConstants.priceColor;
			if (this.priceDataRepresentation == null)
				this.SetChartType(chartType);
			this.priceDataRepresentation.styleConstants = this.styleConstants;
			Gc gc = this.priceDataRepresentation.gc;

			gc.SetLineWidth(1);
			// Type 1 (scatter) draws markers of size 4 with a transparent outline, filled in the
			// price colour. All other types turn markers off and stroke and fill in the price
			// colour.
			if (this.chartType == FinanceChart.DOT)
			{
				gc.SetMarkerStyle(0);		 
				gc.SetMarkerSize(4);
				gc.SetLineColor(Gc.TRANSPARENT);
				gc.SetFillColor(this.priceColor);
			}
			else
			{
				gc.SetMarkerStyle(-1);
				gc.SetLineColor(this.priceColor);		  
                gc.SetFillColor(this.priceColor);
			}
			if (this.chartType == FinanceChart.HISTO)
			{
                // Histogram bars are filled with the price colour at alpha 100 of 255, so grid and
                // studies remain visible through them.
                gc.SetFillColor(new Color(this.priceColor.GetRed(), this.priceColor.GetGreen(), this.priceColor.GetBlue(), 100));
			}
			if(this.chartType == FinanceChart.LINE)
			{
				gc.SetLineWidth(this.styleConstants.priceLineWidth);
			}
			
			if(dataHandler.chartInterval == -1)
			{
				((TechnicalLine)priceDataRepresentation).showBidAsk = true;
			}
			
			//Calculate ranges
			double price;
			// In percentage mode the first trimmed close becomes the base value, and the range
			// spans the extreme fractional changes of price and all overlays. For example, a first
			// close of 50, a minimum change of -0.1 and a maximum of 0.2 give an axis from 45 to
			// 60.
			if (this.showPercentageChange)
			{
				yAxis.percentageAxis = true;
				price = dataHandler.GetTrimmedClosePrices()[0];			  
				yAxis.percentageBaseValue = price;
				if (this.overlays.Count>0)
				{
					yAxis.SetAxisStart(price + price* GetMinOverlayPctChange());
					yAxis.SetAxisEnd(price + price* GetMaxOverlayPctChange());
				}
				else
				{
					yAxis.SetAxisStart(Double.NegativeInfinity);
					yAxis.SetAxisEnd(Double.NegativeInfinity);
				}
			}
			else
			{
				yAxis.percentageAxis = false;
				yAxis.SetAxisStart(Double.NegativeInfinity);
				yAxis.SetAxisEnd(Double.NegativeInfinity);
				// Only the plain branch limits price scaling to the time axis's clipped bar range,
				// with -1 meaning no clip. Percentage mode leaves scaleStartBar and scaleEndBar as
				// they were.
				if (timeAxis.clippedStartIndex.HasValue) yAxis.scaleStartBar = timeAxis.clippedStartIndex.Value; else yAxis.scaleStartBar = -1;
				if (timeAxis.clippedEndIndex.HasValue) yAxis.scaleEndBar = timeAxis.clippedEndIndex.Value; else yAxis.scaleEndBar = -1;
			}
			priceDataRepresentation.dataHandler = dataHandler;
			// Scaling happens before studies are examined, so the comparisons below test study
			// extremes against the price-derived range.
			yAxis.Scale();

			//Calculate range for indicator studies
			IIterator enu = new IteratorAdapter(studies.GetEnumerator());
			// The sentinels start inverted, so the first indicator value always replaces them.
			// With no studies or indicators they stay at the extremes, and the two tests after the
			// loop leave a finite axis range untouched.
			double studyHigh = Double.MinValue;
			double studyLow = Double.MaxValue;
			int? scaleStartBarprice = timeAxis.clippedStartIndex;
			int? scaleEndBarprice = timeAxis.clippedEndIndex;
			while(enu.HasNext())
			{
				Study study = (Study) enu.Next();
                study.styleConstants = styleConstants;

				// do calculations
				if(study.GetNeedsRecalc())
				{
					// Only studies flagged for recalculation are recomputed, and the flag is
					// cleared so later repaints reuse the results until something sets it again.
					study.Calculate();
					study.CalculateMetaIndicators();
					study.needsRecalc = false;
				}
				
				IIterator enu2 = new IteratorAdapter(study.GetIndicators().GetEnumerator());
				while(enu2.HasNext())
				{
					Indicator indicator = (Indicator) enu2.Next();
					// Indicator extremes are taken over the same clipped bars as the price
					// scaling, so off-screen study values do not stretch the axis.
					studyHigh = System.Math.Max(indicator.GetMaxValue(scaleStartBarprice,scaleEndBarprice), studyHigh);
					studyLow = System.Math.Min(indicator.GetMinValue(scaleStartBarprice,scaleEndBarprice), studyLow);
				}
			}

			// These tests can only widen the axis, never narrow it. For example, an axis of
			// 100..120 with a study high of 125 and a study low of 105 becomes 100..125.
			if (studyHigh > yAxis.GetAxisEnd()) yAxis.SetAxisEnd(studyHigh); 
			if (studyLow < yAxis.GetAxisStart()) yAxis.SetAxisStart(studyLow);
			
			// The base drawing comes before the volume, axes and series, so everything drawn
			// afterwards paints over it.
			base.Draw(g);
            
            if (this.showVolumeUnderPrice)
            {
                DrawVolumeWindow(g);
            }

			//Draw yAxis
			yAxis.scaleType = 1;
			yAxis.Draw(g);
			
			//Draw xAxis
			timeAxis.plotarea = plotarea;
			// Without a visible time axis, the axis is still scaled so that its grid lines line up
			// with the bars.
			if (hasTimeAxis) timeAxis.Draw(g); else 
			{ 
				timeAxis.Scale();
				if (timeAxis.gridVis) timeAxis.DrawGrids(g);
			}
			
			// Series, studies, patterns, overlays and markers are drawn through gClip, while
			// legends and foreground drawings use the unclipped g.
			Graphics gClip = GetClippedWindow(g);

			DrawBackgroundObjects(g);

			if (priceDataRepresentation == null) 
				SetChartType(chartType);

            // The up/down colour flag is pushed to the representation on every draw, so toggling
            // it affects the next repaint.
            priceDataRepresentation.useUpDownColors = this.useUpDownColors;

			priceDataRepresentation.Draw(gClip);
            
			// draw study overlays and indicators
            if (studiesVisible)
            {
                IIterator enu1 = new IteratorAdapter(studies.GetEnumerator());
                while (enu1.HasNext())
                {
                    Study study = (Study)enu1.Next();
                    study.SetAxes(timeAxis, yAxis);
                    study.Draw(gClip, false);
                }
            }
            if (patternsVisible)
            {
                IIterator enu3 = new IteratorAdapter(patterns.GetEnumerator());
                while (enu3.HasNext())
                {
                    ChartPattern pattern = (ChartPattern)enu3.Next();
                    pattern.SetAxes(timeAxis, yAxis);
                    pattern.Draw(gClip, false);
					this.pickables.Add(pattern);
                }
            }

			//Draw overlays 
			IIterator overlayIt = new IteratorAdapter(this.overlays.GetEnumerator());
            while (overlayIt.HasNext())
			{
				Overlay overlay = (Overlay) overlayIt.Next();
			    // Each overlay is told the current percentage mode on every draw, so it follows
			    // the axis mode. It receives both the clipped and the full graphics.
			    overlay.usePercentageAxis = this.showPercentageChange;
				overlay.Draw(gClip, g);
			}
							
			//Draw candlestick patterns 
            if (this.showCandlestickPatterns)
            {
                overlayIt = new IteratorAdapter(this.candlestickPatterns.GetEnumerator());
                while (overlayIt.HasNext())
                {
                    CandlestickPatternMarker patternMarker = (CandlestickPatternMarker)overlayIt.Next();
                    patternMarker.Draw(gClip);
                    this.pickables.Add(patternMarker);
                }
            }
			if (this.showAnnotations)
			{
				overlayIt = new IteratorAdapter(this.annotations.GetEnumerator());
				while(overlayIt.HasNext())
				{
					Annotation anno = (Annotation)overlayIt.Next();
					anno.Draw(gClip);
					this.pickables.Add(anno);
				}
			} 
            if (this.showOrders)
            {
                overlayIt = new IteratorAdapter(this.orders.GetEnumerator());
                while (overlayIt.HasNext())
                {
					valrinex.prochart.orders.Order order = (valrinex.prochart.orders.Order)overlayIt.Next();
                    order.Draw(gClip);
                    this.pickables.Add(order);
                }
            }
			
			// Legends flow left to right from 3 px inside the left edge and 12 px below the top.
			// Each legend advances x by its drawn width plus 6, and a legend that would cross the
			// right edge starts a new row. For example, with rEdge 400, x at 350 and width 80, 430
			// exceeds 400, so the legend wraps to row 2 at topEdge plus twice its height.
			int topEdge = GetRawTopEdge();			  
			int lEdge = GetLeftEdge();
			int rEdge = GetRightEdge();
			
			Point startPoint = new Point(lEdge+3, topEdge + 12);

			int numLines = 1;
			if (studiesVisible)
            {
                overlayIt = new IteratorAdapter(this.studies.GetEnumerator());
                while (overlayIt.HasNext())
                {
                    Study study = (Study)overlayIt.Next();
                    study.styleConstants = styleConstants;
                    Dimension d = study.GetLegendSize(g);
                    // if we have room to display the legend
                    if ((d.width + startPoint.x) > rEdge)
                    {
                        numLines++;
                        startPoint = new Point(lEdge + 3, topEdge + d.height * numLines);
                    }
                    startPoint.x += study.DrawLegend(g, startPoint) + 6;
                }
            }
            // Chart-pattern legends always start on a fresh row 20 px below the current one, and
            // they wrap by each legend's height.
            if (patternsVisible && this.patterns.Count > 0)
            {
                startPoint.x = lEdge + 3;
                numLines++;
                startPoint.y += 20;
                overlayIt = new IteratorAdapter(this.patterns.GetEnumerator());
                while (overlayIt.HasNext())
                {
                    Study study = (Study)overlayIt.Next();
                    study.styleConstants = styleConstants;
                    Dimension d = study.GetLegendSize(g);
                    // if we have room to display the legend
                    if ((d.width + startPoint.x) > rEdge)
                    {
                        numLines++;
                        startPoint = new Point(lEdge + 3, startPoint.y + d.height);
                    }
                    startPoint.x += study.DrawLegend(g, startPoint) + 6;
                }
            }

			// Overlay legends stack vertically, starting 10 px below the last legend row plus the
			// font ascent plus 15, and moving down by ascent plus 5 each. Once y reaches the
			// bottom edge the loop stops, so the remaining overlays get no legend and no delete
			// box.
			int bottomEdge = GetRawBottomEdge();
			// draw the overlay chart information
			startPoint = new Point(lEdge+3, startPoint.y + 10);
			// The table is rebuilt on every draw, so rectangles of removed or hidden overlays no
			// longer match in OverlayDeleteBoxAt.
			this.overlayLegends = new Hashtable();
			overlayIt = new IteratorAdapter(this.overlays.GetEnumerator());
            g.SetFont(styleConstants.GetSmallTextFont());
            FontMetrics fm = g.GetFontMetrics();
            startPoint.Translate(0, fm.GetMaxAscent() + 15);
			while (overlayIt.HasNext() && startPoint.y < bottomEdge)
			{
				Overlay overlay = (Overlay) overlayIt.Next();
                // Invisible overlays are skipped before y advances, so they leave no gap and get
                // no delete box.
                if (!overlay.visible)
                    continue;
				try
				{
					DrawOverlayLegend(g, startPoint, overlay.description, overlay.color, overlay.isin);
				}
				catch (Exception)
				{
					// A failing legend is only logged, and y still advances, so the next overlay's
					// legend is not drawn over it.
					Console.Out.WriteLine("overlay.priceData:"+overlay.isin);
				}
				startPoint.Translate(0, fm.GetMaxAscent() + 5);
			}
			// ok now draw everything in the foregrounddrawings list
			if (drawingVisible) DrawForegroundObjects(g);
		}

		/// <summary>
		/// Draws an overlay legend on the chart.  If the legend is different than the overlay isin
		/// then it adds to the hash table so the overlay can be removed if the legend box is clicked.
		/// </summary>
		private void DrawOverlayLegend(Graphics g, Point startPoint, String description, Color color, 
			String symbol)
		{
            String imagePath;
            // The delete image is loaded once and cached in the static Study.deleteImage, so study
            // legends and overlay legends share it.
            if (Study.deleteImage == null)
            {
                imagePath = "btn_leg_delete.gif";
                Study.deleteImage = PChart.GetImage(GetType(), (imagePath));
            }
            Image delImage = Study.deleteImage;
			
			g.SetColor(plotarea.gc.fillColor);
		  
			// The button's bottom edge sits on startPoint.y, which acts as a baseline. Its
			// rectangle is stored as a key mapping to the overlay's symbol, and OverlayDeleteBoxAt
			// later finds that symbol by point.
			Rectangle delRect = new Rectangle(startPoint.x, startPoint.y - delImage.GetHeight(null), delImage.GetWidth(null), delImage.GetHeight(null));
			g.DrawImage(delImage, delRect.x, delRect.y, (ImageObserver) null);
			// keep a hash table of delete buttons and overlay tickers.
			Collections.Put(overlayLegends, delRect, symbol);
			
			// The description box starts right after the button. It is the text width plus 3 wide
			// and one ascent tall, filled in the plot area's fill colour, outlined in the legend
			// colour, and its text is drawn in the overlay's own colour.
			int desStart = startPoint.x + delImage.GetWidth(null);
			FontMetrics fm = g.GetFontMetrics();
			Rectangle desRect = new Rectangle(desStart, delRect.y, fm.StringWidth(description), fm.GetMaxAscent());
			g.FillRect(desRect.x, desRect.y, desRect.width+3, desRect.height);		  
			g.SetColor(Study.legendColor);
			g.DrawRect(desRect.x, desRect.y, desRect.width+3, desRect.height);
			g.SetColor(color);
			g.DrawString(description, desRect.x+1, desRect.y + fm.GetMaxAscent()-1);
		}

		/// <summary>  
		/// Returns the overlay symbol if the point is in the delete box for that overlay
		/// </summary>
		public String OverlayDeleteBoxAt(Point p)
		{
			// Returns null when there are no overlays or no draw has built the table yet.
			// Otherwise it returns the symbol of the first stored rectangle that contains p, or
			// null if none does.
			if (overlays.Count == 0 || overlayLegends == null) return null;
			IIterator keys = new IteratorAdapter(overlayLegends.Keys.GetEnumerator());
			while(keys.HasNext())
			{
				Rectangle rect = (Rectangle) keys.Next();
				if (rect.Contains(p)) 
				{
					return (String)overlayLegends[rect];
				} 
			}
			return null;
		}

		/// <summary>
		/// Overrides drawPointers to also handle drawing mouse prices and candlestick
		/// prices instead (these should only be drawn on price window not overlay or volume
		/// windows)
		/// </summary>
		public override void DrawActivePointers(Graphics g, int bar, int xLocation, double yVal, 
			bool mousePrice)
		{
			// After the base pointers, the price box for the bar is drawn from trimmed closes. The
			// up/down variant is used when up/down colours are on, and otherwise the
			// representation's Gc supplies the colours.
			base.DrawActivePointers(g, bar, xLocation, yVal, mousePrice);
            if (useUpDownColors)
                DrawUpDownPrice(g, bar, false, yVal, mousePrice, dataHandler.GetTrimmedClosePrices());
            else
                DrawPrice(g, bar, true, yVal, mousePrice, dataHandler.GetTrimmedClosePrices(), priceDataRepresentation.gc);
		}

		/// <summary>
		/// Draws a pointer for the last close price on the right hand side of the chart
		/// </summary>
		internal void DrawLastPrice(Graphics g)
		{
			// The last trimmed close sits at the final index, so this requires at least one close.
			double[] prices = dataHandler.GetTrimmedClosePrices();
            // Ok so to be able to show the last close in different colors per up and down, I need to pass a boolean
            // to indicate whether the price is an up from the previous close or a down to be able to pass in the appropriate color
            // and I also need to pass an isMousePriceBox because if so then the drawValueBox just puts out the value without
            // outputting the time.
            if (useUpDownColors)
                DrawUpDownPrice(g, prices.Length - 1, false, prices[prices.Length - 1], false, prices);
            else
                DrawPrice(g, prices.Length-1, false, prices[prices.Length-1], false, prices, priceDataRepresentation.gc);
        }
		
		/// <summary>
		/// Draws a line to connect the last close price with the newer lines dragged out
		/// </summary>
		internal void DrawDynamicLine(Graphics g)
		{			
			// Unlike the other methods, this reads the untrimmed closes and takes the very last
			// one.
			Transform gxform = GetGeometryTransform();

			double[] prices = dataHandler.GetClosePrices();
			double close = prices[prices.Length-1];
			// dont draw the line where it is off the grid
			if (close < yAxis.axisStart || close > yAxis.axisEnd) return;
			// The transformed y is subtracted from globals.maxY to turn the chart coordinate into
			// a screen row.
			int newY = plotarea.globals.maxY - gxform.Point(0, close).y; 

			int rightEdge = GetRightEdge();
			int leftEdge = GetLeftEdge();
			g.SetColor(StyleConstants.subtleTextColor);
			// The line spans the full width of the window at the last close's height.
			g.DrawLine(rightEdge, newY, leftEdge, newY);
		}

		/// <summary>
		/// Gets the largest price change for all overlays used when the PriceWindow is displaying 
		/// percentages.
		/// </summary>
		private double GetMaxOverlayPctChange() 
		{
			// Starts from the main series' change and takes the maximum across every overlay's
			// data handler, so the percentage axis top fits the most rising series.
			double ret = MaxPriceChange(dataHandler);
			IIterator overlayIt = new IteratorAdapter(overlays.GetEnumerator());
			while (overlayIt.HasNext()) 
			{
				Overlay overlay = (Overlay)overlayIt.Next();
				ret = System.Math.Max(ret, MaxPriceChange(overlay.dataHandler));
			}
			return ret;
		}

		/// <summary>
		/// Returns the largest change in price for a particular overlay starting
		/// from the first close price in the time series.
		/// </summary>
		private double MaxPriceChange(DataHandler dh) 
		{
			// Takes the highest trimmed close, skipping NegativeInfinity gaps after the first, and
			// expresses it as a fraction of the first close. For example, closes 50, 55, -inf, 60
			// give a maximum of 60 and (60-50)/50 = 0.2. The series must be non-empty and the
			// first close non-zero.
			double[] prices = dh.GetTrimmedClosePrices();
			double ret =  prices[0];
			for (int i=1; i < prices.Length;i++)
				if (prices[i] != Double.NegativeInfinity) 
					ret = System.Math.Max(ret, prices[i]);
			
			double firstPrice = prices[0];
			ret = (ret - firstPrice) / firstPrice;
			return ret;
		}

		/// <summary>
		/// Returns the smallest change in price for a particular overlay starting
		/// from the first close price in the time series.
		/// </summary>
		private double MinPriceChange(DataHandler dh) 
		{
			// The same as MaxPriceChange but with the lowest close. For example, closes 50, 45, 60
			// give (45-50)/50 = -0.1.
			double[] prices = dh.GetTrimmedClosePrices();
			double ret = prices[0];
			for (int i=1; i < prices.Length;i++)
				if (prices[i] != Double.NegativeInfinity) 
					ret = System.Math.Min(ret, prices[i]);

			double firstPrice = prices[0];
			ret = (ret - firstPrice) / firstPrice;
			return ret;
		}

		/// <summary>
		/// Gets the smallest  price change for all overlays used when the PriceWindow is displaying 
		/// percentages.
		/// </summary>
		private double GetMinOverlayPctChange() 
		{
			// Starts from the main series and takes the minimum across overlays, so the percentage
			// axis bottom fits the most falling series.
			double ret = MinPriceChange(dataHandler);
			IIterator overlayIt = new IteratorAdapter(overlays.GetEnumerator());
			while (overlayIt.HasNext()) 
			{
				Overlay overlay = (Overlay)overlayIt.Next();
				ret = System.Math.Min(ret, MinPriceChange(overlay.dataHandler));
			}
			return ret;
		}

		/// <summary>
		/// Overrides DrawValueBox so that we can also draw for studies on the priceWindow.
		/// </summary>
		public override void DrawValueBox(Graphics g, Point loc, int bar)
		{
			try
			{
				// Any exception from the four-argument overload is discarded, so callers never see
				// a failure from drawing the value box.
				DrawValueBox(g, loc, bar, true);
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Adds an Annotation to the PriceWindow
		/// </summary>
		public void AddAnnotation(Annotation a) 
		{
			Collections.Add(annotations, a);
		}
		
		/// <summary>
		/// Removes an Annotation from the PriceWindow
		/// </summary>
		public void RemoveAnnotation(Annotation a) 
		{
			Collections.Remove(annotations, a);
		}

        /// <summary>
        /// Adds an Order to the PriceWindow
        /// </summary>
		public void AddOrder(valrinex.prochart.orders.Order o)
        {
            this.orders.Add(o);
        }

        /// <summary>
        /// Removes an order from this PriceWindow
        /// </summary>
        public void RemoveOrder(valrinex.prochart.orders.Order o)
        {
            this.orders.Remove(o);
        }

        /// <summary>
        /// Adds a chart pattern to the priceWindow
        /// </summary>
		public void AddChartPattern(Study p)
		{
			// The pattern is bound to this window's data handler and axes when it is added. Draw
			// sets the axes again on every pass.
			p.SetDataHandler(dataHandler);
            patterns.Add(p);
			p.SetAxes(timeAxis, this.yAxis);
		}

        /// <summary>
        /// Removes a chart pattern from this priceWindow
        /// </summary>
        public void RemoveChartPattern(ChartPattern p)
        {
            patterns.Remove(p);
        }


        /* Display the volume underneath the Price window */
        private void DrawVolumeWindow(Graphics g)
        {
            // The price pane's fractions and plot-area corners are copied onto the volume window,
            // so volume bars are drawn within the price area. This requires volumeWindow to be set
            // whenever showVolumeUnderPrice is true.
            double oldBase = this.volumeWindow.basePercent;
            double oldHeight = this.volumeWindow.heightPercent;
            this.volumeWindow.basePercent = this.basePercent;
            this.volumeWindow.heightPercent = this.heightPercent;
            this.volumeWindow.plotarea.llX = this.plotarea.llX;
            this.volumeWindow.plotarea.urX = this.plotarea.urX;
            this.volumeWindow.plotarea.llY = this.plotarea.llY;
            this.volumeWindow.plotarea.urY = this.plotarea.urY;
            this.volumeWindow.DrawUnderPrice(g);
            // Only the two fractions are restored afterwards. The volume plot area keeps the
            // corners copied from the price window.
            this.volumeWindow.basePercent = oldBase;
            this.volumeWindow.heightPercent = oldHeight;
        }

        /// <summary>Retrieves the CandlestickPattern given its name</summary>
        public CandlestickPatternMarker GetCandlePattern(String name)
        {
            // Returns the first marker whose note equals the name, or null when none matches.
            IIterator ki = new IteratorAdapter(this.candlestickPatterns.GetEnumerator());
            while (ki.HasNext())
            {
                CandlestickPatternMarker m = (CandlestickPatternMarker)ki.Next();
                if (m.note.Equals(name))
                    return m;
            }
            return null;
        }
	}

	/// <summary>Globals contains things that get used by all areas of the pchart
    /// such as screenSize.</summary>
    [Serializable]
	public class Globals
	{
        /// <summary>
        /// The maximum "y" value in the given chart space. This generally defines the
        /// overall size of the chart.
        /// </summary>
		public int maxY;

		/// <summary>
		/// The maximum X value of the given chart space - basically the width of the
		/// chart.
		/// </summary>
		public int maxX;

        /// <summary>
        /// If there is an image attached to the chart, this is it.
        /// </summary>
		public Image image;

        /// <summary>
        /// Whether Java2 features are supported.
        /// </summary>
        public bool java2Capable = false;

		/// <summary>
		/// The default font for the entire chart.  You can change this baby and the chart
		/// size will pick it up on the next redraw cycle!
		/// </summary>
        internal Font defaultFont = Gc.defaultFont;

		/// <summary>The default constructor</summary>
		public Globals()
		{
			try 
			{
                // Takes the character before the first dot through the two after it, so "1.6.0"
                // yields "1.6", which parses to 1.6 and, being at least 1.2, sets the flag to
                // true.
                String v = "1.6.0";
				int s = v.IndexOf(".");
				double d = double.Parse(v.Substring(s - 1, s + 2 - (s - 1)), (IFormatProvider)NumberFormatProvider.NumberFormat);
				if (d >= 1.2)
				{
					java2Capable = true;
				}
                else java2Capable = false;
            }
			catch (Exception)
			{
				// A parse or substring failure leaves the flag false.
				java2Capable = false;
			}
		}
	
		/// <summary>Returns the defaultFont.</summary>
		/// <returns>Font</returns>
		public Font GetDefaultFont() 
		{
			return defaultFont;
		}

		/// <summary>Returns the image.</summary>
		/// <returns>Image</returns>
		public Image GetImage() 
		{
			return image;
		}

		/// <summary>Returns the maxX.</summary>
		/// <returns>int</returns>
		public int GetMaxX() 
		{
			return maxX;
		}

		/// <summary>Returns the maxY.</summary>
		/// <returns>int</returns>
		public int GetMaxY()
		{
			return maxY;
		}
		/// <summary>Sets the maxX and maxY</summary>
		public void Resize(int w, int h) 
		{
			// The font is only rescaled toward the width's band. For example, width 250 with a
			// size-12 font drops to 10, while width 250 with a size-9 font is left alone. Width
			// 150 with a size-9 font drops to 8, and width 500 with a size-10 font rises to 12.
			maxX = w;
			maxY = h;
			if (maxX <= 200 && defaultFont.GetSize() > 8)
				defaultFont = new Font(defaultFont.GetFamily(), defaultFont.GetStyle(), 8);
			else if (maxX <= 300 && defaultFont.GetSize() > 10)
				defaultFont = new Font(defaultFont.GetFamily(), defaultFont.GetStyle(), 10);
			else if (maxX > 300 && defaultFont.GetSize() < 12)
				defaultFont = new Font(defaultFont.GetFamily(), defaultFont.GetStyle(), 12);
		}

		/// <summary>Sets the defaultFont.</summary>
		/// <param name="f">The defaultFont to set</param>
		public void SetDefaultFont(Font f) 
		{
			defaultFont = f;
		}
		/// <summary>Sets the image.</summary>
		/// <param name="i">The image to set</param>
		public void SetImage(Image i) 
		{
			image = i;
		}

		/// <summary>Sets the maxX.</summary>
		/// <param name="i">The maxX to set</param>
		public void SetMaxX(int i) 
		{
			maxX = i;
		}

		/// <summary>Sets the maxY.</summary>
		/// <param name="i">The maxY to set</param>
		public void SetMaxY(int i) 
		{
			maxY = i;
		}
    }
}
