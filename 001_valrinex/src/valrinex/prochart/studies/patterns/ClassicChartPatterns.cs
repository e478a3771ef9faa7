/*
 * Finds classic chart patterns (double bottom, double top, head and shoulders and its reverse
 * form) in price bars and draws them over the chart, along with saved pattern annotations. Each
 * pattern class supplies a seven-value rank template, the price series to zig-zag over (highs or
 * lows) and a PassesRules check on seven points. ChartPattern does the search; after it, each
 * class draws a target box or a neckline for the patterns it found in zigZags.
 * PatternCalculationQueue runs pattern jobs one after another on a background thread.
 * PseudoPattern draws a stored two-line pattern as an annotation, with a menu to remove it or scan
 * again.
 */
using System;
using System.Text;

namespace valrinex.prochart.studies.patterns
{
    /// <summary>
    /// Value holder for how many bars a scan covers. Equals compares only howManyBars, so two
    /// instances with the same count are equal. ToString gives the bare number.
    /// </summary>
    public class CompleteDataset
    {
        /// <summary>
        /// The two modes howManyBars is compared against: 1 for every bar, 0 for only the latest
        /// bars.
        /// </summary>
        public const int ALL_BARS = 1;
        public const  int LATEST_BARS = 0;
        public int howManyBars = 0;

        public CompleteDataset(int howManyBars_0)
        {
            this.howManyBars = howManyBars_0;
        }

        /// <summary>
        /// True only for another CompleteDataset with the same howManyBars; a null or any other
        /// type gives false.
        /// </summary>
        public  override bool Equals(object ins0)
        {
            if (ins0 is CompleteDataset && ((CompleteDataset)ins0).howManyBars == this.howManyBars)
                return true;
            else
                return false;
        }

        public  override String ToString()
        {
            return this.howManyBars.ToString();
        }
    }
    /// <summary>
    /// Double bottom: two nearly equal lows with a peak between them, after a falling move. It
    /// zig-zags over trimmed lows and draws a translucent target box above the middle peak for
    /// patterns that end near the last bar.
    /// </summary>
    public class DoubleBottom : ChartPattern
    {

        /// <summary>
        /// One rank per point of the seven-point template (start, peak, bottom, middle peak,
        /// bottom, peak, end). The two bottoms get the lowest rank, 1.5, and the middle peak gets
        /// 2.5.
        /// </summary>
        internal double[] doubleBottomRanks = new double[] { 0.5, 1.5, 4.5, 2.5, 4.5, 1.5, 0.5 };

        /// <summary>
        /// Runs the base setup first so the indicator named by indicatorNames[0] exists before its
        /// colorIndex is set. Each pattern class sets its own index, from 4 to 7.
        /// </summary>
        protected internal override void InitializeIndicators()
        {
            base.InitializeIndicators();
            Indicator fibIndicator = GetIndicator(this.indicatorNames[0]);
            fibIndicator.colorIndex = 4;
        }

        /// <summary>
        /// templateRanking must be set before base.SetLocalParams runs, so the base code works with
        /// this class's template and not with whatever was set before.
        /// </summary>
        public override void SetLocalParams(String s)
        {
            templateRanking = doubleBottomRanks;
            base.SetLocalParams(s);
        }
        /// <summary>
        /// Bottoms are found on lows, so the zig-zag search runs on the trimmed low series.
        /// </summary>
        protected internal override double[] GetZigZagPrices()
        {
            return this.dataHandler.GetTrimmedLows();
        }

        /// <summary>
        /// Applies the shape rules in order and returns false at the first one that fails, so
        /// reaching the end means every rule held. The points p0..p6 come from GetPIP. p6 may be
        /// null, and then the rules that use the end point are skipped.
        /// </summary>
        protected internal override bool PassesRules(System.Collections.ArrayList pips)
        {
            bool rulePasses = true;
            // bestHeight is the price span max1 - min1, and most rules use minHeight times it as
            // their tolerance. Example: max1 120, min1 100 and minHeight 0.1 give a tolerance of
            // 2, so the bottoms may differ by less than 2 and must each sit at least 2 below the
            // middle peak.
            double bestHeight = max1 - min1;
            PIP p0 = GetPIP(0, pips);
            PIP p1 = GetPIP(1, pips);
            PIP p2 = GetPIP(2, pips);
            PIP p3 = GetPIP(3, pips);
            PIP p4 = GetPIP(4, pips);
            PIP p5 = GetPIP(5, pips);
            PIP p6 = GetPIP(6, pips);

            PIP b0 = GetShapeSortedPIP(0);
            PIP b1 = GetShapeSortedPIP(1);

            if (Math.Abs(p2.price - p4.price) < this.minHeight * bestHeight)
                rulePasses = true;
            else
                return false; /// double bottoms need bottoms to be almost the same
            if (p2.price < p1.price && p2.price < p3.price)
                rulePasses = true;
            else
                return false; /// the first bottom must be lower than the peaks that precede and follow it
            if (p1.price < p0.price)
                rulePasses = true;
            else
                return false; /// the first peak must be higher than the starting point
            if (p4.price < p3.price && p4.price < p5.price)
                rulePasses = true;
            else
                return false; /// the second bottom must be lower than the neighbors
            // Without a seventh point the pattern may still be forming, so the check that the end
            // point rises above the second peak is skipped.
            if (p6 != null)
            {
                if (p5.price < p6.price) rulePasses = true;
                else
                {
                    return false; /// the end point must be higher than the second peak
                }
            }
            // The falling-trend check allows a tolerance of 5% of bestHeight; with a span of 20
            // that is 1.
            if (IsFallingTrend(pips, 1, 0.05 * bestHeight))
                rulePasses = true;
            else
                return false; /// we always want falling trends in front - this rule might have to be relaxed

            // Both bottoms must lie at least the tolerance away from the middle peak p3. Otherwise
            // the dip would be too shallow to count as a bottom.
            if (Math.Abs(p2.price - p3.price) < this.minHeight * bestHeight)
                return false; /// the bottoms will not be too close to the peaks around them
            else if (Math.Abs(p4.price - p3.price) < this.minHeight * bestHeight)
                return false; /// the bottoms will not be too close to the peaks around them

            // Pattern width in bars, from p0 to p6, or to p5 when there is no end point.
            int width = 0;
            if (p6 != null)
            {
                width = p6.location - p0.location;
            }
            else
            {
                width = p5.location - p0.location;
            }

            // Integer division sets the spacing limits. Example: width 30 means the bottoms must
            // be at least 10 bars apart, and each bottom at least 6 bars from the middle peak.
            if (p4.location - p2.location < width / 3) return false; /// the bottoms are far enough away from each other
            else if (p4.location - p3.location < width / 5) return false; /// the second bottom has a distance from the peak
            else if (p3.location - p2.location < width / 5) return false; /// the first bottom has a distance from the peak

            return rulePasses;
        }

        /// <summary>
        /// Draws only after a calculation has finished. It sets the line and fill colour from the
        /// indicator, falling back to it when no colour is set. Then it draws a prediction box for
        /// each found pattern whose end is close to the latest bar.
        /// </summary>
        public override void Draw(net.awt.Graphics g, bool t)
        {
            if (calculating) return; /// avoid event queue locking!
            base.Draw(g, t);
            valrinex.prochart.chart.GeometryTransform gt = this.GetTransform();

            Indicator i = GetIndicator(indicatorNames[0]);
            
            if (color == null)
                color = i.GetColor();
            base.gc.SetLineColor(color);
            base.gc.SetFillColor(color);
            base.gc.SetLineWidth(i.lineWidth);

            if (zigZags == null) return;
            // Index of the last close. Example: 500 closes give 499, and with minWindowSize 20
            // only patterns ending after bar 479 get a box.
            int max = dataHandler.GetTrimmedClosePrices().Length-1;
            for (int a = 0; a < zigZags.Count; a++)
            {
                Pattern p = (Pattern)zigZags[a];
                if(p.end>max-minWindowSize){
                    DrawPrediction(g,p);
                }
            }

            // Puts back the solid colour, because DrawPrediction left a translucent fill in gc.
            gc.SetFillColor(color);
        }
        /// <summary>
        /// Fills the rectangle from GetUntransformedPrediction. The two data-space corners are
        /// turned into screen points through the chart transform.
        /// </summary>
        protected internal override void DrawPrediction(net.awt.Graphics g, Pattern pattern)
        {
            // Same hue as the pattern but with alpha 80 out of 255, so the box is see-through over
            // the bars.
            net.awt.Color c = new net.awt.Color(color.GetRed(), color.GetGreen(), color.GetBlue(), 80);
            gc.SetFillColor(c);
            valrinex.prochart.chart.GeometryTransform gt = GetTransform();
            double[] coords = GetUntransformedPrediction(pattern);
            double x = coords[0];
            double y = coords[1];
            double w = coords[2];
            double h = coords[3];
            net.awt.Point start = gt.Point(x, y);
            net.awt.Point end = gt.Point(w, h);
            gc.FillRect(g, start, end);
        }

        /// <summary>
        /// Builds the target box in data space as {x start, y, x end, y}. It uses the second bottom
        /// (pips[4]), the first bottom (pips[2]) and the middle peak (pips[3]). Example: bottoms 10
        /// and 11 and a peak of 14 give low1 10. The breakout level is 14 + 0.66 × 4 = 16.64, so
        /// the box runs from 16.64 to 20.64.
        /// </summary>
        protected internal override double[] GetUntransformedPrediction(Pattern pattern)
        {
            System.Collections.ArrayList pips = pattern.pips;
            PIP p0 = (PIP)pips[4];
            PIP p1 = (PIP)pips[2];
            PIP p2 = (PIP)pips[3];
            double low1 = Math.Min(p0.price, p1.price);
            double high = p2.price;
            double start = pattern.end;
            // The box is as wide as the pattern and starts at its last bar, so it projects one
            // pattern length ahead.
            double hMod = pattern.end - pattern.start;
            double breakOutLevel = high + 0.66 * (high - low1);
            double height = breakOutLevel;
            return new double[] { start, height, start + hMod, breakOutLevel + (high - low1) };
        }
    }
    /// <summary>
    /// Double top, the mirror of DoubleBottom: two nearly equal highs with a trough between them,
    /// after a rising move. Its target box lies below the trough.
    /// </summary>
    public class DoubleTop : ChartPattern
    {
        /// <summary>
        /// The two peaks get the top rank, 1.5; the troughs get 2.5 and 4.5, and the start and end
        /// points 5.5.
        /// </summary>
        internal double[] doubleTopRanks = new double[] { 5.5, 4.5, 1.5, 2.5, 1.5, 4.5, 5.5 };
        protected internal override void InitializeIndicators()
        {
            base.InitializeIndicators();
            Indicator fibIndicator = GetIndicator(this.indicatorNames[0]);
            fibIndicator.colorIndex = 5;
        }

        public override void SetLocalParams(String s)
        {
            templateRanking = doubleTopRanks;
            base.SetLocalParams(s);
        }
        protected internal override double[] GetZigZagPrices()
        {
            // Tops are found on highs, so the zig-zag search runs on the trimmed high series.
            return this.dataHandler.GetTrimmedHighs();
        }

        /// <summary>
        /// Same early-return scheme as DoubleBottom with the comparisons reversed. Here the
        /// rising-trend check comes last, after the spacing rules.
        /// </summary>
        protected internal override bool PassesRules(System.Collections.ArrayList pips)
        {
            bool rulePasses = true;
            PIP p0 = GetPIP(0, pips);
            PIP p1 = GetPIP(1, pips);
            PIP p2 = GetPIP(2, pips);
            PIP p3 = GetPIP(3, pips);
            PIP p4 = GetPIP(4, pips);
            PIP p5 = GetPIP(5, pips);
            PIP p6 = GetPIP(6, pips);

            PIP b0 = GetShapeSortedPIP(0);
            PIP b1 = GetShapeSortedPIP(1);
            double bestHeight = max1 - min1;
            if (Math.Abs(p2.price - p4.price) < this.minHeight * bestHeight)
                rulePasses = true;
            else
                return false; /// double tops need peaks to be almost the same
            if (p2.price > p1.price && p2.price > p3.price)
                rulePasses = true;
            else
                return false; /// the first peak must be higher than the bottom that precedes and follows it
            if (p1.price > p0.price)
                rulePasses = true;
            else
                return false; /// the first bottom must be lower than the starting point
            if (p4.price > p3.price && p4.price > p5.price)
                rulePasses = true;
            else
                return false; /// the second peak must be higher than the neighbors
            // The end-point rule applies only when a seventh point exists.
            if (p6 != null)
                if (p5.price > p6.price)
                {
                    rulePasses = true;
                }
                else
                {
                    return false; /// the end point must be lower than the second bottom
                }


            // Unlike the bottom version these differences are not made absolute. Each peak must
            // exceed the middle trough p3 by at least minHeight × bestHeight, and a peak lower
            // than the trough also fails.
            if (p2.price - p3.price < this.minHeight * bestHeight)
                return false; /// the peaks must not be too close to the bottoms around them
            else if (p4.price - p3.price < this.minHeight * bestHeight)
                return false; /// the peaks must not be too close to the bottoms aound them
            int width = 0;
            if (p6 != null)
            {
                width = p6.location - p0.location;
            }
            else
            {
                width = p5.location - p0.location;
            }
            // Same integer spacing as DoubleBottom: with width 30, peaks at least 10 bars apart
            // and each at least 6 bars from the trough.
            if (p4.location - p2.location < width / 3) return false; /// the peaks are far enough away from each other
            else if (p4.location - p3.location < width / 5) return false; /// the second peak has a distance from the bottom
            else if (p3.location - p2.location < width / 5) return false; /// the first peak has a distance from the bottom

            // The preceding move must rise within a tolerance of 5% of bestHeight.
            if (IsRisingTrend(pips, 1, 0.05 * bestHeight))
                rulePasses = true;
            else
                return false; /// in a double top, the previous trend must be rising

            return rulePasses;
        }

        /// <summary>
        /// Same drawing flow as DoubleBottom.Draw: colours from the indicator, then a box only for
        /// patterns ending within minWindowSize bars of the last close.
        /// </summary>
        public override void Draw(net.awt.Graphics g, bool t)
        {
            if (calculating) return; /// avoid event queue locking!
            base.Draw(g, t);
            valrinex.prochart.chart.GeometryTransform gt = this.GetTransform();

            Indicator i = GetIndicator(indicatorNames[0]);
            
            if (color == null)
                color = i.GetColor();
            base.gc.SetLineColor(color);
            base.gc.SetFillColor(color);
            base.gc.SetLineWidth(i.lineWidth);

            if (zigZags == null) return;
            int max = dataHandler.GetTrimmedClosePrices().Length-1;
            for (int a = 0; a < zigZags.Count; a++)
            {
                Pattern p = (Pattern)zigZags[a];
                if(p.end>max-minWindowSize){
                    DrawPrediction(g,p);
                }
            }

            gc.SetFillColor(color);
        }
        /// <summary>
        /// Fills the target box at alpha 80. The transform is fetched after the coordinates, which
        /// changes nothing in the result.
        /// </summary>
        protected internal override void DrawPrediction(net.awt.Graphics g, Pattern pattern)
        {
            net.awt.Color c = new net.awt.Color(color.GetRed(), color.GetGreen(), color.GetBlue(), 80);
            gc.SetFillColor(c);

            double[] coords = GetUntransformedPrediction(pattern);
            double x = coords[0];
            double y = coords[1];
            double w = coords[2];
            double h = coords[3];
            valrinex.prochart.chart.GeometryTransform gt = this.GetTransform();
            net.awt.Point start = gt.Point(x, y);
            net.awt.Point end = gt.Point(w, h);
            gc.FillRect(g, start, end);
        }

        /// <summary>
        /// Target box below the pattern. Example: peaks 20 and 19 and a trough of 15 give high1 20.
        /// The breakout level is 15 - 0.7 × 5 = 11.5, and height is 11.5 - 5 = 6.5. The box spans
        /// prices 6.5 to 11.5, starting at the last bar and one pattern length wide.
        /// </summary>
        protected internal override double[] GetUntransformedPrediction(Pattern pattern)
        {
            System.Collections.ArrayList pips = pattern.pips;
            PIP p0 = (PIP)pips[4];
            PIP p1 = (PIP)pips[2];
            PIP p2 = (PIP)pips[3];
            double high1 = Math.Max(p0.price, p1.price);
            double low = p2.price;
            double start = pattern.end;
            double hMod = pattern.end - pattern.start;
            double breakOutLevel = low - 0.7 * (high1 - low);
            double height = breakOutLevel - (high1 - low);
            return new double[] { start, height, start + hMod, breakOutLevel };
        }

    }
    /// <summary>
    /// Flag holder for whether a scan wants emerging (still forming) patterns. Equals compares only
    /// the flag.
    /// </summary>
    public class EmergingPattern
    {
        public bool emerging = true;

        public EmergingPattern(bool emerging_0)
        {
            this.emerging = emerging_0;

        }

        public  override bool Equals(Object ins0)
        {
            if (ins0 is EmergingPattern && ((EmergingPattern)ins0).emerging == this.emerging)
                return true;
            else
                return false;
        }

        /// <summary>
        /// The flag is written as "1" or "0", not as true or false.
        /// </summary>
        public  override String ToString()
        {
            if (this.emerging)
                return "1";
            else
                return "0";
        }
    }
    /// <summary>
    /// Head and shoulders on highs: a head (p3) above two roughly equal shoulders (p1, p5), with
    /// roughly equal troughs (p2, p4) between them, after a rising trend. Draw adds a neckline
    /// through the two troughs, carried forward.
    /// </summary>
    public class HeadAndShoulders : ChartPattern
    {
        /// <summary>
        /// The head gets rank 1, the shoulders 2.5, the troughs 4.5 and the start and end points
        /// 6.5.
        /// </summary>
        internal double[] headAndShouldersRanks = new double[] { 6.5, 2.5, 4.5, 1, 4.5, 2.5, 6.5 };
        protected internal override void InitializeIndicators()
        {
            base.InitializeIndicators();
            Indicator fibIndicator = GetIndicator(this.indicatorNames[0]);
            fibIndicator.colorIndex = 6;
        }

        public override void SetLocalParams(String s)
        {
            templateRanking = headAndShouldersRanks;
            base.SetLocalParams(s);
        }
        protected internal override double[] GetZigZagPrices()
        {
            return this.dataHandler.GetTrimmedHighs();
        }

        /// <summary>
        /// Checks the shape rules in order and returns false at the first failure. The shoulders
        /// and the troughs must each match within minHeight × bestHeight, and the head must clear
        /// both troughs by that amount. The points must be spread out enough in time, and the move
        /// before the pattern must rise.
        /// </summary>
        protected internal override bool PassesRules(System.Collections.ArrayList pips)
        {
            bool rulePasses = true;
            double bestHeight = max1 - min1;
            PIP p0 = GetPIP(0, pips);
            PIP p1 = GetPIP(1, pips);
            PIP p2 = GetPIP(2, pips);
            PIP p3 = GetPIP(3, pips);
            PIP p4 = GetPIP(4, pips);
            PIP p5 = GetPIP(5, pips);
            PIP p6 = GetPIP(6, pips);

            PIP b0 = GetShapeSortedPIP(0);
            PIP b1 = GetShapeSortedPIP(1);
            PIP b2 = GetShapeSortedPIP(2);
            PIP b3 = GetShapeSortedPIP(3);
            PIP b4 = GetShapeSortedPIP(4);
            PIP b5 = GetShapeSortedPIP(5);
            PIP b6 = GetShapeSortedPIP(6);


            if (p3.price > p1.price && p3.price > p5.price)
                rulePasses = true;
            else
                return false; /// the head must higher than shoulders
            // The left shoulder must be a local high, above the start point and the first trough.
            if (p1.price > p0.price && p1.price > p2.price)
                rulePasses = true;
            else
                return false;
            if (p6 != null)
            {
                if (p5.price > p4.price && p5.price > p6.price) rulePasses = true;
                else
                {
                    return false; /// the second shoulder needs to be higher than its neighbors
                }
            }
            // The first trough must be above the start point.
            if (p2.price > p0.price)
                rulePasses = true;
            else
                return false;
            if (p6 != null)
            {
                if (p4.price > p6.price) rulePasses = true;
                else
                {
                    return false; /// the second bottom needs to be higher than the end point
                }
            }
            // Example: with a span of 20 and minHeight 0.1, shoulders at 50 and 51.5 pass
            // (difference 1.5 < 2), and 50 and 52.5 fail.
            if (Math.Abs(p1.price - p5.price) < this.minHeight * bestHeight) /// the shoulders must be of roughly the same height
            {
                rulePasses = true;
            }
            else
            {
                return false;
            }
            if (Math.Abs(p2.price - p4.price) < this.minHeight * bestHeight) /// the bottoms need to be of roughly the same height
            {
                rulePasses = true;
            }
            else
            {
                return false;
            }
            // The head must clear both troughs by the full tolerance. The shoulders need only a
            // quarter of it over their troughs; with a tolerance of 2 that is 0.5.
            if (p3.price - p2.price < this.minHeight * bestHeight)
                return false; /// the peaks needs to be a minimum height away from bottoms
            else if (p3.price - p4.price < this.minHeight * bestHeight)
                return false;
            else if (p1.price - p2.price < this.minHeight * bestHeight / 4)
                return false;
            else if (p5.price - p4.price < this.minHeight * bestHeight / 4)
                return false;
            else
            {
                int width = 0;
                if (p6 != null)
                {
                    width = p6.location - p0.location;
                }
                else
                {
                    width = p5.location - p0.location;
                }
                // Each gap between neighbouring points from p1 to p5 must be at least a tenth of
                // the width. Example: width 45 gives 4 by integer division, so a gap of 3 bars
                // fails.
                int intervalLengthMin = width / 10; /// the points must not be too close to each other
                if (p5.location - p4.location < intervalLengthMin) return false;
                else if (p4.location - p3.location < intervalLengthMin) return false;
                else if (p3.location - p2.location < intervalLengthMin) return false;
                else if (p2.location - p1.location < intervalLengthMin) return false;
            }

            // Checked last: the earlier move must rise within a tolerance of 5% of bestHeight.
            if (IsRisingTrend(pips, 1, 0.05 * bestHeight))
                rulePasses = true;
            else
                return false; /// the preceding trend has to be rising

            return rulePasses;
        }

        /// <summary>
        /// After the usual colour setup it draws each found pattern's neckline in line style 1. The
        /// line runs from the first trough (pips[2]) through the second trough (pips[4]) and on
        /// past it by the same number of bars.
        /// </summary>
        public override void Draw(net.awt.Graphics g, bool t)
        {
            if (calculating) return; /// avoid event queue locking!
            base.Draw(g, t);
            valrinex.prochart.chart.GeometryTransform gt = this.GetTransform();

            Indicator i = GetIndicator(indicatorNames[0]);
            
            if (color == null)
                color = i.GetColor();
            base.gc.SetLineColor(color);
            base.gc.SetFillColor(color);
            base.gc.SetLineWidth(i.lineWidth);

            if (zigZags == null) return;
            // Saves the current line style so it can be put back after the necklines are drawn.
            int lineStyle = gc.GetLineStyle();
            gc.SetLineStyle(valrinex.prochart.chart.Gc.LINE_DOT);
            for (int a = 0; a < zigZags.Count; a++)
            {
                Pattern p = (Pattern)zigZags[a];
                System.Collections.ArrayList pips = p.pips;
                PIP start = (PIP)pips[4];
                PIP end = (PIP)pips[2];
                // Example: first trough at bar 10, price 50, second trough at bar 20, price 52.
                // The slope is 0.2, the line is carried to bar 30, and it ends at price 54.
                double slope = (start.price - end.price) / (start.location - end.location);
                int xExt = start.location + (start.location - end.location);
                double yExt = start.price + slope * (xExt - start.location);

                net.awt.Point p1 = gt.Point(end.location, end.price);
                net.awt.Point p2 = gt.Point(xExt, yExt);
                gc.DrawLine(g, p1, p2);
            }
            gc.SetLineStyle(lineStyle);
        }
    }
    /// <summary>
    /// Reverse head and shoulders on lows: every price rule of HeadAndShoulders is mirrored, and
    /// the earlier move must fall. It draws the same extended line through pips[2] and pips[4].
    /// </summary>
    public class HeadAndShouldersReverse : ChartPattern
    {
        /// <summary>
        /// The head gets rank 7, the shoulders 5.5, the peaks 3.5 and the start and end points 1.5,
        /// the mirror of the head-and-shoulders template.
        /// </summary>
        internal double[] headAndShouldersRanks = new double[] { 1.5, 5.5, 3.5, 7, 3.5, 5.5, 1.5 };
        protected internal override void InitializeIndicators()
        {
            base.InitializeIndicators();
            Indicator fibIndicator = GetIndicator(this.indicatorNames[0]);
            fibIndicator.colorIndex = 7;
        }

        public override void SetLocalParams(String s)
        {
            templateRanking = headAndShouldersRanks;
            base.SetLocalParams(s);
        }
        protected internal override double[] GetZigZagPrices()
        {
            return this.dataHandler.GetTrimmedLows();
        }

        /// <summary>
        /// Same rule order as HeadAndShoulders with the comparisons reversed. The height-gap rules
        /// use absolute differences, so they test distance and not direction.
        /// </summary>
        protected internal override bool PassesRules(System.Collections.ArrayList pips)
        {
            bool rulePasses = true;
            double bestHeight = max1 - min1;
            PIP p0 = GetPIP(0, pips);
            PIP p1 = GetPIP(1, pips);
            PIP p2 = GetPIP(2, pips);
            PIP p3 = GetPIP(3, pips);
            PIP p4 = GetPIP(4, pips);
            PIP p5 = GetPIP(5, pips);
            PIP p6 = GetPIP(6, pips);

            PIP b0 = GetShapeSortedPIP(0);
            PIP b1 = GetShapeSortedPIP(1);
            PIP b2 = GetShapeSortedPIP(2);
            PIP b3 = GetShapeSortedPIP(3);
            PIP b4 = GetShapeSortedPIP(4);
            PIP b5 = GetShapeSortedPIP(5);
            PIP b6 = GetShapeSortedPIP(6);


            if (p3.price < p1.price && p3.price < p5.price)
                rulePasses = true;
            else
                return false; /// the head must be lower than shoulders
            // The left shoulder must be a local low, below the start point and the first peak.
            if (p1.price < p0.price && p1.price < p2.price)
                rulePasses = true;
            else
                return false;
            if (p6 != null)
            {
                if (p5.price < p4.price && p5.price < p6.price) rulePasses = true;
                else
                {
                    return false; /// the second shoulder needs to be lower than its neighbors
                }
            }
            if (p2.price < p0.price)
                rulePasses = true;
            else
                return false;
            if (p6 != null)
            {
                if (p4.price < p6.price) rulePasses = true;
                else
                {
                    return false; /// the second peak needs to be lower than the end point
                }
            }
            if (Math.Abs(p1.price - p5.price) < this.minHeight * bestHeight) /// the shoulders must be of roughly the same height
            {
                rulePasses = true;
            }
            else
            {
                return false;
            }
            if (Math.Abs(p2.price - p4.price) < this.minHeight * bestHeight) /// the peaks need to be of roughly the same height
            {
                rulePasses = true;
            }
            else
            {
                return false;
            }
            // The head must be at least the full tolerance from each peak. The shoulders need a
            // quarter of it from their peaks.
            if (Math.Abs(p3.price - p2.price) < this.minHeight * bestHeight)
                return false; /// the bottoms need to be a minimum height away from peaks
            else if (Math.Abs(p3.price - p4.price) < this.minHeight * bestHeight)
                return false;
            else if (Math.Abs(p1.price - p2.price) < this.minHeight * bestHeight / 4)
                return false;
            else if (Math.Abs(p5.price - p4.price) < this.minHeight * bestHeight / 4)
                return false;
            else
            {
                int width = 0;
                if (p6 != null)
                {
                    width = p6.location - p0.location;
                }
                else
                {
                    width = p5.location - p0.location;
                }
                int intervalLengthMin = width / 10; /// the points must not be too close to each other
                if (p5.location - p4.location < intervalLengthMin) return false;
                else if (p4.location - p3.location < intervalLengthMin) return false;
                else if (p3.location - p2.location < intervalLengthMin) return false;
                else if (p2.location - p1.location < intervalLengthMin) return false;
            }

            // Two falling-trend checks, with second arguments 2 and then 1, both with a tolerance
            // of 5% of bestHeight; both must hold.
            if (IsFallingTrend(pips, 2, 0.05 * bestHeight))
                rulePasses = true;
            else
                return false; /// the trend has to be falling
            if (IsFallingTrend(pips, 1, 0.05 * bestHeight))
                rulePasses = true;
            else
                return false;

            return rulePasses;
        }

        /// <summary>
        /// Same flow as HeadAndShoulders.Draw: indicator colours, then line style 1 for each
        /// neckline, then the saved style is put back.
        /// </summary>
        public override void Draw(net.awt.Graphics g, bool t)
        {
            if (calculating) return; /// avoid event queue locking!
            base.Draw(g, t);

            valrinex.prochart.chart.GeometryTransform gt = this.GetTransform();
            Indicator i = GetIndicator(indicatorNames[0]);
            
            if (color == null)
                color = i.GetColor();
            base.gc.SetLineColor(color);
            base.gc.SetFillColor(color);
            base.gc.SetLineWidth(i.lineWidth);

            if (zigZags == null) return;
            int lineStyle = gc.GetLineStyle();
            gc.SetLineStyle(valrinex.prochart.chart.Gc.LINE_DOT);
            for (int a = 0; a < zigZags.Count; a++)
            {
                Pattern p = (Pattern)zigZags[a];
                System.Collections.ArrayList pips = p.pips;
                PIP start = (PIP)pips[4];
                PIP end = (PIP)pips[2];
                double slope = (start.price - end.price) / (start.location - end.location);
                int xExt = start.location + (start.location - end.location);
                double yExt = start.price + slope * (xExt - start.location);

                net.awt.Point p1 = gt.Point(end.location, end.price);
                net.awt.Point p2 = gt.Point(xExt, yExt);
                gc.DrawLine(g, p1, p2);
            }
            gc.SetLineStyle(lineStyle);
        }
    }

    /// <summary>
    /// Runs queued pattern jobs in order on one background thread and shows a waiting painter on
    /// the panel while they run.
    /// </summary>
    public class PatternCalculationQueue : net.lang.Runnable
    {
        internal ChartPanel panel;
        /// <summary>
        /// FIFO list of jobs; Run always takes index 0 first.
        /// </summary>
        internal System.Collections.ArrayList patterns = new System.Collections.ArrayList();
        /// <summary>
        /// Non-null while a worker thread is draining the queue. AddPattern starts a new thread
        /// only when this is null.
        /// </summary>
        internal System.Threading.Thread calcThread = null;

        public PatternCalculationQueue(ChartPanel panel_0)
        {
            this.panel = panel_0;
        }

        /// <summary>
        /// Drains the queue until it is empty, running each job on this thread. Jobs added while it
        /// runs are picked up by the same loop. At the end it clears calcThread so the next
        /// AddPattern starts a fresh thread, and then stops the waiting painter.
        /// </summary>
        public virtual void Run()
        {
            WaitingForDataPainter wfdPainter = new WaitingForDataPainter(panel);
            while (true)
            {
                net.lang.Runnable r;
                lock (this.patterns)
                {
                    if (this.patterns.Count == 0)
                    {
                        calcThread = null;
                        break;
                    }
                    r = (net.lang.Runnable)this.patterns[0];
                    this.patterns.RemoveAt(0);
                }
                // The job is removed before it runs, so a job that adds more work does not see
                // itself again.
                r.Run();
            }
            wfdPainter.Stop();
        }

        /// <summary>
        /// Appends the job. If no worker is running, it starts one on Run; otherwise the running
        /// loop picks the job up.
        /// </summary>
        public void AddPattern(net.lang.Runnable r)
        {
            lock (this.patterns)
            {
                this.patterns.Add(r);
                if (calcThread == null)
                {
                    calcThread = new System.Threading.Thread(new System.Threading.ThreadStart(Run));
                    calcThread.Start();
                }
            }
        }

    }

    /// <summary>
    /// Summary of one detected pattern: its span, breakout, confirmation, direction and signal
    /// counts.
    /// </summary>
    public class PatternInfo
    {
        /// <summary>
        /// Defaults meaning no breakout yet: a level of negative infinity, no time and index -1.
        /// </summary>
        public double breakoutAt = Double.NegativeInfinity;
        public DateTime? breakoutTime = null;
        public int breakoutIndex = -1;

        public DateTime? patternStart = null;
        public DateTime? patternEnd = null;
        public int patternStartIndex = 0;
        public int patternEndIndex = 0;

        public int patternLength;
        public String patternName = "NONE";
        public int confirmationBars = 0;
        public int confirmationAtIndex = 0;
        public bool isEmerging;
        public bool isAscending = false;
        public bool isDescending = false;
        public int stars = 0;
        public int buySignals = 0;
        public int sellSignals = 0;
        public bool buyPattern;

        public const String NONE = "NONE";

        /// <summary>
        /// Holds the pattern object this summary came from; the shown code does not read it.
        /// </summary>
        internal Object pattern = null;

        public override String ToString()
        {
            return "patternLength:" + patternLength + "\nisEmerging:" + isEmerging + "\nbuyPattern:" + buyPattern+ "\nbreakoutAt:" + breakoutAt + "\npatternName:" + patternName + "\nconfirmationBars:" + confirmationBars + "\n";
        }

        /// <summary>
        /// Compares only length, emerging flag, buy flag, breakout level, name, confirmation bars
        /// and confirmation index. Dates, star ratings and signal counts do not affect equality.
        /// </summary>
        public override bool Equals(Object o)
        {
            if (o is PatternInfo == false) return false;
            PatternInfo p1 = (PatternInfo)o;
            if (this.patternLength != p1.patternLength) return false;

            if (this.isEmerging != p1.isEmerging) return false;
            if (this.buyPattern != p1.buyPattern) return false;
            if (this.breakoutAt != p1.breakoutAt) return false;
            if (this.patternName.Equals(p1.patternName) == false) return false;
            if (this.confirmationBars != p1.confirmationBars) return false;
            if (this.confirmationAtIndex != p1.confirmationAtIndex) return false;
            return true;
        }
    }

    /// <summary>
    /// Chart annotation for a stored pattern. It has top and bottom lines between two times,
    /// optional dashed extensions and a translucent projection box, plus a menu to remove it or
    /// rescan.
    /// </summary>
    public class PseudoPattern : valrinex.prochart.Annotation, valrinex.prochart.tools.HasPopupMenu, net.awt.events.ActionListener
    {
        internal DateTime? start;
        internal DateTime? end;
        internal int extensionEnd;
        internal int projectionBoxStart;
        internal int projectionBoxEnd;
        internal String description = "description";
        internal int initialInterval = -1;
        internal net.awt.Color color = net.awt.Color.gray;
        internal valrinex.prochart.chart.Gc gc = null;
        internal String patternClass = "StatisticalWedge";
        /// <summary>
        /// Prices of the top and bottom lines at the start and end times, and at the tip of the
        /// extension. DoDraw recomputes the extension values.
        /// </summary>
        internal double topStart, bottomStart, topEnd, bottomEnd, topExtension, bottomExtension;
        /// <summary>
        /// Bar indexes for start and end, set in DoDraw and read by OverPatternLines. They stay 0
        /// until the first draw.
        /// </summary>
        internal int iStart, iEnd; 
        internal double projectionBoxTop, projectionBoxBottom;
        internal net.swing.JPopupMenu menu = null;
        /// <summary>
        /// Screen bounds of the two lines, set in DoDraw and used by Contains as a quick first
        /// test.
        /// </summary>
        private net.awt.Rectangle roughRectangle;
        public static String version = "052010";

        /// <summary>
        /// Parses a '^'-separated definition in a fixed order of 16 fields. They are description,
        /// six prices, start and end as longs, extensionEnd, box start and end offsets, box top and
        /// bottom, interval and class name. Too few tokens or a bad number makes the parse throw.
        /// </summary>
        public PseudoPattern(ChartPanel p, String definition)
            : base(0, 0, p)
        {
            ILOG.J2CsMapping.Util.StringTokenizer st = new ILOG.J2CsMapping.Util.StringTokenizer(definition, "^");

            String description = st.NextToken();
            double topStart = CommandProcessor.ParseDouble(st.NextToken());
            double bottomStart = CommandProcessor.ParseDouble(st.NextToken());
            double topEnd = CommandProcessor.ParseDouble(st.NextToken());
            double bottomEnd = CommandProcessor.ParseDouble(st.NextToken());
            double topExtension = CommandProcessor.ParseDouble(st.NextToken());
            double bottomExtension = CommandProcessor.ParseDouble(st.NextToken());
            // Start and end are read as millisecond counts; Init turns them into DateTime ticks.
            long start = Int64.Parse(st.NextToken());
            long end = Int64.Parse(st.NextToken());
            int extensionEnd = Int32.Parse(st.NextToken());
            int projectionBoxStart = Int32.Parse(st.NextToken());
            int projectionBoxEnd = Int32.Parse(st.NextToken());
            double projectionBoxTop = CommandProcessor.ParseDouble(st.NextToken());
            double projectionBoxBottom = CommandProcessor.ParseDouble(st.NextToken());
            int interval = Int32.Parse(st.NextToken());

            String cls = st.NextToken();
            Init(description, topStart, bottomStart, topEnd, bottomEnd, topExtension, bottomExtension, start, end, extensionEnd, projectionBoxStart, projectionBoxEnd, projectionBoxTop, projectionBoxBottom, interval, cls);
        }

        /// <summary>
        /// Builds the same annotation from explicit values. Unlike the string constructor, it
        /// anchors the base at (start, topStart).
        /// </summary>
        public PseudoPattern(ChartPanel p, String description, double topStart, double bottomStart, double topEnd, double bottomEnd, double topExtension, double bottomExtension, long start, long end, int extensionEnd, int projectionBoxStart, int projectionBoxEnd, double projectionBoxTop, double projectionBoxBottom, int interval, String cls)
            : base(start, topStart, p)
        {
            Init(description, topStart, bottomStart, topEnd, bottomEnd, topExtension, bottomExtension, start, end, extensionEnd, projectionBoxStart, projectionBoxEnd, projectionBoxTop, projectionBoxBottom, interval, cls);
        }

        /// <summary>
        /// Copies all values into fields. Where the description contains the class name, its first
        /// occurrence is replaced by the localized text for cls + ".onePatternName". It then
        /// creates the graphics context with line width 2.
        /// </summary>
        private void Init(String description, double topStart, double bottomStart, double topEnd, double bottomEnd, double topExtension, double bottomExtension, long start, long end, int extensionEnd, int projectionBoxStart, int projectionBoxEnd, double projectionBoxTop, double projectionBoxBottom, int interval, String cls)
        {
            this.description = description;
            this.topStart = topStart;
            this.bottomStart = bottomStart;
            this.topEnd = topEnd;
            this.bottomEnd = bottomEnd;
            this.topExtension = topExtension;
            this.bottomExtension = bottomExtension;
            // Multiplying by 10,000 turns milliseconds into DateTime ticks, since one tick is 100
            // nanoseconds.
            this.start = new DateTime(start * 10000);
            this.end = new DateTime(end * 10000);
            this.extensionEnd = extensionEnd;
            this.projectionBoxStart = projectionBoxStart;
            this.projectionBoxEnd = projectionBoxEnd;
            this.projectionBoxTop = projectionBoxTop;
            this.projectionBoxBottom = projectionBoxBottom;
            this.initialInterval = interval;
            this.patternClass = cls;
            // Example: with cls "Wedge", the description "Wedge found" becomes the localized name
            // followed by " found". Only the first match is replaced.
            if (description.IndexOf(cls) != -1)
            {
                int index = description.IndexOf(cls);
                description = description.Substring(0, index) + Strings.GetString(cls + ".onePatternName") + description.Substring(index + cls.Length);
                this.description = description;
            }
            this.gc = new valrinex.prochart.chart.Gc(m_innerChart.GetGlobals());
            gc.SetLineWidth(2);
        }

        /**
         * - First roughly check if mouse is in the bounding box
         * - If it is, check the pattern lines individually
         */
        public override bool Contains(net.awt.Point p)
        {
            // Before the first DoDraw there is no rectangle, so only the line test decides.
            if (roughRectangle != null)
                if (roughRectangle.Contains(p) == false) return false;
            if (OverPatternLines(p) == false) return false;
            return true;
        }

        /// <summary>
        /// Tests whether a screen point lies within 10 pixels, vertically, of the extended bottom
        /// line and then of the extended top line. Both lines are measured between iStart and iEnd
        /// in screen space.
        /// </summary>
        protected internal bool OverPatternLines(net.awt.Point p)
        {
            int height = gc.GetGlobals().maxY;
            valrinex.prochart.chart.GeometryTransform gt = GetTransform();
            net.awt.Point pt1 = gt.Point(iStart, bottomStart);
            net.awt.Point pt2 = gt.Point(iEnd, bottomEnd);

            // Screen-space slope between the two end points. The line equation then gives the
            // line's y at the mouse x.
            double slope = (pt2.y - pt1.y) / (double)(pt2.x - pt1.x);
            double yValPosted = pt1.y + slope * (p.x - pt1.x);

            // The transform's y runs the other way from mouse y, so the mouse value is flipped as
            // maxY - p.y before the two are compared.
            if (Math.Abs(yValPosted - (height - p.y)) < 10) return true;

            pt1 = gt.Point(iStart, topStart);
            pt2 = gt.Point(iEnd, topEnd);
            slope = (pt2.y - pt1.y) / (double)(pt2.x - pt1.x);
            yValPosted = pt1.y + slope * (p.x - pt1.x);
            if (Math.Abs(yValPosted - (height - p.y)) < 10) return true;

            return false;
        }
        /// <summary>
        /// Draws the top and bottom lines between the bar indexes of start and end. The extensions,
        /// the rough rectangle and the projection box are added only when the chart still uses the
        /// interval the pattern was made on.
        /// </summary>
        protected internal override void DoDraw(net.awt.Graphics2D g)
        {
            valrinex.prochart.chart.GeometryTransform gt = this.m_innerChart.priceWindow.GetGeometryTransform();
            
            // Bar indexes are looked up again on every draw, so the lines follow the bars when the
            // view or the data changes.
            this.iStart = this.m_innerChart.GetIndexForTime(start);
            this.iEnd = this.m_innerChart.GetIndexForTime(end);

            gc.SetLineColor(color);
            net.awt.Point p1 = gt.Point(iStart, topStart);
            net.awt.Point p2 = gt.Point(iEnd, topEnd);
            gc.DrawLine(g,p1, p2);

            p1 = gt.Point(iStart, bottomStart);
            p2 = gt.Point(iEnd, bottomEnd);
            gc.DrawLine(g,p1, p2);

            int edgeStart = p1.x;
            // On another interval, bar offsets such as extensionEnd would cover a different time
            // span, so only the two main lines are drawn.
            if (m_chart.dataHandler.chartInterval != initialInterval) return;

            // Extends each line by extensionEnd bars at its own slope per bar. Example: bottom
            // from 100 at bar 10 to 110 at bar 30 gives a slope of 0.5, and with extensionEnd 8
            // the extension ends at 114.
            double slope = (bottomEnd - bottomStart) / (iEnd - iStart);
            double prediction = bottomEnd + slope * extensionEnd;
            bottomExtension = prediction;
            slope = (topEnd - topStart) / (iEnd - iStart);
            prediction = topEnd + slope * extensionEnd;
            topExtension = prediction;

            // Extensions are drawn in line style 1, and style -1 is set again afterwards.
            gc.SetLineStyle(valrinex.prochart.chart.Gc.LINE_DOT);
            p1 = gt.Point(iEnd, bottomEnd);
            p2 = gt.Point(iEnd + extensionEnd, bottomExtension);
            gc.DrawLine(g,p1, p2);
            p1 = gt.Point(iEnd, topEnd);
            p2 = gt.Point(iEnd + extensionEnd, topExtension);
            gc.DrawLine(g,p1, p2);
            gc.SetLineStyle(valrinex.prochart.chart.Gc.LINE_SOLID);

            // p1 here is the top line's point at iEnd, so the rectangle covers only the main lines
            // and not the extensions.
            int edgeEnd = p1.x;

            // compute the rough rectangle
            int height  = gc.GetGlobals().maxY - gt.Point(0, Math.Max(topStart,topEnd)).y;
            // Both y values are flipped with maxY - y, so the rectangle's y range grows downward
            // from the higher of the two top prices.
            int height2 = gc.GetGlobals().maxY - gt.Point(0, Math.Min(bottomStart,bottomEnd)).y;
            
            // Spans from the start edge to the end edge and from the highest top price down to the
            // lowest bottom price.
            this.roughRectangle = new net.awt.Rectangle(edgeStart,height, edgeEnd-edgeStart, height2-height);
            
            // draw the projection box 
            if (projectionBoxTop == projectionBoxBottom) return;
            // The box offsets count from the end bar. Example: iEnd 40 with offsets 2 and 12 gives
            // bars 42 to 52.
            int x1 = iEnd + projectionBoxStart;
            int x2 = iEnd + projectionBoxEnd;
            net.awt.Point pt1 = gt.Point(x1, projectionBoxBottom);
            net.awt.Point pt2 = gt.Point(x2, projectionBoxTop);
            net.awt.Color c = gc.GetFillColor();
            // The box uses the current fill colour at alpha 80. The solid colour is set again
            // afterwards.
            net.awt.Color cWith80 = new net.awt.Color(c.GetRed(), c.GetGreen(), c.GetBlue(), 80);
            gc.SetFillColor(cWith80);
            gc.FillRect(g,pt1, pt2);
            gc.SetFillColor(c);
        }

        protected internal override String GenerateDescription()
        {
            return description;
        }

        public override long GetID()
        {
            return 0;
        }

        /// <summary>
        /// A constant hash keeps equal instances in the same bucket, whatever Equals compares.
        /// </summary>
        public  override int GetHashCode()
        {
            return 0;
        }

        public override void LaunchConfigurationDialog()
        {
            System.Console.Out.WriteLine("launch a dialog here to see more information, if you'd like");
        }

        public override void Highlight(net.awt.Graphics g)
        {
        }

        /// <summary>
        /// The menu is built once on first use and reused, with items for the "delete" and "scan"
        /// commands routed to ActionPerformed.
        /// </summary>
        public virtual void ShowPopupMenu(net.awt.AWTComponent c, int x, int y)
        {
            if (menu == null)
            {
                menu = new net.swing.JPopupMenu();
                net.swing.JMenuItem item = new net.swing.JMenuItem(Strings.GetString("PseudoPattern.clearThisPatternMenuItem"));
                item.SetActionCommand("delete");
                item.AddActionListener(this);
                menu.Add(item);
                item = new net.swing.JMenuItem(Strings.GetString("PseudoPattern.scanAgainMenuItem"));
                item.SetActionCommand("scan");
                item.AddActionListener(this);
                menu.Add(item);
            }

            menu.Show(c, x, y);
        }

        /// <summary>
        /// "delete" removes this annotation from the price window and redraws. "scan" sends a CHP
        /// command with the next pattern number, this pattern class and -1, then tells the GUI
        /// connector to delete pattern -1 if a connector exists. Either way the chart's menu flag
        /// is cleared.
        /// </summary>
        public virtual void ActionPerformed(net.awt.events.ActionEvent e)
        {
            String command = e.GetActionCommand();
            if (command.Equals("delete"))
            {
                m_chart.innerChart.priceWindow.RemoveAnnotation(this);
                m_chart.RedrawChart();
            }
            else if (command.Equals("scan"))
            {
                m_chart.DoCommand("CHP;" + m_innerChart.GetNextPatternNumber() + ";" + patternClass + ";-1");
                if (m_chart.GetGUIConnector() != null)
                {
                    m_chart.GetGUIConnector().DeleteChartPattern(-1);
                }
            }

            m_chart.menuVisible = false;
        }

        /// <summary>
        /// Equal when start, end, extensionEnd, colour, bottomStart, bottomEnd and topStart all
        /// match; description, topEnd and the projection box are not compared.
        /// </summary>
        public  override bool Equals(Object o)
        {
            if (o is PseudoPattern == false)
            {
                return false;
            }
            PseudoPattern ppN = (PseudoPattern)o;
            if (ppN.start.Equals(this.start) && ppN.end.Equals(this.end) && ppN.extensionEnd == this.extensionEnd && ppN.color.Equals(this.color) && ppN.bottomStart == this.bottomStart && ppN.bottomEnd == this.bottomEnd && ppN.topStart == this.topStart)
            {
                return true;
            }
            return false;
        }
    }
}
