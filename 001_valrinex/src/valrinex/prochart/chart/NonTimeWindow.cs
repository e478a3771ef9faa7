/*
 * Draws a chart whose horizontal spacing follows the columns computed by a point-and-figure style
 * representation instead of time. The chart sits in a chart window that reuses the owning chart's
 * date axis and data handler. The representation in pf, the y axis, the time axis and this window
 * share one data handler and one plot area. SetChartType swaps pf and must rewire it, and Draw
 * rewires it again on every pass before scaling. Draw then paints the axes, the representation,
 * drawing objects, a legend box and finally the price window's annotations and orders, while the
 * hover value box and price markers read the trimmed close prices.
 */
using System;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Util;
using ILOG.J2CsMapping.Text;
using System.Collections;
using valrinex.prochart.ui;
using valrinex.prochart.studies;
using valrinex.prochart.tools;
using net.awt;
using PColor = net.awt.Color;
using Rectangle = net.awt.Rectangle;
namespace valrinex.prochart.chart
{
    public class NonTimeWindow : ChartWindow
    {
        /// <summary>
        /// Active representation; replaced by SetChartType and given this window's handler, axes
        /// and plot area each time it is set up.
        /// </summary>
        public PointAndFigure pf = new PointAndFigure();
        /// <summary>
        /// Code of the current representation: 8, 9, 10 and 11 select the four classes built in
        /// SetChartType; 8 matches the initial PointAndFigure.
        /// </summary>
        internal int chartType = 8;
        /// <summary>
        /// Bounds of the last drawn legend text, used by LegendAt; null until the first Draw.
        /// </summary>
        internal Rectangle legendRectangle = null;
        public NonTimeWindow(DateTimeAxis timeAxis)
            : base()
        {
            Init(timeAxis);
            // After Init, the y axis and pf are bound to the time axis's data handler and to pf's
            // plot area, so axis and representation scale against the same data.
            yAxis.dataHandler = timeAxis.dataHandler;
            yAxis.scaleType = 1;
            isTopWindow = true;
            hasTimeAxis = true;
            pf.dataHandler = timeAxis.dataHandler;
            pf.timeAxis = timeAxis;
            pf.yAxis = yAxis;
            pf.plotarea = plotarea;
            yAxis.plotarea = pf.plotarea;
        }
        public void SetChartType(int type)
        {
            // A new representation is built only when the code changes; an unknown code keeps the
            // current pf but is still stored in chartType below.
            if (type != chartType)
            {
                switch (type)
                {
                    case 8:
                        pf = new PointAndFigure();
                        break;
                    case 9:
                        pf = new Renko();
                        break;
                    case 10:
                        pf = new Kagi();
                        break;
                    case 11:
                        pf = new LineBreak();
                        break;
                    default:
                        break;
                }
            }
            // Wiring runs even when pf was not replaced, because a freshly built representation
            // has no handler, axes or plot area of its own.
            pf.dataHandler = timeAxis.dataHandler;
            pf.timeAxis = timeAxis;
            pf.yAxis = yAxis;
            pf.plotarea = plotarea;
            yAxis.plotarea = pf.plotarea;
            chartType = type;
        }
        public override void Draw(Graphics g)
        {
            // Handler and plot area are reassigned on every pass, so pf and the y axis follow
            // whatever data handler the time axis holds now.
            pf.styleConstants = this.styleConstants;
            yAxis.plotarea = pf.plotarea;
            yAxis.dataHandler = timeAxis.dataHandler;
            // Both scale bars are reset to -1 before Scale, so no range left over from an earlier
            // pass is kept.
            yAxis.scaleStartBar = -1;
            yAxis.scaleEndBar = -1;
            yAxis.Scale();
            pf.yAxis = yAxis;
            pf.dataHandler = timeAxis.dataHandler;
            dataHandler = timeAxis.dataHandler;
            // The time axis draws in non-time mode only between these two assignments; the flag is
            // cleared right after its Draw so later users of the shared axis see it reset.
            timeAxis.nonTimeChart = true;
            base.Draw(g);
            yAxis.Draw(g);
            // pf.Calculate runs after the y axis is scaled and before the time axis and pf itself
            // are drawn.
            pf.Calculate();
            timeAxis.Draw(g);
            timeAxis.nonTimeChart = false;
            // Background drawing objects go under the representation and foreground ones over it;
            // both are skipped when drawing is hidden.
            if (drawingVisible) DrawBackgroundObjects(g);
            pf.Draw(GetClippedWindow(g));
            if (drawingVisible) DrawForegroundObjects(g);
            int legendStart = GetRawTopEdge();
            int extra = GetLeftEdge();
            Point startPoint = new Point(extra + 3, legendStart + 3);
            DrawLegend(g, startPoint, pf.description, styleConstants.textColor);
        
            // Annotations and orders are drawn last, over everything else including the legend.
            DrawExtra(g);
        }
        protected internal void DrawExtra(Graphics g)
        {
            // Annotations, orders and their show flags come from the main price window, so this
            // window displays the same items as the price chart.
            PriceWindow p = dataHandler.chart.priceWindow;
            if (p.showAnnotations)
            {
                Graphics gr = GetClippedWindow(g);
                IIterator it = new IteratorAdapter(p.annotations.GetEnumerator());
                while (it.HasNext())
                {
                    Annotation anno = (Annotation)it.Next();
                    anno.Draw(gr);
                    // Every drawn item is added to pickables so mouse hit tests in this window can
                    // find it.
                    pickables.Add(anno);
                }
            }
            if (p.showOrders)
            {
                Graphics gr = GetClippedWindow(g);
                IIterator it = new IteratorAdapter(p.orders.GetEnumerator());
                while (it.HasNext())
                {
                    valrinex.prochart.orders.Order anno = (valrinex.prochart.orders.Order)it.Next();
                    anno.Draw(gr);
                    pickables.Add(anno);
                }
            }
        }
        /// <summary>
        /// Maps a time-axis slot to the position of the same date in the trimmed data by linear
        /// search; returns the trimmed length when the date is absent, and 0 when the index is out
        /// of range or any other exception occurs.
        /// </summary>
        private int GetDataIndexFromTimeAxisIndex(int timeAxisIndex)
        {
            DateTime?[] displayDates = dataHandler.GetTrimmedDateTimeValues();
            DateTime?[] dates = timeAxis.dateTimeValues;
            try
            {
                DateTime? d = dates[timeAxisIndex];
                int i;
                for (i = 0; i < displayDates.Length && !displayDates[i].Equals(d); i++)
                {
                }
                return i;
            }
            catch (Exception)
            {
                return 0;
            }
        }
        public override void DrawActivePointers(Graphics g, int bar, int xLocation, double yVal,
            bool drawMousePrice)
        {
            // Base pointers are drawn first; the price marker for the hovered bar then uses pf's
            // gc, and any exception from it is swallowed so the pointer still shows.
            base.DrawActivePointers(g, bar, xLocation, yVal, drawMousePrice);
            try
            {
                double[] arr = dataHandler.GetTrimmedClosePrices();
                DrawPrice(g, bar, true, yVal, true, arr, this.pf.gc);
            }
            catch (Exception)
            {
            }
        }
        private void DrawLegend(Graphics g, Point startPoint, String description, PColor color)
        {
            g.SetColor(styleConstants.textBackgroundColor);

            int xStart = startPoint.x;
            FontMetrics fm = g.GetFontMetrics();
            // The box is as wide as the description and as tall as the font's max ascent; fill and
            // border are drawn 3 pixels wider, and the text baseline sits one pixel above the
            // box's bottom edge.
            legendRectangle = new Rectangle(xStart, startPoint.y, fm.StringWidth(description), fm.GetMaxAscent());
            g.FillRect(legendRectangle.x, legendRectangle.y, legendRectangle.width + 3, legendRectangle.height);
            g.SetColor(Study.legendColor);
            g.DrawRect(legendRectangle.x, legendRectangle.y, legendRectangle.width + 3, legendRectangle.height);
            g.SetColor(color);
            g.SetColor(styleConstants.textColor);
            g.DrawString(description, legendRectangle.x + 1, legendRectangle.y + fm.GetMaxAscent() - 1);
        }
        public bool LegendAt(Point p)
        {
            // False before any legend has been drawn or while the window is hidden.
            if (legendRectangle == null) return false;
            if (!isVisible) return false;
            return legendRectangle.Contains(p);
        }
        public Configurable GetConfigurable()
        {
            return this.pf;
        }
        public void SetupProperties(StringTokenizer st)
        {
            // A null or empty tokenizer leaves pf's properties unchanged.
            if (st == null) return;
            if (!st.HasMoreTokens()) return;
            this.pf.SetupProperties(st);
        }
        internal void DrawLastPrice(Graphics g)
        {
            double[] closePrices = dataHandler.GetTrimmedClosePrices();
            DrawPrice(g, closePrices.Length - 1, false, closePrices[closePrices.Length - 1], false, closePrices,
                yAxis.lineGc);
        }
        internal void DrawDynamicLine(Graphics g)
        {
            // Uses the untrimmed close series. The line is skipped when the last close is outside
            // the axis range; otherwise its chart-space y from the geometry transform is flipped
            // against maxY into a screen row and drawn across the full plot width.
            Transform geoTrans = GetGeometryTransform();
            double[] closePrices = dataHandler.GetClosePrices();
            double dPrice = closePrices[closePrices.Length - 1];
            if (dPrice < yAxis.axisStart || dPrice > yAxis.axisEnd) return;
            int xY = plotarea.globals.maxY - geoTrans.Point(0d, dPrice).y;
            int right = GetRightEdge();
            int left = GetLeftEdge();
            g.SetColor(StyleConstants.subtleTextColor);
            g.DrawLine(right, xY, left, xY);
        }
        public override void DrawValueBox(Graphics g, Point loc, int bar)
        {
            DrawValueBox(g, loc, bar, true);
        }
        protected internal override void DrawValueBox(Graphics g, Point loc, int bar, bool isPriceWindow)
        {
            // A locale-specific format is created on first use.
            if (priceFormat == null)
                priceFormat = DummyFormat.GetInstance(Strings.locale);
            // Bars past the end of the trimmed data are clamped to the last one, so hovering right
            // of the last column shows the latest values.
            if (!(bar < dataHandler.GetTrimmedClosePrices().Length))
                bar = dataHandler.GetTrimmedClosePrices().Length - 1;
            // text and colors are parallel lists: every row added to one gets exactly one entry in
            // the other, and rows are drawn in that order.
            ArrayList text = new ArrayList();
            ArrayList colors = new ArrayList();
            if (isPriceWindow)
            {
                // Rows are the instrument identifier, the last close, the hovered bar's timestamp,
                // then pf's own rows in the color of the hovered column.
                priceFormat.SetMaximumFractionDigits(dataHandler.decimals);
                Collections.Add(text, dataHandler.GetISIN());
                Collections.Add(colors, styleConstants.textColor);
                Collections.Add(text, lastString + priceFormat.Format(dataHandler.GetTrimmedClosePrices()
                    [dataHandler.GetTrimmedClosePrices().Length - 1]));
                Collections.Add(colors, styleConstants.textColor);
                Collections.Add(text, GetTimestamp(bar));
                Collections.Add(colors, styleConstants.textColor);
                String[] rowStrings = pf.GetValueBoxStrings(bar);
                for (int i = 0; i < rowStrings.Length; i++)
                {
                    Collections.Add(text, rowStrings[i]);
                    Collections.Add(colors, pf.GetColumnColor(bar));
                }
            }
            IIterator it = new IteratorAdapter(this.studies.GetEnumerator());
            while (it.HasNext())
            {
                Study s = (Study)it.Next();
                Collections.Add(text, s.GetDefaultName());
                // The study's name row takes the color of its first indicator; each indicator
                // except horizontal lines then adds an indented value row for the same bar.
                Collections.Add(colors, ((Indicator)s.GetIndicators()[0]).GetColor());
                IIterator indicatorsIterator = new IteratorAdapter(s.GetIndicators().GetEnumerator());
                while (indicatorsIterator.HasNext())
                {
                    Indicator i1 = (Indicator)indicatorsIterator.Next();
                    if (!(i1 is HorizontalLine))
                    {
                        Collections.Add(text, "   " + i1.GetName() + ": " + priceFormat.Format(i1.GetValuesAtIndex(bar)));
                        Collections.Add(colors, i1.GetColor());
                    }
                }
            }
            g.SetFont(styleConstants.GetMediumTextFont());
            FontMetrics fm = g.GetFontMetrics();
            // Height is one max ascent plus one padding per row, plus one extra padding; with 5
            // rows, ascent 12 and padding 2 this is 60 + 10 + 2 = 72.
            int rectHeight = fm.GetMaxAscent() * text.Count + padding * text.Count + padding;
            int rectWidth = 0;
            String[] strArray = new String[text.Count];
            Collections.ToArray(text, strArray);
            PColor[] colorsArray = new PColor[colors.Count];
            Collections.ToArray(colors, colorsArray);
            for (int i = 0; i < strArray.Length; i++)
            {
                // Each row is measured in the font it is drawn in below.
                if (!(i == 0 && isPriceWindow))
                    g.SetFont(styleConstants.GetMediumTextFont());
                else
                    g.SetFont(styleConstants.GetLargeTextFont());
                rectWidth = Math.Max(rectWidth, g.GetFontMetrics().StringWidth(strArray[i]) + padding * 2);
            }
            loc = AdjustLoc(loc, rectWidth, rectHeight);
            PColor bgColor = styleConstants.textBackgroundColor;
            // An alpha of 190 out of 255 leaves the chart slightly visible behind the box.
            PColor bgColorTrans = new PColor(bgColor.GetRed(), bgColor.GetGreen(), bgColor.GetBlue(), 190);
            g.SetColor(bgColorTrans);
            g.FillRect(loc.x, loc.y, rectWidth, rectHeight + padding);
            g.SetColor(styleConstants.textColor);
            g.DrawRect(loc.x, loc.y, rectWidth, rectHeight + padding);
            // The first baseline is one row below the box top, and each row advances by ascent
            // plus padding, measured with the medium font even when the first row uses the large
            // one.
            Point nextPoint = new Point(loc.x, loc.y + (fm.GetMaxAscent() + padding));
            for (int i = 0; i < strArray.Length; i++)
            {
                g.SetColor(colorsArray[i]);
                // Only the first row of a price-window box, the instrument identifier, is drawn in
                // the large font.
                if (!(i == 0 && isPriceWindow))
                    g.SetFont(styleConstants.GetMediumTextFont());
                else
                    g.SetFont(styleConstants.GetLargeTextFont());
                g.DrawString(strArray[i], nextPoint.x + padding, nextPoint.y);
                nextPoint.y += fm.GetMaxAscent() + padding;
            }
        }
    }
}
