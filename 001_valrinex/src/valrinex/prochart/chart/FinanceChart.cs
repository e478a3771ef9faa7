/*
 * Lays out and paints a stack of chart windows (price, volume, oscillators, or a single non-time
 * window) onto an offscreen image. All windows share one DateTimeAxis and one Globals, and the
 * data handler is reached through timeAxis.dataHandler. Paint and PaintImage both go through
 * DrawGraph, which holds the data handler's lock while it applies styles, runs SetupPlotareas to
 * assign each window's basePercent and heightPercent, and then draws every window followed by the
 * overlays. The remaining methods add or remove oscillators, studies, patterns, overlays,
 * condition sets and drawings, telling the panel's GUI connector when one is present. They also
 * map screen points to windows, bars, legends and delete boxes for hit-testing and zooming.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using net.awt;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using net.awt.image;
using valrinex.prochart.alerts;
using valrinex.prochart.candlesticks;
using valrinex.prochart.studies;
using valrinex.prochart.studies.patterns;
using valrinex.prochart.tools;
using valrinex.prochart.ui;
using System.Runtime.CompilerServices;

/**
Title:        FinanceChart<p>
Description:  The FinanceChart is the main drawing component of the ProCharts package.
It uses the data given by its DataHandler to draw the price and volume windows and
axes, the volume bars, the studies, and the drawing objects.<p>
*/

namespace valrinex.prochart.chart
{

    /// <summary>
    /// Owns every ChartWindow and the shared timeAxis and globals. Callers change the public flags
    /// and lists, and the result shows up only on the next DrawGraph, since layout and styling are
    /// recomputed there.
    /// </summary>
    public class FinanceChart
    {
        /// <summary>
        /// Chart type codes passed to SetChartType. Values below POINT_FIGURE are drawn by
        /// priceWindow on the time axis; POINT_FIGURE and above switch to nonTimeWindow, as
        /// SetChartType and GetNextTickTime both test against POINT_FIGURE.
        /// </summary>
        public const int CANDLE = 0;
        public const int DOT = 1;
        public const int BAR = 2;
        public const int LINE = 3;
        public const int STEP = 4;
        public const int HISTO = 5;
        public const int INVISIBLE = 6;
        public const int HEIKEN_ASHI = 7;
        public const int POINT_FIGURE = 8;
        public const int RENKO = 9;
        public const int KAGI = 10;
        public const int LINE_BREAK = 11;

        /// <summary>
        /// Window ids match the windowNum values set in InitChart. Oscillator windows get ids above
        /// the current maximum from GetNextChartWindowID, and GetWindow(Point) returns
        /// NON_TIME_WINDOW or -1 instead of an id when the non-time chart is shown.
        /// </summary>
        public const int PRICE_WINDOW = 1;
        public const int NON_TIME_WINDOW = 0;
        public const int VOLUME_WINDOW = 2;
        /// <summary>
        /// Returned by GetIndexForTime when there are no time values or the date falls before the
        /// first bar.
        /// </summary>
        public static int BAD_TIME_INDEX = int.MinValue;

        /// <summary>
        /// SetChartType reads the old value before overwriting it, to detect a switch away from a
        /// non-time type.
        /// </summary>
        protected internal int chartType = BAR;

        public String titleString = "";

        /// <summary>
        /// Both values are in pixels; SetupPlotareas divides them by globals.maxY to turn them into
        /// fractions of the height, and DrawGraph copies gap onto every window.
        /// </summary>
        public int gap = 10;
        public int timeAxisGap = 40;

        public double myToPointSize = 0.7;

        public PriceWindow priceWindow;
        public VolumeWindow volumeWindow;
        public Axis overlayAxis;
        public DateTimeAxis timeAxis;

        internal DataRepresentation priceDataRepresentation;

        /// <summary>
        /// Each element is an OscillatorWindow whose studies[0] is its Oscillator; GetOscillators,
        /// GetOscillator, DeleteOscillator and GetPreBarRequirement cast that first study without
        /// checking it.
        /// </summary>
        internal System.Collections.ArrayList oscillatorWindows = new System.Collections.ArrayList();

        public Cycle cycle = null;
        public System.Collections.ArrayList verticalLines = new System.Collections.ArrayList();

        internal Plotarea plotarea = null;
        public Background background = null;

        public Color axisLabelColor;
        public Color axisGridColor;
        public Font axisLabelFont;

        public StyleConstants styleConstants = new StyleConstants();

        internal Stick volumeDataRepresentation;

        /// <summary>
        /// Nullable so that ClearAll can mark the price scale as unset.
        /// </summary>
        public double? priceAxisStart = null;
        public double? priceAxisEnd = null;

        public Image backgroundImage = null;
        public bool volumeVis = true;
        public bool studiesVis = true;
        public bool oscVis = true;
        public bool drawingVis = true;
        public bool priceVis = true;
        public bool alertsVis = true;
        public bool conditionsVis = true;
        public System.Collections.ArrayList conditionSets = new System.Collections.ArrayList();

        public TickBar tickBar = null;
        public bool useUpDownColors = false;

        internal bool combinedOscillators = false;
        internal DummyFormat combinedOscillatorAxisFormat =
                                    DummyFormat.GetPercentInstance(Strings.locale);

        // The Globals class contains values which may be applicable to multiple
        // Drawables, like ChartWindows and Axes.
        internal Globals globals = null;

        /// <summary>
        /// Paint repaints the cached image only when this is true or the component size has
        /// changed, then clears it; otherwise it just copies the old image.
        /// </summary>
        public bool needsRedraw = false;
        public bool drawLastPrice = false;
        public bool drawDynamicLine = false;
        public bool drawCopyrightNotice = false;

        public NonTimeWindow nonTimeWindow;
        /// <summary>
        /// When true, the time axis goes on the bottom visible window; otherwise it goes on the top
        /// one (vis[0]). This also changes the gap arithmetic in SetupPlotareas and AddOscillator.
        /// </summary>
        public bool timeAxisOnBottomWindow = false;
        public bool axisLabelAlignRight = false;
        public int labelMargin = 50;

        public int leftMargin = 10;
        public bool tickVis = false;
        public bool outlinePlotareas = false;

        /// <summary>
        /// When true, DrawGraph sets showVolumeUnderPrice from the current height on every draw;
        /// when false, showVolumeUnderPrice keeps its last value.
        /// </summary>
        public bool autoSwitchVolumePosition = false;

        /// <summary>
        /// When true, SetupPlotareas hides volumeWindow and DrawGraph hands it to priceWindow to
        /// draw inside the price area.
        /// </summary>
        private bool showVolumeUnderPrice = false;
        public int oneRowLabelMargin = 20;
        public int twoRowLabelMargin = 40;
        internal int simpleTimeAxisWidth = 500;
        /// <summary>
        /// Height threshold in pixels: with autoSwitchVolumePosition on, a chart 250 pixels tall is
        /// below 300, so volume is drawn under price.
        /// </summary>
        internal int simplePriceAxisHeight = 300;
        internal int simplestPriceAxisHeight = 200;

        public FinanceChart()
        {
            InitChart();
        }

        public FinanceChart(CultureInfo l)
        {
            InitChart();
        }

        /// <summary>
        /// styleConstants is assigned after InitChart, so it replaces the default instance created
        /// by the field initializer.
        /// </summary>
        public FinanceChart(CultureInfo l, StyleConstants styles)
        {
            InitChart();
            this.styleConstants = styles;
        }

        public void Paint(AWTComponent c, Graphics g)
        {
            // The offscreen image lives in globals so DrawGraph and GetImage share it. It is
            // rebuilt, and a redraw forced, whenever it is missing or differs from the component
            // size.
            Dimension d = c.GetSize();
            Image nextImage = globals.GetImage();
            if (nextImage == null || d.width != nextImage.GetWidth(null) || d.height != nextImage.GetHeight(null))
            {
                nextImage = c.CreateImage(d.width, d.height);
                globals.SetImage(nextImage);
                // globals must be resized before the redraw, because DrawGraph and SetupPlotareas
                // read globals.maxX and maxY for every pixel-to-fraction conversion.
                this.globals.Resize(d.width, d.height);
                needsRedraw = true;
            }
            try
            {

                if (needsRedraw)
                    DrawGraph(nextImage.GetGraphics());
                // Reached only when DrawGraph returns normally; after an exception needsRedraw
                // stays set and the next Paint tries again.
                needsRedraw = false;
            }
            catch (Exception ex)
            {
                // bugs in the software don't cause a DataHandler to keep the
                // monitor locked forever.
                timeAxis.dataHandler.dataLock.ReleaseLock();
            }
            // Always blits the cached image, so an unchanged chart costs only a copy.
            g.DrawImage(nextImage, 0, 0, null);
        }

        public Image PaintImage(Image img, bool doCopyright)
        {
            try
            {
                globals.Resize(img.GetWidth(null), img.GetHeight(null));
                bool cr = drawCopyrightNotice;
                drawCopyrightNotice = doCopyright;
                DrawGraph(img.GetGraphics());
                drawCopyrightNotice = cr;
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine(ex.StackTrace);
            }
            // globals was resized to the export image, so the cached image is dropped; the next
            // Paint then finds no image, rebuilds one at component size, resizes globals back and
            // forces a redraw.
            globals.SetImage(null);
            return img;
        }

        /// <summary>
        /// The work horse of this class.
        /// is synchronized so that if in the midst of a call to update, a component
        /// is resized we don't get image size inconsistencies.
        /// </summary>
        /// <param name="g"></param>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void DrawGraph(Graphics g)
        {
            // The data handler's lock is held for the whole draw. Every exception inside the try
            // is caught below, so control always reaches the ReleaseLock after the catch.
            this.timeAxis.dataHandler.dataLock.GetLock("drawGraph");

            try
            {
                int mx = globals.maxX;
                int my = globals.maxY;

                // Do comparison to configure
                // Is it smaller vertically than the simplePriceAxisHeight.
                if (autoSwitchVolumePosition)
                {
                    // Uses the pixel height of the drawing area: with simplePriceAxisHeight at
                    // 300, a height of 299 puts volume under price and 300 does not.
                    if (my < simplePriceAxisHeight)
                        showVolumeUnderPrice = true;
                    else
                        showVolumeUnderPrice = false;
                }

                // Renderer setup is done only when globals reports the capability.
                if (globals.java2Capable)
                    Java2DRenderer.Setup(g);

                // The background is painted first so that every window draws over it.
                background.gc.fillColor = styleConstants.backgroundColor;
                background.Draw(g);

                priceWindow.showVolumeUnderPrice = showVolumeUnderPrice;
                if (showVolumeUnderPrice)
                {
                    priceWindow.volumeWindow = volumeWindow;
                }
                // Must run after showVolumeUnderPrice is set and before any window draws, because
                // it decides isVisible, basePercent, heightPercent and hasTimeAxis for each
                // window.
                SetupPlotareas();

                priceWindow.useUpDownColors = useUpDownColors;
                volumeWindow.useUpDownColors = useUpDownColors;

                axisLabelFont = styleConstants.GetSmallTextFont();
                axisLabelColor = styleConstants.axisLabelColor;
                timeAxis.SetLabelFont(axisLabelFont);
                timeAxis.SetLabelColor(axisLabelColor);
                timeAxis.lineGc.lineColor = styleConstants.gridColor;
                timeAxis.gridGc.lineColor = styleConstants.gridColor;
                timeAxis.majTickVis = tickVis;
                timeAxis.minTickVis = tickVis;

                // Styles and margins go to every window, hidden ones included, so a window looks
                // current the moment it is made visible. Each window's timeAxisGap takes
                // twoRowLabelMargin and its halfTimeAxisGap takes oneRowLabelMargin.
                IIterator chartWindowIterator = new IteratorAdapter(GetChartWindows().GetEnumerator());

                while (chartWindowIterator.HasNext())
                {
                    ChartWindow w = (ChartWindow)chartWindowIterator.Next();
                    w.styleConstants = styleConstants;
                    w.yAxis.SetLabelFont(axisLabelFont);
                    w.yAxis.SetLabelColor(axisLabelColor);
                    w.yAxis.gridGc.lineColor = styleConstants.gridColor;
                    w.yAxis.lineGc.lineColor = styleConstants.gridColor;
                    w.yAxis.majTickVis = tickVis;
                    w.yAxis.minTickVis = tickVis;

                    w.plotarea.gc.fillColor = styleConstants.plotareaColor;
                    w.plotarea.gc.lineColor = styleConstants.axisLabelColor;

                    w.plotarea.gc.outlineFills = outlinePlotareas;
                    w.left = leftMargin;
                    w.labelMargin = labelMargin;
                    w.timeAxisGap = twoRowLabelMargin;
                    w.halfTimeAxisGap = oneRowLabelMargin;
                    w.gap = gap;
                }

                // In non-time mode the time-based windows are not drawn, so their pickables are
                // emptied to keep hit-testing from finding items left over from an earlier draw.
                if (nonTimeWindow.isVisible)
                {
                    priceWindow.pickables.Clear();
                    volumeWindow.pickables.Clear();

                    IIterator oscillatorIterator = new IteratorAdapter(oscillatorWindows.GetEnumerator());
                    while (oscillatorIterator.HasNext())
                    {
                        ChartWindow w = (ChartWindow)oscillatorIterator.Next();
                        w.pickables.Clear();
                    }

                    // The non-time chart follows the price axis's log-scaling choice, so toggling
                    // log scale works the same in both modes.
                    nonTimeWindow.yAxis.logScaling = priceWindow.yAxis.logScaling;

                    // Draw the IndexWindow.
                    nonTimeWindow.Draw(g);

                    // After the non-time draw, the price plotarea takes the same horizontal
                    // extent, so GetLeftEdge, GetRightEdge and priceWindow-based placement line up
                    // with what is actually on screen.
                    priceWindow.plotarea.llX = nonTimeWindow.plotarea.llX;
                    priceWindow.plotarea.urX = nonTimeWindow.plotarea.urX;
                }
                else
                {
                    // Loop through each visible chart window and draw it.  First we clear the
                    // pickables lists of each ChartWindow.
                    nonTimeWindow.pickables.Clear();

                    // The first visible window with hasTimeAxis is moved to the end of the list,
                    // and the loop below runs backwards, so that window is drawn first and the
                    // rest follow from bottom to top.
                    System.Collections.ArrayList sortedWindows = GetVisibleChartWindows();
                    ChartWindow time = null;
                    IIterator i = new IteratorAdapter(sortedWindows.GetEnumerator());
                    while (time == null && i.HasNext())
                    {
                        ChartWindow w = (ChartWindow)i.Next();
                        if (w.hasTimeAxis)
                            time = w;

                    }
                    // If no window has the time axis, time is null: null is removed and then
                    // appended, and the null entry is skipped inside the loop.
                    Collections.Remove(sortedWindows, time);
                    sortedWindows.Add(time);
                    for (int numWindowsToDraw = sortedWindows.Count - 1; !(numWindowsToDraw < 0); numWindowsToDraw--)
                    {
                        ChartWindow w = (ChartWindow)sortedWindows[numWindowsToDraw];
                        if (w == null) continue;

                        w.styleConstants = styleConstants;
                        w.yAxis.SetLabelColor(axisLabelColor);
                        w.yAxis.SetLabelColor(axisLabelColor);
                        w.yAxis.SetLabelFont(axisLabelFont);

                        // Pushes the chart-wide drawing and study visibility flags into each
                        // window just before it draws.
                        w.drawingVisible = drawingVis;
                        w.studiesVisible = studiesVis;
                        // even if we don't want to draw it, we want to
                        // let it reset its Y axis to be ready for drawing the next time.
                        if (w.isVisible)
                            w.Draw(g);
                    }

                    // do cycles and verticalLines after all windows have been drawn,
                    // so they are on top
                    if (drawingVis)
                    {
                        // Vertical lines and the cycle are drawn only in time mode and only when
                        // drawings are visible; they are painted across all windows after the
                        // windows themselves.
                        IIterator i2 = new IteratorAdapter(verticalLines.GetEnumerator());
                        while (i2.HasNext())
                            ((VerticalLine)i2.Next()).Draw(g);
                    }

                    if (cycle != null && drawingVis)
                        cycle.Draw(g);

                    // Condition sets are always drawn against priceWindow's geometry.
                    if (conditionsVis)
                        DrawConditions(g, priceWindow);
                }

                Graphics2D g2 = (Graphics2D)g;
                g2.SetStroke(new BasicStroke(1.0f));
                if (drawLastPrice) DrawLastPrice(g);
                if (drawDynamicLine) DrawDynamicLine(g);
                if (drawCopyrightNotice)
                {
                    // The notice goes on whichever of the two price-bearing windows is shown.
                    if (priceWindow.isVisible)
                        priceWindow.DrawCopyrightNotice(g);
                    else
                        nonTimeWindow.DrawCopyrightNotice(g);
                }
            }
            catch (Exception ex)
            {
                PChart.Info("drawing problem");
                Console.Error.WriteLine(ex.StackTrace);
            }
            // This sits outside the try, so the lock is released whether the draw finished or an
            // exception was logged.
            this.timeAxis.dataHandler.dataLock.ReleaseLock();
        }

        public void SetChartType(int type)
        {
            // Example: switching from RENKO (9) to LINE (3) takes this branch, and because the
            // stored type is still 9, the time axis date information is rebuilt for the time-based
            // data.
            if (type < POINT_FIGURE)
            {
                if (chartType >= POINT_FIGURE)
                    timeAxis.RebuildDateTimeInformation();
                // Only the price and non-time windows are toggled here; volume and oscillator
                // visibility come back from volumeVis and oscVis in SetupPlotareas on the next
                // draw.
                priceWindow.isVisible = true;
                nonTimeWindow.isVisible = false;
                // The non-time window is given the time axis's data handler here, since
                // SetDataHandler does not set it.
                nonTimeWindow.dataHandler = timeAxis.dataHandler;
                priceWindow.SetChartType(type);
                // Points the price axis back at the price plotarea, so it measures the price
                // window again after a non-time chart.
                priceWindow.yAxis.plotarea = priceWindow.plotarea;
            }
            else
            {
                // Entering a non-time type hides every time-based window, including all oscillator
                // windows.
                nonTimeWindow.SetChartType(type);
                nonTimeWindow.isVisible = true;
                priceWindow.isVisible = false;
                volumeWindow.isVisible = false;
                IIterator i = new IteratorAdapter(oscillatorWindows.GetEnumerator());
                while (i.HasNext())
                {
                    ((ChartWindow)i.Next()).isVisible = false;
                }
            }
            // Assigned last so that the comparison above sees the previous type.
            chartType = type;
        }

        public int GetChartType()
        {
            return chartType;
        }

        /// <summary>
        /// Internal initialization of the chart
        /// </summary>
        public void InitChart()
        {
            // init globals
            globals = new Globals();

            // init plotarea
            plotarea = new Plotarea(globals);

            // init background
            background = new Background(globals);

            // init priceWindow
            priceWindow = new PriceWindow();
            // windowNum values here and below match PRICE_WINDOW, VOLUME_WINDOW and
            // NON_TIME_WINDOW. Percentages are fractions of the height counted from the bottom
            // edge, so volume fills 0 to 0.35 and price fills 0.35 to 1.0.
            priceWindow.windowNum = 1;

            // init volumeWindow
            volumeWindow = new VolumeWindow();
            volumeWindow.windowNum = 2;
            volumeWindow.basePercent = 0.0;
            volumeWindow.heightPercent = 0.35;

            // default positions for priceWindow
            priceWindow.basePercent = 0.35;
            priceWindow.heightPercent = 0.65;

            // InitAxes must run before the windows' Init calls and the NonTimeWindow constructor,
            // which all receive timeAxis; globals must already exist because the axis's Plotarea
            // takes it.
            InitAxes();

            priceWindow.Init(timeAxis);
            volumeWindow.Init(timeAxis);

            nonTimeWindow = new NonTimeWindow(timeAxis);
            nonTimeWindow.windowNum = 0;

            nonTimeWindow.basePercent = 0.0;
            nonTimeWindow.heightPercent = 1.0;
            nonTimeWindow.timeAxis = timeAxis;
        }

        public System.Collections.ArrayList GetChartWindows()
        {
            // Fixed order: nonTimeWindow, priceWindow, volumeWindow, then oscillators in the order
            // they were added. A new list is built on each call, so callers may reorder or trim it
            // freely.
            System.Collections.ArrayList returnList = new System.Collections.ArrayList();

            returnList.Add(nonTimeWindow);
            returnList.Add(priceWindow);
            returnList.Add(volumeWindow);
            IIterator i = new IteratorAdapter(oscillatorWindows.GetEnumerator());
            while (i.HasNext())
            {
                returnList.Add(i.Next());
            }
            return returnList;
        }

        public System.Collections.ArrayList GetVisibleChartWindows()
        {
            System.Collections.ArrayList returnList = new System.Collections.ArrayList();
            // In non-time mode only that window counts as visible. Otherwise the visible windows
            // keep the GetChartWindows order, which SetupPlotareas stacks from index 0 at the top
            // down to the last index at the bottom.
            if (nonTimeWindow.isVisible)
            {
                returnList.Add(nonTimeWindow);
                return returnList;
            }
            IIterator i = new IteratorAdapter(GetChartWindows().GetEnumerator());
            while (i.HasNext())
            {
                ChartWindow w = (ChartWindow)i.Next();
                if (w.isVisible)
                    returnList.Add(w);
            }
            return returnList;
        }

        public System.Collections.ArrayList GetPickables()
        {
            // Collects window pickables first, then vertical lines, then the cycle. Vertical lines
            // and the cycle are included in any mode, even though DrawGraph paints them only in
            // time mode.
            System.Collections.ArrayList returnList = new System.Collections.ArrayList();
            IIterator windows = new IteratorAdapter(GetVisibleChartWindows().GetEnumerator());
            while (windows.HasNext())
            {
                ChartWindow w = (ChartWindow)windows.Next();
                IIterator pickables = new IteratorAdapter(w.pickables.GetEnumerator());
                while (pickables.HasNext())
                {
                    returnList.Add(pickables.Next());
                }
            }
            IIterator pickables2 = new IteratorAdapter(verticalLines.GetEnumerator());
            while (pickables2.HasNext())
                returnList.Add(pickables2.Next());

            if (cycle != null) returnList.Add(cycle);
            return returnList;
        }

        /// <summary>
        /// Internal method to init the axes
        /// </summary>
        protected internal void InitAxes()
        {
            // The time axis gets its own Plotarea built on globals, separate from the class's
            // plotarea field.
            Plotarea plotarea = new Plotarea(globals);
            timeAxis = new DateTimeAxis(plotarea);
            timeAxis.SetStripeGrids(false);
        }

        public void ResetAxes()
        {
            // Each y axis gets NegativeInfinity as start and end with panning off, the same values
            // ClearAll uses for the price axis. Oscillator axes are reset in the loop below.
            priceWindow.yAxis.panning = false;
            priceWindow.yAxis.SetAxisStart(double.NegativeInfinity);
            priceWindow.yAxis.SetAxisEnd(double.NegativeInfinity);
            nonTimeWindow.yAxis.panning = false;
            nonTimeWindow.yAxis.SetAxisStart(double.NegativeInfinity);
            nonTimeWindow.yAxis.SetAxisEnd(double.NegativeInfinity);

            volumeWindow.yAxis.panning = false;
            volumeWindow.yAxis.SetAxisStart(double.NegativeInfinity);
            volumeWindow.yAxis.SetAxisEnd(double.NegativeInfinity);
            IIterator i = new IteratorAdapter(oscillatorWindows.GetEnumerator());
            while (i.HasNext())
            {
                ChartWindow w = (ChartWindow)i.Next();
                w.yAxis.SetAxisStart(double.NegativeInfinity);
                w.yAxis.SetAxisEnd(double.NegativeInfinity);
                w.yAxis.panning = false;
            }
        }

        public void SetDataHandler(DataHandler dataHandler)
        {
            // The handler is told about the chart first. The time axis then holds the handler that
            // the rest of the class reaches through timeAxis.dataHandler for the lock, the panel
            // and price arrays. Oscillator windows and nonTimeWindow are not given it here.
            dataHandler.SetChart(this);
            timeAxis.dataHandler = dataHandler;
            volumeWindow.SetDataHandler(dataHandler);
            priceWindow.SetDataHandler(dataHandler);
        }
        public DataHandler GetDataHandler()
        { return timeAxis.dataHandler; }

        public void RemoveTrendlinesFromWindow(int window)
        {
            System.Collections.ArrayList trendlinesToRemove = new System.Collections.ArrayList();
            // GetWindow returns nonTimeWindow whenever it is visible, so in non-time mode the
            // search runs over that window's list; only Trendline and Fibonacci objects whose own
            // window field equals the argument are taken.
            ChartWindow w = GetWindow(window);
            IIterator i = new IteratorAdapter(w.foregroundDrawObjects.GetEnumerator());
            while (i.HasNext())
            {
                Object next = i.Next();
                if (next is Trendline)
                {
                    Trendline t = (Trendline)next;
                    if (t.window == window)
                    {
                        trendlinesToRemove.Add(t);
                    }
                }
                if (next is Fibonacci)
                {
                    Fibonacci t = (Fibonacci)next;
                    if (t.window == window)
                        trendlinesToRemove.Add(t);
                }
            }
            // Removal happens in a second pass because removing from an ArrayList while its
            // enumerator is in use throws InvalidOperationException.
            i = new IteratorAdapter(trendlinesToRemove.GetEnumerator());
            while (i.HasNext())
            {
                Collections.Remove(w.foregroundDrawObjects, i.Next());
            }
        }

        // ____OSCILLATORS

        public Oscillator[] GetOscillators()
        {
            // Returns one Oscillator per oscillator window, in the order the windows were added.
            Oscillator[] returnArray = new Oscillator[oscillatorWindows.Count];
            for (int i = 0; i < oscillatorWindows.Count; i++)
            {

                returnArray[i] = (Oscillator)((ChartWindow)oscillatorWindows[i]).studies[0];
            }
            return returnArray;
        }

        public Oscillator GetOscillator(int id)
        {
            // Finds an oscillator by its studyNumber, not its position; returns null when nothing
            // matches.
            for (int i = 0; i < oscillatorWindows.Count; i++)
            {
                ChartWindow w = (ChartWindow)oscillatorWindows[i];
                Study s = (Study)w.studies[0];
                if (s.studyNumber == id)
                    return (Oscillator)s;
            }
            return null;
        }

        public Study[] GetStudies()
        {
            // Price studies come first, followed by volume studies, so the index of a volume study
            // in the array is offset by the price study count.
            Study[] returnArray = new Study[priceWindow.studies.Count + volumeWindow.studies.Count];
            for (int i = 0; i < priceWindow.studies.Count; i++)
            {
                returnArray[i] = (Study)priceWindow.studies[i];
            }
            for (int i = priceWindow.studies.Count, j = 0; i < returnArray.Length; i++, j++)
            {
                returnArray[i] = (Study)volumeWindow.studies[j];
            }
            return returnArray;
        }

        public void RepackStudies()
        {
            // Renumbers only priceWindow.studies to 0, 1, 2… by list position; volume studies keep
            // their numbers.
            System.Collections.ArrayList pstudies = priceWindow.studies;
            for (int i = 0; i < pstudies.Count; i++)
            {
                ((Study)pstudies[i]).studyNumber = i;
            }
        }

        public void AddOscillator(Oscillator o, int index)
        {
            // The new window shares the time axis and takes its fill colour from the price
            // plotarea; its id is taken before it joins oscillatorWindows.
            OscillatorWindow w = new OscillatorWindow(timeAxis, priceWindow.yAxis, o);
            w.plotarea.gc.fillColor = this.priceWindow.plotarea.gc.fillColor;
            w.windowNum = GetNextChartWindowID();
            o.studyNumber = index;
            // The visible list is captured before the new window is added, so windows.Count
            // excludes it. windows[0] is the top window, and its basePercent is the fraction of
            // height below it.
            System.Collections.ArrayList windows = GetVisibleChartWindows();
            oscillatorWindows.Add(w);
            double currPercentLeft = 1.0;
            if (windows.Count > 0)
                currPercentLeft = ((ChartWindow)windows[0]).basePercent;
            // if there are no windows
            if (currPercentLeft == 1.0)
            {
                w.heightPercent = 1.0;

            }
            // if priceWindow and volumeWindow not visible
            else if (currPercentLeft == 0.0)
            {
                ChartWindow first = (ChartWindow)windows[0];
                first.basePercent = 0.4;
                first.heightPercent = 0.6;
                w.heightPercent = first.basePercent;
            }
            // ordinary case
            else
            {
                w.basePercent = 0.0;
                // Example with price at base 0.35 and volume below it: windows.Count is 2, so the
                // new window gets 0.35 / 2 = 0.175. The loop below takes diff 0.175 from volume,
                // leaving both at 0.175. Base percents of the lower windows are restacked by
                // SetupPlotareas on the next draw.
                w.heightPercent = currPercentLeft / windows.Count;
                // if time axis not on first window, do more work to get plotarea with reference to labels.
                if (timeAxisOnBottomWindow)
                {
                    // Here the bottom window's plotarea bottom, less one gap as a fraction of maxY
                    // (gap 10 at maxY 500 gives 0.02), decides how much the lower windows give up.
                    // The bottom window also loses that offset and is rebased to start at the new
                    // window's height.
                    double lastWindowPlotareaBottom = ((ChartWindow)windows[windows.Count - 1]).plotarea.llY;
                    double totalTimeAxisGap = ((double)gap) / ((double)globals.maxY);
                    double windowPlotareaBottom = lastWindowPlotareaBottom - totalTimeAxisGap;
                    double diff = (w.heightPercent - (windowPlotareaBottom)) / (windows.Count - 1);

                    for (int i = 1; i < windows.Count; i++)
                    {
                        ChartWindow cw = (ChartWindow)windows[i];
                        cw.heightPercent -= diff;
                        if (cw == windows[windows.Count - 1])
                        {
                            ((ChartWindow)windows[windows.Count - 1]).heightPercent -= windowPlotareaBottom;
                            ((ChartWindow)windows[windows.Count - 1]).basePercent = w.heightPercent;
                        }
                    }
                }
                else
                {

                    double diff = w.heightPercent / (windows.Count - 1);
                    for (int i = 1; i < windows.Count; i++)
                    {
                        ChartWindow cw = (ChartWindow)windows[i];
                        cw.heightPercent -= diff;
                    }
                }
            }
            // The GUI connector is optional; when it is present it is told about the new
            // oscillator.
            if (timeAxis.dataHandler.panel.GetGUIConnector() != null)
                timeAxis.dataHandler.panel.GetGUIConnector().AddOscillator(o);

            // The new oscillator is already in oscillatorWindows, so its pre-bar need is counted.
            // Data is reloaded only if the combined need exceeds what the handler holds; otherwise
            // a redraw is enough.
            int prebars = GetPreBarRequirement();
            if (prebars > timeAxis.dataHandler.GetPreBars())
            {
                timeAxis.dataHandler.panel.ReloadData();
            }
            else
            {
                timeAxis.dataHandler.panel.RedrawChart();
            }
        }

        public void DeleteOscillator(int index)
        {

            // Iterates a clone because matching windows are removed from the live list. If several
            // match, the freed height is that of the last one removed.
            IIterator i = new IteratorAdapter(((System.Collections.ArrayList)oscillatorWindows.Clone()).GetEnumerator());
            double heightPercentRecept = 0.0;
            while (i.HasNext())
            {
                ChartWindow w = (ChartWindow)i.Next();
                if (((Oscillator)w.studies[0]).studyNumber == index)
                {
                    Collections.Remove(oscillatorWindows, w);
                    heightPercentRecept = w.heightPercent;
                }
            }
            System.Collections.ArrayList currWindows = oscillatorWindows;
            // With no oscillators left and volume hidden, the freed height is not handed to any
            // window here; SetupPlotareas later gives the price window whatever is above the
            // stacked windows.
            if (currWindows.Count == 0 && !volumeWindow.isVisible) return;
            if (currWindows.Count == 0)
            {
                volumeWindow.heightPercent += heightPercentRecept;
            }
            else
            {
                // The freed height is split evenly: freeing 0.2 with two oscillators left and
                // volume visible adds 0.2 / 3 ≈ 0.067 to each of the three.
                double diff = heightPercentRecept / (currWindows.Count + ((volumeWindow.isVisible) ? 1 : 0));
                for (int j = 0; j < currWindows.Count; j++)
                {
                    ((ChartWindow)currWindows[j]).heightPercent += diff;
                }
                if (volumeWindow.isVisible)
                    volumeWindow.heightPercent += diff;
            }


        }

        // ____DRAW OBJECTS

        public void AddForegroundDrawObject(Pickable p, int window)
        {
            // Only visible windows are searched, so an id that matches no visible window adds
            // nothing and notifies nobody. The first match wins because of the break below.
            System.Collections.ArrayList windows = GetVisibleChartWindows();
            IIterator i = new IteratorAdapter(windows.GetEnumerator());
            while (i.HasNext())
            {
                ChartWindow w = (ChartWindow)i.Next();
                if (window == w.windowNum)
                {
                    w.foregroundDrawObjects.Add(p);
                    // A drawing placed on the non-time chart is also stored in priceWindow's list,
                    // so the same object sits in two windows; DeleteDrawObject removes it from
                    // both.
                    if (w.Equals(nonTimeWindow))
                    {
                        priceWindow.foregroundDrawObjects.Add(p);
                    }
                    if (timeAxis.dataHandler.panel.GetGUIConnector() != null)
                        timeAxis.dataHandler.panel.GetGUIConnector().AddDrawItem(p);
                    break;
                }
            }
        }

        public void AddBackgroundDrawObject(Pickable p, int window)
        {
            // Same matching rules as AddForegroundDrawObject, but for the list drawn behind the
            // data.
            System.Collections.ArrayList windows = GetVisibleChartWindows();
            IIterator i = new IteratorAdapter(windows.GetEnumerator());
            while (i.HasNext())
            {
                ChartWindow w = (ChartWindow)i.Next();
                if (window == w.windowNum)
                {
                    w.backgroundDrawObjects.Add(p);
                    if (w.Equals(nonTimeWindow))
                    {
                        priceWindow.backgroundDrawObjects.Add(p);
                    }
                    if (timeAxis.dataHandler.panel.GetGUIConnector() != null)
                        timeAxis.dataHandler.panel.GetGUIConnector().AddDrawItem(p);
                    break;
                }
            }
        }

        public void DeleteAllDrawObjects()
        {
            // Affects only visible windows, and leaves the cycle and vertical lines alone, unlike
            // ClearDrawnItems.
            System.Collections.ArrayList windows = GetVisibleChartWindows();
            IIterator i = new IteratorAdapter(windows.GetEnumerator());
            while (i.HasNext())
            {
                ChartWindow w = (ChartWindow)i.Next();
                Object[] objects = null;
                // report to GUIConnector to delete item.
                if (timeAxis.dataHandler.panel.GetGUIConnector() != null)
                {
                    // Array snapshots are taken so the GUI connector is sent every item before the
                    // lists are emptied.
                    objects = Collections.ToArray(w.foregroundDrawObjects);
                    for (int j = 0; j < objects.Length; j++)
                        timeAxis.dataHandler.panel.GetGUIConnector().DeleteDrawItem(objects[j]);
                    objects = Collections.ToArray(w.backgroundDrawObjects);
                    for (int j = 0; j < objects.Length; j++)
                        timeAxis.dataHandler.panel.GetGUIConnector().DeleteDrawItem(objects[j]);
                }
                w.foregroundDrawObjects.Clear();
                w.backgroundDrawObjects.Clear();
            }
        }

        public void DeleteDrawObject(Pickable p)
        {
            // Scans every window, hidden ones included, so a drawing stored in both nonTimeWindow
            // and priceWindow is removed from each. Within one window, the background list is
            // checked only when the foreground list does not hold the item.
            IIterator i = new IteratorAdapter(GetChartWindows().GetEnumerator());
            while (i.HasNext())
            {
                ChartWindow w = (ChartWindow)i.Next();
                if (w.foregroundDrawObjects.Contains(p))
                {
                    Collections.Remove(w.foregroundDrawObjects, p);
                }
                else if (w.backgroundDrawObjects.Contains(p))
                {
                    Collections.Remove(w.backgroundDrawObjects, p);
                }
            }

            // Any Cycle argument clears the single cycle slot, whether or not it is the stored
            // one.
            if (p is Cycle) cycle = null;
            if (p is VerticalLine) Collections.Remove(verticalLines, p);

            // report to GUIConnector to delete item.
            if (timeAxis.dataHandler.panel.GetGUIConnector() != null)
                timeAxis.dataHandler.panel.GetGUIConnector().DeleteDrawItem(p);
        }

        // ____A D D / R E M O V E  W I N D O W S ____ //

        private int GetNextChartWindowID()
        {
            // Returns one more than the highest windowNum among all windows, hidden ones included.
            // With the default ids 0, 1 and 2, the first oscillator gets 3. Deleting the
            // highest-numbered oscillator makes its id available again.
            IIterator i = new IteratorAdapter(GetChartWindows().GetEnumerator());
            int max = 0;
            while (i.HasNext())
            {
                max = Math.Max(max, ((ChartWindow)i.Next()).windowNum);
            }
            return max + 1;
        }

        public void AddCycle(Cycle c)
        {
            // Only one cycle exists at a time; adding a new one replaces the old.
            cycle = c;
        }

        public void DeleteCycle(Cycle c)
        {
            // Clears whatever cycle is stored, regardless of the argument.
            cycle = null;
        }

        public int GetVisibleBarCount()
        {
            // Without a zoom this is the displayed bars plus the empty after-bars: 100 + 5 = 105.
            // With a zoom clipped to 20..60, the end index replaces that sum and the start is
            // subtracted, giving 40.
            int visible = timeAxis.dataHandler.GetDisplayCount() + timeAxis.afterBarCount;
            if (timeAxis.clippedEndIndex != null)
                visible = (int)timeAxis.clippedEndIndex;
            if (timeAxis.clippedStartIndex != null)
                visible = visible - (int)timeAxis.clippedStartIndex;
            return visible;
        }

        // ____S E T U P  N E W  W I N D O W S ____ //

        public void SetupPlotareas()
        {
            // In non-time mode the single window fills the whole height, and the time-based
            // windows keep their stored layout.
            if (nonTimeWindow.isVisible)
            {
                nonTimeWindow.basePercent = 0.0;
                nonTimeWindow.heightPercent = 1.0;
            }
            else
            {
                // Visibility is rebuilt from the chart-wide flags on every draw, which is what
                // restores volume and oscillators after leaving a non-time chart.
                volumeWindow.isVisible = volumeVis && !(showVolumeUnderPrice);
                priceWindow.isVisible = priceVis;

                // hide oscillators.
                for (int i = 0; i < oscillatorWindows.Count; i++)
                {
                    ChartWindow cw = (ChartWindow)oscillatorWindows[i];
                    cw.isVisible = oscVis;
                    cw.drawingVisible = drawingVis;
                }
                priceWindow.studiesVisible = studiesVis;
                volumeWindow.studiesVisible = studiesVis;
                priceWindow.drawingVisible = drawingVis;
                volumeWindow.drawingVisible = drawingVis;

                System.Collections.ArrayList vis = GetVisibleChartWindows();
                // With nothing visible there is nothing to lay out, and the time-axis assignment
                // below would fail on an empty list.
                if (vis.Count == 0)
                    return;

                // Use all of the space for the submitted oscillators.
                if (!priceVis)
                {
                    // Without a price window, the visible windows share the height equally.
                    // Example at maxY 500, timeAxisGap 40, gap 10: otherGapAmt = 30/500 = 0.06
                    // (0.05 with the time axis on the bottom). Three windows then get (1 - 0.05 -
                    // 0.02) / 3 = 0.31 each, stacked from the bottom.
                    double otherGapAmt = ((double)timeAxisGap - gap) / (double)globals.maxY;
                    if (timeAxisOnBottomWindow)
                        otherGapAmt -= ((((double)gap) / 2.0) / ((double)globals.maxY));
                    double baseSize = (1.0 - otherGapAmt - (((double)gap) / (double)globals.maxY)) / vis.Count;
                    double currBase = 0.0;
                    for (int i = vis.Count - 1; !(i < 0); i--)
                    {
                        ChartWindow cw = (ChartWindow)vis[i];
                        if (cw is NonTimeWindow)
                            continue;
                        cw.basePercent = currBase;
                        cw.heightPercent = baseSize;
                        // The window that will carry the time axis (bottom or top, per
                        // timeAxisOnBottomWindow) gets the extra gap for its labels.
                        if ((timeAxisOnBottomWindow && i == vis.Count - 1) ||
                            (!timeAxisOnBottomWindow && i == 0))
                            cw.heightPercent += otherGapAmt;
                        currBase += cw.heightPercent;
                    }
                }

                double priceWindowBase = 0.0;
                // Stacks every visible window except vis[0] upward from the bottom, clearing
                // hasTimeAxis on each. Every window is at least 0.08 tall; at maxY 500 the bottom
                // window with the time axis needs 0.08 + 30/500 = 0.14 (0.13 with the half-gap
                // deduction when price is hidden).
                for (int i = vis.Count - 1; i > 0; i--)
                {
                    ChartWindow cw = (ChartWindow)vis[i];
                    cw.hasTimeAxis = false;
                    if (cw is NonTimeWindow)
                        continue;
                    cw.basePercent = priceWindowBase;
                    if (timeAxisOnBottomWindow && i == vis.Count - 1)
                    {
                        double priceMinBase = 0.08 + ((((double)timeAxisGap - gap) / (double)globals.maxY));
                        if (!priceVis && timeAxisOnBottomWindow)
                            priceMinBase -= ((((double)gap) / 2.0) / ((double)globals.maxY));
                        if (cw.heightPercent < priceMinBase)
                        {
                            cw.heightPercent = priceMinBase;
                        }
                    }
                    else
                    {
                        if (cw.heightPercent < .08)
                            cw.heightPercent = .08;
                    }
                    priceWindowBase += cw.heightPercent;
                }

                // deal with time axis
                if (vis.Count > 1)
                {
                    ((ChartWindow)vis[vis.Count - 1]).hasTimeAxis = timeAxisOnBottomWindow;
                    ((ChartWindow)vis[0]).hasTimeAxis = !timeAxisOnBottomWindow;
                }
                else
                {
                    ((ChartWindow)vis[0]).hasTimeAxis = true;
                }

                // Without a price window the layout is complete: the loop above has already
                // restacked the lower windows, leaving vis[0] with its equal share from the
                // earlier branch.
                if (!priceVis) return;

                // arrange currPriceWindow to be whatever is left over.
                ChartWindow currPriceWindow = ((ChartWindow)vis[0]);
                // The price window takes everything above the stacked windows.
                currPriceWindow.basePercent = priceWindowBase;
                // Caps the lower windows at 80% so price keeps at least 0.2. Example: five windows
                // at 0.2 each sum to 1.0, so each is reset to 0.8 / 5 = 0.16 and price spans 0.8
                // to 1.0.
                if (priceWindowBase > .8)
                {
                    vis = GetVisibleChartWindows();
                    double baseSize = .8 / (vis.Count - 1);
                    priceWindowBase = 0.0;
                    for (int i = vis.Count - 1; i > 0; i--)
                    {
                        ChartWindow cw = (ChartWindow)vis[i];
                        if (cw is NonTimeWindow)
                            continue;
                        cw.basePercent = priceWindowBase;
                        cw.heightPercent = baseSize;
                        priceWindowBase += cw.heightPercent;
                    }
                    currPriceWindow.basePercent = .8;
                }
                currPriceWindow.heightPercent = 1.0 - priceWindowBase;
            }
        }

        public void AdjustPlotareas(int index, int yLoc)
        {
            System.Collections.ArrayList windows = GetVisibleChartWindows();
            ChartWindow w = (ChartWindow)windows[index];
            int rawTopEdge = w.GetRawTopEdge();
            // Moves the divider above window index to pixel yLoc, growing that window and
            // shrinking the one above it by the same fraction. Example at maxY 500: rawTopEdge 300
            // and yLoc 250 give +0.1 and -0.1. Index must be at least 1, and base percents are
            // restacked by SetupPlotareas on the next draw.
            double diffPercent = (((double)rawTopEdge) - ((double)yLoc)) / ((double)globals.maxY);
            w.heightPercent += diffPercent;

            ChartWindow prevWindow = (ChartWindow)windows[index - 1];
            prevWindow.heightPercent -= diffPercent;
        }

        public void ResetDefaultPlotareas()
        {
            // Restores a 0.4 / 0.6 volume/price split; oscillator windows are not touched.
            priceWindow.heightPercent = 0.6;
            priceWindow.basePercent = 0.4;
            volumeWindow.heightPercent = 0.4;
            volumeWindow.basePercent = 0.0;
        }

        public int BarAtLocation(int x)
        {
            Transform geometryT;
            // The x-to-bar transform comes from the top visible window when price is hidden (0 if
            // none is visible), from priceWindow if it is shown, and otherwise from nonTimeWindow.
            if (!priceVis)
            {
                System.Collections.ArrayList vis = GetVisibleChartWindows();
                if (vis.Count > 0)
                    geometryT = ((ChartWindow)vis[0]).GetGeometryTransform();
                else
                    return 0;
            }
            else if (priceWindow.isVisible)
                geometryT = priceWindow.GetGeometryTransform();
            else
                geometryT = nonTimeWindow.GetGeometryTransform();
            double d = geometryT.XValue(x);
            // The fractional bar position is rounded half away from zero, so 12.5 becomes 13 and
            // -0.5 becomes -1.
            return (int)Math.Round(d, MidpointRounding.AwayFromZero);
        }

        public Datum DatumAtLocation(int x)
        {
            int bar = BarAtLocation(x);
            return DatumAtIndex(bar);
        }

        public Datum DatumAtIndex(int index)
        {
            double y = 0;
            double[] closePrices = timeAxis.dataHandler.GetTrimmedClosePrices();
            // Only indexes past the end are clamped to the last bar; a negative index is used as
            // given.
            if (!(index < closePrices.Length))
                index = closePrices.Length - 1;
            // The x value is whole milliseconds of the bar time's Ticks (Ticks / 10,000), and y is
            // always 0.
            double xDate = timeAxis.dateTimeValues[index].Value.Ticks / TimeSpan.TicksPerMillisecond;
            return new Datum(xDate, y, globals);
        }

        public void ZoomAxisTo(int start, int end)
        {
            // swap start and end if end is before start;
            if (end < start)
            {
                // The pixel range may arrive in either order, for example from a drag to the left.
                int t = end;
                end = start;
                start = t;
            }

            int minIndex = BarAtLocation(start);
            // Adding 1 makes the end bar inclusive: pixels mapping to bars 10 and 28 give 10 and
            // 29.
            int maxIndex = BarAtLocation(end) + 1;

            // dont allow zoom unless there are at least 20 bars
            if (maxIndex - minIndex < 20) return;

            // A bar index of -1 clears that side of the clip instead of storing it. A redraw is
            // needed for the new range to show.
            if (minIndex == -1)
                timeAxis.clippedStartIndex = null;
            else
                timeAxis.clippedStartIndex = minIndex;

            if (maxIndex == -1)
                timeAxis.clippedEndIndex = null;
            else
                timeAxis.clippedEndIndex = maxIndex;
        }

        public void ClearZoom()
        {
            // Both clip indexes null means GetVisibleBarCount and the time axis use the full
            // displayed range.
            timeAxis.clippedStartIndex = null;
            timeAxis.clippedEndIndex = null;
        }

        private Graphics GetClippedWindow(Graphics g, Plotarea p)
        {
            // Works on a copy from Create, so the caller's Graphics keeps its own clip.
            g = g.Create();
            int llX = (int)(p.GetLlX() * globals.GetMaxX()),
                llY = (int)(p.GetLlY() * globals.GetMaxY()),
                urY = (int)(p.GetUrY() * globals.GetMaxY()),
                urX = (int)(p.GetUrX() * globals.GetMaxX());
            // Plotarea fractions count up from the bottom, so y is flipped: at maxY 500 with llY
            // 0.4 and urY 0.9 the clip starts 50 pixels from the top and is 250 pixels tall.
            g.ClipRect(llX, globals.GetMaxY() - urY, urX - llX, urY - llY);
            return g;
        }

        public int GetIndexForTime(DateTime? d)
        {
            if (!nonTimeWindow.isVisible)
            {
                // Time-based charts defer to the data handler; the search below is used only for
                // the non-time chart's own time array.
                return timeAxis.dataHandler.GetIndexForTime(d);
            }
            else
            {
                DateTime?[] dta = timeAxis.dateTimeValues;
                if (dta == null) return BAD_TIME_INDEX;
                if (DateUtil.Before(d, dta[0])) return BAD_TIME_INDEX;
                // A date after the last bar returns Length, one past the final index.
                if (DateUtil.After(d, dta[dta.Length - 1])) return dta.Length;

                int low = 0;
                int high = dta.Length - 1;
                // Lower-bound binary search: low ends at the first bar whose time is not earlier
                // than d.
                while (low < high)
                {
                    int mid = (low + high) >> 1; //get the mid point
                    // Times are compared in whole milliseconds, so two times less than a
                    // millisecond apart count as equal.
                    if (dta[mid].Value.Ticks / TimeSpan.TicksPerMillisecond < d.Value.Ticks / TimeSpan.TicksPerMillisecond)
                    {
                        low = mid + 1;
                    }
                    else
                    {
                        high = mid;
                    }
                }

                if (dta[low].Value.Ticks / TimeSpan.TicksPerMillisecond == d.Value.Ticks / TimeSpan.TicksPerMillisecond)
                {
                    return low;
                }
                else
                {
                    // Without an exact match, the bar before the lower bound is returned: for bar
                    // times 10, 20 and 30 ms and d = 25, low ends at 2 and the result is 1.
                    return low - 1;
                }
            }
        }


        public int GetRightEdge()
        {
            // Converts the active price-bearing window's plotarea fractions to pixels using maxX;
            // GetPriceWindow picks that window.
            return (int)(globals.maxX * GetPriceWindow().plotarea.urX);
        }

        public int GetLeftEdge()
        {
            return (int)(globals.maxX * GetPriceWindow().plotarea.llX);
        }

        public int OscillatorCount()
        {
            return oscillatorWindows.Count;
        }

        public int GetWindowTopEdge(int windowID)
        {
            return GetWindow(windowID).GetRawTopEdge();
        }

        public int GetWindowBottomEdge(int windowID)
        {
            return GetWindow(windowID).GetRawBottomEdge();
        }

        public int[] GetTopEdges()
        {
            // Pixel positions are flipped from bottom-up to screen coordinates, one per visible
            // window in top-to-bottom order; GetBottomEdges does the same for bottom edges.
            int max = globals.maxY;
            // GetVisibleWindows
            System.Collections.ArrayList windows = GetVisibleChartWindows();

            int[] returnArr = new int[windows.Count];
            for (int i = 0; i < windows.Count; i++)
            {
                returnArr[i] = max - ((ChartWindow)windows[i]).GetTopEdge();
            }
            return returnArr;
        }

        public int[] GetBottomEdges()
        {
            int max = globals.maxY;
            System.Collections.ArrayList windows = GetVisibleChartWindows();

            int[] returnArr = new int[windows.Count];
            for (int i = 0; i < windows.Count; i++)
            {
                returnArr[i] = max - ((ChartWindow)windows[i]).GetBottomEdge();
            }
            return returnArr;
        }

        internal Plotarea[] GetVisiblePlotareas()
        {
            System.Collections.ArrayList windows = GetVisibleChartWindows();
            Plotarea[] returnArr = new Plotarea[windows.Count];
            for (int i = 0; i < windows.Count; i++)
            {
                // Entries are in the same order as GetVisibleChartWindows.
                returnArr[i] = ((ChartWindow)windows[i]).plotarea;
            }
            return returnArr;
        }

        public Graphics GetClippedWindow(Graphics g, int window)
        {
            // An unknown window id falls back to the price window's plotarea through GetWindow.
            Plotarea p = GetPlotareaFromWindow(window);
            return GetClippedWindow(g, p);
        }

        public int GetWindow(Point p)
        {
            int max = globals.maxY;

            if (nonTimeWindow.isVisible)
            {
                int y1 = nonTimeWindow.GetBottomEdge();
                // The screen y is converted to a bottom-up value before comparing with window
                // edges. In non-time mode any point above that window's bottom edge is window 0;
                // otherwise the result is -1.
                int num = max - p.y;
                if (num > y1)
                {
                    return (NON_TIME_WINDOW);
                }
                else
                    return -1;
            }
            else
            {
                System.Collections.ArrayList windows = GetVisibleChartWindows();

                for (int i = 0; i < windows.Count; i++)
                {
                    ChartWindow cw = (ChartWindow)windows[i];
                    int y1 = cw.GetTopEdge(), y2 = cw.GetBottomEdge();
                    int num = max - p.y;
                    // The edges are exclusive, so a point exactly on a boundary between windows
                    // matches none and gives -1.
                    if (num < y1 && num > y2)
                    {
                        return ((ChartWindow)windows[i]).windowNum;
                    }
                }
                return -1;
            }
        }

        public ChartWindow GetWindow(int i)
        {
            // In non-time mode every id maps to the single visible window.
            if (nonTimeWindow.isVisible)
                return nonTimeWindow;

            IIterator chIt = new IteratorAdapter(GetChartWindows().GetEnumerator());
            while (chIt.HasNext())
            {
                ChartWindow w = (ChartWindow)chIt.Next();
                // Searches all windows, hidden ones included, and skips nonTimeWindow. An unknown
                // id falls back to priceWindow, so this and the two accessors below never return
                // null.
                if (w.windowNum == i && !(w is NonTimeWindow))
                    return w;
            }
            //default;
            return priceWindow;
        }

        public Axis GetAxisFromWindow(int window)
        {
            return GetWindow(window).yAxis;
        }

        public Plotarea GetPlotareaFromWindow(int window)
        {
            return GetWindow(window).plotarea;
        }

        public string OverlayDeleteBoxAt(Point p)
        {
            // Overlay delete boxes live only in the price window.
            return priceWindow.OverlayDeleteBoxAt(p);
        }

        public int StudyDeleteBoxAt(Point p)
        {
            // Hidden studies cannot be hit; price studies are tested before volume studies, and -1
            // means neither hit.
            if (!studiesVis) return -1;
            int ret = priceWindow.StudyDeleteBoxAt(p);
            if (ret == -1)
                return volumeWindow.StudyDeleteBoxAt(p);
            return ret;
        }

        public int StudyLegendAt(Point p)
        {
            if (!studiesVis) return -1;
            int ret = priceWindow.StudyLegendAt(p);
            if (ret == -1)
                return volumeWindow.StudyLegendAt(p);
            return ret;
        }

        public int OscillatorDeleteBoxAt(Point p)
        {
            if (!oscVis) return -1;
            // Returns the studyNumber of the first oscillator whose delete box contains the point,
            // skipping oscillators with no delete box yet.
            for (int i = 0; i < oscillatorWindows.Count; i++)
            {
                OscillatorWindow w = (OscillatorWindow)oscillatorWindows[i];
                Oscillator os = (Oscillator)w.studies[0];
                if (os.deleteRectangle != null && os.DeleteBoxContains(p))
                {
                    return os.studyNumber;
                }
            }
            return -1;
        }

        public int OscillatorLegendAt(Point p)
        {
            // Tests legend rectangles in the same way as delete boxes, returning the oscillator's
            // studyNumber or -1.
            if (!oscVis) return -1;
            for (int i = 0; i < oscillatorWindows.Count; i++)
            {
                OscillatorWindow w = (OscillatorWindow)oscillatorWindows[i];
                Oscillator os = (Oscillator)w.studies[0];
                if (os.legendRectangle != null && os.legendRectangle.Contains(p))
                {
                    return os.studyNumber;
                }
            }
            return -1;
        }

        public int ChartPatternDeleteBoxAt(Point p)
        {
            // Hidden patterns cannot be hit; the first pattern whose delete box contains the point
            // gives its studyNumber.
            if (!priceWindow.patternsVisible) return -1;

            for (int i = 0; i < priceWindow.patterns.Count; i++)
            {
                Study s = (Study)priceWindow.patterns[i];
                if (s.deleteRectangle != null && s.deleteRectangle.Contains(p))
                {
                    return s.studyNumber;
                }
            }
            return -1;
        }

        public int ChartPatternLegendAt(Point p)
        {
            if (!priceWindow.patternsVisible) return -1;
            for (int i = 0; i < priceWindow.patterns.Count; i++)
            {
                Study s = (Study)priceWindow.patterns[i];
                if (s.legendRectangle != null && s.legendRectangle.Contains(p))
                {
                    return s.studyNumber;
                }
            }
            return -1;
        }

        public string ConditionSetDeleteBoxAt(Point p)
        {
            if (!conditionsVis) return null;
            // Condition sets are identified by name; null means they are hidden or none was hit.
            for (int i = 0; i < conditionSets.Count; i++)
            {
                ConditionSet cset = (ConditionSet)conditionSets[i];
                if (cset.DeleteRectangleContains(p))
                    return cset.GetName();
            }
            return null;
        }

        public string ConditionSetLegendAt(Point p)
        {
            if (!conditionsVis) return null;
            for (int i = 0; i < conditionSets.Count; i++)
            {
                ConditionSet cset = (ConditionSet)conditionSets[i];
                if (cset.LegendRectangleContains(p))
                    return cset.GetName();
            }
            return null;
        }

        public int GetNextStudyNumber()
        {
            // Finds the smallest non-negative number unused by any price or volume study: with 0,
            // 1 and 3 in use it returns 2. The list of studies is finite, so the loop always ends
            // through the inner return.
            int i = 0;
            bool found = false;
            while (!found)
            {
                bool inUse = false;
                IIterator p = new IteratorAdapter(priceWindow.studies.GetEnumerator());
                IIterator v = new IteratorAdapter(volumeWindow.studies.GetEnumerator());
                System.Collections.ArrayList allStudies = new System.Collections.ArrayList();
                while (p.HasNext()) { Collections.Add(allStudies, p.Next()); }
                while (v.HasNext()) { Collections.Add(allStudies, v.Next()); }
                p = new IteratorAdapter(allStudies.GetEnumerator());

                while (p.HasNext())
                {
                    Study s = (Study)p.Next();
                    if (s.studyNumber == i)
                        inUse = true;
                }
                if (!inUse)
                {
                    return i;
                }
                i++;
            }
            return i;

        }

        public int GetNextPatternNumber()
        {
            // Same smallest-free-number search, limited to the price window's chart patterns.
            int i = 0;
            bool found = false;
            while (!found)
            {
                bool inUse = false;
                IIterator p = new IteratorAdapter(priceWindow.patterns.GetEnumerator());
                while (p.HasNext())
                {
                    Study s = (Study)p.Next();
                    if (s.studyNumber == i)
                        inUse = true;
                }
                if (!inUse)
                {
                    return i;
                }
                i++;
            }
            return i;
        }

        public int GetNextOscillatorNumber()
        {
            // Same smallest-free-number search, over the first study of each oscillator window.
            int i = 0;
            bool found = false;
            while (!found)
            {
                bool inUse = false;
                IIterator p = new IteratorAdapter(oscillatorWindows.GetEnumerator());
                while (p.HasNext())
                {
                    OscillatorWindow w = (OscillatorWindow)p.Next();
                    Study s = (Study)w.studies[0];
                    if (s.studyNumber == i)
                        inUse = true;
                }
                if (!inUse)
                {
                    return i;
                }
                i++;
            }
            return i;
        }

        public Study GetStudy(int index)
        {
            // Priceheight studies
            System.Collections.ArrayList studies = priceWindow.studies;
            // Price studies are searched first and then volume studies; the first match wins.
            // Setting i to the list count ends the loop, and null is returned when nothing
            // matches.
            Study returnStudy = null;
            int i = 0;
            while (i < studies.Count)
            {
                Study s = (Study)studies[i];
                if (s.studyNumber == index)
                {
                    returnStudy = s;
                    i = studies.Count;
                }
                i++;
            }
            if (returnStudy == null)
            { // look at volumewindow studies
                i = 0;
                studies = volumeWindow.studies;
                while (i < studies.Count)
                {
                    Study s = (Study)studies[i];
                    if (s.studyNumber == index)
                    {
                        returnStudy = s;
                        i = studies.Count;
                    }
                    i++;
                }
            }
            return returnStudy;
        }

        /// <summary>
        /// Internal method to return the ChartPattern in my ChartPatterns
        /// with a studyNumber matching index.
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        public Study GetChartPattern(int index)
        {
            // Searches only the price window's pattern list by studyNumber and returns the first
            // match, or null.
            System.Collections.ArrayList studies = priceWindow.patterns;
            Study returnStudy = null;
            int i = 0;
            while (i < studies.Count)
            {
                Study s = (Study)studies[i];
                if (s.studyNumber == index)
                {
                    returnStudy = s;
                    i = studies.Count;
                }
                i++;
            }
            return returnStudy;
        }

        public ChartPattern GetChartPattern(String patternName)
        {
            IIterator i = new IteratorAdapter(priceWindow.patterns.GetEnumerator());
            while (i.HasNext())
            {
                // Every pattern in the list is cast to ChartPattern and matched by exact,
                // case-sensitive name.
                ChartPattern cp = (ChartPattern)i.Next();
                if (cp.GetName().Equals(patternName))
                    return cp;
            }
            return null;
        }

        public CandlestickPatternMarker GetCandlePattern(int index)
        {
            IIterator i = new IteratorAdapter(priceWindow.candlestickPatterns.GetEnumerator());
            while (i.HasNext())
            {
                CandlestickPatternMarker c = (CandlestickPatternMarker)i.Next();
                // Matches the marker's own index field, not its position in the list.
                if (c.index == index)
                    return c;
            }
            return null;
        }

        public void DeleteStudy(int index)
        {
            // Priceheight studies
            // This method is wrapped in a try clause because it is to be called in a
            // seperate thread. (i.e.)  If it is called for a study which has been deleted from
            // one of the studies list, an Exception will be thrown during the course of traversal of the list,
            // and debugging is made easier by wrapping the method code in this way.
            try
            {
                Study s = GetStudy(index);
                if (s == null)
                    return;
                // The study's Cleanup runs before it leaves its list; the exception is only logged
                // to standard error, and the study may stay listed if Cleanup throws.
                s.Cleanup();
                if (priceWindow.studies.Contains(s))
                    priceWindow.studies.Remove(s);
                else if (volumeWindow.studies.Contains(s))
                    volumeWindow.studies.Remove(s);
            }
            catch (Exception e)
            {
                Console.Error.WriteLine(e.StackTrace);
            }
        }

        public void DeleteChartPattern(int index)
        {
            try
            {
                Study s = GetChartPattern(index);
                if (s == null) return;
                // Cleanup runs before removal, as it does in DeleteStudy.
                s.Cleanup();
                if (priceWindow.patterns.Contains(s))
                    priceWindow.patterns.Remove(s);
            }
            catch (Exception e)
            {
                Console.Error.WriteLine(e.StackTrace);
            }
        }

        public void DeleteCandlePattern(int index)
        {
            CandlestickPatternMarker c = GetCandlePattern(index);
            if (c != null)
                priceWindow.candlestickPatterns.Remove(c);
        }

        private void DrawLastPrice(Graphics g)
        {
            if (priceWindow.isVisible)
                priceWindow.DrawLastPrice(g);
            else
                nonTimeWindow.DrawLastPrice(g);
        }

        private void DrawDynamicLine(Graphics g)
        {
            if (priceWindow.isVisible)
                priceWindow.DrawDynamicLine(g);
            else
                nonTimeWindow.DrawDynamicLine(g);
        }

        public ChartWindow GetPriceWindow()
        {
            // With price hidden, the top visible window acts as the price window for edges and
            // placement; if nothing is visible, priceWindow is returned anyway.
            if (!priceVis)
            {
                System.Collections.ArrayList vis = GetVisibleChartWindows();
                if (vis.Count > 0)
                    return (ChartWindow)vis[0];
            }
            return priceWindow;
        }

        public double LastPrice()
        {
            // Reads through priceWindow's data handler, which SetDataHandler sets. An empty price
            // array makes the index -1 and throws.
            double[] d = priceWindow.dataHandler.GetTrimmedClosePrices();
            return d[d.Length - 1];
        }

        public void DrawActivePointers(Graphics g, int bar, int xLocation, double yVal, bool mousePrice)
        {
            try
            {
                // Each visible window draws its own cursor markers for the bar. An out-of-range
                // bar stops the loop silently, so windows after the failing one show no marker for
                // that call.
                IIterator i = new IteratorAdapter(GetVisibleChartWindows().GetEnumerator());
                while (i.HasNext())
                {
                    ChartWindow w = (ChartWindow)i.Next();
                    w.DrawActivePointers(g, bar, xLocation, yVal, mousePrice);
                }
            }
            catch (IndexOutOfRangeException ex)
            {
            }
        }

        public void ClearStudyDisplayValues()
        {
            try
            {
                // Covers every window, hidden ones included; any exception ends the pass silently.
                IIterator i = new IteratorAdapter(GetChartWindows().GetEnumerator());
                while (i.HasNext())
                {
                    ChartWindow w = (ChartWindow)i.Next();
                    IIterator j = new IteratorAdapter(w.studies.GetEnumerator());
                    while (j.HasNext())
                    {
                        Study s = (Study)j.Next();
                        s.ClearDisplayValues();
                    }
                }
            }
            catch (Exception ex) { }
        }

        public void ClearPatternDisplayValues()
        {
            try
            {
                IIterator j = new IteratorAdapter(priceWindow.patterns.GetEnumerator());
                while (j.HasNext())
                {
                    Study s = (Study)j.Next();
                    s.ClearDisplayValues();
                }
            }
            catch (Exception ex) { }
        }

        public void AddOverlay(String isin)
        {
            // Takes the data lock so the overlay list does not change during a draw. Because the
            // catch logs and continues, the release below always runs.
            this.timeAxis.dataHandler.dataLock.GetLock("add overlay");
            try
            {
                Overlay o = new Overlay(
                    isin,
                    timeAxis,
                    priceWindow.plotarea,
                    timeAxis.dataHandler,
                    priceWindow.yAxis);
                // The overlay joins the list before its data handler is created, so it stays
                // listed even if CreateDataHandler throws.
                priceWindow.overlays.Add(o);
                o.CreateDataHandler();
            }
            catch (Exception e)
            {
                PChart.Log(e);
            }
            this.timeAxis.dataHandler.dataLock.ReleaseLock();
        }

        public void RemoveOverlay(String isin)
        {
            this.timeAxis.dataHandler.dataLock.GetLock("remove overlay");
            try
            {
                // Iterates a clone so that removing from the live list is allowed, and removes
                // every overlay with that isin, not just the first.
                IIterator i = new IteratorAdapter(((System.Collections.ArrayList)priceWindow.overlays.Clone()).GetEnumerator());
                while (i.HasNext())
                {
                    Overlay o = (Overlay)i.Next();
                    if (o.isin.Equals(isin))
                    {
                        Collections.Remove(priceWindow.overlays, o);
                    }
                }
            }
            catch (Exception e)
            {
                PChart.Log(e);
            }
            this.timeAxis.dataHandler.dataLock.ReleaseLock();
        }

        public bool HasOverlays() { return priceWindow.overlays.Count > 0; }

        public String[] GetOverlaySymbols()
        {
            // Symbols and descriptions come from the same list in the same order, so the two
            // arrays line up index by index.
            String[] syms = new String[priceWindow.overlays.Count];
            for (int i = 0; i < syms.Length; i++)
            {
                syms[i] = ((Overlay)priceWindow.overlays[i]).isin;
            }
            return syms;
        }

        public String[] GetOverlayDescriptions()
        {
            String[] descs = new String[priceWindow.overlays.Count];
            for (int i = 0; i < descs.Length; i++)
            {
                descs[i] = ((Overlay)priceWindow.overlays[i]).description;
            }
            return descs;
        }

        public void ResetOverlayDataInterval(int interval, int duration, int preBars)
        {
            // Passes the new interval, duration and pre-bar count to each overlay.
            IIterator i = new IteratorAdapter(priceWindow.overlays.GetEnumerator());
            while (i.HasNext())
            {
                Overlay o = (Overlay)i.Next();
                o.ResetDataInterval(interval, duration, preBars);
            }
        }

        public void SetCombinedOscillators(bool combine)
        {
            combinedOscillators = combine;
        }

        public int GetPreBarRequirement()
        {
            // The largest pre-bar count needed by any oscillator or price-window study, or 0 when
            // there are none; volume studies are not counted.
            int prebar = 0;
            IIterator i = new IteratorAdapter(oscillatorWindows.GetEnumerator());
            while (i.HasNext())
            {
                ChartWindow w = (ChartWindow)i.Next();
                Oscillator os = (Oscillator)w.studies[0];
                prebar = Math.Max(prebar, os.GetPreBars());
            }
            IIterator j = new IteratorAdapter(priceWindow.studies.GetEnumerator());
            while (j.HasNext())
            {
                Study s = (Study)j.Next();
                prebar = Math.Max(s.GetPreBars(), prebar);
            }
            return prebar;
        }

        public double FirstPrice()
        {
            // First trimmed close price; an empty array throws.
            double[] prices = timeAxis.dataHandler.GetTrimmedClosePrices();
            return prices[0];
        }

        public void ClearAll()
        {
            // Drawings are cleared first, with the GUI connector told about each one.
            ClearDrawnItems();

            if (timeAxis.dataHandler.panel.GetGUIConnector() != null)
            {
                // The GUI connector is told about each price study and oscillator while the lists
                // still hold them.
                Object[] studies = Collections.ToArray(priceWindow.studies);
                for (int i = 0; i < studies.Length; i++)
                    timeAxis.dataHandler.panel.GetGUIConnector().DeleteStudy(((Study)studies[i]).studyNumber);
                studies = Collections.ToArray(oscillatorWindows);
                for (int i = 0; i < studies.Length; i++)
                {
                    Oscillator s = (Oscillator)((OscillatorWindow)studies[i]).studies[0];
                    timeAxis.dataHandler.panel.GetGUIConnector().DeleteOscillator(s.studyNumber);
                }
            }

            // Volume-window studies are not cleared here.
            priceWindow.studies.Clear();
            oscillatorWindows.Clear();
            priceWindow.overlays.Clear();

            // clear scale
            priceAxisStart = null;
            // Resets the price scale to the same NegativeInfinity start and end as ResetAxes,
            // turns dashed grids off and grids on. Conditions and patterns are then emptied and
            // the 0.4 / 0.6 layout restored; nothing is redrawn.
            priceAxisEnd = null;
            priceWindow.yAxis.SetAxisStart(System.Double.NegativeInfinity);
            priceWindow.yAxis.SetAxisEnd(System.Double.NegativeInfinity);
            priceWindow.yAxis.dashedGrids = false;
            timeAxis.dashedGrids = false;
            volumeWindow.yAxis.dashedGrids = false;
            priceWindow.yAxis.SetGridVis(true);
            timeAxis.SetGridVis(true);
            volumeWindow.yAxis.SetGridVis(true);
            conditionSets.Clear();
            priceWindow.patterns.Clear();
            priceWindow.candlestickPatterns.Clear();
            ResetDefaultPlotareas();
        }

        public void ClearDrawnItems()
        {
            // Covers all windows, hidden ones included; the GUI connector is told about each
            // drawing before the lists are emptied.
            IIterator i = new IteratorAdapter(GetChartWindows().GetEnumerator());
            while (i.HasNext())
            {
                ChartWindow w = (ChartWindow)i.Next();
                // GUI ------
                Object[] objects = null;
                if (timeAxis.dataHandler.panel.GetGUIConnector() != null)
                {
                    objects = Collections.ToArray(w.foregroundDrawObjects);
                    for (int j = 0; j < objects.Length; j++)
                        timeAxis.dataHandler.panel.GetGUIConnector().DeleteDrawItem(objects[j]);
                    objects = Collections.ToArray(w.backgroundDrawObjects);
                    for (int j = 0; j < objects.Length; j++)
                        timeAxis.dataHandler.panel.GetGUIConnector().DeleteDrawItem(objects[j]);
                }

                w.foregroundDrawObjects.Clear();
                w.backgroundDrawObjects.Clear();
            }
            ClearStudyDisplayValues();
            // The cycle and vertical lines are dropped without a GUI notice, after the study
            // display values are cleared.
            cycle = null;
            verticalLines.Clear();
        }

        public void SetLabelFormat(DummyFormat format)
        {
            IIterator assignFormat = new IteratorAdapter(GetChartWindows().GetEnumerator());
            while (assignFormat.HasNext())
            {
                ChartWindow w = (ChartWindow)assignFormat.Next();
                IIterator drawingIt = new IteratorAdapter(w.foregroundDrawObjects.GetEnumerator());
                Object o;
                while (drawingIt.HasNext())
                {
                    o = drawingIt.Next();
                    // Only Trendline objects carry a format; other drawings are left alone.
                    if (o is Trendline)
                    {
                        ((Trendline)o).format = format;
                    }
                }
                drawingIt = new IteratorAdapter(w.backgroundDrawObjects.GetEnumerator());
                Object o2;
                while (drawingIt.HasNext())
                {
                    o2 = drawingIt.Next();
                    if (o2 is Trendline)
                    {
                        ((Trendline)o2).format = format;
                    }
                }



                w.yAxis.SetLabelFormat(format);
                // The axis precision is taken from the format's maximum fraction digits, so the
                // labels and the format agree.
                w.yAxis.SetLabelPrecision(format.GetMaximumFractionDigits());
                // set studies
                IIterator studiesIt = new IteratorAdapter(w.studies.GetEnumerator());
                while (studiesIt.HasNext())
                {
                    Study s = (Study)studiesIt.Next();
                    s.activeNumberFormat = (format);

                }
            }

        }

        public ConditionSet GetConditionSet(String name)
        {
            IIterator i = new IteratorAdapter(conditionSets.GetEnumerator());
            while (i.HasNext())
            {
                ConditionSet cs = (ConditionSet)i.Next();
                if (cs.GetName().Equals(name))
                    return cs;
            }
            return null;
        }

        private void DrawConditions(Graphics g, ChartWindow w)
        {

            // Each set is drawn with its position in the list (0, 1, 2…) so the sets can be placed
            // one after another.
            if (conditionSets.Count > 0)
            {
                int i = 0;
                IIterator it = new IteratorAdapter(conditionSets.GetEnumerator());
                while (it.HasNext())
                {
                    ConditionSet set = (ConditionSet)it.Next();
                    set.Draw(g, w, i++);

                }
            }

        }

        public DateTime? GetNextTickTime()
        {
            try
            {
                // For time charts, the slot at the display count is the first time past the
                // displayed bars. Null is returned when the time array has no such slot.
                if (chartType < POINT_FIGURE)
                {
                    if (!(timeAxis.dataHandler.GetDisplayCount() < timeAxis.dateTimeValues.Length)) return null;
                    return timeAxis.dateTimeValues[timeAxis.dataHandler.GetDisplayCount()];
                }
                else
                {
                    DateTime?[] dtarr = timeAxis.dataHandler.GetDateTimeValues();
                    // Non-time charts have no after-bar times in the axis array, so one is
                    // generated from the last data time.
                    DateTime?[] nt = timeAxis.dataHandler.CreateAfterBarDateTimeValues(1, dtarr[dtarr.Length - 1]);
                    return nt[0];
                }
            }
            catch (Exception e)
            {
                try
                {
                    // On any failure, one after-bar time is generated from the axis's last time
                    // value; null is returned if that also fails.
                    DateTime?[] nt = timeAxis.dataHandler.CreateAfterBarDateTimeValues(1, timeAxis.dateTimeValues[timeAxis.dateTimeValues.Length - 1]);
                    return nt[0];
                }
                catch (Exception e2)
                {
                    return null;
                }
            }
        }

        public String GetOverlayDescription(String isin)
        {
            // Null when there are no overlays or none has this isin.
            if (!HasOverlays()) return null;
            IIterator i = new IteratorAdapter(priceWindow.overlays.GetEnumerator());
            while (i.HasNext())
            {
                Overlay o = (Overlay)i.Next();
                if (o.isin.Equals(isin))
                    return o.description;
            }
            return null;
        }

        public void SetOverlayDescription(String description, String isin)
        {
            // Updates every overlay with this isin, not just the first.
            IIterator i = new IteratorAdapter(priceWindow.overlays.GetEnumerator());
            while (i.HasNext())
            {
                Overlay o = (Overlay)i.Next();
                if (o.isin.Equals(isin))
                    o.description = description;
            }
        }

        public void SetUseUpDownColors(bool colors)
        {
            useUpDownColors = colors;
        }

        public bool GetUseUpDownColors()
        {
            return useUpDownColors;
        }

        public Axis GetPriceAxis()
        {
            return priceWindow.yAxis;
        }

        public Globals GetGlobals()
        {
            return globals;
        }

        public Image GetImage()
        {
            return globals.GetImage();
        }

        public String GetChartStyleSaveString()
        {
            if (nonTimeWindow.isVisible)
            {
                // Only the non-time chart contributes to the save string, as a leading ";"
                // followed by its pf save string; time charts contribute an empty string.
                return ";" + nonTimeWindow.pf.GetSaveString();
            }
            else return "";
        }


    }
}
