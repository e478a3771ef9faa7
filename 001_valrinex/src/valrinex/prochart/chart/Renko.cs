/*
 * Builds a Renko chart from closing prices. Calculate walks the closes and adds a box each time
 * the price moves a full box size above or below the last box level. It also records the timestamp
 * of the close that made each box. Those timestamps become the time axis values, so the axis has
 * one slot per box. Draw paints box k at column k and uses the axis clipping indexes to size the
 * columns. The box size is either set by the user or, in auto mode, recomputed from the price
 * range on every Calculate.
 */
using System;
using System.Collections;
using System.Text;
using valrinex.prochart.data;
using valrinex.prochart.tools;
using ILOG.J2CsMapping.Util;
using ILOG.J2CsMapping.Text;


namespace valrinex.prochart.chart
{
    /// <summary>
    /// Renko represents a Renko price action chart.
    /// 
    /// Renko charts do not depend on a time axis for their range
    /// calculation; instead, a number of 'box up', 'box down' symbols are drawn.
    /// 
    /// Box size can be defined manually, or it can be adaptively calculated.
    /// </summary>
    public class Renko:PointAndFigure
    {
        /// <summary>
        /// Read from the string resources in the constructor; when set, boxes use the style up and
        /// down colors instead of white and black.
        /// </summary>
        internal bool usePriceColors = false;

        /// <summary>
        /// The box's class marks its direction; level holds the price level at which the box
        /// was added.
        /// </summary>
        private class UpBox
        {
            internal double level = 0.0;

            internal UpBox(double val)
            {
                this.level = val;
            }
        }

        private class DownBox
        {
            internal double level = 0.0;

            internal DownBox(double val)
            {
                this.level = val;
            }
        }

        /// <summary> Constructor for a Renko price chart.
        /// </summary>
        public Renko() 
		{ 
			description = Strings.GetString("Renko.description");	
			string propVal = Strings.GetString("Renko.usePriceColors");
			if (propVal != null)
			{
				// Only the text "true", in any letter case, turns price colors on; any other
				// value, or a missing one, leaves them off.
				usePriceColors = propVal.Equals("true", System.StringComparison.InvariantCultureIgnoreCase);
			}
		}
		
        ///<summary>
        /// Graphs don't normally perform calculations in their draw()
        /// methods, because they can get redrawn at any time.
        /// Instead, the data representations calculate before they draw,
        /// but only when the view that owns them changes.
        ///
        /// For renko, we basically create a list of up or down values.
        ///</summary>
        public override void  Calculate()
		{
			// Calculate must run before Draw, because it fills both the columns and the axis
			// values that Draw reads.
			timeAxis.plotarea = plotarea;
			timeAxis.dataHandler = dataHandler;
			timeAxis.stripeGrids = false;
			columns = new ArrayList();
			timestampColumns = new ArrayList();

			double[] values = dataHandler.GetTrimmedClosePrices();
			System.Nullable<DateTime>[] dts = dataHandler.GetTrimmedDateTimeValues();
			
			if (autoBoxSize)
			{
				// 10 percent of window
				double maxVal = Double.MinValue;
				double minVal = Double.MaxValue;
				for (int i = 0; i < values.Length; i++)
				{
					if (values[i] != System.Double.NegativeInfinity)
					{
						maxVal = Math.Max(maxVal, values[i]);
						minVal = Math.Min(minVal, values[i]);
					}
				}
				// Auto box size is one tenth of the range of the non-gap closes; e.g. closes
				// between 90 and 110 give a box of 2.
				boxSize = (maxVal - minVal) * 0.1;
			}
			// The walk starts at the first close, with thresholds one box above and one box below
			// it.
			double startPoint = values[0];
			double nextUpBox = startPoint + boxSize;
			double nextDownBox = startPoint - boxSize;
			for (int i = 1; i < values.Length; i++)
			{
				if (values[i] != System.Double.NegativeInfinity)
				{
					// A close at or above the up level adds one up box and moves both levels up
					// one box; a close below the down level does the mirror. Only one box is added
					// per close, even after a jump of several boxes. E.g. box 2, start 100: a
					// close of 105 adds one up box at 102; then 99.5 is below the new down level
					// 100 and adds a down box at 100.
					if (values[i] >= nextUpBox)
					{
						columns.Add(new UpBox(nextUpBox));
						startPoint = nextUpBox;
						nextUpBox = startPoint + boxSize;
						nextDownBox = startPoint - boxSize;
						timestampColumns.Add(dts[i]);
					}
					else if (values[i] < nextDownBox)
					{
						columns.Add(new DownBox(nextDownBox));
						startPoint = nextDownBox;
						nextUpBox = startPoint + boxSize;
						nextDownBox = startPoint - boxSize;
						timestampColumns.Add(dts[i]);
					}
				}
			}
			
			System.Nullable<DateTime>[] dtarr = new System.Nullable<DateTime>[timestampColumns.Count];
			for (int i = 0; i < dtarr.Length; i++)
				dtarr[i] = (System.Nullable<DateTime>) timestampColumns[i];
			// One axis slot per box, which lets Draw use the box index k as its x value.
			timeAxis.dateTimeValues = dtarr;
		}
		
        /// <summary> Produces a graph of an input set of values.
        /// 
        /// The axes are assumed to have already been drawn, and contain
        /// the right information.  
        /// </summary>
        /// <param name="g">the Graphics device that data will be drawn on
        /// 
        /// </param>
        public override void Draw(net.awt.Graphics g)
        {
            GeometryTransform xfm = BuildDataTransform();

            // colors for up and down boxes
            net.awt.Color upBoxColor = net.awt.Color.white;
            net.awt.Color downBoxColor = net.awt.Color.black;
            if (this.usePriceColors)
            {
                upBoxColor = styleConstants.upColor;
                downBoxColor = styleConstants.downColor;
            }

            // Pixel height of one box: the transform's y difference between the axis start and one
            // box size above it.
            int hspace = xfm.Point(0, yAxis.axisStart + boxSize).y - xfm.Point(0, yAxis.axisStart).y;
            int d0, d1;
            d0 = 0;
            // Without clipping indexes, the whole box list is visible.
            if (timeAxis.clippedStartIndex != null)
                d0 = timeAxis.clippedStartIndex.Value;
            d1 = timeAxis.dateTimeValues.Length;
            if (timeAxis.clippedEndIndex != null)
                d1 = timeAxis.clippedEndIndex.Value;

            // nothing to draw over an empty range
            if (d1 == d0)
                return;

            // Column width is the plot area width in pixels divided by the number of visible
            // columns; e.g. maxX 800 and a plot area spanning 0.75 of it give 600 pixels, and 20
            // columns give 30 pixels each. The return above keeps the divisor nonzero.
            int width = (int)(plotarea.globals.maxX * (plotarea.urX - plotarea.llX)) / (d1 - d0);
            int windowHeight = plotarea.gc.globals.maxY;
            for (int k = 0; k < columns.Count; k++)
            {
                object colObj = columns[k];
                bool isUpType = (colObj is Renko.UpBox);

                double y = isUpType ? ((Renko.UpBox)colObj).level : ((Renko.DownBox)colObj).level;

                net.awt.Point point = xfm.Point(k, isUpType ? y : y + boxSize);
                // Flips y against the window height; each box is then filled from its upper level
                // down by one box height.
                point.y = windowHeight - point.y;

                // adjust for half the width -- center over tick
                point.x = point.x - (width / 2);

                if (isUpType)
                {
                    g.SetColor(upBoxColor);
                    g.FillRect(point.x, point.y, width, hspace);
                    // Without price colors, an up box is white with a black outline and a down box
                    // is solid black.
                    if (!this.usePriceColors)
                    {
                        g.SetColor(downBoxColor);
                        g.DrawRect(point.x, point.y, width, hspace);
                    }
                }
                else
                {
                    g.SetColor(downBoxColor);
                    g.FillRect(point.x, point.y, width, hspace);
                }
            }
        }
		
		private GeometryTransform BuildDataTransform()
		{
			return new GeometryTransform(plotarea, timeAxis, yAxis);
		}
		
        public override ToolConfiguration GetConfiguration()
        {
            ToolConfiguration cfg = new ToolConfiguration();
            cfg.AddItem(Strings.GetString("Renko.autoBoxSize"), (Boolean)(autoBoxSize));
            if (autoBoxSize)
            {
                // In auto mode the box size is rounded to three more digits than the data's
                // decimals before being shown, and the rounded value is kept; e.g. with 2
                // decimals, 1.2345678 becomes 1.23457.
                boxSize = (long)(System.Math.Round(boxSize * System.Math.Pow(10, dataHandler.decimals + 3), MidpointRounding.AwayFromZero));
                boxSize /= System.Math.Pow(10, dataHandler.decimals + 3);
            }
            cfg.AddItem(Strings.GetString("Renko.boxSize"), (Double?)(boxSize), Strings.GetString("Renko.boxSizeTooltip"));
			
            return cfg;
        }
        public override void UpdateConfiguration(ToolConfiguration configuration)
        {
            object tmp = configuration.GetValue(Strings.GetString("Renko.autoBoxSize"));
            // Reads both values back under the same resource keys that GetConfiguration used.
            autoBoxSize = (System.Boolean)tmp;

            boxSize = ((Double?)(configuration.GetValue(Strings.GetString("Renko.boxSize")))).Value;
		}

        public override void SetupProperties(StringTokenizer st)
        {
            String k = st.NextToken();
            autoBoxSize = k.Equals("1");
            try
            {
                // If parsing the size fails, the previous box size is kept.
                boxSize = Convert.ToDouble(PointAndFigure.saveFormatter.Parse(st.NextToken()));
            }
            catch (Exception)
            {
            }
        }

        public override String GetSaveString()
        {
            StringBuilder sb = new StringBuilder();
            // Writes the auto flag as "1" or "0", then the formatted box size, each followed by a
            // semicolon, in the order SetupProperties reads them.
            if (autoBoxSize)
                sb.Append("1;");
            else
                sb.Append("0;");
            sb.Append(PointAndFigure.saveFormatter.Format(boxSize) + ";");
            return sb.ToString();
        }

        public override String[] GetValueBoxStrings(int bar)
        {
            // The formatter is created once and limited to the data's number of decimals.
            if (priceFormat == null)
            {
                priceFormat = DummyFormat.GetInstance(Strings.locale);
                priceFormat.SetMaximumFractionDigits(dataHandler.decimals);
            }
            
            try
            {
                object colObj = columns[bar];
                bool isUpType = (colObj is Renko.UpBox);
                double price = isUpType ? ((Renko.UpBox)colObj).level : ((Renko.DownBox)colObj).level;

                String[] strs = new String[2];
                strs[0] = priceFormat.Format(price);
                // Reports the box's stored level and the level one box below it; a bar index
                // outside the box list gives an empty array.
                strs[1] = priceFormat.Format(price - boxSize);
                return strs;
            }
            catch (System.Exception)
            {
                return new String[0];
            }
        }

        internal override net.awt.Color GetColumnColor(int bar)
        {
            // Every column uses the style text color.
            return styleConstants.textColor;
        }
    }
}
