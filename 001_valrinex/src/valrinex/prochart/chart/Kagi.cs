/*
 * Builds a Kagi chart from closing prices. Calculate tracks the running extreme of the current
 * line. When a close retreats from that extreme by more than the reversal amount, the line ends
 * there and a new line starts. Each line's start and end values go into columnStarts and
 * columnEnds, and the close that triggered each reversal supplies a timestamp for the time axis.
 * Draw plots line i as a vertical at column i, joins consecutive lines, and switches between a
 * thick up-colored stroke and a thin down-colored stroke where a line crosses the previous line's
 * start level.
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
    /// Kagi represents a Kagi price action chart.
    /// 
    /// Kagi charts do not depend on a time axis for their range
    /// calculation; instead, thick and thin lines are drawn in the display,
    /// depending on the reversal point.
    /// 
    /// Reversal amount can be defined manually, or it can be adaptively calculated.
    /// </summary>
    public class Kagi:PointAndFigure
    {
        /// <summary>
        /// Start value of each line. It has the same length as columnEnds and timestampColumns,
        /// which Draw relies on when it reads all of them at the same index.
        /// </summary>
        internal System.Collections.ArrayList columnStarts;
        internal System.Collections.ArrayList columnEnds;
        /// <summary>
        /// Distance from the running extreme that ends the current line; auto mode uses the
        /// inherited autoBoxSize flag.
        /// </summary>
        internal double reversalAmt = 0;
        internal bool usePriceColors = false;
        /// <summary>
        /// Created on the first Draw and reused afterwards: 3 pixels wide for the thick stroke and
        /// 1 pixel for the thin.
        /// </summary>
        internal net.awt.BasicStroke thickStroke = null;
        internal net.awt.BasicStroke thinStroke = null;
		
        /// <summary> Constructor for a Kagi price chart.
        /// </summary>
        public Kagi()
        {
            description = Strings.GetString("Kagi.description");
            string propVal = Strings.GetString("Kagi.usePriceColors");
            if (propVal != null)
            {
                usePriceColors = propVal.Equals("true", System.StringComparison.InvariantCultureIgnoreCase);
            }
        }
				
        ///<summary>
        /// Graphs don't normally perform calculations in their draw()
        /// methods, because they can get redrawn at any time.
        /// Instead, the data representations calculate before they draw,
        /// but only when the view that owns them changes.
        ///
        /// All the work for kagi is done in Calculate.
        /// Here we create a list of start and end values that will be drawn by Draw.
        ///</summary>
        public override void Calculate()
        {
            timeAxis.plotarea = plotarea;
            timeAxis.dataHandler = dataHandler;
            timeAxis.stripeGrids = false;
            columnStarts = new ArrayList();
            columnEnds = new ArrayList();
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
                // One tenth of the range of the non-gap closes; e.g. closes between 95 and 115
                // give a reversal amount of 2.
                reversalAmt = (maxVal - minVal) * 0.1;
            }
			
            double nextTestVal;
            // Needs at least two closes, because the direction is taken from the first two before
            // the loop starts.
            double currentVal = values[0];
            double nextVal = values[1];
            bool isUpLine;
            // On a rising start, the second close becomes the running extreme and the threshold
            // sits one reversal below it; otherwise the threshold sits one reversal above the
            // second close.
            if (nextVal > currentVal)
            {
                nextTestVal = nextVal - reversalAmt;
                isUpLine = true;
            }
            else
            {
                nextTestVal = nextVal + reversalAmt;
                isUpLine = false;
            }
            // this one is always after time 0 for calculation reasons, but we
            // need something at time 0 for drawing
            timestampColumns.Add(dts[0]);
            columnStarts.Add((Double?)values[0]);
            for (int i = 2; i < values.Length; i++)
            {
                if (values[i] != System.Double.NegativeInfinity)
                {
                    if (isUpLine)
                    {
                        // Example with reversal 2 and closes 100, 101, 104, 101.5, 99: the start
                        // is up with extreme 101. 104 raises the extreme to 104 and the threshold
                        // to 102. 101.5 falls below 102, so the first line ends at 104 and a down
                        // line starts at 104, with extreme 101.5 and threshold 103.5. Then 99
                        // lowers the extreme to 99.
                        if (values[i] > nextVal)
                        {
                            nextVal = values[i];
                            nextTestVal = nextVal - reversalAmt;
                        }
                        else if (values[i] < nextTestVal)
                        {
                            // A reversal ends the current line at its extreme and starts the next
                            // line at the same level, so each line's start equals the previous
                            // line's end.
                            columnEnds.Add((Double?)nextVal);
                            columnStarts.Add((Double?)nextVal);
                            timestampColumns.Add(dts[i]);
                            isUpLine = false;
                            nextTestVal = values[i] + reversalAmt;
                            nextVal = values[i];
                        }
                    }
                    else
                    {
                        // downline
                        if (values[i] < nextVal)
                        {
                            nextVal = values[i];
                            nextTestVal = nextVal + reversalAmt;
                        }
                        else if (values[i] > nextTestVal)
                        {
                            // Mirror of the up case: a close more than the reversal amount above
                            // the lowest point ends the down line at that low.
                            columnEnds.Add((Double?)nextVal);
                            columnStarts.Add((Double?)nextVal);
                            timestampColumns.Add(dts[i]);
                            isUpLine = true;
                            nextTestVal = values[i] - reversalAmt;
                            nextVal = values[i];
                        }
                    }
                }
            }
            // The last line, which never reversed, ends at the larger of its extreme and the final
            // close on an up line, and at the smaller on a down line. This makes columnEnds as
            // long as columnStarts.
            double endVal = values[values.Length - 1];
            if (endVal == System.Double.NegativeInfinity)
                endVal = nextVal;
            if (isUpLine)
            {
                columnEnds.Add((Double?)System.Math.Max(endVal, nextVal));
            }
            else
            {
                columnEnds.Add((Double?)System.Math.Min(endVal, nextVal));
            }
			
            System.Nullable<DateTime>[] dtarr = new System.Nullable<DateTime>[timestampColumns.Count];
            for (int i = 0; i < dtarr.Length; i++)
                dtarr[i] = (System.Nullable<DateTime>)timestampColumns[i];
            // One axis slot per line, so Draw can use the line index i as its x value.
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
            GeometryTransform dataXfm = BuildDataTransform();

            if (thickStroke == null)
            {
                thickStroke = new net.awt.BasicStroke(3);
                thinStroke = new net.awt.BasicStroke(1);
            }

            net.awt.Color upLineColor = net.awt.Color.black;
            net.awt.Color downLineColor = net.awt.Color.black;
            if (this.usePriceColors)
            {
                upLineColor = styleConstants.upColor;
                downLineColor = styleConstants.downColor;
            }
			
            g.SetColor(downLineColor);
            int windowHeight = plotarea.gc.globals.maxY;
            net.awt.Point start0 = null;
            net.awt.Point end0 = null;
            bool startingUptrend = true;
            // columnStarts[1] is the first reversal level, so comparing it with the first start
            // shows whether the first line rose; a chart with a single line counts as rising.
            if (columnStarts.Count > 1)
                startingUptrend = ((Double)this.columnStarts[0]) < ((Double)columnStarts[1]);

            // Draw first line thick on an uptrend, thin otherwise
            if (startingUptrend)
            {
                g.SetColor(upLineColor);
                ((net.awt.Graphics2D)g).SetStroke(thickStroke);
            }
            else
            {
                g.SetColor(downLineColor);
                ((net.awt.Graphics2D)g).SetStroke(thinStroke);
            }
			
            // The stroke and color set inside this loop carry over to later lines and to the
            // joining lines, so the thickness only changes where a crossing is detected.
            for (int i = 0; i < columnStarts.Count; i++)
            {
                double startVal = System.Convert.ToDouble(columnStarts[i]);
                double endVal = System.Convert.ToDouble(columnEnds[i]);

                net.awt.Point start = dataXfm.Point(i, startVal);
                net.awt.Point end = dataXfm.Point(i, endVal);
                // Y is flipped against the window height; after this, start.y > end.y is treated
                // as a rising line.
                start.y = windowHeight - start.y;
                end.y = windowHeight - end.y;
				
                if (i == 0)
                {
                    // The first line is drawn whole, as a vertical at column 0 in the initial
                    // stroke.
                    g.DrawLine(start.x, start.y, end.x, end.y);
                }
                else
                {
                    // this draws the previous line
                    // via "previous" points
                    g.DrawLine(end0.x, end0.y, start.x, start.y);
					
                    // On a rising line, the part up to the previous line's start level keeps the
                    // current stroke; the part above that level switches to the thick stroke and
                    // the up color.
                    if (start.y > end.y)
                    {
                        if (end.y < start0.y)
                        {
                            g.DrawLine(start.x, start.y, end.x, start0.y);
                            ((net.awt.Graphics2D)g).SetStroke(thickStroke);
                            g.SetColor(upLineColor);
                            g.DrawLine(start.x, start0.y, end.x, end.y);
                        }
                        else
                        {
                            g.DrawLine(start.x, start.y, start.x, end.y);					
                        }
                    }
                    else
                    {
                        // On a falling line, the part down to the previous line's start level keeps
                        // the current stroke; the part below that level switches to the thin
                        // stroke and the down color.
                        if (end.y > start0.y)
                        {
                            g.DrawLine(start.x, start.y, end.x, start0.y);
                            ((net.awt.Graphics2D)g).SetStroke(thinStroke);
                            g.SetColor(downLineColor);
                            g.DrawLine(start.x, start0.y, end.x, end.y);
                        }
                        else
                        {
                            g.DrawLine(start.x, start.y, start.x, end.y);					
                        }
                    }
                }
                // Kept for the next line's joining segment and crossing test.
                start0 = start;
                end0 = end;
            }
        }
		
        private GeometryTransform BuildDataTransform()
        {
            return new GeometryTransform(plotarea, timeAxis, yAxis);
        }
		
        public override ToolConfiguration GetConfiguration()
        {
            ToolConfiguration cfg = new ToolConfiguration();
            cfg.AddItem(Strings.GetString("Kagi.autoReversal"), (Boolean)(autoBoxSize));

            if (autoBoxSize)
            {
                // Rounded the same way as in Renko: in auto mode the amount gets three more digits
                // than the data's decimals, and the rounded value is kept; e.g. with 2 decimals,
                // 2.0004321 becomes 2.00043.
                reversalAmt = (long)(System.Math.Round(reversalAmt * System.Math.Pow(10, dataHandler.decimals + 3), MidpointRounding.AwayFromZero));
                reversalAmt /= System.Math.Pow(10, dataHandler.decimals + 3);
            }

            cfg.AddItem(Strings.GetString("Kagi.reversalSize"), (Double?)(reversalAmt), Strings.GetString("Kagi.reversalSizeTooltip"));
            return cfg;
        }

        public override void UpdateConfiguration(ToolConfiguration configuration)
        {
            object tmp = configuration.GetValue(Strings.GetString("Kagi.autoReversal"));
            // Reads the auto flag and the amount back under the same resource keys that
            // GetConfiguration wrote them with.
            autoBoxSize = (System.Boolean)tmp;
            reversalAmt = ((Double?)(configuration.GetValue(Strings.GetString("Kagi.reversalSize")))).Value;
        }

        public override void SetupProperties(StringTokenizer st)
        {
            String k = st.NextToken();
            autoBoxSize = k.Equals("1");
            try
            {
                // If the amount cannot be parsed, the previous reversal amount is kept.
                reversalAmt = System.Convert.ToDouble(PointAndFigure.saveFormatter.Parse(st.NextToken()));
            }
            catch (Exception)
            {
            }
        }

        public override String GetSaveString()
        {
            StringBuilder sb = new StringBuilder();
            // Uses the same "flag;amount;" layout that SetupProperties reads.
            if (autoBoxSize)
                sb.Append("1;");
            else
                sb.Append("0;");
            sb.Append(PointAndFigure.saveFormatter.Format(reversalAmt) + ";");
            return sb.ToString();
        }

        public override String[] GetValueBoxStrings(int bar)
        {
            if (priceFormat == null)
            {
                priceFormat = DummyFormat.GetInstance(Strings.locale);
                priceFormat.SetMaximumFractionDigits(dataHandler.decimals);
                // The minimum and maximum fraction digits both equal the data's decimals, so every
                // value shows the same number of decimals.
                priceFormat.SetMinimumFractionDigits(dataHandler.decimals);
            }
            try
            {
                System.Nullable<double> startval = (System.Nullable<double>)columnStarts[bar];
                System.Nullable<double> endval = (System.Nullable<double>)columnEnds[bar];
                String[] strs = new String[2];
                // Returns the start and end of line bar; an index outside the lists gives an empty
                // array.
                strs[0] = priceFormat.Format(startval.Value);
                strs[1] = priceFormat.Format(endval.Value);
                return strs;
            }
            catch (System.Exception)
            {
                return new String[0];
            }
        }

        internal override net.awt.Color GetColumnColor(int bar)
        {
            return styleConstants.textColor;
        }
    }
}
