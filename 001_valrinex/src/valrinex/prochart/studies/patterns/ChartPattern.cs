/*
 * Finds chart price patterns by scanning windows of a price series. In each window it picks a
 * fixed number of PIPs: the two ends, then repeatedly the bar farthest from the line joining its
 * neighbouring PIPs. It scores their price order against a template ranking with Spearman's rank
 * correlation. A window is accepted when it scores above the threshold, passes the subclass's
 * rules and overlaps no earlier match; it then becomes a Pattern in zigZags. A second pass uses
 * the template minus its last point and can find emerging patterns when no complete one exists.
 * After each calculation, per-bar emerging/complete flags are filled and every Pattern gets a
 * PatternInfo whose star rating comes from a signal-strength ranker. Drawing rebuilds pick
 * rectangles mapped to those infos, which hit-testing, the description text, trendline conversion
 * and the text definition all read.
 */
namespace valrinex.prochart.studies.patterns
{
    using valrinex.prochart.chart;
    using valrinex.prochart.studies;
    using valrinex.prochart.tools;
    using valrinex.prochart.ui;
    using ILOG.J2CsMapping.Collections;
    using ILOG.J2CsMapping.Text;
    using ILOG.J2CsMapping.Util;
    using net.awt;
    using net.swing;
    using Rectangle = net.awt.Rectangle;
    using System;
    using System.Collections;
    using System.Globalization;
    using System.Text;

    /// <summary>
    /// Subclasses supply the price series and the acceptance rules, and must set templateRanking
    /// (at least two entries) before SetLocalParams or a calculation runs; highs/lows and
    /// altTemplateRanking are optional.
    /// </summary>
    public abstract class ChartPattern : PatternBase, net.lang.Runnable, Pickable, HasPopupMenu, net.awt.events.ActionListener
    {
        /// <summary>
        /// Line colour for drawing and generated trendlines; when still null at draw time it falls
        /// back to the indicator's colour.
        /// </summary>
        public net.awt.Color color = null;
        /// <summary>
        /// A window's best Spearman coefficient must be strictly greater than this to count, so a
        /// coefficient of exactly 0.8 is rejected.
        /// </summary>
        internal double correlation = 0.8;
        /// <summary>
        /// True while Run is rebuilding zigZags, so Draw returns early instead of reading
        /// half-built results.
        /// </summary>
        protected internal bool calculating = false;
        /// <summary>
        /// Per-bar flags indexed like the trimmed close prices; filled by
        /// CalculateEmergingCompleteLists.
        /// </summary>
        internal bool[] emergingAt = null;
        internal double minHeight = 0.15;
        /// <summary>
        /// Window bounds in bars; SetLocalParams raises the minimum to the template length so a
        /// window can hold every PIP.
        /// </summary>
        internal int minWindowSize = 20;
        internal int maxWindowSize = 80;
        /// <summary>
        /// Zero makes the search stop at the first accepted window ending at the last bar; one adds
        /// a scan of the whole history. Headless panels force zero.
        /// </summary>
        internal int howManyBars = 0;
        /// <summary>
        /// Series returned by GetZigZagPrices; PIPs and windows are located by index into it.
        /// </summary>
        internal double[] close;
        /// <summary>
        /// When highs is non-null, endpoint and interior PIPs take bar highs or lows instead of
        /// close, so lows must be set alongside it.
        /// </summary>
        internal double[] highs;
        internal double[] lows;
        /// <summary>
        /// Target ranks for the PIPs in time order; its length sets how many PIPs a window yields.
        /// CheckRankingSize rescales it in place so its values sum like ranks 1..n.
        /// </summary>
        internal double[] templateRanking = null;
        /// <summary>
        /// Optional second shape; a window is scored by whichever of the two templates correlates
        /// better.
        /// </summary>
        internal double[] altTemplateRanking = null;
        internal double[] emergingTemplateRanking = null;
        internal double[] altEmergingTemplateRanking = null;
        internal bool[] completeAt = null;
        internal bool[] inPatternAt = null;
        internal bool useCloseOnly = true;
        /// <summary>
        /// Hold the full templates while CalculateSubdivisions temporarily swaps in
        /// one-point-shorter copies for the emerging pass.
        /// </summary>
        internal double[] saveRankTemplate = null;
        internal double[] saveAltRankTemplate = null;
        /// <summary>
        /// Price-ordered PIPs left by the most recent Spearman call (the alternate template's call
        /// when one is set); subclass rules can read it through GetShapeSortedPIP.
        /// </summary>
        internal ArrayList spearmanPips = null;
        /// <summary>
        /// The two highest (max1, max2) and two lowest (min1, min2) PIP prices from the most recent
        /// Spearman call, kept for subclass rules.
        /// </summary>
        internal double max1;
        internal double max2;
        internal double min1;
        internal double min2;
        /// <summary>
        /// When true, strongly negative correlations also pass, so the mirrored shape is accepted
        /// as well.
        /// </summary>
        internal bool useAbsCorrelationValue = false;
        /// <summary>
        /// Accepted patterns in the order found; null until the first calculation.
        /// </summary>
        internal ArrayList zigZags;
        /// <summary>
        /// Rebuilt on every Draw: one screen rectangle per pattern, with patternTable mapping each
        /// rectangle to that pattern's PatternInfo for Contains.
        /// </summary>
        internal ArrayList pickRectangles = new ArrayList();
        internal Hashtable patternTable = new Hashtable();

        /// <summary>
        /// Created on first use and dropped in Run, so star ratings are recomputed against the new
        /// data.
        /// </summary>
        internal SignalStrengthRanker signalStrengthRanker = null;
        /// <summary>
        /// Text built by Contains for the pattern under the cursor and returned by GetDescription.
        /// </summary>
        private string descriptionString = null;
        /// <summary>
        /// Info of the pattern last hit by Contains; the popup menu's action converts this pattern
        /// into trendlines.
        /// </summary>
        protected internal PatternInfo pickedPatternInfo = null;

        /// <summary>
        /// Built on the first ShowPopupMenu call so the listener is registered once.
        /// </summary>
        internal JPopupMenu simpleMenu = null;
        internal JMenuItem convertToPersistent = new JMenuItem(Strings.GetString("ChartPattern.generatePersistentTrendlines"));

        protected ChartPattern()
        {
        }

        protected internal abstract double[] GetZigZagPrices();
        protected internal abstract bool PassesRules(ArrayList pips_0);

        /// <summary>
        /// An index outside the array, or arrays not yet built, both yield false through the caught
        /// exception.
        /// </summary>
        public bool IsInPatternAt(int index)
        {
            try
            {
                return this.inPatternAt[index];
            }
            catch (Exception)
            {
                return false;
            }
        }

        public bool IsEmergingAt(int index)
        {
            try
            {
                return this.emergingAt[index];
            }
            catch (Exception)
            {
                return false;
            }
        }

        public bool IsCompleteAt(int index)
        {
            try
            {
                return this.completeAt[index];
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Rebuilds all three per-bar flag arrays, sized to the trimmed close series. For a full
        /// pattern, bars before its second-to-last PIP are emerging and bars from there to its end
        /// are complete. Example: PIPs at 10, 14, 20, 25, 30 mark 10–24 emerging and 25–30
        /// complete. A pattern with fewer PIPs, from the shortened-template pass, marks its whole
        /// span as emerging.
        /// </summary>
        protected internal void CalculateEmergingCompleteLists()
        {
            this.emergingAt = new bool[this.dataHandler.GetTrimmedClosePrices().Length];
            this.completeAt = new bool[this.emergingAt.Length];
            this.inPatternAt = new bool[this.emergingAt.Length];

            for (int x = 0; x < this.emergingAt.Length; x++)
            {
                this.emergingAt[x] = false;
                this.completeAt[x] = false;
            }

            // Before any search has run, every flag stays false.
            if (this.zigZags == null)
            {
                return;
            }

            IIterator iterator = new IteratorAdapter(this.zigZags.GetEnumerator());
            while (iterator.HasNext())
            {
                Pattern pattern = (Pattern)iterator.Next();
                // A PIP count equal to the full template length identifies a pattern found with
                // the full template rather than the shortened one.
                if (pattern.pips.Count == this.templateRanking.Length)
                {
                    int completeFrom = ((PIP)pattern.pips[this.templateRanking.Length - 2]).location;
                    for (int i = pattern.start; i < completeFrom; i++)
                    {
                        this.emergingAt[i] = true;
                        this.inPatternAt[i] = true;
                    }
                    for (int j = completeFrom; j <= pattern.end; j++)
                    {
                        this.completeAt[j] = true;
                        this.inPatternAt[j] = true;
                    }
                }
                else
                {
                    for (int k = pattern.start; k <= pattern.end; k++)
                    {
                        this.emergingAt[k] = true;
                        this.inPatternAt[k] = true;
                    }
                }
            }
        }

        /// <summary>
        /// Registers the single drawn indicator (width 2) and three properties: minimum window
        /// (10), maximum window (80) and the dataset choice (1). SetLocalParams reads them back by
        /// the same property names.
        /// </summary>
        protected internal override void InitializeIndicators()
        {
            this.SetDefaultName(this.defaultName);
            Indicator item = new Indicator(this, this.indicatorNames[0]);
            item.colorIndex = 1;
            this.AddIndicator(item);
            item.SetLineWidth(2);

            this.AddProperty(this.propertyNames[0], 10);
            this.AddProperty(this.propertyNames[1], 80);
            this.AddProperty(this.propertyNames[4], new valrinex.prochart.studies.patterns.CompleteDataset(1));
        }

        /// <summary>
        /// Copies the properties into the search fields, so templateRanking must already be set.
        /// The dataset property may arrive as a string, which is parsed, or as a CompleteDataset;
        /// its howManyBars selects the search mode. The colour comes from the text after the last
        /// ';' in s unless s ends with "-1", in which case the indicator's own colour is used.
        /// </summary>
        public override void SetLocalParams(string s)
        {
            this.minWindowSize = this.GetIntegerProperty(this.propertyNames[0]);
            if (this.minWindowSize < this.templateRanking.Length)
            {
                this.minWindowSize = this.templateRanking.Length;
            }
            this.maxWindowSize = this.GetIntegerProperty(this.propertyNames[1]);
            object property = this.GetProperty(this.propertyNames[4]);
            CompleteDataset dataset = null;
            if (property is string)
            {
                dataset = new CompleteDataset(int.Parse((string)this.GetProperty(this.propertyNames[4]), null));
            }
            else if (property is CompleteDataset)
            {
                dataset = (CompleteDataset)property;
            }
            this.GetPropertySet().parameters[2] = dataset;
            this.howManyBars = dataset.howManyBars;
            if (!s.EndsWith("-1"))
            {
                string saveColor = s.Substring(s.LastIndexOf(";", StringComparison.Ordinal) + 1);
                this.color = this.dataHandler.panel.commandProcessor.GetColorFromSaveString(saveColor);
                this.GetIndicator(this.indicatorNames[0]).SetColor(this.color);
            }
            else
            {
                this.color = this.GetIndicator(this.indicatorNames[0]).GetColor();
            }
            // Headless charts are limited to the most-recent-window search, whatever the dataset
            // setting.
            if (this.dataHandler.panel.isHeadless)
            {
                this.howManyBars = CompleteDataset.LATEST_BARS;
            }
        }

        /// <summary>
        /// A full-history search on an interactive panel is handed to the panel's
        /// RunPatternCalculation. Every other case computes inline: search, then per-bar flags,
        /// then pattern infos, in that order, since each step reads the one before.
        /// </summary>
        public override void Calculate()
        {
            if ((this.howManyBars != CompleteDataset.LATEST_BARS) && ((this.dataHandler.panel != null) && !this.dataHandler.panel.isHeadless))
            {
                this.dataHandler.panel.RunPatternCalculation(this);
            }
            else
            {
                this._calculate();
                this.CalculateEmergingCompleteLists();
                this.PopulatePatternInfo();
            }
            this.needsRecalc = false;
        }

        /// <summary>
        /// Runs the same sequence as the inline path of Calculate, also resetting the strength
        /// ranker. The calculating flag stays set until results are complete, after which the chart
        /// is redrawn.
        /// </summary>
        public virtual void Run()
        {
            this.calculating = true;
            this._calculate();
            this.signalStrengthRanker = null;
            this.CalculateEmergingCompleteLists();
            this.PopulatePatternInfo();
            this.needsRecalc = false;
            this.calculating = false;
            this.dataHandler.panel.RedrawChart();
        }

        /// <summary>
        /// Templates are rescaled before the search because both PIP extraction and correlation
        /// read them.
        /// </summary>
        private void _calculate()
        {
            this.CheckRankingSize(this.templateRanking);
            this.CheckRankingSize(this.altTemplateRanking);
            this.CalculateSubdivisions();
        }

        /// <summary>
        /// Three phases. First, windows ending at the last bar are tried from widest to narrowest,
        /// so the widest match wins; with howManyBars zero the first acceptance returns at once.
        /// Second, both templates lose their last rank and are rescaled, and only if nothing
        /// complete was found, the same windows are tried for emerging patterns with one PIP fewer.
        /// Third, the full templates are restored and, for howManyBars one, windows are slid across
        /// the whole history.
        /// </summary>
        private void CalculateSubdivisions()
        {
            this.zigZags = new ArrayList();
            this.close = this.GetZigZagPrices();
            // Index of the last bar; every window in the first two phases ends here.
            int length = this.close.Length - 1;
            for (int i = this.maxWindowSize; i >= this.minWindowSize; i--)
            {
                // Keeps the window start index at one or above.
                if (length > i)
                {
                    ArrayList pips = this.ExtractPIPs(length - i, length);
                    if (pips != null)
                    {
                        double coefficient = this.GetSpearmansCorrelationCoefficient(pips);
                        if (this.useAbsCorrelationValue)
                        {
                            coefficient = Math.Abs(coefficient);
                        }
                        if (coefficient > this.correlation)
                        {
                            // Any exception from the rule check or the overlap test discards that
                            // window silently and the scan moves on.
                            try
                            {
                                if (this.PassesRules(pips) && !this.OverlapsOtherPIPs(pips, this.zigZags))
                                {
                                    Pattern item = new Pattern(pips) { isComplete = true };
                                    this.zigZags.Add(item);
                                    if (this.howManyBars == CompleteDataset.LATEST_BARS)
                                    {
                                        // Returning here skips the shortened-template phases, so
                                        // the full templates stay in place.
                                        return;
                                    }
                                }
                            }
                            catch (Exception)
                            {
                            }
                        }
                    }
                }
            }
            // Drops the final template point so the shape can be matched without its last leg;
            // CheckRankingSize then rescales the shorter copy to its own rank total.
            this.saveRankTemplate = this.templateRanking;
            this.saveAltRankTemplate = this.altTemplateRanking;
            this.templateRanking = new double[this.templateRanking.Length - 1];
            for (int j = 0; j < this.templateRanking.Length; j++)
            {
                this.templateRanking[j] = this.saveRankTemplate[j];
            }
            if (this.altTemplateRanking != null)
            {
                this.altTemplateRanking = new double[this.altTemplateRanking.Length - 1];
                for (int k = 0; k < this.templateRanking.Length; k++)
                {
                    this.altTemplateRanking[k] = this.saveAltRankTemplate[k];
                }
            }
            this.CheckRankingSize(this.templateRanking);
            this.CheckRankingSize(this.altTemplateRanking);
            // The emerging pass runs only when the complete pass found nothing.
            if (this.zigZags.Count == 0)
            {
                for (int m = this.maxWindowSize; m >= this.minWindowSize; m--)
                {
                    if (length > m)
                    {
                        ArrayList pips = this.ExtractPIPs(length - m, length);
                        if (pips != null)
                        {
                            double coefficient = this.GetSpearmansCorrelationCoefficient(pips);
                            if (this.useAbsCorrelationValue)
                            {
                                coefficient = Math.Abs(coefficient);
                            }
                            if (coefficient > this.correlation)
                            {
                                try
                                {
                                    if (this.PassesRules(pips) && !this.OverlapsOtherPIPs(pips, this.zigZags))
                                    {
                                        Pattern item = new Pattern(pips) { isComplete = false };
                                        this.zigZags.Add(item);
                                        if (this.howManyBars == CompleteDataset.LATEST_BARS)
                                        {
                                            return;
                                        }
                                    }
                                }
                                catch (Exception)
                                {
                                }
                            }
                        }
                    }
                }
            }
            // Restores the full templates, and the arrays subclasses see, before the history scan
            // and before later calculations.
            this.templateRanking = this.saveRankTemplate;
            this.altTemplateRanking = this.saveAltRankTemplate;
            this.CheckRankingSize(this.templateRanking);
            this.CheckRankingSize(this.altTemplateRanking);
            if (this.howManyBars == CompleteDataset.LATEST_BARS)
            {
            }
            else if (this.howManyBars == CompleteDataset.ALL_BARS)
            {
                // For each end bar n, windows ending at n − 1 are tried widest first. On a match,
                // n jumps past the window and setting windowSize to zero ends the inner loop. Example: a
                // 40-bar match at n = 100 moves the scan to n = 141 after the loop increment. This
                // phase has no try/catch, so rule exceptions propagate to the caller.
                for (int n = 0; n < this.close.Length; n++)
                {
                    for (int windowSize = this.maxWindowSize; windowSize >= this.minWindowSize; windowSize--)
                    {
                        if (n > windowSize)
                        {
                            ArrayList pips = this.ExtractPIPs((n - windowSize) - 1, n - 1);
                            if (pips != null)
                            {
                                double coefficient = this.GetSpearmansCorrelationCoefficient(pips);
                                if (this.useAbsCorrelationValue)
                                {
                                    coefficient = Math.Abs(coefficient);
                                }
                                if (coefficient > this.correlation)
                                {
                                    if (this.PassesRules(pips) && !this.OverlapsOtherPIPs(pips, this.zigZags))
                                    {
                                        Pattern item = new Pattern(pips) { isComplete = true };
                                        this.zigZags.Add(item);
                                        n += windowSize;
                                        windowSize = 0;
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Treats each pattern as the span from its first to its last PIP location. It reports
        /// overlap when the candidate lies inside an existing span or either span has an endpoint
        /// inside the other. Shared endpoints count. Example: candidate 30–50 against existing
        /// 50–70 overlaps.
        /// </summary>
        protected internal bool OverlapsOtherPIPs(ArrayList pips_0, ArrayList zigZags_1)
        {
            int location = ((PIP)pips_0[0]).location;
            int endLocation = ((PIP)pips_0[pips_0.Count - 1]).location;
            IIterator iterator = new IteratorAdapter(zigZags_1.GetEnumerator());
            while (iterator.HasNext())
            {
                Pattern pattern = (Pattern)iterator.Next();
                pips_0 = pattern.pips;
                int otherStart = ((PIP)pips_0[0]).location;
                int otherEnd = ((PIP)pips_0[pips_0.Count - 1]).location;
                if ((location >= otherStart) && (endLocation <= otherEnd))
                {
                    return true;
                }
                if ((endLocation <= otherEnd) && (endLocation >= otherStart))
                {
                    return true;
                }
                if ((otherStart >= location) && (otherStart <= endLocation))
                {
                    return true;
                }
                if ((otherEnd <= endLocation) && (otherEnd >= location))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Seeds the list with the window's two endpoints, then adds template length − 2 interior
        /// points, so the result has one PIP per template rank. It re-sorts by location after each
        /// addition so that _getPIP's neighbouring pairs stay in time order.
        /// </summary>
        protected internal ArrayList ExtractPIPs(int startIndex, int endIndex)
        {
            ArrayList list = new ArrayList();
            double[] close = this.close;
            // With highs and lows, the start takes the high when the first template rank exceeds
            // the second and the low otherwise; the type flag records the same comparison.
            if (this.highs != null)
            {
                if (this.templateRanking[0] > this.templateRanking[1])
                {
                    list.Add(new PIP(startIndex, 0.0, this.highs[startIndex], this.templateRanking[1] < this.templateRanking[0]));
                }
                else
                {
                    list.Add(new PIP(startIndex, 0.0, this.lows[startIndex], this.templateRanking[1] < this.templateRanking[0]));
                }
            }
            else
            {
                list.Add(new PIP(startIndex, 0.0, close[startIndex], this.templateRanking[1] < this.templateRanking[0]));
            }
            // The end point takes the low when the last template rank is below the one before it,
            // and the high otherwise.
            if (this.highs != null)
            {
                if (this.templateRanking[this.templateRanking.Length - 1] < this.templateRanking[this.templateRanking.Length - 2])
                {
                    list.Add(new PIP(endIndex, 0.0, this.lows[endIndex], this.templateRanking[this.templateRanking.Length - 1] < this.templateRanking[this.templateRanking.Length - 2]));
                }
                else
                {
                    list.Add(new PIP(endIndex, 0.0, this.highs[endIndex], this.templateRanking[this.templateRanking.Length - 1] < this.templateRanking[this.templateRanking.Length - 2]));
                }
            }
            else
            {
                list.Add(new PIP(endIndex, 0.0, close[endIndex], this.templateRanking[this.templateRanking.Length - 1] < this.templateRanking[this.templateRanking.Length - 2]));
            }
            for (int i = 0; i < (this.templateRanking.Length - 2); i++)
            {
                PIP item = this._getPIP(list, startIndex, endIndex);
                list.Add(item);
                list.Sort();
            }
            return list;
        }

        /// <summary>
        /// Finds, for every adjacent pair of current PIPs, the interior bar farthest from the line
        /// joining them, and returns the farthest of all. Pairs with no bars between them
        /// contribute null; if every pair does, the result is null.
        /// </summary>
        protected internal PIP _getPIP(ArrayList pips_0, int startIndex, int endIndex)
        {
            PIP[] pipArray = new PIP[pips_0.Count - 1];
            for (int i = 0; i < (pips_0.Count - 1); i++)
            {
                PIP startPIP = (PIP)pips_0[i];
                PIP endPIP = (PIP)pips_0[i + 1];
                pipArray[i] = this._extractPIP(startPIP, endPIP);
            }
            PIP pip = null;
            for (int j = 0; j < pipArray.Length; j++)
            {
                if (pipArray[j] != null)
                {
                    if ((pip == null) || (pip.dist < pipArray[j].dist))
                    {
                        pip = pipArray[j];
                    }
                }
            }
            return pip;
        }

        /// <summary>
        /// Measures each interior bar's perpendicular distance to the line through the two PIPs. It
        /// works in raw units, with the bar index as x and the price as y, so the price scale
        /// affects which bar wins. Example: endpoints (0, 10) and (4, 10) give slope 0, and bar 2
        /// at price 13 projects to (2, 10), a distance of 3. The result is typed opposite to
        /// startPIP.
        /// </summary>
        private PIP _extractPIP(PIP startPIP, PIP endPIP)
        {
            int location = -1;
            double dist = double.NegativeInfinity;
            double startLocation = startPIP.location;
            double endLocation = endPIP.location;
            double slope = (endPIP.price - startPIP.price) / (endLocation - startLocation);
            double price = endPIP.price;
            double[] close = this.close;
            // With highs and lows, a segment starting at an H point searches lows and one starting
            // at an L point searches highs, which makes PIP types alternate.
            if (this.highs != null)
            {
                if (startPIP.type)
                {
                    close = this.lows;
                }
                else
                {
                    close = this.highs;
                }
            }
            for (int i = (int)(startLocation + 1.0); i < ((int)endLocation); i++)
            {
                double x = i;
                double y = close[i];
                // Foot of the perpendicular from (i, price) to the line y = m·(x − end) +
                // endPrice, solved for x; the next two lines give its y and the squared distance.
                double footX = (((x + (slope * y)) + (this.Squared(slope) * endLocation)) - (slope * price)) / (1.0 + this.Squared(slope));
                double d = (slope * footX) - (slope * endLocation);
                d += price;
                double squaredDistance = (footX - x) * (footX - x);
                squaredDistance += (d - y) * (d - y);
                if (Math.Sqrt(squaredDistance) > dist)
                {
                    location = i;
                    dist = Math.Sqrt(squaredDistance);
                }
            }
            // Adjacent PIPs leave no interior bar, so no point is returned.
            if (location == -1)
            {
                return null;
            }
            return new PIP(location, dist, close[location], !startPIP.type);
        }

        protected internal double Squared(double ins0)
        {
            return (ins0 * ins0);
        }

        /// <summary>
        /// Hands the first pattern whose span covers bar x to the overload subclasses override;
        /// zigZags must already be built.
        /// </summary>
        public virtual void DrawPrediction(Graphics g, int x)
        {
            for (int i = 0; i < zigZags.Count; i++)
            {
                var pattern = (Pattern)zigZags[i];

                if (pattern.start <= x && pattern.end >= x)
                {
                    DrawPrediction(g, pattern);
                    break;
                }
            }
        }

        protected internal virtual void DrawPrediction(Graphics g, Pattern pattern)
        {
        }

        /// <summary>
        /// Skipped while Run is recalculating. For each pattern it records a pick rectangle
        /// reaching half a bar past the first and last PIP, between the lowest and highest PIP
        /// price, maps it to the pattern's info, and draws the PIP polyline.
        /// </summary>
        public override void Draw(Graphics g, bool t)
        {
            if (this.calculating)
            {
                return;
            }
            base.Draw(g, t);
            ArrayList.Synchronized(this.pickRectangles).Clear();
            this.patternTable.Clear();
            GeometryTransform transform = this.GetTransform();
            Indicator indicator = this.GetIndicator(this.indicatorNames[0]);
            if (this.color == null)
            {
                this.color = indicator.GetColor();
            }
            this.gc.SetLineColor(this.color);
            this.gc.SetFillColor(this.color);
            this.gc.SetLineWidth(indicator.lineWidth);
            if (zigZags == null)
                return;
            for (int k = 0; k < this.zigZags.Count; k++)
            {
                Pattern pattern = (Pattern)this.zigZags[k];
                ArrayList pips = pattern.pips;
                int endLocation = ((PIP)pips[pips.Count - 1]).location;
                int startLocation = ((PIP)pips[0]).location;
                double maxPrice = this.MaxPip(pips);
                double minPrice = this.MinPip(pips);
                Point point = transform.Point(startLocation - 0.5, minPrice);
                Point point2 = transform.Point(endLocation + 0.5, maxPrice);
                // Transform points count y upward, as OverPatternLines also assumes, so maxY −
                // point2.y gives the top edge in screen coordinates.
                Rectangle rectangle = new Rectangle(point.x, this.gc.GetGlobals().maxY - point2.y, point2.x - point.x, point2.y - point.y);
                ArrayList.Synchronized(this.pickRectangles).Add(rectangle);
                Hashtable.Synchronized(this.patternTable)[rectangle] = pattern.patternInfo;
                this._drawLine(g, pips, this.gc, transform);
            }
        }

        public GeometryTransform GetStudyTransform()
        {
            return this.GetTransform();
        }

        /// <summary>
        /// An empty list returns double.MinValue; MinPip likewise returns double.MaxValue.
        /// </summary>
        internal double MaxPip(ArrayList pips_0)
        {
            var max = double.MinValue;
            for (IIterator iterator = new IteratorAdapter(pips_0.GetEnumerator()); iterator.HasNext(); )
            {
                PIP pip = (PIP)iterator.Next();
                max = Math.Max(pip.price, max);
            }
            return max;
        }

        internal double MinPip(ArrayList pips_0)
        {
            var min = double.MaxValue;
            for (IIterator iterator = new IteratorAdapter(pips_0.GetEnumerator()); iterator.HasNext(); )
            {
                PIP pip = (PIP)iterator.Next();
                min = Math.Min(pip.price, min);
            }
            return min;
        }

        /// <summary>
        /// Connects the PIPs in list order at their bar locations and prices, with the line
        /// settings already set on gc.
        /// </summary>
        internal void _drawLine(Graphics g, ArrayList v, Gc gc, Transform t)
        {
            if (v.Count == 0) return;

            var lineVector = new double[v.Count];
            var priceVector = new double[v.Count];

            for (int i = 0; i < lineVector.Length; i++)
            {
                PIP pip = (PIP)v[i];
                lineVector[i] = pip.location;
                priceVector[i] = pip.price;
            }

            var points = t.PointList(lineVector, priceVector);
            gc.DrawPolyline(g, points);
        }

        /// <summary>
        /// Draws a closed five-point outline at width 1, then restores the caller's line width.
        /// </summary>
        internal void _drawRect(Graphics g, Point ll, Point ur, Gc gc, Transform t)
        {
            Point[] points;
            int savedLineWidth;
            points = new Point[5] { new Point(ll.x, ll.y), new Point(ll.x, ur.y), new Point(ur.x, ur.y), new Point(ur.x, ll.y), new Point(ll.x, ll.y) };
            savedLineWidth = gc.GetLineWidth();
            gc.SetLineWidth(1);
            gc.DrawPolyline(g, points);
            gc.SetLineWidth(savedLineWidth);
        }

        /// <summary>
        /// The better of the two template scores decides acceptance, so adding an alternate can
        /// only raise a window's score.
        /// </summary>
        protected internal double GetSpearmansCorrelationCoefficient(ArrayList pips_0)
        {
            double coefficient = this.GetSpearmansCorrelationCoefficient(pips_0, this.templateRanking);
            if (this.altTemplateRanking != null)
            {
                double altCoefficient = this.GetSpearmansCorrelationCoefficient(pips_0, this.altTemplateRanking);
                if (altCoefficient > coefficient)
                {
                    return altCoefficient;
                }
            }
            return coefficient;
        }

        /// <summary>
        /// Sorts the caller's PIP list by location in place and pairs each PIP with the template
        /// rank at the same position. It then orders the pairs by price, highest first, and gives
        /// each its position + 1 as rankX. It returns ρ = 1 − 6Σd²/(n(n² − 1)). Example: with n =
        /// 4, a perfect match gives 1, and one swapped adjacent pair gives Σd² = 2 and ρ = 1 −
        /// 12/60 = 0.8. The list needs at least as many PIPs as ranks, and two or more.
        /// </summary>
        private double GetSpearmansCorrelationCoefficient(ArrayList pips_0, double[] ranks)
        {
            pips_0.Sort();
            this.spearmanPips = new ArrayList();
            for (int i = 0; i < ranks.Length; i++)
            {
                ShapeSortPip item = new ShapeSortPip
                {
                    originalPIP = (PIP)pips_0[i],
                    rankY = ranks[i]
                };
                this.spearmanPips.Add(item);
            }
            this.spearmanPips.Sort();
            // Stores the extreme prices in fields so subclass rules can read them after scoring.
            this.max1 = ((ShapeSortPip)this.spearmanPips[0]).originalPIP.price;
            this.max2 = ((ShapeSortPip)this.spearmanPips[1]).originalPIP.price;
            int count = this.spearmanPips.Count;
            this.min1 = ((ShapeSortPip)this.spearmanPips[count - 1]).originalPIP.price;
            this.min2 = ((ShapeSortPip)this.spearmanPips[count - 2]).originalPIP.price;
            double sumSquaredDiffs = 0.0;
            for (int j = 0; j < this.spearmanPips.Count; j++)
            {
                var shapeSortPip = (ShapeSortPip)this.spearmanPips[j];
                shapeSortPip.rankX = j + 1;
                sumSquaredDiffs += this.Squared(shapeSortPip.rankY - shapeSortPip.rankX);
            }
            double n = this.spearmanPips.Count;
            return (1.0 - ((6.0 * sumSquaredDiffs) / (n * (this.Squared(n) - 1.0))));
        }

        /// <summary>
        /// Looks back patternMultiple times the pattern span before its first PIP; a lookback start
        /// at or before bar 0 fails. Example: a pattern over bars 100–120 with multiple 2 looks
        /// back to bar 60. The second PIP's price must exceed the close there by at least
        /// trendRise. Every close between must stay at or below the average PIP price. The average
        /// close over the lookback must not exceed the second PIP's price.
        /// </summary>
        protected internal bool IsRisingTrend(ArrayList pips_0, int patternMultiple, double trendRise)
        {
            int location = ((PIP)pips_0[0]).location;
            int endLocation = ((PIP)pips_0[this.templateRanking.Length - 1]).location;
            int lookbackStart = location - ((endLocation - location) * patternMultiple);
            double price = ((PIP)pips_0[1]).price;
            double[] trimmedClosePrices = this.dataHandler.GetTrimmedClosePrices();
            double lookbackClose = 0.0;
            if (lookbackStart > 0)
            {
                lookbackClose = trimmedClosePrices[lookbackStart];
                if ((price - lookbackClose) < trendRise)
                {
                    return false;
                }
            }
            else
            {
                return false;
            }
            double priceSum = 0.0;
            for (IIterator iterator = new IteratorAdapter(pips_0.GetEnumerator()); iterator.HasNext(); )
            {
                priceSum += ((PIP)iterator.Next()).price;
            }
            double averagePrice = priceSum / pips_0.Count;
            double closeSum = trimmedClosePrices[lookbackStart];
            for (int i = lookbackStart + 1; i < location; i++)
            {
                if (trimmedClosePrices[i] > averagePrice)
                {
                    return false;
                }
                closeSum += trimmedClosePrices[i];
            }
            double averageClose = closeSum / (location - lookbackStart);
            if (averageClose > price)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Mirror of IsRisingTrend: the lookback close must exceed the second PIP's price by
        /// trendFall. Closes in the lookback must not fall below the average PIP price, and their
        /// average must not be below that PIP's price.
        /// </summary>
        protected internal bool IsFallingTrend(ArrayList pips_0, int patternMultiple, double trendFall)
        {
            int location = ((PIP)pips_0[0]).location;
            int endLocation = ((PIP)pips_0[this.templateRanking.Length - 1]).location;
            int lookbackStart = location - ((endLocation - location) * patternMultiple);
            double price = ((PIP)pips_0[1]).price;
            double[] trimmedClosePrices = this.dataHandler.GetTrimmedClosePrices();
            double lookbackClose = 0.0;
            if (lookbackStart > 0)
            {
                lookbackClose = trimmedClosePrices[lookbackStart];
                if ((lookbackClose - price) < trendFall)
                {
                    return false;
                }
            }
            else
            {
                return false;
            }
            double priceSum = 0.0;
            for (IIterator iterator = new IteratorAdapter(pips_0.GetEnumerator()); iterator.HasNext(); )
            {
                priceSum += ((PIP)iterator.Next()).price;
            }
            double averagePrice = priceSum / pips_0.Count;
            double closeSum = trimmedClosePrices[lookbackStart];
            for (int i = lookbackStart + 1; i < location; i++)
            {
                if (trimmedClosePrices[i] < averagePrice)
                {
                    return false;
                }
                closeSum += trimmedClosePrices[i];
            }
            double averageClose = closeSum / (location - lookbackStart);
            if (averageClose < price)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Out-of-range indices yield null instead of throwing, so rules can probe optional PIPs.
        /// </summary>
        protected internal PIP GetPIP(int which, ArrayList pips_0)
        {
            try
            {
                return (PIP)pips_0[which];
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Index 0 is the highest-priced PIP from the most recent correlation call; out-of-range
        /// indices give null.
        /// </summary>
        protected internal PIP GetShapeSortedPIP(int which)
        {
            try
            {
                return ((ShapeSortPip)this.spearmanPips[which]).originalPIP;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Scales the array in place so its sum equals 1 + 2 + … + n, the total of the rankX
        /// positions it is compared with. Example: 5, 4, 3, 2 sums to 14 against a target of 10, so
        /// it becomes about 3.571, 2.857, 2.143, 1.429. Arrays already at the target, such as 1, 2,
        /// 3, 4, are left unchanged.
        /// </summary>
        protected internal void CheckRankingSize(double[] ranks)
        {
            if (ranks == null)
            {
                return;
            }
            double rankTotal = 0.0;
            for (int i = 1; i <= ranks.Length; i++)
            {
                rankTotal += i;
            }
            double sum = 0.0;
            for (int j = 0; j < ranks.Length; j++)
            {
                sum += ranks[j];
            }
            if (sum != rankTotal)
            {
                for (int k = 0; k < ranks.Length; k++)
                {
                    ranks[k] = (ranks[k] * rankTotal) / sum;
                }
            }
        }

        /// <summary>
        /// Returns the bar location where the line through the two top points meets the line
        /// through the two base points. Example: top (0, 20)–(10, 15) has slope −0.5 and base (0,
        /// 10)–(10, 12) has slope 0.2, so x = (15 − 12 + 5 + 2)/0.7 ≈ 14.29, where both lines reach
        /// about 12.86. Parallel lines divide by zero.
        /// </summary>
        protected internal double ProjectTriangle(PIP[] basePoints, PIP[] topPoints)
        {
            double topRise = topPoints[1].price - topPoints[0].price;
            double topRun = topPoints[1].location - topPoints[0].location;
            double baseRise = basePoints[1].price - basePoints[0].price;
            double baseRun = basePoints[1].location - basePoints[0].location;
            double topSlope = topRise / topRun;
            double baseSlope = baseRise / baseRun;

            double topPrice = topPoints[1].price;
            double topLocation = topPoints[1].location;
            double basePrice = basePoints[1].price;
            double baseLocation = basePoints[1].location;
            return (((topPrice - basePrice) - (topSlope * topLocation)) + (baseSlope * baseLocation)) / (baseSlope - topSlope);
        }

        internal DataHandler GetDataHandler()
        {
            return this.dataHandler;
        }

        public virtual PatternInfo GetLastPatternInfo()
        {
            return this.GetLastPattern().patternInfo;
        }

        /// <summary>
        /// Picks the pattern with the greatest end bar, the earliest on ties. A pattern ending at
        /// bar 0 is not chosen, since its end must exceed zero. Returns null when there are none,
        /// and when zigZags is null through the caught exception.
        /// </summary>
        private Pattern GetLastPattern()
        {
            try
            {
                int end = 0;
                Pattern pattern = null;
                for (int i = 0; i < this.zigZags.Count; i++)
                {
                    var candidate = (Pattern)this.zigZags[i];
                    if (candidate.end > end)
                    {
                        pattern = candidate;
                        end = candidate.end;
                    }
                }
                return pattern;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// A buy pattern is one whose first PIP is priced above its second, so its opening leg
        /// falls.
        /// </summary>
        public bool IsBuyPattern(Pattern p)
        {
            PIP pip = (PIP)p.pips[0];
            PIP pip2 = (PIP)p.pips[1];
            if (pip.price > pip2.price)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Sums the ranker's buy or sell strength, matching the pattern's direction, over bars from
        /// the pattern's midpoint to its end, stopping at the data's end. Each bar's value is
        /// truncated to int before adding. Example: a pattern over bars 10–30 sums bars 20–30.
        /// </summary>
        private int GetConfirmationBars(Pattern p)
        {
            if (this.signalStrengthRanker == null)
            {
                this.signalStrengthRanker = new SignalStrengthRanker(this);
            }
            int length = this.dataHandler.GetTrimmedClosePrices().Length;
            int total = 0;
            if (this.IsBuyPattern(p))
            {
                for (int i = p.start + ((p.end - p.start) / 2); (i < length) && (i <= p.end); i++)
                {
                    double strength = this.signalStrengthRanker.BuyStrengthAtIndex(i);
                    total += (int)strength;
                }
            }
            else
            {
                for (int j = p.start + ((p.end - p.start) / 2); (j < length) && (j <= p.end); j++)
                {
                    double strength = this.signalStrengthRanker.SellStrengthAtIndex(j);
                    total += (int)strength;
                }
            }
            return total;
        }

        /// <summary>
        /// Strength direction follows the most recent pattern, so this depends on a completed
        /// calculation.
        /// </summary>
        public int ConfirmationAtIndex(int index)
        {
            if (this.signalStrengthRanker == null)
            {
                this.signalStrengthRanker = new SignalStrengthRanker(this);
            }
            Pattern p = this.GetLastPattern();
            if (this.IsBuyPattern(p))
            {
                return this.signalStrengthRanker.BuyStrengthAtIndex(index);
            }
            return this.signalStrengthRanker.SellStrengthAtIndex(index);
        }

        public virtual bool IsBuyPattern()
        {
            return this.IsBuyPattern(this.GetLastPattern());
        }

        /// <summary>
        /// Counts both end bars, so a pattern from bar 10 to 30 has length 21.
        /// </summary>
        public virtual int GetPatternLength()
        {
            var patternLength = GetLastPattern();
            if (patternLength != null)
            {
                return patternLength.end - patternLength.start + 1;
            }
            return 0;
        }

        public virtual DateTime? GetPatternStart()
        {
            var last = GetLastPattern();
            if (last != null)
            {
                return TimeAtBar(last.start);
            }
            return new DateTime?();
        }

        public virtual DateTime? GetPatternEnd()
        {
            var last = GetLastPattern();
            if (last != null)
            {
                return TimeAtBar(last.end);
            }
            return new DateTime?();
        }

        public virtual DateTime? GetBreakoutTime()
        {
            return new DateTime?();
        }

        /// <summary>
        /// Bar indices refer to the trimmed date series, the same indexing as the trimmed close
        /// prices.
        /// </summary>
        protected internal DateTime? TimeAtBar(int bar)
        {
            return ((this.dataHandler.GetTrimmedDateTimeValues()[bar]));
        }

        /// <summary>
        /// Builds the info for one pattern. The confirmation sum can override its direction: a
        /// negative sum marks it a sell with the absolute value as confirmationBars, a positive one
        /// marks it a buy, and zero keeps the PIP-based direction. Stars are confirmationBars
        /// divided by half the length, times 4, rounded away from zero and capped at 4. Example:
        /// length 21 gives half 10, so 6 confirmation bars give 2.4 → 2 stars and 13 give 4.
        /// </summary>
        protected internal virtual void PopulatePatternInfo(object pattern)
        {
            Pattern pattern2 = (Pattern)pattern;
            PatternInfo o = new PatternInfo
            {
                pattern = pattern2,
                patternStartIndex = pattern2.start,
                patternEndIndex = pattern2.end,
                patternLength = ((pattern2.end - pattern2.start) + 1),
                patternStart = this.TimeAtBar(pattern2.start),
                patternEnd = this.TimeAtBar(pattern2.end),
                isEmerging = !pattern2.isComplete,
                patternName = this.GetDefaultName(),
                buyPattern = this.IsBuyPattern(pattern2)
            };
            int confirmationBars = this.GetConfirmationBars(pattern2);
            if (confirmationBars < 0)
            {
                o.buyPattern = false;
                o.confirmationBars = -confirmationBars;
            }
            else if (confirmationBars > 0)
            {
                o.confirmationBars = confirmationBars;
                o.buyPattern = true;
            }
            int halfLength = o.patternLength / 2;
            double ratio = o.confirmationBars / ((double)halfLength);
            o.stars = (int)Math.Min((long)Math.Round(ratio * 4.0, MidpointRounding.AwayFromZero), 4L);
            pattern2.patternInfo = o;
        }

        /// <summary>
        /// Needs zigZags built and must run after CalculateEmergingCompleteLists in both
        /// calculation paths.
        /// </summary>
        protected internal virtual void PopulatePatternInfo()
        {
            IIterator iterator = new IteratorAdapter(this.zigZags.GetEnumerator());
            while (iterator.HasNext())
            {
                this.PopulatePatternInfo(iterator.Next());
            }
        }

        /// <summary>
        /// Only window 1 of the inner chart counts as this study's area for picking.
        /// </summary>
        protected internal bool InWindow(Point p)
        {
            return (this.dataHandler.panel.innerChart.GetWindow(p) == 1);
        }

        /// <summary>
        /// A hit needs three things: a pick rectangle containing the point, window 1, and closeness
        /// to one of that pattern's legs. The first rectangle that qualifies builds the
        /// description, records the picked info for the popup menu and returns true.
        /// </summary>
        public override bool Contains(Point p)
        {
            IIterator iterator = new IteratorAdapter(this.pickRectangles.GetEnumerator());
            while (iterator.HasNext())
            {
                Rectangle rectangle = (Rectangle)iterator.Next();
                if (rectangle.Contains(p))
                {
                    if (!this.InWindow(p))
                    {
                        return false;
                    }
                    PatternInfo key = (PatternInfo)this.patternTable[rectangle];
                    if (!this.OverPatternLines(p, key))
                    {
                        return false;
                    }
                    string studyName = GetType().FullName;
                    // Skips past the nine characters of "patterns." to leave the class name used
                    // as a resource key prefix.
                    studyName = studyName.Substring(studyName.LastIndexOf("patterns.", StringComparison.Ordinal) + 9);
                    descriptionString = Strings.GetString(studyName + ".onePatternName");

                    // Triangles are prefixed ascending or descending when exactly one of those
                    // flags is set, and symmetrical otherwise; bullish or bearish is added once a
                    // breakout is recorded.
                    if (this is StatisticalTriangleBase)
                    {
                        var prefix = Strings.GetString("ChartPattern.symmetrical");
                        if (key.isAscending && !key.isDescending)
                            prefix = Strings.GetString("ChartPattern.ascending");
                        else if (key.isDescending && !key.isAscending)
                            prefix = Strings.GetString("ChartPattern.descending");
                        descriptionString = prefix + " " + descriptionString;
                        if (key.breakoutAt != double.NegativeInfinity)
                        {
                            if (key.buyPattern)
                                descriptionString = descriptionString + "|" + Strings.GetString("ChartPattern.bullish");
                            else
                                descriptionString = descriptionString + "|" + Strings.GetString("ChartPattern.bearish");
                        }
                    }
                    // Star text is '*' plus one '*' per star up to four, padded with 'x' to five
                    // characters; two stars gives "|***xx".
                    descriptionString += "|*";
                    int num = 0;
                    for (num = 0; (num < key.stars) && (num < 4); num++)
                    {
                        descriptionString += "*";
                    }
                    for (int i = num; i < 4; i++)
                    {
                        descriptionString += "x";
                    }
                    this.pickedPatternInfo = key;
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// For each leg between consecutive PIPs, finds the line's screen height at the cursor's x
        /// and accepts the cursor if it lies within 10 pixels vertically. The cursor's y is flipped
        /// by maxY to match the transform's upward y. The test uses the whole line through each
        /// leg, not only the segment between its points.
        /// </summary>
        protected internal virtual bool OverPatternLines(Point p, PatternInfo patternInfo_0)
        {
            Pattern pattern = (Pattern)patternInfo_0.pattern;
            int maxY = this.gc.GetGlobals().maxY;
            GeometryTransform transform = this.GetTransform();
            for (int i = 1; i < pattern.pips.Count; i++)
            {
                PIP startPIP = (PIP)pattern.pips[i - 1];
                PIP endPIP = (PIP)pattern.pips[i];
                Point point = transform.Point(startPIP.location, startPIP.price);
                Point point2 = transform.Point(endPIP.location, endPIP.price);
                double slope = (point2.y - point.y) / ((double)(point2.x - point.x));
                double lineY = point.y + (slope * (p.x - point.x));
                if (Math.Abs(lineY - (maxY - p.y)) < 10.0)
                {
                    return true;
                }
            }
            return false;
        }

        public override string GetDescription()
        {
            return this.descriptionString;
        }

        /// <summary>
        /// Built once with the single convert item, whose listener is this study.
        /// </summary>
        public virtual void ShowPopupMenu(AWTComponent c, int x, int y)
        {
            if (this.simpleMenu == null)
            {
                this.simpleMenu = new JPopupMenu();
                this.simpleMenu.Add(this.convertToPersistent);
                this.convertToPersistent.AddActionListener(this);
            }
            this.simpleMenu.Show(c, x, y);
        }

        /// <summary>
        /// The menu's only item converts the pattern last picked by Contains.
        /// </summary>
        public virtual void ActionPerformed(net.awt.events.ActionEvent e)
        {
            this.dataHandler.panel.menuVisible = false;
            this.GenerateTrendlines(false);
        }

        public void GenerateTrendlines()
        {
            this.GenerateTrendlines(true);
        }

        /// <summary>
        /// With lastPatternOnly, it takes zigZags[0], the first pattern found (the only one when
        /// the search stops at its first match). Otherwise it takes the pattern whose info is the
        /// same object as the picked info. Each leg becomes a non-extended, unlabelled Trendline in
        /// the chart foreground, using the study's colour and line width.
        /// </summary>
        protected internal virtual void GenerateTrendlines(bool lastPatternOnly)
        {
            // The picked path does nothing until Contains has recorded a pick.
            if (!lastPatternOnly && (this.pickedPatternInfo == null))
            {
                return;
            }
            Pattern pattern = null;
            if (lastPatternOnly)
            {
                if (this.zigZags.Count > 0)
                {
                    pattern = (Pattern)this.zigZags[0];
                }
            }
            else
            {
                IIterator iterator = new IteratorAdapter(this.zigZags.GetEnumerator());
                while ((pattern == null) && iterator.HasNext())
                {
                    var candidate = (Pattern)iterator.Next();
                    if (ReferenceEquals(candidate.patternInfo, this.pickedPatternInfo))
                    {
                        pattern = candidate;
                    }
                }
            }
            if (pattern != null)
            {
                FinanceChart innerChart = this.dataHandler.panel.innerChart;
                PIP pip = (PIP)pattern.pips[0];
                for (int i = 1; i < pattern.pips.Count; i++)
                {
                    PIP pip2 = (PIP)pattern.pips[i];
                    // Ticks count 100-nanosecond units, so dividing by 10000 gives milliseconds
                    // for the trendline's time axis.
                    Datum datum = new Datum(TimeAtBar(pip.location).Value.Ticks / 10000L, pip.price, null);
                    Datum datum2 = new Datum(TimeAtBar(pip2.location).Value.Ticks / 10000L, pip2.price, null);
                    Trendline trend = new Trendline(datum, datum2, 0, this.color, this.dataHandler.panel, 1) { extendLeft = false, extendRight = false, useLabel = false, descriptionString = this.GetDefaultName(), lineWidth = this.GetIndicator(this.indicatorNames[0]).lineWidth };
                    innerChart.AddForegroundDrawObject(trend, 1);
                    pip = pip2;
                }
                if (!this.dataHandler.panel.isHeadless)
                {
                    this.dataHandler.panel.RedrawChart();
                }
            }
        }

        public virtual string GetPseudoPatternDefinition()
        {
            return this.GetPseudoPatternDefinition(this.GetLastPattern());
        }

        /// <summary>
        /// Produces "PPT;r;" followed by '^'-separated fields. First comes the study name with its
        /// star text. Then seven time/price pairs for the PIPs, padded with 0^0^. Then four
        /// prediction fields, or zeros. Last come the chart interval and the study name. Prices use
        /// '.' as the decimal separator and at most dataHandler.decimals fraction digits.
        /// </summary>
        protected internal string GetPseudoPatternDefinition(Pattern w)
        {
            if (w == null)
            {
                return null;
            }
            string nam = this.GetType().FullName;
            string shortName = nam.Substring(nam.LastIndexOf("patterns.", StringComparison.Ordinal) + 9);
            var builder = new StringBuilder();
            var patternInfo0 = w.patternInfo;
            string nameAndStars = shortName;
            nameAndStars += "|*";
            int num = 0;
            for (num = 0; (num < patternInfo0.stars) && (num < 4); num++)
            {
                nameAndStars += "*";
            }
            for (int i = num; i < 4; i++)
            {
                nameAndStars += "x";
            }
            builder.Append(nameAndStars);
            builder.Append("^");
            // format and format2 refer to the same instance, so every setting here applies to
            // format.
            DummyFormat format = DummyFormat.GetInstance();
            DummyFormat format2 = format;
            format2.ApplyPattern("#####.###########");
            NumberFormatInfo symbols = new NumberFormatInfo { NumberDecimalSeparator = '.'.ToString() };
            format2.SetDecimalFormatSymbols(symbols);
            format.SetMaximumFractionDigits(this.dataHandler.decimals);
            ArrayList pips = w.pips;
            num = 0;
            for (int j = num; j < 7; j++)
            {
                if (j < pips.Count)
                {
                    PIP pip = (PIP)pips[j];
                    // The time field is the bar's tick count divided by 10000 twice.
                    builder.Append((TimeAtBar(pip.location).Value.Ticks / 10000L) / 10000L);
                    builder.Append("^");
                    builder.Append(format.Format(pip.price));
                    builder.Append("^");
                }
                else
                {
                    builder.Append("0^0^");
                }
            }
            double[] untransformedPrediction = this.GetUntransformedPrediction(w);
            if (untransformedPrediction != null)
            {
                // The prediction array holds bar locations at [0] and [2] and prices at [1] and
                // [3]; locations are written as offsets from the pattern's end bar, so bar 130
                // after an end at 120 is written as 10.
                long startOffset = ((int)untransformedPrediction[0]) - w.end;
                long endOffset = ((int)untransformedPrediction[2]) - w.end;
                builder.Append(startOffset.ToString());
                builder.Append("^");
                builder.Append(endOffset.ToString());
                builder.Append("^");
                builder.Append(format.Format(untransformedPrediction[1]));
                builder.Append("^");
                builder.Append(format.Format(untransformedPrediction[3]));
                builder.Append("^");
            }
            else
            {
                builder.Append("0^0^0^0^");
            }
            builder.Append(this.dataHandler.chartInterval);
            builder.Append("^");
            builder.Append(shortName);
            return ("PPT;r;" + builder.ToString());
        }

        /// <summary>
        /// The base class makes no prediction, which writes four zero fields in the definition.
        /// </summary>
        protected internal virtual double[] GetUntransformedPrediction(Pattern p)
        {
            return null;
        }

        /// <summary>
        /// A point of a pattern: its bar index, price, the distance from the line it was picked
        /// against (0 for window endpoints) and its H/L type. Instances order by bar index.
        /// </summary>
        public class PIP : IComparable
        {
            internal const bool H = true;
            internal const bool L = false;
            internal double price;
            internal int location;
            internal double dist;
            internal bool type = true;

            internal PIP(int location, double dist, double price, bool type)
            {
                this.location = location;
                this.dist = dist;
                this.price = price;
                this.type = type;
            }

            public override string ToString()
            {
                return (this.location + ", " + this.price);
            }

            public virtual int CompareTo(object ins0)
            {
                return (this.location - ((PIP)ins0).location);
            }

            /// <summary>
            /// MemberwiseClone gives a shallow copy with all four fields duplicated.
            /// </summary>
            public virtual PIP Clone()
            {
                try
                {
                    return (PIP)this.MemberwiseClone();
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Start and end are fixed from the first and last PIP when constructed; the PIP list is
        /// held as given, not copied.
        /// </summary>
        public class Pattern
        {
            internal bool isComplete = false;
            internal int start;
            internal int end;
            internal ArrayList pips;
            internal PatternInfo patternInfo = null;

            internal Pattern(ArrayList pips_0)
            {
                this.pips = pips_0;
                this.start = ((PIP)pips_0[0]).location;
                this.end = ((PIP)pips_0[pips_0.Count - 1]).location;
            }
        }

        /// <summary>
        /// Pairs a PIP with its template rank (rankY) and its position in price order (rankX);
        /// CompareTo places higher prices first.
        /// </summary>
        internal class ShapeSortPip : IComparable
        {
            internal int rankX;
            internal double rankY;
            internal double scc;
            internal PIP originalPIP = null;

            /// <summary>
            /// Highest price first; equal prices keep their bar order, since the sort is not
            /// stable.
            /// </summary>
            public virtual int CompareTo(object o)
            {
                ShapeSortPip other = (ShapeSortPip)o;
                if (other.originalPIP.price > this.originalPIP.price)
                    return 1;
                if (other.originalPIP.price < this.originalPIP.price)
                    return -1;
                return this.originalPIP.location - other.originalPIP.location;
            }
        }
    }
}
