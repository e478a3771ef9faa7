/*
 * Draws one price series over bar indexes, as a line or as markers, and can rescale it to
 * percentage change from its first value. When bid/ask display is on, it also draws low and high
 * lines and trade markers. Draw loads the chosen series into yVals, rescales it if needed, and
 * hands it to DoLine. DoLine cuts the series into runs at NegativeInfinity gaps and sends each run
 * to DoLineSegment or DoMarkerSegment. Draw rebuilds the transform in dataXfm first, because the
 * segment helpers depend on it.
 */
using System;
using System.Collections;
using valrinex.prochart.data;

namespace valrinex.prochart.chart
{
	/// <summary> TechnicalLine implements a line-based DataRepresentation.
	/// 
	/// TechnicalLine can also be drawn as a scatterplot.
	/// 
	/// </summary>
	public class TechnicalLine:DataRepresentation
	{
        /// <summary>
        /// When true, each run is drawn as markers instead of a connected line.
        /// </summary>
        internal bool scatterPlot;
        internal bool isPercentageChangeOverlay = false;
        /// <summary>
        /// Value the first point maps to under the percentage overlay; every later point is scaled
        /// relative to it.
        /// </summary>
        internal double percentageChangeBaseValue = 1.0d;
        /// <summary>
        /// Adds the low (bid) and high (ask) lines and the trade markers, and turns off
        /// DoLineSegment's per-step up/down coloring.
        /// </summary>
        internal bool showBidAsk = false;
        internal GeometryTransform dataXfm;
        /// <summary>
        /// Series chosen by the last Draw; DoLine and DoTradeMarkers read it, so it is only filled
        /// in once Draw has run.
        /// </summary>
        internal double[] yVals;
        internal double[] bidVals;
        internal double[] askVals;
		
		public TechnicalLine(DataHandler d, Axis xAxis, Axis yAxis, Plotarea plotarea)
		{
			base.dataHandler = d;
			this.xAxis = xAxis;
			this.yAxis = yAxis;
			base.plotarea = plotarea;
			// The drawing context is built on the y axis's globals, so it shares their screen
			// extents such as maxY.
			base.globals = yAxis.GetGlobals();
			base.gc = new Gc(globals);			
		}
		
		protected internal void BuildDataXfm() {
			dataXfm = new GeometryTransform(plotarea, xAxis, yAxis);
		}
		
		/// <summary> Asks the data representation to draw itself on the screen.
		/// 
		/// </summary>
		/// <param name="g">the graphics engine for drawing
		/// 
		/// </param>
		public override void  Draw(net.awt.Graphics g)
		{
			// Rebuilt on every draw so the mapping follows the current plot area and axis ranges.
			BuildDataXfm();
			switch (drawItem)
			{
				case PlotItem.VOLUME:
					yVals = dataHandler.GetTrimmedVolumes();
					break;
					
				case PlotItem.CLOSE:
					yVals = dataHandler.GetTrimmedClosePrices();
					break;
					
				case PlotItem.OPEN:
					yVals = dataHandler.GetTrimmedOpens();
					break;
					
				case PlotItem.HIGH:
					yVals = dataHandler.GetTrimmedHighs();
					break;
					
				case PlotItem.LOW:
					yVals = dataHandler.GetTrimmedLows();
					break;
					
				case PlotItem.MEDIAN:
					double[] high = dataHandler.GetTrimmedHighs();
					double[] low = dataHandler.GetTrimmedLows();
					double[] close = dataHandler.GetTrimmedClosePrices();
					yVals = new double[high.Length];
					for (int i = 0; i < yVals.Length; i++)
					{
						// Average of high, low and close; e.g. 12, 9 and 10.5 give 31.5 / 3 =
						// 10.5. The three arrays are read at the same index, so they must have
						// equal length.
						yVals[i] = (high[i] + low[i] + close[i]) / 3.0;
					}
					break;
				}
			
			if (isPercentageChangeOverlay)
			{
				// Rescaling comes after the series is chosen, so it treats every plot item the
				// same way.
				yVals = CalculatePercentageChangeEquivalents(yVals);
			}
			if (showBidAsk)
			{
				// Lows serve as the bid line and highs as the ask line, and they are rescaled like
				// the main series so all three stay aligned.
				bidVals = dataHandler.GetTrimmedLows();
				askVals = dataHandler.GetTrimmedHighs();
				if (isPercentageChangeOverlay)
				{
					bidVals = CalculatePercentageChangeEquivalents(bidVals);
					askVals = CalculatePercentageChangeEquivalents(askVals);
				}
			}			
			DoLine(g);
		}
		
		private double[] CalculatePercentageChangeEquivalents(double[] yVals)
		{
			double[] equivArr = new double[yVals.Length];
			// Every value is measured against the first one; e.g. with base 100 and a first price
			// of 50, a price of 55 maps to 100 + 100 * (5 / 50) = 110. When both the first value
			// and the base are positive, a NegativeInfinity gap stays NegativeInfinity, so gaps
			// survive the rescale.
			double baseStartYVal = yVals[0];	// first price
			for (int i = 0; i < equivArr.Length; i++)
			{
				equivArr[i] = percentageChangeBaseValue + percentageChangeBaseValue * ((yVals[i] - baseStartYVal) / baseStartYVal);
			}
			return equivArr;
		}	
		
		protected internal void  DoLine(net.awt.Graphics g)
		{
			// draw line
			DateTimeAxis timeAxis = (DateTimeAxis) xAxis;
			double[] yarr0 = yVals;
			// X is the bar index, not a time value, so points are evenly spaced whatever their
			// timestamps.
			double[] xarr0 = new double[yVals.Length];
			for (int i = 0; i < yVals.Length; i++)
			{
				xarr0[i] = i;
			}
			
			ArrayList xList = new System.Collections.ArrayList();
			ArrayList yList = new System.Collections.ArrayList();
			int j = 0;
			while (j < xarr0.Length)
			{
				// Collects one run of values up to the next NegativeInfinity; the j + 1 below then
				// steps over that gap value, so no line crosses a gap.
				while (j < yarr0.Length && !(yarr0[j] == System.Double.NegativeInfinity))
				{
					xList.Add(xarr0[j]);
					yList.Add(yarr0[j]);
					j = j + 1;
				}
				double[] xarr = new double[xList.Count];
				double[] yarr = new double[xarr.Length];
				for (int k = 0; k < xarr.Length; k++)
				{
					xarr[k] = Convert.ToDouble(xList[k]);
					yarr[k] = Convert.ToDouble(yList[k]);
				}
				
				if (!scatterPlot)
					DoLineSegment(xarr, yarr, g);
				else
					DoMarkerSegment(xarr, yarr, g);
				
				xList.Clear();
				yList.Clear();
				
				j = j + 1;
			}
			
			if (showBidAsk)
			{
				// The bid line gets the down color and the ask line the up color; DoLineSegment
				// keeps these colors because its up/down coloring is off while showBidAsk is set.
				gc.lineColor = styleConstants.downColor;
				DoBidAskLines(g, bidVals);

				gc.lineColor = styleConstants.upColor;
				DoBidAskLines(g, askVals);
				DoTradeMarkers(g);
			}
		}		
		
		/// <summary>
		/// Splits runs the same way as DoLine, but always draws lines, in whatever color
		/// gc.lineColor holds at the time of the call.
		/// </summary>
		private void DoBidAskLines(net.awt.Graphics g, double[] yVals)
		{
			// draw line
			double[] yarr0 = yVals;
			double[] xarr0 = new double[yVals.Length];
			for (int i = 0; i < yVals.Length; i++)
			{
				xarr0[i] = i;
			}
			
			ArrayList xList = new System.Collections.ArrayList();
			ArrayList yList = new System.Collections.ArrayList();
			int j = 0;
			while (j < xarr0.Length)
			{
				while (j < yarr0.Length && !(yarr0[j] == System.Double.NegativeInfinity))
				{
					xList.Add(xarr0[j]);
					yList.Add(yarr0[j]);
					j = j + 1;
				}
				double[] xarr = new double[xList.Count];
				double[] yarr = new double[xarr.Length];
				for (int k = 0; k < xarr.Length; k++)
				{
					xarr[k] = Convert.ToDouble(xList[k]);
					yarr[k] = Convert.ToDouble(yList[k]);
				}
				
				DoLineSegment(xarr, yarr, g);
				
				xList.Clear();
				yList.Clear();
				
				j = j + 1;
			}
		}		
		
		private void DoTradeMarkers(net.awt.Graphics g)
		{
            OHLCV[] bars = dataHandler.GetTrimmedBars();
            
            double[] xarr0 = new double[bars.Length];
            double[] yarr0 = new double[bars.Length];
            for (int i = 0; i < yVals.Length; i++)
            {
                xarr0[i] = i;
                // Only bars flagged as trades get a marker at their close; all other bars become
                // NegativeInfinity, the gap value used throughout this class.
                if (bars[i].tradeTick)
                {
                    yarr0[i] = bars[i].close;
                }
                else
                {
                    yarr0[i] = System.Double.NegativeInfinity;
                }
            }
			
			// Up/down coloring is switched off for this call so DoMarkerSegment takes the
			// polymarker branch, then it is restored for the main line. The marker size and style
			// stay changed on gc afterwards.
			bool saveUpDownColors = useUpDownColors;
			gc.markerSize = 6;
			gc.markerStyle = 2;
			useUpDownColors = false;
			DoMarkerSegment(xarr0, yarr0, g);
			useUpDownColors = saveUpDownColors;
		}
		
		protected internal virtual void  DoLineSegment(double[] xarr, double[] yarr, net.awt.Graphics g)
		{
			// Each step is colored by direction: a step whose transform y is larger than the
			// previous point's uses the up color, and any other step, including a flat one, uses
			// the down color. The original line color is put back afterwards.
			if (this.useUpDownColors && ! showBidAsk)
			{
				net.awt.Color saveColor = gc.lineColor;
				
				net.awt.Point[] points = dataXfm.PointList(xarr, yarr);
				for (int i = 1; i < points.Length; i++)
				{
					if (points[i].y > points[i - 1].y)
						gc.lineColor = styleConstants.upColor;
					else
						gc.lineColor = styleConstants.downColor;
					gc.DrawLine(g, points[i - 1], points[i]);
				}
				gc.lineColor = saveColor;
			}
			else
			{
				gc.DrawPolyline(g, dataXfm.PointList(xarr, yarr));
			}			
		}
		
		private void  DoMarkerSegment(double[] xarr, double[] yarr, net.awt.Graphics g)
		{
			// Marker style -1 draws no markers.
			if (gc.GetMarkerStyle() == -1)
			{
			}
			else if (this.useUpDownColors)
			{
				net.awt.Point[] points = dataXfm.PointList(xarr, yarr);
				for (int i = 0; i < points.Length; i++)
				{
					// Unlike DoLineSegment, only a point strictly lower in y than its predecessor
					// gets the down color, so the first point and flat steps use the up color. The
					// y is flipped against globals.maxY before the marker is drawn.
					if (i > 0 && points[i].y < points[i - 1].y)
						g.SetColor(styleConstants.downColor);
					else
						g.SetColor(styleConstants.upColor);
					
					Gc.DrawMarker(g, points[i].x, gc.globals.maxY - points[i].y, gc.markerStyle, gc.markerSize);
				}
			}
			else
			{
				gc.DrawPolymarker(g, dataXfm.PointList(xarr, yarr));
			}
		}
		
		public void SetIsPercentageChangeOverlay(bool pct, double baseValue)
		{
			isPercentageChangeOverlay = pct;
			percentageChangeBaseValue = baseValue;
		}
		
		public bool IsPercentageChangeOverlay()
		{
			return isPercentageChangeOverlay;
		}
	}
}
