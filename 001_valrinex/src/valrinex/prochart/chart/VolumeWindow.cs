/*
 * Draws trading volume either in its own panel under the price chart or as a translucent layer
 * under the price data. A volume representation, chosen by a numeric chart type, is built lazily
 * against the window's data handler, time axis, y axis and plot area. Both drawing paths color it
 * from the style's price color, fix the y axis start at 0 while scaling, and pass the time axis's
 * clipped bar range to the y axis before painting into a clipped Graphics. Draw also paints the
 * axes, grid, studies and study legends, while DrawUnderPrice paints only the volume.
 */
using ILOG.J2CsMapping.Text;
using net.awt;

namespace valrinex.prochart.chart
{
    /// <summary> VolumeWindow:
    /// Same as StudyWindow, but is constantly at the bottom of the chart. Otherwise
    /// I get collisions with studyWindow which is interactive and this can cause
    /// illegal indexing if the drawn area is smaller than what is required to
    /// fit the data. (E.g. Users might drag windows and collapse the size of
    /// the volume window.
    /// 
    /// Difference: 
    /// Used fixed yAxis properties
    /// 
    /// </summary>
    public class VolumeWindow:ChartWindow
    {
        /// <summary>
        /// Set again on every draw from styleConstants.priceColor: opaque in Draw, with alpha 50 in
        /// DrawUnderPrice.
        /// </summary>
        public Color volumeColor;

        /// <summary>
        /// Stays null until SetChartType runs; both draw methods call SetChartType with the stored
        /// chartType first when it is still null.
        /// </summary>
        internal DataRepresentation volumeDataRepresentation = null;

        /// <summary>
        /// Passed to the representation only in Draw; DrawUnderPrice always turns up/down colors
        /// off.
        /// </summary>
        internal bool useUpDownColors = false;

        // the representation type of volume
        protected internal int chartType = 2;

        /// <summary> this one does not have a time axis because its supposed to be drawn
        /// under the main study window.
        /// </summary>
        internal VolumeWindow():base()
        {
            // With no time axis, Draw paints only the time grid, and only when gridVis is set.
            hasTimeAxis = false;
        }

        public void SetChartType(int type)
        {
            // The y axis is created here when missing because every representation is built around
            // it.
            if (yAxis == null)
                yAxis = new Axis(dataHandler, false, plotarea);
            // Codes 1 to 6 each choose a representation, and all of them use drawItem 5. Any other
            // value matches no case and leaves the previous representation in place, yet chartType
            // still records the new value.
            switch (type)
            {
                case 1: // dots
                    // Codes 1 and 3 both build a TechnicalLine and differ only in scatterPlot.
                    volumeDataRepresentation = new TechnicalLine(dataHandler, timeAxis, yAxis, plotarea);
                    volumeDataRepresentation.drawItem = 5;
                    ((TechnicalLine) volumeDataRepresentation).scatterPlot = true; break;
                case 2: // sticks
                    volumeDataRepresentation = new Stick(dataHandler, timeAxis, yAxis, plotarea); 
                    volumeDataRepresentation.drawItem = 5; break;
                case 3: // line
                    volumeDataRepresentation = new TechnicalLine(dataHandler, timeAxis, yAxis, plotarea);
                    volumeDataRepresentation.drawItem = 5;
                    ((TechnicalLine) volumeDataRepresentation).scatterPlot = false; break;
                case 5: // histogram
                    volumeDataRepresentation = new Histogram(dataHandler, timeAxis, yAxis, plotarea); 
                    volumeDataRepresentation.drawItem = 5; break;
                case 6: // invisible line
                    volumeDataRepresentation = new InvisibleLine(dataHandler, timeAxis, yAxis, plotarea); 
                    volumeDataRepresentation.drawItem = 5; break;
                case 4: // step line
                    volumeDataRepresentation = new StepLine(dataHandler, timeAxis, yAxis, plotarea); 
                    volumeDataRepresentation.drawItem = 5; break;
            }
            chartType = type;
        }

        public int GetChartType()
        {
            return chartType;
        }

        public override void DrawActivePointers(net.awt.Graphics g, int bar, int xLocation, double yVal, bool drawMousePrice)
        {
            // RawVolume is currently a special case that displays ints
            if (priceFormat != null)
                priceFormat.SetMaximumFractionDigits(0);

            // priceFormat is set to no decimals before the base call, so both readouts show whole
            // volumes; nothing here restores the earlier digit count.
            base.DrawActivePointers(g, bar, xLocation, yVal, drawMousePrice);
            // Reads volumeDataRepresentation, so a draw or a SetChartType call must come first;
            // the value comes from the trimmed volume array and is styled with the
            // representation's Gc.
            DrawPrice(g, bar, true, yVal, false, dataHandler.GetTrimmedVolumes(), volumeDataRepresentation.gc);
        }

        protected internal void DrawUnderPrice(net.awt.Graphics g)
        {
            // If the chart type isn't set yet set a default.
            if (volumeDataRepresentation == null)
                SetChartType(chartType);
            // Alpha 50 makes the overlaid volume translucent.
            volumeDataRepresentation.styleConstants = styleConstants;
            net.awt.Color techPriceColor = styleConstants.priceColor;
            volumeColor = new net.awt.Color(techPriceColor.GetRed(), techPriceColor.GetGreen(),
                techPriceColor.GetBlue(), 50);

            Gc volGc = volumeDataRepresentation.gc;
            // Dots (type 1) are filled size-4 markers with a transparent outline; every other type
            // uses marker style -1 and the same color for both line and fill.
            if (chartType == 1)
            {
                volGc.SetMarkerStyle(0);
                volGc.SetMarkerSize(4);
                volGc.SetLineColor(Gc.TRANSPARENT);
                volGc.SetFillColor(volumeColor);
            }
            else
            {
                volGc.SetMarkerStyle(-1);
                volGc.SetLineColor(volumeColor);
                volGc.SetFillColor(volumeColor);
            }

            volumeDataRepresentation.dataHandler = dataHandler;
            yAxis.dataHandler = dataHandler;
            // The axis start is fixed at 0 for the Scale calls that follow.
            yAxis.scaleType = 0;
            yAxis.SetAxisStart(0);
            yAxis.Scale();
            pickables.Clear();

            // When the chart is zoomed-in, the graph extends beyond the ends of the scale, and
            // this requires that the clipping region be passed to the y-axis.
            if (null != timeAxis.clippedStartIndex)
                yAxis.scaleStartBar = timeAxis.clippedStartIndex.Value;
            else // No start specified
                yAxis.scaleStartBar = -1;
            if (null != timeAxis.clippedEndIndex)
                yAxis.scaleEndBar = timeAxis.clippedEndIndex.Value;
            else // No end specified
                yAxis.scaleEndBar = -1;

            // Both axes are scaled again after the clipped bar range is passed in, because the
            // first yAxis.Scale above ran before the range was set.
            timeAxis.Scale();
            yAxis.Scale();

            timeAxis.plotarea = plotarea;
            // Both bounds are set to NegativeInfinity once scaling is done, so the fixed start of
            // 0 is in place only for these Scale calls.
            yAxis.SetAxisEnd(double.NegativeInfinity);
            yAxis.SetAxisStart(double.NegativeInfinity);

            // Draw graph and possibly the labels
            net.awt.Graphics cg = GetClippedWindow(g);
            // Up/down coloring is always off on this path, whatever useUpDownColors holds.
            volumeDataRepresentation.useUpDownColors = false;
            volumeDataRepresentation.Draw(cg);
        }

        public override void Draw(net.awt.Graphics g)
        {
            // If the chart type isn't set yet set a default.
            if (volumeDataRepresentation == null)
                SetChartType(chartType);
            volumeDataRepresentation.styleConstants = styleConstants;
            // Unlike DrawUnderPrice, the opaque price color is used here.
            volumeColor = styleConstants.priceColor;

            Gc volGc = volumeDataRepresentation.gc;
            if (chartType == 1)
            {
                volGc.SetMarkerStyle(0);
                volGc.SetMarkerSize(4);
                volGc.SetLineColor(Gc.TRANSPARENT);
                volGc.SetFillColor(volumeColor);
            }
            else
            {
                volGc.SetMarkerStyle(-1);
                volGc.SetLineColor(volumeColor);
                volGc.SetFillColor(volumeColor);
            }

            volumeDataRepresentation.dataHandler = dataHandler;
            yAxis.dataHandler = dataHandler;
            yAxis.scaleType = 0;
            yAxis.SetAxisStart(0);
            yAxis.Scale();
            // The base window draws after the y axis has been scaled with its start at 0.
            base.Draw(g);

            // When the chart is zoomed-in, the graph extends beyond the ends of the scale, and
            // this requires that the clipping region be passed to the y-axis.
            if (null != timeAxis.clippedStartIndex)
                yAxis.scaleStartBar = timeAxis.clippedStartIndex.Value;
            else // No start specified
                yAxis.scaleStartBar = -1;
            if (null != timeAxis.clippedEndIndex)
                yAxis.scaleEndBar = timeAxis.clippedEndIndex.Value;
            else // No end specified
                yAxis.scaleEndBar = -1;
            yAxis.Draw(g);

            timeAxis.plotarea = plotarea;
            if (hasTimeAxis)
                timeAxis.Draw(g);
            else if (timeAxis.gridVis)
                timeAxis.DrawGrids(g);

            DrawBackgroundObjects(g);

            yAxis.SetAxisEnd(double.NegativeInfinity);
            yAxis.SetAxisStart(double.NegativeInfinity);

            // Draw the studies first
            net.awt.Graphics studyG = GetClippedWindow(g);
            if (studiesVisible)
            {
                ILOG.J2CsMapping.Collections.IIterator enm = new ILOG.J2CsMapping.Collections.IteratorAdapter(studies.GetEnumerator());
                while (enm.HasNext())
                {
                    valrinex.prochart.studies.Study y = (valrinex.prochart.studies.Study) enm.Next();
                    // Each study gets this window's axes and is drawn into the clipped Graphics
                    // before the volume, so the volume is painted over the studies.
                    y.SetAxes(timeAxis, yAxis);
                    y.Draw(studyG, false);
                }
            }
            // If the chart type isn't set yet set a default.
            if (volumeDataRepresentation == null)
                SetChartType(chartType);

            // Only this path passes useUpDownColors through to the representation.
            volumeDataRepresentation.useUpDownColors = useUpDownColors;

            // Draw graph and possibly the labels
            volumeDataRepresentation.Draw(studyG);

            // Foreground objects come after the volume, so they are painted over it.
            DrawForegroundObjects(g);

            // Draw legend for the studies
            int top = GetRawTopEdge();
            int left = GetLeftEdge();
            // Legends start 3 pixels right of the left edge and 12 pixels below the raw top edge.
            Point pt = new Point(left + 3, top + 12);
            if (studiesVisible)
            {
                ILOG.J2CsMapping.Collections.IIterator enm = new ILOG.J2CsMapping.Collections.IteratorAdapter(studies.GetEnumerator());
                while (enm.HasNext())
                {
                    valrinex.prochart.studies.Study study = (valrinex.prochart.studies.Study) enm.Next();
                    study.styleConstants = styleConstants;
                    // Each legend returns its width, and the next one starts 6 pixels past it:
                    // from x 43, a legend 80 wide moves x to 129.
                    pt.x += study.DrawLegend(g, pt) + 6;
                }
            }
        }

        public override void DrawValueBox(net.awt.Graphics g, net.awt.Point loc, int bar)
        {
            // Forwards to the four-argument overload with false.
            DrawValueBox(g, loc, bar, false);
        }
    }
}
