/*
 * Hosts a finance chart in a JComponent. Construction reads layout, date-format and drawing
 * defaults from a property table or the applet, builds the DataHandler and FinanceChart, and binds
 * keys for zooming and panning. Painting renders the chart into a back buffer and copies it to the
 * screen, with tooltips, the level bar and value boxes drawn on top. Mouse events pass through
 * mouseHandlerQueue, a list of tool processors tried front to back, which ClearPendingMouseActions
 * rebuilds after each tool finishes. Zoom and pan set clipped bar indices on the time axis and
 * keep the GUIConnector scrollbar in step, while configuringScrollbar blocks the scrollbar's echo
 * back. Alerts, condition sets and per-symbol preferences kept through a web service make up the
 * rest of the state.
 */
using valrinex.prochart;
using valrinex.prochart;
using valrinex.prochart;
using valrinex.prochart.alerts;
using valrinex.prochart.candlesticks;
using valrinex.prochart.chart;
using valrinex.prochart.orders;
using valrinex.prochart.script;
using valrinex.prochart.studies;
using valrinex.prochart.studies.patterns;
using valrinex.prochart.studies.trendindicators;
using valrinex.prochart.tools;
using valrinex.prochart.ui;
using net.lang;

namespace valrinex.prochart
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Text;
    using net.swing;
    using net.awt.events;
    using net.awt.image;
    using net.controls;
    using ILOG.J2CsMapping.Collections;
    using ILOG.J2CsMapping.Collections;
    using ILOG.J2CsMapping.Reflect;
    using ILOG.J2CsMapping.Text;
    using ILOG.J2CsMapping.Util;
    using System.Windows.Forms;


    /// <summary>
    /// The panel implements its own key, mouse, wheel and Runnable interfaces and registers itself
    /// for them in Init; Run is the body of the tool timeout thread.
    /// </summary>
    [Serializable()]
		public class ChartPanel : JComponent, KeyListener, MouseListener, MouseMotionListener, MouseWheelListener, Runnable
	{
        /// <summary>Cursor constants </summary>
        public const int NO_CURSOR = 5;
        public const int VERT_CURSOR = 1;
        public const int HORIZ_CURSOR = 2;
        public const int CROSS_CURSOR = 3;
        public const int SLIDE_RULE_CURSOR = 4;
        /// <summary>
        /// Custom cursors are built from images in Init and stay null when headless. Unforced
        /// SetCursor calls will not replace them once they are showing.
        /// </summary>
        public net.awt.Cursor editCursor = null;
        public net.awt.Cursor drawCursor = null;
        public net.awt.Cursor deleteCursor = null;
        public net.awt.Cursor zoomCursor = null;

        /// <summary>
        /// These are bit flags for SetInfoStyle: ACTIVE_POINTERS is bit 1 and VALUE_BOXES is bit 2,
        /// so 3 turns on both and PLOT_VALUES (0) turns on neither.
        /// </summary>
        public const int PLOT_VALUES = 0;
        public const int ACTIVE_POINTERS = 1;
        public const int VALUE_BOXES = 2;

        /// <summary>
        /// NONE is the "nothing found" value returned by the legend and delete-box lookups. It is
        /// also the idle value of the mouse action fields.
        /// </summary>
        internal const int NONE = -1;
        internal const int PLACE_TEXT = 22;
        /// <summary>
        /// LEVELBAR is the resting mouseMotionAction that ClearPendingMouseActions restores.
        /// </summary>
        internal const int LEVELBAR = 51;

        /// <summary>
        /// Smallest span of bars that zooming in aims to leave; ZoomIn pulls start back until end -
        /// start is at least 20, clamped at bar 0.
        /// </summary>
        public const int MIN_ZOOM_BARS = 20;
        /// <summary>
        /// Values for snapStyle. DatumForPoint and GetAssistedPoint use them to choose whether a
        /// point moves to the close, moves to the nearer of high and low, or stays put.
        /// </summary>
        public const int SNAP_TO_CLOSE = 0;
        public const int SNAP_TO_HILO = 1;
        public const int SNAP_NONE = 2;

        /// <summary>
        /// Set by the zoom methods. ZoomOut clears it only when the view again spans the whole
        /// scrollbar, and ClearZoom always clears it.
        /// </summary>
        public bool isZoomed;
        public FinanceChart innerChart;
        public DataHandler dataHandler;
        internal ValueBoxManager valueBoxManager = null;
        public CommandProcessor commandProcessor;
        /// <summary>
        /// Tools added through AddUserToolAction are kept here so ClearPendingMouseActions can
        /// queue them again each time it rebuilds the queue.
        /// </summary>
        internal ArrayList userToolActions = new ArrayList();
        /// <summary>
        /// Ordered tool processors that the mouse handlers try from index 0 onward. Several
        /// handlers read index 0 directly, so the list is expected to hold at least one tool once
        /// the constructor has run.
        /// </summary>
        internal ArrayList mouseHandlerQueue = new ArrayList();
        public bool useLevelBar = true;
        public int levelBarStyle = 5;
        internal bool useValueBoxes = true;
        internal bool useActivePointers;
        internal int infoStyle = VALUE_BOXES;
        /// <summary>
        /// When non-null, Paint shows this text instead of the chart, and MousePressed and
        /// MouseDragged ignore input.
        /// </summary>
        internal string userMessage = null;
        internal ArrayList alerts = new ArrayList();
        public AlertsStatusDialog alertsStatus = null;
        public AlertDialog alertDialog = null;
        public ConditionSetDialog conditionSetDialog = null;
        /// <summary>
        /// Price under the pointer when the context menu strip was last opened, read through
        /// tradeMenu.GetPrice.
        /// </summary>
        public double lastMenuPrice = 0;
        public TradeMenu tradeMenu;
        internal ContextMenuSet contextMenu;
        public bool isHeadless;
        internal string imageGeneratorURL = "http://www.chartimages.example/reflectGIF.jsp";
        internal string imageRetrieveURL = null;

        /// <summary>The text to be displayed while data is being reloaded</summary>
        internal string reloadingDataMessage = Strings.GetString("ChartPanel.reloadingDataMessage");
        internal string startupMessage = "Waiting...";

        internal int prependMinPan = 50;
        private bool reloadEnabled = true;
        public net.awt.Color xorColor;
        public net.awt.Color cursorColor;
        private PanTool panTool;
        public net.awt.Image imageBuffer = null;
        /// <summary>
        /// ClearPendingMouseActions resets these mouse action states: motion goes back to LEVELBAR
        /// and the others to NONE.
        /// </summary>
        internal int mousePressAction = NONE;
        internal int mouseMotionAction = LEVELBAR;
        internal int mouseDragAction = NONE;
        internal int mouseReleaseAction = NONE;
        /// <summary>
        /// Two rows, each sized to the current market data count; a fresh array is created on every
        /// full paint, before the chart draws.
        /// </summary>
        public int[][] orderCount;
        public bool showOHLCV = false;

        /// <summary>
        /// Tool timeout in seconds. StartTimer does nothing while it is not positive, and the
        /// default is NONE (-1).
        /// </summary>
        internal int defaultTimeout = NONE;
        /// <summary>
        /// Thread running Run; waitTime holds the milliseconds it has left, and StartTimer resets
        /// that on each new tool activity.
        /// </summary>
        internal System.Threading.Thread actionThread = null;
        internal int waitTime = 0;
        internal PatternCalculationQueue patternCalcQueue;
        /// <summary>
        /// When true, ClearPendingMouseActions queues a fresh instance of lastDrawTool instead of
        /// falling back to the pan tool, so the same drawing tool stays active.
        /// </summary>
        private bool drawToolIsPinned;
        internal MouseActionProcessor lastDrawTool;
        public bool menuVisible;
        internal net.awt.Point firstMousePress = null;
        internal net.awt.Point secondMousePress = null;
        internal net.awt.Point thirdMousePress = null;
        internal int trendlineWindow = NONE;
        public StyleConstants styleConstants = new StyleConstants();
        private bool usingWheel = false;
        internal bool configuringScrollbar = false;
        internal ArrayList marks = new ArrayList();

        /// <summary>
        /// DoLevelBar sets this on every level bar update, and ClearPendingMouseActions clears it.
        /// </summary>
        internal Transform snapperTransform = null;

        /// <summary>The focus size in pixels for assisting option </summary>
        internal int assistFocusSize = 20;
        /// <summary>
        /// Snapping defaults to the nearer of high and low.
        /// </summary>
        internal int snapStyle = SNAP_TO_HILO;
        /// <summary>
        /// HighlightItemAt chooses this item. Paint calls its Highlight on the screen graphics
        /// after the buffer is copied, and DeleteDrawObjectAt deletes it.
        /// </summary>
        private Pickable highlightedItem;
        internal DummyFormat jsFormatter = null;
        internal net.awt.MediaTracker imageTracker = null;
        protected internal bool debug = false;
        /// <summary>
        /// Last pointer position. Every full paint redraws the level bar there, and MouseExited
        /// parks it at the right edge.
        /// </summary>
        private net.awt.Point lastMouseLoc = null;
        /// <summary>
        /// Overlay painted over the chart after tooltips. While it is non-null, tooltips are not
        /// drawn.
        /// </summary>
        internal Paintable paintable = null;
        public net.applet.Applet applet = null;
        private GUIConnector guiConnector = null;
        public System.Windows.Forms.ContextMenuStrip netContextMenu = null;
        /// <summary>
        /// Pickable under the pointer, found by CheckForPickables. It drives tooltips and the
        /// right-click menus.
        /// </summary>
        internal Pickable currentPickable = null;
        internal net.awt.Point currentPickablePoint = null;
        internal Tooltip tooltip = new Tooltip();
        internal bool useTooltips = true;
        internal string sessionID = null;
        /// <summary>
        /// Preference service URLs and argument names are read from resources. SavePreferences and
        /// GetPreferences contact the service only when the URL starts with http.
        /// </summary>
        internal string getPrefsURLString = Strings.GetString("GetPrefsURL");
        internal string savePrefsURLString = Strings.GetString("SavePrefsURL");
        internal string savePrefsSymbolURLArgument = Strings.GetString("SavePrefsSymbolURLArgument");
        internal string getPrefsSymbolURLArgument = Strings.GetString("GetPrefsSymbolURLArgument");
        internal string savePrefsPrefsURLArgument = Strings.GetString("SavePrefsPrefsURLArgument");
        internal int prefID = 128;
        private IList tradeListeners = new ArrayList();
        /// <summary>
        /// Host property table; GetParameter prefers it over the applet.
        /// </summary>
        internal Properties paras = null;

        /// <summary>
        /// Order matters here: the trade and context menus exist before Init runs, and the pan tool
        /// is queued after Init. That leaves one entry at index 0 for the mouse handlers. The four
        /// bindings then route keystrokes to zoom and pan through the small action classes below.
        /// </summary>
        public ChartPanel(net.applet.Applet applet, Properties hash)
		{
			((net.controls.NetUserControl)(object)netControl).paintBackground = false;
            paras = hash;
            this.applet = applet;
			tradeMenu = new TradeMenu(this);
			contextMenu = new ContextMenuSet(this);
            xorColor = styleConstants.drawToolColor;
            cursorColor = styleConstants.cursorColor;
            Init();
            panTool = new PanTool();
            AddToolAction((valrinex.prochart.tools.MouseActionProcessor)panTool, false);

            // Each name bound in the input map must match the key given to GetActionMap().Put, or
            // the keystroke does nothing.
            GetInputMap(WHEN_IN_FOCUSED_WINDOW).Put(net.swing.KeyStroke.GetKeyStroke(KeyEvent.VK_EQUALS, 0),"zoomIn");
            GetActionMap().Put("zoomIn", new ZoomInAction(this));
           
            GetInputMap(WHEN_IN_FOCUSED_WINDOW).Put(net.swing.KeyStroke.GetKeyStroke(KeyEvent.VK_MINUS, 0),"zoomOut");
            GetActionMap().Put("zoomOut", new ZoomOutAction(this));

            GetInputMap(WHEN_IN_FOCUSED_WINDOW).Put(net.swing.KeyStroke.GetKeyStroke(KeyEvent.VK_RIGHT, 0),"panRight");
            GetActionMap().Put("panRight", new PanRightAction(this));
    
            GetInputMap(WHEN_IN_FOCUSED_WINDOW).Put(net.swing.KeyStroke.GetKeyStroke(KeyEvent.VK_LEFT, 0),"panLeft");
            GetActionMap().Put("panLeft", new PanLeftAction(this));
        }


		/// <summary>
		/// Action for the zoomIn binding. It keeps the panel so the keystroke reaches ZoomIn with
		/// its default factor of 15.
		/// </summary>
		[Serializable()]
		public sealed class ZoomInAction : net.swing.AbstractAction
		{
            private readonly ChartPanel outer_ChartPanel;

			public override void ActionPerformed(net.awt.events.ActionEvent e)
			{
				outer_ChartPanel.ZoomIn();
			}

			public ZoomInAction(ChartPanel chartPanel)
			{
				this.outer_ChartPanel = chartPanel;
			}
		}


		/// <summary>
		/// Action for the zoomOut binding. It calls ZoomOut, which can also request earlier data
		/// when the whole range is already shown.
		/// </summary>
		[Serializable()]
		public sealed class ZoomOutAction : net.swing.AbstractAction
		{
            private readonly ChartPanel outer_ChartPanel;

			public override void ActionPerformed(net.awt.events.ActionEvent e)
			{
				outer_ChartPanel.ZoomOut();
			}

			public ZoomOutAction(ChartPanel chartPanel)
			{
				this.outer_ChartPanel = chartPanel;
			}
		}


		/// <summary>
		/// Action for the panRight binding; it moves the scrollbar one step right unless it is
		/// already at the end.
		/// </summary>
		[Serializable()]
		public sealed class PanRightAction : net.swing.AbstractAction
		{
            private readonly ChartPanel outer_ChartPanel;

			public override void ActionPerformed(net.awt.events.ActionEvent e)
			{
				outer_ChartPanel.PanRight();
			}

			public PanRightAction(ChartPanel chartPanel)
			{
				this.outer_ChartPanel = chartPanel;
			}
		}


		/// <summary>
		/// Action for the panLeft binding; it moves the scrollbar one step left while the scrollbar
		/// value is above 0.
		/// </summary>
		[Serializable()]
		public sealed class PanLeftAction : net.swing.AbstractAction
		{
            private readonly ChartPanel outer_ChartPanel;

			public override void ActionPerformed(net.awt.events.ActionEvent e)
			{
				outer_ChartPanel.PanLeft();
			}

			public PanLeftAction(ChartPanel chartPanel)
			{
				this.outer_ChartPanel = chartPanel;
			}
		}

		/// <summary>
		/// The connector carries scrollbar, editor and draw-item calls. Many methods skip their GUI
		/// step when it is null, but AddConditionSet, RemoveConditionSet, the pan and snap methods
		/// and the end check in ZoomOut call it directly and need it set.
		/// </summary>
		public void SetGUIConnector(GUIConnector connector)
		{
			guiConnector = connector;
		}

		public GUIConnector GetGUIConnector()
		{
			return guiConnector;
		}

		/// <summary>Facilitates applet or application to chart panel communication </summary>
		public string GetParameter(string name)
		{
			// The property table wins whenever it exists, even when it lacks the key. The applet
			// is asked only when no table was given.
			if (paras != null) return paras.GetProperty(name);
			else if (applet != null) return applet.GetParameter(name);
			else return null;
		}

		/// <summary>
		/// Called from the constructor. It creates a new DataHandler and FinanceChart, so a second
		/// call would replace the current chart state. Numeric parameters go through int.Parse, so
		/// non-numeric gap or margin text throws out of construction.
		/// </summary>
		public void Init()
		{
			// Headless mode can be forced by setting isHeadless before Init; otherwise the
			// graphics environment decides.
			if (!isHeadless) isHeadless = net.awt.GraphicsEnvironment.IsHeadless();
			Strings.InitializeColors(styleConstants);
			Strings.InitializeFonts(styleConstants);
			// The data handler is created first and then attached, so the chart reads its data
			// through this same handler.
			dataHandler = new DataHandler(this);
			innerChart = new FinanceChart(Strings.locale, styleConstants);
			innerChart.SetDataHandler(dataHandler);
			
			// Layout parameters are all optional; an absent key leaves the chart's own default.
			String str = GetParameter("oneRowTimeAxisGap");
			if (str != null) innerChart.oneRowLabelMargin = int.Parse(str);

			str = GetParameter("twoRowTimeAxisGap");
			if (str != null) innerChart.twoRowLabelMargin = int.Parse(str);

			str = GetParameter("nonAxisGap");
			if (str != null) innerChart.gap = int.Parse(str);

			str = GetParameter("labelMargin");
			if (str != null) innerChart.labelMargin = int.Parse(str);
			
			str = GetParameter("leftMargin");
			if (str != null) innerChart.leftMargin = int.Parse(str);

			str = GetParameter("timeAxisOnBottomWindow");
			// Boolean parameters compare with "true" ignoring case, and any other text sets false.
			if (str != null) innerChart.timeAxisOnBottomWindow = str.Equals("true", StringComparison.InvariantCultureIgnoreCase);

			str = GetParameter("outlinePlotareas");
			if (str != null) innerChart.outlinePlotareas = str.Equals("true", StringComparison.InvariantCultureIgnoreCase);

			str = GetParameter("tickVis");
			if (str != null && str.Equals("true", StringComparison.InvariantCultureIgnoreCase)) innerChart.tickVis = true;

			str = GetParameter("backgroundImage");
			if (str != null) BuildBackgroundImage(str);

			str= GetParameter("useDropShadow");
			if (str != null) Plotarea.useDropShadow=str.Equals("true", StringComparison.InvariantCultureIgnoreCase);
		
			str = GetParameter("nonAxisGap");
			if (str != null) innerChart.gap = int.Parse(str);
			
			str = GetParameter("backgroundImage");
			if (str != null) BuildBackgroundImage(str);
		
			str = GetParameter("useDropShadow");
			if (str != null) Plotarea.useDropShadow = str.Equals("true", StringComparison.InvariantCultureIgnoreCase);
		
			str = GetParameter("tickVis");
			if (str != null) innerChart.tickVis = str.Equals("true", StringComparison.InvariantCultureIgnoreCase);
		
			str = GetParameter("hourMinuteFormat");
			// Date patterns use Strings.locale, so month and day names follow the configured
			// locale.
			if (str != null) innerChart.priceWindow.hourMinuteFormat = new SimpleDateFormat(str, Strings.locale);
			
			str = GetParameter("dayFormat");
			if (str != null) innerChart.priceWindow.dayFormat = new SimpleDateFormat(str, Strings.locale);
				
			str = GetParameter("monthFormat");
			if (str != null) innerChart.priceWindow.monthFormat = new SimpleDateFormat(str, Strings.locale);
				
			str = GetParameter("yearFormat");
			if (str != null) innerChart.priceWindow.yearFormat = new SimpleDateFormat(str, Strings.locale);
				
			str = GetParameter("axisMinuteFormat");
			if (str != null) innerChart.timeAxis.SetMinuteFormat(new SimpleDateFormat(str, Strings.locale));

			str = GetParameter("axisHourFormat");
			if (str != null) innerChart.timeAxis.SetHourFormat(new SimpleDateFormat(str, Strings.locale));
				
			str = GetParameter("axisDayFormat");
			if (str != null) innerChart.timeAxis.SetDayFormat(new SimpleDateFormat(str, Strings.locale));
				
			str = GetParameter("axisMonthFormat");
			if (str != null) innerChart.timeAxis.SetMonthFormat(new SimpleDateFormat(str, Strings.locale));
				
			str = GetParameter("axisYearFormat");
			if (str != null) innerChart.timeAxis.SetYearFormat(new SimpleDateFormat(str, Strings.locale));

			str = GetParameter("newYorkTimePivotPoints");
			// This setting changes a static field of PivotPoints, so it affects every chart in the
			// process.
			if (str != null && str.Equals("true", StringComparison.InvariantCultureIgnoreCase)) PivotPoints.marketOpensAtFive = true;

			// The panel listens to its own events; the handlers below route them through the tool
			// queue.
			AddMouseMotionListener(this);
			AddMouseListener(this);
			AddMouseWheelListener(this);
			AddKeyListener(this);
			// Forced, so base.SetCursor applies the default cursor whatever cursor is current.
			SetCursor(net.awt.Cursor.GetPredefinedCursor(net.awt.Cursor.DEFAULT_CURSOR), true);
		
			// The command processor is created before the draw defaults are read, because
			// defaultColor is stored on it.
			commandProcessor = new CommandProcessor(this);
			str = GetParameter("debug");
			if (str != null && str.Equals("true", StringComparison.InvariantCultureIgnoreCase))
			{
				debug = true;
			}
		
			//some default render properties
			str = GetParameter("defaultDrawColor");
			// The colour is given in hexadecimal, e.g. "FF0000" becomes 0xFF0000.
			if (str != null) commandProcessor.defaultColor = new net.awt.Color(Convert.ToInt32(str, 16));
			str = GetParameter("defaultDrawLineWidth");
			if (str != null)
			{
				// This is a static default shared by all trendlines created afterwards.
				Trendline.defaultLineWidth = int.Parse(str);
			}
			str = GetParameter("defaultDrawLineStyle");
			if (str != null)
			{
				// The names map to style numbers 2, 3 and 4; any other name leaves the default
				// style unchanged.
				if (str.Equals("LINE", StringComparison.InvariantCultureIgnoreCase))
				{
					Trendline.defaultLineStyle = 2;
				}
				else if (str.Equals("DOT", StringComparison.InvariantCultureIgnoreCase))
				{
					Trendline.defaultLineStyle = 3;
				}
				else if (str.Equals("DASH", StringComparison.InvariantCultureIgnoreCase))
				{
					Trendline.defaultLineStyle = 4;
				}
			}
			// Headless panels stop here and get no custom cursors, so those fields stay null.
			if (isHeadless) return;
			net.awt.Image img = PChart.GetImage(typeof(ChartPanel), "tool.gif");
			// Each hotspot point picks the active pixel of its image, e.g. (0, 31) for the pencil
			// and (10, 10) for the delete image.
			editCursor = GetToolkit().CreateCustomCursor(img, new net.awt.Point(0, 0), "Configure");
			net.awt.Image img2 = PChart.GetImage(typeof(ChartPanel), "pencil.gif");
			drawCursor = GetToolkit().CreateCustomCursor(img2, new net.awt.Point(0, 31), "Draw");
			net.awt.Image img3 = PChart.GetImage(typeof(ChartPanel), "delete2.gif");
			deleteCursor = GetToolkit().CreateCustomCursor(img3, new net.awt.Point(10, 10), "Delete");
			net.awt.Image img4 = PChart.GetImage(typeof(ChartPanel), "zoom.gif");
			zoomCursor = GetToolkit().CreateCustomCursor(img4, new net.awt.Point(0, 0), "Zoom");
		}


		/// <summary>
		/// Parses hex colour text with an optional 0x prefix, e.g. "0x00FF00" and "00FF00" both
		/// give 0x00FF00. Text that is not hex throws.
		/// </summary>
		private net.awt.Color GetColor(string s)
		{
			if (s.StartsWith("0x")) s = s.Substring(2);
			return new net.awt.Color(Convert.ToInt32(s, 16));
		}
    
                 
		/// <summary>
		/// Update skips clearing and goes straight to Paint, which covers the whole area from the
		/// back buffer.
		/// </summary>
		public override void Update(net.awt.Graphics g)
		{
			Paint(g);
		}

        public void SetPaintable(Paintable p)
        {
            paintable = p;
        }


        public Paintable GetPaintable()
        {
            return paintable;
        }
        
        public Pickable GetHighlightedItem()
        {
            return highlightedItem;
        }
        
        public void SetHighlightedItem(Pickable item)
        {
            highlightedItem = item;            
        }
    
     /// <summary>
     /// needsRedraw makes the chart rebuild its image on the next paint. Headless panels
     /// recalculate at once instead, since no paint will follow.
     /// </summary>
     public void RedrawChart()
     {
        innerChart.needsRedraw = true;
        if (isHeadless)
        {
          BuildHeadlessData();
        }
        else Repaint();
     }
    
     /// <summary>
     /// Does the calculation half of painting without any graphics. The time axis is rebuilt first,
     /// since studies and patterns index its bars. Only studies flagged needsRecalc are
     /// recalculated, while chart and candlestick patterns are always recalculated. Any exception
     /// is logged and swallowed, leaving earlier results in place.
     /// </summary>
     public void BuildHeadlessData()
     {
        try
        {
         innerChart.timeAxis.RebuildDateTimeInformation();
          IIterator i1 = new IteratorAdapter(innerChart.GetChartWindows().GetEnumerator());
          while (i1.HasNext())
          {
              ChartWindow cw = (ChartWindow) i1.Next();
              IIterator i = new IteratorAdapter(cw.studies.GetEnumerator());
              while (i.HasNext())
              {
                  Study s = (Study) i.Next();
                if (s.needsRecalc)
                {
                  s.Calculate();
                  s.CalculateMetaIndicators();
                }
            }
          }
          IIterator i2 = new IteratorAdapter(innerChart.priceWindow.patterns.GetEnumerator());
          while (i2.HasNext()) ((ChartPattern) i2.Next()).Calculate();
          IIterator i3 = new IteratorAdapter(innerChart.priceWindow.candlestickPatterns.GetEnumerator());
          while (i3.HasNext()) ((CandlestickPatternMarker) i3.Next()).Calculate();
        }
        catch (Exception e)
        {
          PChart.Info("severe error building headless data:" + e.Message);
        }        
     }
     
        /// <summary>Repaint method which renders chart into the back buffer </summary>
        public override void Paint(net.awt.Graphics g)
        {
            if (isHeadless)
            { BuildHeadlessData();
            }
            else
            {
                // There are three cases. A data rebuild in progress shows a blank buffer plus the
                // message. A user message replaces the chart. Otherwise the chart is drawn into
                // the back buffer and then copied to the screen.
                net.awt.Dimension dim = GetSize();
                if (dataHandler.dataRebuildInProcess)
                {
                    // fill the back buffer, don't rebuild it
                    if (imageBuffer == null || imageBuffer.GetWidth(this) != dim.width || imageBuffer.GetHeight(this) != dim.height)
                    {
                        imageBuffer = CreateImage(dim.width, dim.height);
                        net.awt.Graphics gc = imageBuffer.GetGraphics();
                        gc.SetColor(innerChart.styleConstants.backgroundColor);
                        gc.FillRect(0, 0, dim.width, dim.height);
                        g.DrawImage(imageBuffer, 0, 0, this);
                        if (valueBoxManager != null) valueBoxManager.MouseExited();
                    }
                    PaintMessage(userMessage, g);
                    if (paintable != null) paintable.Paint(g);
                }
                else if (userMessage != null)
                {
                    // The screen and the old buffer are both filled with the price plot area's
                    // fill colour and given the message, so a later copy of the buffer cannot show
                    // an old chart.
                    g.SetColor(innerChart.priceWindow.plotarea.GetGc().GetFillColor());
                    g.FillRect(0, 0, GetSize().width, GetSize().height);
                    // blast out any old image:
                    if (imageBuffer != null)
                    {
                        net.awt.Graphics deadEnd = imageBuffer.GetGraphics();
                        deadEnd.SetColor(g.GetColor());
                        deadEnd.FillRect(0, 0, GetSize().width, GetSize().height);
                        PaintMessage(userMessage, deadEnd);
                        deadEnd.Dispose();
                    }
                    PaintMessage(userMessage, g);
                }
                else
                {
                    // ok, time to rebuild thing
                    if (imageBuffer == null || imageBuffer.GetWidth(this) != dim.width || imageBuffer.GetHeight(this) != dim.height)
                    {
                        // we need a new backbuffer
                        imageBuffer = CreateImage(dim.width, dim.height);
                    }
                    net.awt.Graphics imageGC = imageBuffer.GetGraphics();
                    net.awt.Graphics mainGC = g;
                    g = imageGC;
                    // Marks are cleared at the start of each full paint, so DrawMarks during this
                    // paint only shows points marked since.
                    marks.Clear();
                    // Blocks until the background image registered by BuildBackgroundImage has
                    // loaded; an interruption is logged and painting continues.
                    if (imageTracker != null)
                    {
                        try
                        {
                            imageTracker.WaitForAll();
                        }
                        catch (System.Threading.ThreadInterruptedException ii)
                        {
                            PChart.Log(ii);
                        }
                    }
                    if (dataHandler.currentMarketData != null)
                    {
                        try
                        {
                            // orderCount gets 2 rows of Count zeros, e.g. 500 bars gives two
                            // int[500] arrays, before the chart paints into it.
                            orderCount = (int[][])ILOG.J2CsMapping.Collections.Arrays.CreateJaggedArray(typeof(int), 2, dataHandler.currentMarketData.Count);
                            innerChart.Paint(this, imageGC);
                            // Tooltips show only when no overlay is painting. For chart patterns
                            // the prediction is drawn at the bar under the pointer, clipped to the
                            // price window, and the clip is then cleared.
                            if (currentPickable != null && paintable == null && useTooltips)
                            {
                                tooltip.Draw(currentPickable, currentPickablePoint, imageGC, styleConstants);
                                if (currentPickable is ChartPattern)
                                {
                                    imageGC = innerChart.priceWindow.GetClippedWindow(imageGC);
                                    ((ChartPattern)(object)currentPickable).DrawPrediction(imageGC, innerChart.BarAtLocation(currentPickablePoint.x));
                                    imageGC.SetClip(null);
                                }
                            }
                            // Draw order on the buffer is chart, tooltip, overlay, level bar with
                            // value boxes, then the pan tool, so later items sit on top.
                            if (paintable != null) paintable.Paint(imageGC);
                            if (lastMouseLoc != null)
                            {
                                // restore the cross cursor
                                DoLevelBar(lastMouseLoc, imageGC);
                            }
                            panTool.Paint(imageGC);
                            // A single copy of the finished buffer to the screen per paint means
                            // the display never shows a half-drawn frame.
                            mainGC.DrawImage(imageBuffer, 0, 0, this);
                        }
                        catch (Exception e)
                        {
                            Console.Error.WriteLine(e.StackTrace);
                            mainGC.DrawImage(imageBuffer, 0, 0, this);
                            PaintMessage("Interrupted", mainGC);
                            imageGC.Dispose();
                            return;
                        }
                        imageGC.Dispose();
                        // The highlight goes onto the screen graphics, not the buffer, so the next
                        // paint drops it unless highlightedItem is still set.
                        if (highlightedItem != null) highlightedItem.Highlight(mainGC);
                        mainGC.Dispose();
                    }
                    else
                    {
                        imageGC.Dispose();
                        PChart.Info("no  chart data");
                        PaintMessage(startupMessage, mainGC);
                    }
                }
            }
        }
    
        /// <summary>
        /// Draws the message centred in light grey with the large font. When no buffer exists yet,
        /// the whole area is first filled white. A null graphics returns at once, and any drawing
        /// exception is ignored.
        /// </summary>
        internal void PaintMessage(string message, net.awt.Graphics g)
        {
            if (g == null) return;
            if (imageBuffer == null)
            {
                g.SetColor(net.awt.Color.white);
                g.FillRect(0, 0, GetSize().width, GetSize().height);
            }
            g.SetColor(net.awt.Color.lightGray);
            try
            {
                g.SetFont(innerChart.styleConstants.GetLargeTextFont());
                net.awt.FontMetrics metrics = g.GetFontMetrics();
                int msgWidth = metrics.StringWidth(message);
                net.awt.Dimension dim = GetSize();
                // x is the horizontal centre minus half the text width, e.g. width 800 and text
                // 200 wide give x = 300; the vertical centre is the baseline.
                g.DrawString(message, dim.width / 2 - msgWidth / 2, dim.height / 2);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// The reload flag accessors lock the panel like ReloadData does, so a change cannot
        /// interleave with a reload.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public bool IsReloadEnabled()
        {
            return reloadEnabled;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public void SetReloadEnabled(bool reloadEnabled)
        {
            this.reloadEnabled = reloadEnabled;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public void ShowReloadMessage()
        {
            userMessage = reloadingDataMessage;
            Repaint();
        }

        /// <summary>
        /// Rebuilds chart data for the current symbol. With no r_isin it only shows the reloading
        /// message. Otherwise it resets auto scaling, closes editing, raises the pre-bar count to
        /// what the chart needs, and asks the data handler to rebuild. On failure it releases the
        /// data lock if held and clears the in-progress flag so painting and mouse input resume,
        /// then shows the unavailable message.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void ReloadData()
        {
            if (!reloadEnabled) return;
            if (dataHandler.r_isin == null)
            {
                userMessage = reloadingDataMessage;
                Repaint();
                return;
            }
            ResetAutoScaling();
            if (paintable != null && paintable is Moveable)
            {
                ((Moveable)(object)paintable).SetOpenForEditing(false);
            }
            // Pre-bars only grow here, e.g. 50 loaded with 120 needed gives 120, while 200 with
            // 120 keeps 200.
            dataHandler.SetPreBars(Math.Max(dataHandler.GetPreBars(), innerChart.GetPreBarRequirement()));

            try
            {
                dataHandler.RebuildData();
            }
            catch (Exception)
            {
                if (dataHandler.dataLock.isLocked)
                    dataHandler.dataLock.ReleaseLock();
                dataHandler.dataRebuildInProcess = false;
                dataHandler.SetDataUnavailableMessage();
            }
        }    

        /// <summary>
        /// Parses "name,size,style" text; e.g. "Arial,12,1" gives name Arial, size 12 and style 1,
        /// passed to Font as name, style, size. A missing delimiter or a non-numeric field throws.
        /// </summary>
        public static net.awt.Font GetFont(string str, string delimiter)
        {
            if (delimiter == null) delimiter = ",";            
            string f;
            int s, fs;
            int i = StringUtil.IndexOf(str, delimiter, 0);
            f = str.Substring(0, i);
            int oldi = i + 1;
            i = StringUtil.IndexOf(str, delimiter, i + 1);
            s = new int?(int.Parse(str.Substring(oldi, i - oldi).Trim())).Value;
            fs = new int?(int.Parse(str.Substring(i + 1).Trim())).Value;
            net.awt.Font fnt = new net.awt.Font(f, fs, s);
            if (fnt != null) return fnt;
            return valrinex.prochart.chart.Gc.defaultFont;
        }
    
        /// <summary>
        /// Runs a batch split on '#' one command at a time, e.g. "A#B" runs A then B. A batch
        /// starting with SCH, or one leaving the chart needing more pre-bars than are loaded,
        /// triggers a full reload; anything else only redraws.
        /// </summary>
        public void DoCommand(string s)
        {
            // trace all commands
            if (debug) PChart.Info("command:" + s);
            StringTokenizer strtok = new StringTokenizer(s, "#");
            while (strtok.HasMoreTokens()) commandProcessor.DoCommand(strtok.NextToken());
            int requestedPreBars = innerChart.GetPreBarRequirement();
            if (s.StartsWith("SCH") || requestedPreBars > dataHandler.GetPreBars())
            {
                ReloadData();
            }
            else
            {
                RedrawChart();
            }
        }

        /// <summary>
        /// Body of the tool timeout thread. It sleeps in half-second steps while waitTime is
        /// positive, so StartTimer can extend the wait by resetting it. When time runs out, the
        /// pending tool is dropped, the GUI is told drawing finished, and the thread clears
        /// actionThread and aborts itself. StopTimer ends it early by clearing actionThread and
        /// aborting the thread.
        /// </summary>
        public virtual void Run()
        {
            try
            {
                while (actionThread != null && waitTime > 0)
                {
                    System.Threading.Thread.Sleep(500);
                    // For example, a 10-second timeout gives 10000 ms, counted down over 20
                    // sleeps.
                    waitTime -= 500;
                }
                ClearPendingMouseActions();
                if (guiConnector != null) guiConnector.DrawFinished();
                Repaint();
                System.Threading.Thread deadEnd = actionThread;
                actionThread = null;
                if (deadEnd != null) deadEnd.Abort();
            }
            catch (System.Threading.ThreadInterruptedException)
            {
            }
            return;
        }
    
        public void Start()
        {
            ReloadData();
        }
    
        /// <summary>
        /// Stops the tool timer, the value boxes, and real-time updates if they are running.
        /// </summary>
        public void Stop()
        {
            StopTimer();
            if (valueBoxManager != null) valueBoxManager.Stop();
	        if (dataHandler.realtimeActive)
	        {
	            dataHandler.StopRealTime();
	        }
        }

        /// <summary>
        /// Starts the timeout thread for defaultTimeout seconds, or restarts the countdown of a
        /// live one. A timeout of 0 or less creates no thread, and a thread that exists but is no
        /// longer alive is left alone.
        /// </summary>
        private void StartTimer()
        {
            if (defaultTimeout > 0)
            {
                if (actionThread == null)
                {
                    actionThread = new System.Threading.Thread(new System.Threading.ThreadStart(Run));
                    waitTime = defaultTimeout * 1000;
                    actionThread.Start();
                }
                else if (actionThread.IsAlive)
                {
                    waitTime = defaultTimeout * 1000;
                }
            }
        }

        /// <summary>
        /// actionThread is cleared before aborting so the loop in Run sees null. The cursor is then
        /// forced back to the default.
        /// </summary>
        private void StopTimer()
        {
            if (actionThread == null)  return;
            System.Threading.Thread thread = actionThread;
            actionThread = null;
            thread.Abort();
            SetCursor(net.awt.Cursor.GetPredefinedCursor(net.awt.Cursor.DEFAULT_CURSOR), true);
        }

        public void AddConditionSet(ConditionSet cs)
        {
            AddConditionSet(cs, true);
        }

        /// <summary>
        /// With top true the set is appended to conditionSets; with false it is inserted at index
        /// 0. Either way it is registered with the GUI connector as a draw item.
        /// </summary>
        public void AddConditionSet(ConditionSet cs, bool top)
        {
            if (top) innerChart.conditionSets.Add((Object) cs);
            else innerChart.conditionSets.Insert(0, (Object) cs);
            guiConnector.AddDrawItem((Pickable) cs);
        }
    
        /// <summary>
        /// True if any alert's condition set contains c.
        /// </summary>
        public bool ConditionAssociatedWithAlert(Condition c)
        {
            IIterator it = new IteratorAdapter(alerts.GetEnumerator());
            while (it.HasNext())
            {
                Alert a = (Alert) it.Next();
                if (a.GetConditions().Contains(c)) return true;
            }
            return false;
        }

        /// <summary>
        /// Unlike ConditionAssociatedWithAlert, this compares whole sets with == instead of
        /// searching for one condition inside them.
        /// </summary>
        public bool ConditionSetInAlert(ConditionSet cs)
        {
            IIterator it = new IteratorAdapter(alerts.GetEnumerator());
            while (it.HasNext())
            {
                Alert a = (Alert) it.Next();
                if (a.GetConditions() == cs)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Detaches the set's conditions from drawings first, then removes the set from the chart
        /// and from the GUI list.
        /// </summary>
        public void RemoveConditionSet(ConditionSet cs)
        {
            RemoveConditionsFromDrawObjects(cs);
            ILOG.J2CsMapping.Collections.Collections.Remove(innerChart.conditionSets, (Object) cs);
            guiConnector.DeleteDrawItem((Pickable) cs);
        }
    
                /// <summary>
                /// Iterates a clone of alerts because RemoveAlert changes the live list during the
                /// loop.
                /// </summary>
                public void RemoveAlertsUsingCondition(Condition c)
        {
            IIterator it = new IteratorAdapter(((ArrayList) alerts.Clone()).GetEnumerator());
            while (it.HasNext())
            {
                Alert a = (Alert) it.Next();
                if (a.GetConditions().Contains(c))
                {
                    RemoveAlert(a);
                }
            }
        }

        /// <summary>
        /// The empty set is removed after the loop, so conditionSets is not changed while it is
        /// being iterated. removalSet keeps the last empty set seen.
        /// </summary>
        public void RemoveCondition(Condition condition)
        {
            IIterator conditionSets = new IteratorAdapter(innerChart.conditionSets.GetEnumerator());
            ConditionSet removalSet = null;
            while (conditionSets.HasNext())
            {
                ConditionSet conditionSet = (ConditionSet) conditionSets.Next();
                if (conditionSet.Contains(condition))
                {
                    conditionSet.RemoveCondition(condition);
                }
                if (conditionSet.IsEmpty()) removalSet = conditionSet;
            }
            // we might weed out a set here
            if (removalSet != null) RemoveConditionSet(removalSet);
        }

        /// <summary>
        /// After adding, alerts are renumbered and checked once under the data lock with barClose
        /// false, so only alerts with checkSchedule 0 are checked right away. The finally block
        /// releases the lock even if a check throws.
        /// </summary>
        public void AddAlert(Alert alert)
        {
            alerts.Add((Object) alert);
            RenumberAlerts();
            RedrawChart();
            dataHandler.dataLock.GetLock("add alert");
            try
            {
                // first time set is checked, don't wait for it
                CheckAlerts(false);
            }
            finally
            {
                dataHandler.dataLock.ReleaseLock();
            }
        }
    
        /// <summary>
        /// Removing renumbers the rest, so IDs stay 0..n-1 in list order.
        /// </summary>
        public void RemoveAlert(Alert alert)
        {
            ILOG.J2CsMapping.Collections.Collections.Remove(alerts, (Object) alert);
            RenumberAlerts();
            if (alertsStatus != null) alertsStatus.UpdateTable();
            RedrawChart();
        }
	
        /// <summary>
        /// The three GetConditionsOn methods walk every condition of every set and collect those
        /// tied to the given study or pattern. Each returns a new list, empty when nothing matches.
        /// </summary>
        public ArrayList GetConditionsOnStudy(Study s)
        {
            ArrayList conditions = new ArrayList();
            IIterator cssi = new IteratorAdapter(innerChart.conditionSets.GetEnumerator());
            while (cssi.HasNext())
            {
                ConditionSet cs = (ConditionSet) cssi.Next();
                IIterator condIt = cs.GetConditions();
                while (condIt.HasNext())
                {
                    Condition c = (Condition) condIt.Next();
                    if (c.IsAssociatedWithStudy(s))
                    {
                        conditions.Add((Object) c);
                    }
                }
            }
            return conditions;
        }
	
        public ArrayList GetConditionsOnChartPattern(ChartPattern pattern)
        {
            ArrayList conditions = new ArrayList();
            IIterator cssi = new IteratorAdapter(innerChart.conditionSets.GetEnumerator());
            while (cssi.HasNext())
            {
                ConditionSet cs = (ConditionSet) cssi.Next();
                IIterator condIt = cs.GetConditions();
                while (condIt.HasNext())
                {
                    Condition c = (Condition) condIt.Next();
                    if (c.IsAssociatedWithChartPattern(pattern))
                    {
                        conditions.Add((Object) c);
                    }
                }
            }
            return conditions;
        }
	
        public ArrayList GetConditionsOnCandlePattern(CandlestickPatternMarker pattern)
        {
            ArrayList conditions = new ArrayList();
            IIterator cssi = new IteratorAdapter(innerChart.conditionSets.GetEnumerator());
            while (cssi.HasNext())
            {
                ConditionSet cs = (ConditionSet) cssi.Next();
                IIterator condIt = cs.GetConditions();
                while (condIt.HasNext())
                {
                    Condition c = (Condition) condIt.Next();
                    if (c.IsAssociatedWithCandlePattern(pattern))
                    {
                        conditions.Add((Object) c);
                    }
                }
            }
            return conditions;
        }

        /// <summary>
        /// For each condition of the set, scans all pickables. Trendlines owned by the set are
        /// removed from their window's foreground objects. Trendlines checking the condition lose
        /// just that condition. Vertical lines owned by it are released by nulling conditionOwner.
        /// </summary>
        private void RemoveConditionsFromDrawObjects(ConditionSet cs)
        {
            IIterator condIt = cs.GetConditions();
            while (condIt.HasNext())
            {
                Condition c = (Condition) condIt.Next();
                IIterator it = new IteratorAdapter(innerChart.GetPickables().GetEnumerator());
                while (it.HasNext())
                {
                    Object o = it.Next();
                    if (o is Trendline)
                    {
                        // remove the whole trendline
                        if (((Trendline)o).conditionSetOwner == cs)
                        {
                            Trendline t = (Trendline)o;
                            ILOG.J2CsMapping.Collections.Collections.Remove(innerChart.GetWindow(t.window).foregroundDrawObjects, t);
                        }
                        // only remove the condition
                        if (((Trendline)o).HasCheckedCondition(c))
                        {
                            ((Trendline)o).RemoveCheckedCondition(c);
                        }
                    }
                    if (o is FixedVerticalLine)
                    {
                        // see if this line is central to the condition
                        if (((FixedVerticalLine)o).conditionOwner == c)
                        {
                            ((FixedVerticalLine)o).conditionOwner = null;
                        }
                    }
                }
            }
        }
    
        /// <summary>
        /// Does the same clean-up as RemoveConditionsFromDrawObjects, starting from the alert's
        /// condition set.
        /// </summary>
        private void RemoveAlertConditionsFromDrawObjects(Alert alert)
        {
            ConditionSet cs = alert.GetConditions();
            IIterator condIt = cs.GetConditions();
            while (condIt.HasNext())
            {
                Condition c = (Condition) condIt.Next();
                IIterator it = new IteratorAdapter(innerChart.GetPickables().GetEnumerator());
                while (it.HasNext())
                {
                    Object o = it.Next();
                    if (o is Trendline)
                    {
                        // remove the whole trendline
                        if (((Trendline)o).conditionSetOwner == cs)
                        {
                            Trendline t = (Trendline)o;
                            ILOG.J2CsMapping.Collections.Collections.Remove(innerChart.GetWindow(t.window).foregroundDrawObjects, t);
                        }
                        // only remove the condition
                        if (((Trendline)o).HasCheckedCondition(c))
                        {
                            ((Trendline)o).RemoveCheckedCondition(c);
                        }
                    }
                    if (o is FixedVerticalLine)
                    {
                        // see if this line is central to the condition
                        if (((FixedVerticalLine)o).conditionOwner == c)
                        {
                            ((FixedVerticalLine)o).conditionOwner = null;
                        }
                    }
                }
            }
        }
    
        public void ClearAlerts()
        {
            ILOG.J2CsMapping.Collections.Collections.Clear(alerts);
            if (alertsStatus != null) alertsStatus.UpdateTable();
        }
	
        public IIterator GetAlerts()
        {
            return new IteratorAdapter(alerts.GetEnumerator());
        }
	
        /// <summary>
        /// Returns the live list, so a caller's changes affect this panel's alerts directly.
        /// </summary>
        public ArrayList GetAlertList()
        {
            return alerts;
        }
	
        /// <summary>
        /// The status dialog is created on first use and then reused. A failure to bring it to the
        /// front is ignored.
        /// </summary>
        public void ShowAlertStatus()
        {
            if (alertsStatus == null) alertsStatus = new AlertsStatusDialog(this);
            alertsStatus.SetVisible(true);
            try
            {
                alertsStatus.ToFront();
            }
            catch (Exception)
            {
            }
        }
    
        /// <summary>
        /// Assigns IDs 0, 1, 2... in list order, e.g. after the middle of three alerts is removed,
        /// the last one changes from 2 to 1. It then repaints the grandparent container, so the
        /// panel must sit two levels deep.
        /// </summary>
        private void RenumberAlerts()
        {
            IIterator it = GetAlerts();
            int id = 0;
            while (it.HasNext())
            {
                Alert a = (Alert) it.Next();
                a.SetID(id);
                id++;
            }
            GetParent().GetParent().Repaint();
        }

        /// <summary>
        /// The queue is created on first use and shared by later pattern calculations.
        /// </summary>
        public void RunPatternCalculation(Runnable patternCalculation)
        {
            if (patternCalcQueue == null) patternCalcQueue = new PatternCalculationQueue(this);
            patternCalcQueue.AddPattern(patternCalculation);
        }
	
        /// <summary>
        /// Pushes a tool to the front of the queue and closes editing of the current overlay. A
        /// drawing, configuration or deletion tool at the front is replaced rather than stacked
        /// under the new tool. Tools of those kinds are remembered in lastDrawTool for pinning. The
        /// cursor is forced to match the tool kind, and startTimer begins the timeout countdown.
        /// </summary>
        private void AddToolAction(valrinex.prochart.tools.MouseActionProcessor tool, bool startTimer)
        {
            if (paintable != null && paintable is Moveable)
            {
                ((Moveable)(object)paintable).SetOpenForEditing(false);
            }
            // keep track of the last drawing tool for chart reset purposes
            if (tool.IsDrawTool() || tool is ConfigurationTool || tool is DeletionTool)
                lastDrawTool = tool;

            tool.SetChartPanel(this);
            if (mouseHandlerQueue.Count > 0)
            {
                MouseActionProcessor mp = (MouseActionProcessor)mouseHandlerQueue[0];
                if (mp.IsDrawTool() || mp is ConfigurationTool || mp is DeletionTool)
                {
                    ILOG.J2CsMapping.Collections.Collections.RemoveAt(mouseHandlerQueue, 0);
                }
            }
            mouseHandlerQueue.Insert(0, tool);
            if (startTimer) StartTimer();
            if (tool is Zoomer)
            {
                SetCursor(zoomCursor, true);
            }
            else if (tool.IsDrawTool())
            {
                SetCursor(drawCursor, true);
            }
            else if (tool is ConfigurationTool)
            {
                SetCursor(editCursor, true);
            }
            else if (tool is DeletionTool)
            {
                SetCursor(deleteCursor, true);
            }
        }
	
        public void RemoveToolAction(valrinex.prochart.tools.MouseActionProcessor tool)
        {
            ILOG.J2CsMapping.Collections.Collections.Remove(mouseHandlerQueue, tool);
        }
    
        public bool GetToolIsPinned()
        {
            return drawToolIsPinned;
        }
    
        /// <summary>
        /// Pinning creates a new instance of the last drawing tool through its parameterless
        /// constructor, copying the one style or direction field each marker type has, and queues
        /// it with the timer. Any failure, such as a tool type without that constructor, is ignored
        /// and pinning still turns on. Unpinning clears pending actions so the default tools
        /// return.
        /// </summary>
        public void SetToolIsPinned(bool toolIsPinned)
        {
            MouseActionProcessor nextTool = lastDrawTool;
            if (toolIsPinned)
            {
                // ugly cloning hack:
                if (nextTool != null)
                {
                    try
                    {
                        // The queue is reset before the copy is added to it.
                        ClearPendingMouseActions();
                        nextTool = (MouseActionProcessor)System.Activator.CreateInstance(lastDrawTool.GetType());
                        if (nextTool is Fibonacci)
                        {
                            ((Fibonacci)(object)nextTool).style = ((Fibonacci)(object)lastDrawTool).style;
                        }
                        else if (nextTool is BuySellMarker)
                        {
                            ((BuySellMarker)(object)nextTool).buyOrSell = ((BuySellMarker)(object)lastDrawTool).buyOrSell;
                        }
                        else if (nextTool is UpDownMarker)
                        {
                            ((UpDownMarker)(object)nextTool).upOrDown = ((UpDownMarker)(object)lastDrawTool).upOrDown;
                        }
                        else if (nextTool is GannFan)
                        {
                            ((GannFan)(object)nextTool).upFan = ((GannFan)(object)lastDrawTool).upFan;
                        }
                        else if (nextTool is GannLine)
                        {
                            ((GannLine)(object)nextTool).upLine = ((GannLine)(object)lastDrawTool).upLine;
                        }
                        AddToolAction(nextTool, true);
                    }
                    catch (Exception)
                    {
                    }
                }
                drawToolIsPinned = toolIsPinned;
            }
            else
            {
                drawToolIsPinned = false;
                ClearPendingMouseActions();
            }
        }
    
        public bool GetUseTooltips()
        {
            return useTooltips;
        }
    
        public void SetUseTooltips(bool use)
        {
            useTooltips = use;
        }

        /// <summary>
        /// style is a bit set, e.g. 2 turns on value boxes only and 3 adds active pointers. Turning
        /// value boxes on always creates a new manager; turning them off stops the old one but
        /// keeps the reference.
        /// </summary>
        public void SetInfoStyle(int style)
        {
            useValueBoxes = (style & VALUE_BOXES) != 0;
            useActivePointers = (style & ACTIVE_POINTERS) != 0;
            if (!useValueBoxes)
            {
                if (valueBoxManager != null) valueBoxManager.Stop();
            }
            else
            {
                if (valueBoxManager != null) valueBoxManager.Stop();
                valueBoxManager = new ValueBoxManager(this);
            }
            infoStyle = style;
        }

        /// <summary>
        /// Tools from the valrinex.prochart.script namespace are added without starting the timeout;
        /// all others start it.
        /// </summary>
        public void AddToolAction(valrinex.prochart.tools.MouseActionProcessor tool)
        {
            bool stimer = tool.GetType().FullName.StartsWith("valrinex.prochart.script.") == false;
            AddToolAction(tool, stimer);
        }



        public virtual void MouseClicked(MouseEvent e)
        {
        }
    
        public virtual void MouseEntered(MouseEvent arg0)
        {
            if (valueBoxManager != null)
            {
                valueBoxManager.MouseEntered();
            }
        }

        /// <summary>
        /// currentPickable is cleared so no tooltip is left behind after the pointer leaves.
        /// </summary>
        public virtual void MouseExited(MouseEvent arg0)
        {
            if (valueBoxManager != null) valueBoxManager.MouseExited();
            currentPickable = null;
            // draw just off right edge
            lastMouseLoc = new net.awt.Point(GetSize().width - 1, 0);
            Repaint();
        }

        /// <summary>
        /// All mouse handlers share one rule for tool results. A 1 ends dispatch, removes that
        /// tool, stops the timer, rebuilds the queue and redraws. A 0 ends dispatch. A 2 passes the
        /// event to the next tool.
        /// </summary>
        public virtual void MouseReleased(MouseEvent e)
        {
            // Releases are ignored while a context menu is open or data is rebuilding.
            if (!menuVisible)
            {
                if (dataHandler.dataRebuildInProcess) return;
                IIterator it = new IteratorAdapter(mouseHandlerQueue.GetEnumerator());
                bool goOn = false;
                while (!goOn && it.HasNext())
                {
                    MouseActionProcessor nextAction = (MouseActionProcessor)it.Next();
                    switch (nextAction.ProcessMouseRelease(e))
                    {
                        case 1:
                            goOn = true;
                            // goOn stops the loop right after this removal, so the enumerator is
                            // not advanced over the changed list.
                            ILOG.J2CsMapping.Collections.Collections.Remove(mouseHandlerQueue, nextAction);
                            StopTimer();
                            ClearPendingMouseActions();
                            currentPickable = null;
                            innerChart.needsRedraw = true;
                            Repaint();
                            break;
                        case 0:
                            goOn = true;
                            break;
                        case 2:
                            break;
                    }
                }
            }
        }

        public virtual void MouseDragged(MouseEvent e)
        {
            if (dataHandler.dataRebuildInProcess) return;
            // ugly hack to deactivte events for alert menu"
            if (userMessage != null) return;
            IIterator it = new IteratorAdapter(mouseHandlerQueue.GetEnumerator());
            bool goOn = false;
            while (!goOn && it.HasNext())
            {
                MouseActionProcessor nextAction = (MouseActionProcessor)it.Next();
                switch (nextAction.ProcessMouseDrag(e))
                {
                    case 1:
                        goOn = true;
                        ILOG.J2CsMapping.Collections.Collections.Remove(mouseHandlerQueue, nextAction);
                        StopTimer();
                        ClearPendingMouseActions();
                        currentPickable = null;
                        innerChart.needsRedraw = true;
                        Repaint();
                        break;
                    case 0:
                        goOn = true;
                        break;
                    case 2:
                        break;
                }
            }
        }
    
        /// <summary>
        /// Handles a press in this order: it stops during a rebuild or user message. A right-click
        /// inside the plot opens a menu or cancels the tool. A press that follows a menu is
        /// consumed. With a non-drawing tool, legends and delete boxes are hit-tested. Finally the
        /// press goes to the tool queue.
        /// </summary>
        public virtual void MousePressed(MouseEvent e)
        {
            if (dataHandler.dataRebuildInProcess) return;
            // handle any pending window raising:
            CommandProcessor.BringNearestFrameToFront(this);
            // ugly hack to deactivte events for alert menu"
            if ((object)userMessage != null)
            {
                return;
            }
            net.awt.Point p = e.GetPoint();
            // handle popup trigger right off the bat, do proper pass through policy:
            if (p.x < innerChart.GetRightEdge() && p.x > innerChart.GetLeftEdge())
            {
                if (e.IsPopupTrigger() || e.IsMetaDown())
                {
                    // On a pickable, the click shows its own popup or the generic context menu,
                    // unless a move tool is in front. In that case the right-click ends the move
                    // by closing editing and removing the tool.
                    if (currentPickable != null)
                    {
                        if (!((mouseHandlerQueue[0] is MoveDrawObjectTool)))
                        {
                            if (currentPickable is HasPopupMenu)
                            {
                                ((HasPopupMenu)currentPickable).ShowPopupMenu(this, e.GetX(), e.GetY());
                            }
                            else
                            {
                                contextMenu.Show(currentPickable, this, e.GetX(), e.GetY());
                            }
                            menuVisible = true;
                            return;
                        }
                        ((Moveable)(object)currentPickable).SetOpenForEditing(false);
                        ILOG.J2CsMapping.Collections.Collections.Remove(mouseHandlerQueue, mouseHandlerQueue[0]);
                        // cancel anything that might have been going on in the GUI
                        if (guiConnector != null) guiConnector.DrawFinished();
                        StopTimer();
                        ClearPendingMouseActions();
                        currentPickable = null;
                        innerChart.needsRedraw = true;
                        Repaint();
                        return;
                    }
                    // With no pickable, a right-click cancels an active drawing tool. Otherwise it
                    // records the price at the pointer and opens the context menu strip there.
                    MouseActionProcessor ma = (MouseActionProcessor)mouseHandlerQueue[0];
                    if (ma.IsDrawTool())
                    {
                        ILOG.J2CsMapping.Collections.Collections.Remove(mouseHandlerQueue, ma);
                        // cancel anything that might have been going on in the GUI
                        if (guiConnector != null) guiConnector.DrawFinished();
                        StopTimer();
                        ClearPendingMouseActions();
                        currentPickable = null;
                        innerChart.needsRedraw = true;
                        Repaint();
                        return;
                    }
                    if (netContextMenu != null)
                    {
                        lastMenuPrice = tradeMenu.GetPrice(e.GetY());
                        netContextMenu.Show(netControl, new System.Drawing.Point(e.GetX(), e.GetY()));
                    }
                    return;
                }
            }
            // The first press after a menu was shown only resets menuVisible and does nothing
            // else.
            if (menuVisible)
            {
                menuVisible = false;
                return;
            }
            MouseActionProcessor mouseProcessor = (MouseActionProcessor)mouseHandlerQueue[0];
            // Hit-tests run only when no drawing tool is in front, so a drawing can start over a
            // legend.
            if (!mouseProcessor.IsDrawTool())
            {
                if (innerChart.nonTimeWindow.LegendAt(p))
                {
                    ToolConfigurationDialog dialog = new ToolConfigurationDialog(innerChart.nonTimeWindow.GetConfigurable());
                    dialog.panel = this;
                    if (valueBoxManager != null) valueBoxManager.MouseMoved(new net.awt.Point(0, 0));
                    dialog.SetLocation(GetLocationOnScreen());
                    dialog.SetVisible(true);
                    return;
                }
                // Delete boxes and legends are tried in a fixed order and the first hit wins. Each
                // hit issues a DEL command or opens an editor, clears pending actions, and
                // returns.
                string og = innerChart.OverlayDeleteBoxAt(p);
                if (og != null)
                {
                    ClearPendingMouseActions();
                    if (guiConnector != null) guiConnector.DeleteComparison(og);
                    // The command is built from the overlay name, e.g. name X gives "DEL;OVL;0;X".
                    DoCommand("DEL;OVL;0;" + og);
                    return;
                }
                int studyDeletebox = innerChart.StudyDeleteBoxAt(p);
                if (!(studyDeletebox == NONE))
                {
                    ClearPendingMouseActions();
                    DoCommand("DEL;STU;" + studyDeletebox);
                    return;
                }
                int studyLegend = innerChart.StudyLegendAt(p);

                if (!(studyLegend == NONE))
                {
                    ClearPendingMouseActions();
                    if (valueBoxManager != null) valueBoxManager.MouseMoved(new net.awt.Point(0, 0));

                    if (guiConnector != null) guiConnector.EditStudy(studyLegend);
                    return;
                }
                int oscillatorDeletebox = innerChart.OscillatorDeleteBoxAt(p);
                if (!(oscillatorDeletebox == NONE))
                {
                    DoCommand("DEL;OSC;" + oscillatorDeletebox);
                    ClearPendingMouseActions();
                    return;
                }
                int oscillatorLegend = innerChart.OscillatorLegendAt(p);
                if (!(oscillatorLegend == NONE))
                {
                    if (valueBoxManager != null) valueBoxManager.MouseMoved(new net.awt.Point(0, 0));
                    if (guiConnector != null) guiConnector.EditOscillator(oscillatorLegend);
                    ClearPendingMouseActions();
                    return;
                }
                int cp = innerChart.ChartPatternLegendAt(p);
                if (!(cp == NONE))
                {
                    if (valueBoxManager != null) valueBoxManager.MouseMoved(new net.awt.Point(0, 0));
                    if (guiConnector != null) guiConnector.EditChartPattern(cp);
                    ClearPendingMouseActions();
                    return;
                }
                cp = innerChart.ChartPatternDeleteBoxAt(p);
                if (!(cp == NONE))
                {
                    DoCommand("DEL;CHP;" + cp);
                    ClearPendingMouseActions();
                    return;
                }
                string cs = innerChart.ConditionSetLegendAt(p);
                if (cs != null)
                {
                    if (valueBoxManager != null) valueBoxManager.MouseMoved(new net.awt.Point(0, 0));
                    ClearPendingMouseActions();
                    innerChart.GetConditionSet(cs).LaunchConfigurationDialog();
                    return;
                }
                cs = innerChart.ConditionSetDeleteBoxAt(p);
                if (cs != null)
                {
                    ClearPendingMouseActions();
                    ConditionSet c = innerChart.GetConditionSet(cs);
                    IIterator cIt = c.GetConditions();
                    // Warns when any condition in the set belongs to an alert; a choice of 1 keeps
                    // the set.
                    bool warn = false;
                    while (cIt.HasNext() && !warn)
                    {
                        Condition cond = (Condition)cIt.Next();
                        if (ConditionAssociatedWithAlert(cond))
                        {
                            warn = true;
                        }
                    }
                    if (warn)
                    {
                        int choice = net.swing.JOptionPane.ShowConfirmDialog(this, Strings.GetString("Alert.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
                        if (choice != 0) return;
                    }
                    RemoveConditionSet(c);
                    RedrawChart();
                    return;
                }
            }
            // For presses, a result of 0 also makes that tool the only entry in a new queue and
            // restarts the timeout, so later events go straight to it.
            IIterator it = new IteratorAdapter(mouseHandlerQueue.GetEnumerator());
            bool goOn = false;
            while (!goOn && it.HasNext())
            {
                MouseActionProcessor nextAction = (MouseActionProcessor)it.Next();
                switch (nextAction.ProcessMousePress(e))
                {
                    case 1:
                        goOn = true;
                        ILOG.J2CsMapping.Collections.Collections.Remove(mouseHandlerQueue, nextAction);
                        if (guiConnector != null) guiConnector.DrawFinished();
                        StopTimer();
                        ClearPendingMouseActions();
                        currentPickable = null;
                        innerChart.needsRedraw = true;
                        Repaint();
                        break;
                    case 0:
                        // Replacing the list drops the pan and other default tools until
                        // ClearPendingMouseActions rebuilds the queue.
                        ArrayList newMouseHandlerQueue = new ArrayList();
                        newMouseHandlerQueue.Add(nextAction);
                        mouseHandlerQueue = newMouseHandlerQueue;
                        goOn = true;
                        StartTimer();
                        break;
                    case 2:
                        break;
                }
            }
        }
    
        /// <summary>
        /// Moves are skipped until the first full paint has created a buffer. A tool result of 1 or
        /// 0 ends handling, so the pickable check runs only when every tool passes the move on.
        /// </summary>
        public virtual void MouseMoved(MouseEvent e)
        { 
            if (menuVisible || imageBuffer == null) return;
            lastMouseLoc = e.GetPoint();
            IIterator it = new IteratorAdapter(mouseHandlerQueue.GetEnumerator());
            bool goOn = false;
            while (!goOn && it.HasNext())
            {
                MouseActionProcessor nextAction = (MouseActionProcessor)it.Next();
                switch (nextAction.ProcessMouseMove(e))
                {
                    case 1:
                        goOn = true;
                        ILOG.J2CsMapping.Collections.Collections.Remove(mouseHandlerQueue, nextAction);
                        StopTimer();
                        ClearPendingMouseActions();
                        innerChart.needsRedraw = true;
                        Repaint();
                        return;
                    case 0:
                        goOn = true;
                        Repaint();
                        return;
                    case 2:
                        break;
                }
            }
            CheckForPickables(lastMouseLoc);
            Repaint();
        }
    
        /// <summary>
        /// Negative rotation zooms in and positive zooms out, each by the default factor.
        /// usingWheel keeps ZoomOut within loaded data instead of requesting earlier bars, and the
        /// finally block clears it even if zooming throws.
        /// </summary>
        public virtual void MouseWheelMoved(MouseWheelEvent e)
        {
            usingWheel = true;
            try
            {
                if (e.GetWheelRotation() < 0)
                {
                    ZoomIn();
                }
                else if (e.GetWheelRotation() > 0)
                {
                    ZoomOut();
                }
                ResetAutoScaling();
                RedrawChart();
            }
            finally
            {
                usingWheel = false;
            }
        }

        /// <summary>Utility methods </summary>
        public void ZoomIn()
        {
            ZoomIn(15);
        }

        /// <summary>
        /// Moves the clipped start right by the span divided by factor and leaves the end in place,
        /// e.g. start 0, end 300, factor 15 gives start 20. A span under MIN_ZOOM_BARS is widened,
        /// e.g. start 15, end 30 gives 16 and is pulled back to 10, and start never drops below 0.
        /// End is the clipped end minus 1 when set, otherwise the bar count.
        /// </summary>
        public void ZoomIn(int factor)
        {

            int start = 0;
            if (innerChart.timeAxis.clippedStartIndex != null) start = innerChart.timeAxis.clippedStartIndex.Value;
            int end = dataHandler.GetDisplayCount() + commandProcessor.GetAfterBars();
            if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE)
            {
                end = innerChart.timeAxis.dateTimeValues.Length;
            }
            if (innerChart.timeAxis.clippedEndIndex != null) end = innerChart.timeAxis.clippedEndIndex.Value - 1;

            start += (end - start) / factor;
            if (end - start < MIN_ZOOM_BARS) start = end - MIN_ZOOM_BARS;
            if (start < 0) start = 0;

            innerChart.timeAxis.clippedStartIndex = new int?(start);

            // The scrollbar is configured with this flag set, so its resulting callback is ignored
            // by SetTimeAxisBounds.
            configuringScrollbar = true;
            int m = dataHandler.GetDisplayCount() + commandProcessor.GetAfterBars();
            if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE) m = innerChart.timeAxis.dateTimeValues.Length;

            if (guiConnector != null) guiConnector.ConfigureScrollbar(m, start, end);
            configuringScrollbar = false;
            isZoomed = true;
            RedrawChart();
        }

        /// <summary>
        /// Jumps to the last MIN_ZOOM_BARS bars, e.g. end 500 shows bars 480 to 500.
        /// </summary>
        public void ZoomAllIn()
        {
            int end = dataHandler.displayCount + commandProcessor.GetAfterBars();
            if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE)
            {
                end = innerChart.timeAxis.dateTimeValues.Length;
            }
            int start = end - MIN_ZOOM_BARS;
            if (start < 0) start = 0;

            innerChart.timeAxis.clippedStartIndex = new int?(start);
            innerChart.timeAxis.clippedEndIndex = new int?(end);

            configuringScrollbar = true;
            if (guiConnector != null) guiConnector.ConfigureScrollbar(end, start, end);
            configuringScrollbar = false;
            isZoomed = true;
            RedrawChart();
        }

       /// <summary>
       /// Sends the current total and the given range to the scrollbar while configuringScrollbar
       /// blocks the echo.
       /// </summary>
       public void ConfigureScrollbar(int startIndex, int endIndex)
       {
           int max = dataHandler.GetDisplayCount() + commandProcessor.GetAfterBars();
           if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE) max = innerChart.timeAxis.dateTimeValues.Length;
            configuringScrollbar = true;
            if (guiConnector != null) guiConnector.ConfigureScrollbar(max, startIndex, endIndex);
            configuringScrollbar = false;
       }

        public void ZoomOut()
        {
            ZoomOut(15);
        }

        /// <summary>
        /// When the call is not from the wheel and the whole range is already visible, asks the
        /// data handler to prepend earlier data. Otherwise start moves left by span/factor, e.g.
        /// start 100, end 250 gives 90. Overflow below 0 is added to the end, e.g. start 5, end 155
        /// gives start -5, so end becomes 160 and start 0. An end beyond the range clears both
        /// clips.
        /// </summary>
        public void ZoomOut(int factor)
        {
            if (!usingWheel && IsZoomedOut())
            {
                dataHandler.PrependRequest();
            }
            else
            {
                int start = 0;
                if (innerChart.timeAxis.clippedStartIndex != null) start =
                        innerChart.timeAxis.clippedStartIndex.Value;
                int range = dataHandler.GetDisplayCount() + commandProcessor.GetAfterBars();
                if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE)
                {
                    range = innerChart.timeAxis.dateTimeValues.Length;
                }
                int end = range;
                if (innerChart.timeAxis.clippedEndIndex != null) end =
                        innerChart.timeAxis.clippedEndIndex.Value;

                start -= (end - start) / factor;
                if (start < 0)
                {
                    end += -start;
                    start = 0;
                    if (end > range)
                    {
                        innerChart.timeAxis.clippedStartIndex = null;
                        innerChart.timeAxis.clippedEndIndex = null;
                        start = 0;
                        end = dataHandler.GetDisplayCount() + commandProcessor.GetAfterBars();
                    }
                    else
                    {
                        innerChart.timeAxis.clippedStartIndex = null;
                        innerChart.timeAxis.clippedEndIndex = new int?(end);
                    }
                }
                else
                {
                    innerChart.timeAxis.clippedStartIndex = new int?(start);
                }
                configuringScrollbar = true;
                int max = dataHandler.GetDisplayCount() + commandProcessor.GetAfterBars();
                if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE) max = innerChart.timeAxis.dateTimeValues.Length;
                if (guiConnector != null) guiConnector.ConfigureScrollbar(max, start, end);
                configuringScrollbar = false;
                // isZoomed clears only when the range runs from 0 to the scrollbar maximum.
                if (start == 0 && end == guiConnector.GetScrollbarMaximum())
                {
                    isZoomed = false;
                }
                RedrawChart();
            }
        }

        /// <summary>
        /// Reports true when the scrollbar's visible amount equals the whole bar count, and false
        /// without a connector.
        /// </summary>
        public bool IsZoomedOut()
        {
            if (guiConnector == null) return false;
            int dis = dataHandler.GetDisplayCount() + commandProcessor.GetAfterBars();
            if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE) dis = innerChart.timeAxis.dateTimeValues.Length;
            if (dis == guiConnector.GetScrollbarVisibleAmount()) return true;
            return false;
        }

        /// <summary>
        /// Clears the chart's zoom and resets the scrollbar to the full range. For chart types 8
        /// and up the nonTimeWindow pf is recalculated first, so the time axis length is current.
        /// </summary>
        public void ClearZoom()
        {
            innerChart.ClearZoom();
            isZoomed = false;
            ClearPendingMouseActions();
            RedrawChart();
            if (guiConnector != null)
            {
                configuringScrollbar = true;
                if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE)
                {
                    innerChart.nonTimeWindow.pf.Calculate();
                    int val = innerChart.timeAxis.dateTimeValues.Length;
                    guiConnector.ConfigureScrollbar(val, 0, val);
                }
                else guiConnector.ConfigureScrollbar(dataHandler.GetDisplayCount() + commandProcessor.GetAfterBars(),
                                                      0, dataHandler.GetDisplayCount() + commandProcessor.GetAfterBars());
                configuringScrollbar = false;
            }
            RedrawChart();
        }

        /// <summary>
        /// Switches off panning and passes negative infinity as start and end to every window's y
        /// axis, then redraws.
        /// </summary>
        public void ResetAutoScaling()
        {
            IIterator cwi = new IteratorAdapter(innerChart.GetChartWindows().GetEnumerator());
            while (cwi.HasNext())
            {
                ChartWindow cw = (ChartWindow) cwi.Next();
                cw.yAxis.panning = false;
                cw.yAxis.SetAxisStart(Double.NegativeInfinity);
                cw.yAxis.SetAxisEnd(Double.NegativeInfinity);
            }
            RedrawChart();
        }

        /// <summary>
        /// Acts on highlightedItem. Trendlines with checked conditions and vertical lines owning a
        /// condition ask for confirmation first; a choice of 1 returns false, otherwise the linked
        /// conditions are removed. Orders also get Remove called. Pending actions are cleared and
        /// the chart redrawn whether or not anything was deleted.
        /// </summary>
        public bool DeleteDrawObjectAt(net.awt.Point p)
        {
            bool deleted = false;
            if (highlightedItem != null)
            {
                // delete conditions from the alert which a condition set is forming
                if (highlightedItem is Trendline)
                {
                    if (((Trendline)(object)highlightedItem).HasCheckedConditions())
                    {
                        int choice = net.swing.JOptionPane.ShowConfirmDialog(this, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Condition.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
                        if (choice != 0) return false;
                        IIterator conditionIterator = ((Trendline)(object)highlightedItem).GetAlertConditions();
                        while (conditionIterator.HasNext())
                        {
                            RemoveCondition((Condition)conditionIterator.Next());
                        }
                    }
                }
                else if (highlightedItem is FixedVerticalLine)
                {
                    if (((FixedVerticalLine)(object)highlightedItem).conditionOwner != null)
                    {
                        int choice = net.swing.JOptionPane.ShowConfirmDialog(this, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Condition.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
                        if (choice != 0) return false;
                        RemoveCondition(((FixedVerticalLine)(object)highlightedItem).conditionOwner);
                    }
                }
                innerChart.DeleteDrawObject(highlightedItem);
                if (highlightedItem is Order)
                {
                    ((Order)(object)highlightedItem).Remove();
                }
                deleted = true;
            }
            ClearPendingMouseActions();
            RedrawChart();
            return deleted;
        }

        public void DeleteAllDrawObjects()
        {
            innerChart.DeleteAllDrawObjects();
        }
    
        /// <summary>
        /// Draws a 6-pixel white square with a dark grey outline around p, e.g. p at (100, 50)
        /// starts the square at (97, 47).
        /// </summary>
        public static void DrawMarker(net.awt.Graphics g, net.awt.Point p)
        {
            g.SetColor(net.awt.Color.white);
            g.FillRect(p.x - 3, p.y - 3, 6, 6);
            g.SetColor(net.awt.Color.darkGray);
            g.DrawRect(p.x - 3, p.y - 3, 6, 6);
        }
    
        /// <summary>
        /// Records p for DrawMarks. With the level bar off, it is also drawn straight onto the
        /// screen as a 4-pixel square.
        /// </summary>
        public void MarkPoint(net.awt.Point p)
        {
            marks.Add((Object) p);
            if (!useLevelBar)
            {
                net.awt.Graphics g = GetGraphics();
                g.SetColor(xorColor);
                g.FillRect(p.x - 2, p.y - 2, 4, 4);
                g.Dispose();
            }
        }
        
        private void DrawMarks(net.awt.Graphics g)
        {
            g.SetColor(xorColor);
            IIterator i = new IteratorAdapter(marks.GetEnumerator());
            while (i.HasNext())
            {
                net.awt.Point p = (net.awt.Point) i.Next();
                g.FillRect(p.x - 2, p.y - 2, 4, 4);
            }
        }
        
        public void ClearMarks()
        {
            marks.Clear();
        }
    
        /// <summary>
        /// Duplicates are ignored, so a tool is queued at most once through this path.
        /// </summary>
        public void AddUserToolAction(valrinex.prochart.tools.MouseActionProcessor m)
        {
            if (userToolActions.Contains((Object) m)) return;
            userToolActions.Add((Object) m);
            AddToolAction(m);
        }
    
        public void RemoveUserToolAction(valrinex.prochart.tools.MouseActionProcessor m)
        {
            ILOG.J2CsMapping.Collections.Collections.Remove(userToolActions, (Object) m);
            RemoveToolAction(m);
        }
    
        /// <summary>
        /// Ends whatever drawing or editing is in progress and rebuilds the tool queue. Press
        /// points and action states reset, and waiters on the panel are woken. A pinned drawing
        /// tool is replaced by a fresh copy. Otherwise, or if copying fails, the queue gets a new
        /// pan tool, the plot adjuster and the user tools. Each AddToolAction inserts at the front,
        /// so the last tool added is tried first.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public void ClearPendingMouseActions()
        {
            firstMousePress = null;
            secondMousePress = null;
            mouseMotionAction = LEVELBAR;
            mousePressAction = NONE;
            mouseDragAction = NONE;
            mouseReleaseAction = NONE;
            highlightedItem = null;
            snapperTransform = null;
            trendlineWindow = NONE;
            currentPickable = null;
            // Wakes threads waiting on the panel's monitor; the method is synchronized, so the
            // lock is held.
            net.lang.ThreadUtils.notifyAll(this);
            mouseHandlerQueue.Clear();
            if (paintable is Moveable)
            {
                ((Moveable)(object)paintable).SetOpenForEditing(false);
            }
            // Pan and plot adjuster tools are not cloned, even when pinned.
            if (drawToolIsPinned && (lastDrawTool != null) && !(lastDrawTool is PanTool) && !(lastDrawTool is PlotAdjuster))
            {
                // ugly cloning hack:
                try
                {
                    valrinex.prochart.tools.MouseActionProcessor mp = (valrinex.prochart.tools.MouseActionProcessor)System.Activator.CreateInstance(lastDrawTool.GetType());
                    if (mp is Fibonacci)
                    {
                        ((Fibonacci)(object)mp).style = ((Fibonacci)(object)lastDrawTool).style;
                    }
                    else if (mp is BuySellMarker)
                    {
                        ((BuySellMarker)(object)mp).buyOrSell = ((BuySellMarker)(object)lastDrawTool).buyOrSell;
                    }
                    else if (mp is UpDownMarker)
                    {
                        ((UpDownMarker)(object)mp).upOrDown = ((UpDownMarker)(object)lastDrawTool).upOrDown;
                    }
                    else if (mp is GannFan)
                    {
                        ((GannFan)(object)mp).upFan = ((GannFan)(object)lastDrawTool).upFan;
                    }
                    else if (mp is GannLine)
                    {
                        ((GannLine)(object)mp).upLine = ((GannLine)(object)lastDrawTool).upLine;
                    }
                    AddToolAction(mp);
                }
                catch (Exception e)
                {
                    Console.Error.WriteLine(e.StackTrace);
                    lastDrawTool = null;
                    Console.Error.WriteLine(e.StackTrace);
                    panTool = new PanTool();
                    AddToolAction(panTool, false);
                    AddToolAction(new PlotAdjuster(), false);
                    paintable = null;
                    SetCursor(net.awt.Cursor.GetDefaultCursor(), true);
                }
            }
            else
            {
                panTool = new PanTool();
                AddToolAction(panTool, false);
                AddToolAction(new PlotAdjuster(), false);
                IIterator toolIterator = new IteratorAdapter(userToolActions.GetEnumerator());
                while (toolIterator.HasNext())
                {
                    AddToolAction((valrinex.prochart.tools.MouseActionProcessor)toolIterator.Next(), false);
                }
                paintable = null;
                SetCursor(net.awt.Cursor.GetDefaultCursor(), true);
            }
        }
    
        /// <summary>
        /// Converts a pixel to time and price without snapping. The bar under x gives the timestamp
        /// in milliseconds (ticks divided by 10,000), and y is measured up from the panel bottom
        /// through the window transform. Returns null when both attempts throw, e.g. for a NONE
        /// window whose transform is null.
        /// </summary>
        public valrinex.prochart.chart.Datum OLDunSnappedDatum(net.awt.Point ins0, int window)
        {
            Transform transform = GetWindowTransform(window);
            int barIndex;
            double price, timestamp, snappedPrice;
            try
            {
                barIndex = innerChart.BarAtLocation(ins0.x);
                price = transform.YValue(GetSize().height - ins0.y);
                timestamp = innerChart.timeAxis.dateTimeValues[barIndex].Value.Ticks / 10000L;
                return new valrinex.prochart.chart.Datum(timestamp, price, (valrinex.prochart.chart.Globals)null);
            }
            catch (Exception)
            {
                // this presumably will omit the snapperTransform:
                try
                {
                    timestamp = innerChart.timeAxis.dateTimeValues[innerChart.BarAtLocation(ins0.x)].Value.Ticks / 10000L;
                    snappedPrice = transform.YValue(GetSize().height - ins0.y);
                    return new valrinex.prochart.chart.Datum(timestamp, snappedPrice, (valrinex.prochart.chart.Globals)null);
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }
        
        public void SetSnapStyle(int style)
        {
            snapStyle = style;
        }
    
        public int GetSnapStyle()
        {
            return snapStyle;
        }
        
        /// <summary>
        /// Like OLDunSnappedDatum, but uses the trimmed data arrays and applies snapStyle. The
        /// price becomes the bar's close, high or low when the pointer is within assistFocusSize
        /// pixels of it; e.g. with SNAP_TO_HILO, 5 pixels from the high and 40 from the low picks
        /// the high. Equal distances keep the raw price. If that throws, the fallback uses time
        /// axis values and the raw price.
        /// </summary>
        public valrinex.prochart.chart.Datum DatumForPoint(net.awt.Point ins0, int window)
        {
            Transform transform = GetWindowTransform(window);
            int barIndex, h;
            double price, timestamp;
            net.awt.Point highCoord, lowCoord;
            int hDist, lDist;
            double val, result;
            try
            {
                barIndex = innerChart.BarAtLocation(ins0.x);
                h = GetSize().height;
                price = transform.YValue(h - ins0.y);
                timestamp = dataHandler.GetTrimmedDateTimeValues()[barIndex].Value.Ticks / 10000L;
          if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE)
                {
                    timestamp = innerChart.timeAxis.dateTimeValues[innerChart.BarAtLocation(ins0.x)].Value.Ticks / 10000L;
                }
                switch (snapStyle)
                {
                    case SNAP_NONE:
                        break;
                    case SNAP_TO_CLOSE:
                        net.awt.Point topCoord;
                        topCoord = transform.TopDownPoint(h, barIndex, dataHandler.GetTrimmedClosePrices()[barIndex]);
                        if (Math.Abs(ins0.y - topCoord.y) < assistFocusSize)
                        {
                            price = dataHandler.GetTrimmedClosePrices()[barIndex];
                        }
                        break;
                    case SNAP_TO_HILO:
                        highCoord = transform.TopDownPoint(h, barIndex, dataHandler.GetTrimmedHighs()[barIndex]);
                        lowCoord = transform.TopDownPoint(h, barIndex, dataHandler.GetTrimmedLows()[barIndex]);
                        hDist = Math.Abs(ins0.y - highCoord.y);
                        lDist = Math.Abs(ins0.y - lowCoord.y);
                        if (hDist < assistFocusSize && hDist < lDist)
                        {
                            price = dataHandler.GetTrimmedHighs()[barIndex];
                        }
                        else if (lDist < assistFocusSize && lDist < hDist)
                        {
                            price = dataHandler.GetTrimmedLows()[barIndex];
                        }
                        break;
                }
                return new valrinex.prochart.chart.Datum(timestamp, price, (valrinex.prochart.chart.Globals)null);
            }
            catch (Exception)
            {
                // this presumably will omit the snapperTransform:
                try
                {
                    val = innerChart.timeAxis.dateTimeValues[innerChart.BarAtLocation(ins0.x)].Value.Ticks / 10000L;
                    result = transform.YValue(GetSize().height - ins0.y);
                    return new valrinex.prochart.chart.Datum(val, result, (valrinex.prochart.chart.Globals)null);
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }
        
        /// <summary>
        /// Clamps x into the plot and moves it to its bar's position. For chart types below 8, y
        /// also snaps to the close or to the high or low as in DatumForPoint. The Point passed in
        /// is changed in place and returned, so the caller's object is modified.
        /// </summary>
        public net.awt.Point GetAssistedPoint(net.awt.Point ins0)
        {
            if (ins0.x > innerChart.GetRightEdge()) ins0.x = innerChart.GetRightEdge();
            if (ins0.x < innerChart.GetLeftEdge()) ins0.x = innerChart.GetLeftEdge();
            if (snapStyle == SNAP_NONE) return ins0;
            int window = innerChart.GetWindow(ins0);
            if (window == NONE) return ins0;
            int barIndex = innerChart.BarAtLocation(ins0.x);
            Transform transform = innerChart.GetWindow(window).GetGeometryTransform();
            ins0.x = transform.Point(barIndex, 0.0).x;
      if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE) return ins0;
            int height = GetHeight();
            try
            {
                if (snapStyle == SNAP_TO_CLOSE)
                {
                    net.awt.Point topCoord = transform.TopDownPoint(height, barIndex, dataHandler.GetTrimmedClosePrices()[barIndex]);
                    if (Math.Abs(ins0.y - topCoord.y) < assistFocusSize)
                    {
                        ins0.y = topCoord.y;
                    }
                }
                else
                {
                    net.awt.Point highCoord = transform.TopDownPoint(height, barIndex, dataHandler.GetTrimmedHighs()[barIndex]);
                    net.awt.Point lowCoord = transform.TopDownPoint(height, barIndex, dataHandler.GetTrimmedLows()[barIndex]);
                    int hDist = Math.Abs(ins0.y - highCoord.y);
                    int lDist = Math.Abs(ins0.y - lowCoord.y);
                    if (hDist < assistFocusSize && hDist < lDist)
                    {
                        ins0.y = highCoord.y;
                    }
                    else if (lDist < assistFocusSize && lDist < hDist)
                    {
                        ins0.y = lowCoord.y;
                    }
                }
            }
            catch (Exception)
            {
                return ins0;
            }
            return ins0;
        }
        
        /// <summary>
        /// Draws a red 6-pixel box at the snap target, only in window 1 and for chart types below
        /// 8.
        /// </summary>
        private void HighlightAssistedPointAt(net.awt.Graphics g, net.awt.Point ins0)
        {
            if (snapStyle == SNAP_NONE) return;
            int window = innerChart.GetWindow(ins0);
            if (window != 1) return;
            if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE) return;
            g.SetColor(net.awt.Color.RED);
            net.awt.Point ap = GetAssistedPoint(ins0);
            g.DrawRect(ap.x - 3, ap.y - 3, 6, 6);
        }
        
        /// <summary>
        /// The first pickable in list order that contains p wins, and the chart's cycle is checked
        /// last. No hit clears the highlight, while a null point leaves it unchanged.
        /// </summary>
        public void HighlightItemAt(net.awt.Point p)
        {
            if (p == null)
            {
                return;
            }
            IIterator it = new IteratorAdapter(innerChart.GetPickables().GetEnumerator());
            while (it.HasNext())
            {
                Pickable pickable = (Pickable) it.Next();
                if (pickable.Contains(p))
                {
                    highlightedItem = pickable;
                    return;
                }
            }
            if (innerChart.cycle != null && innerChart.cycle.Contains(p))
            {
                highlightedItem = innerChart.cycle;
            }
            else highlightedItem = null;
        }
        
        /// <summary>
        /// Draws pointer aids for p. The x is snapped to the nearest bar: the snap transform's x
        /// value is rounded half away from zero, e.g. 41.5 becomes bar 42, and mapped back to
        /// pixels. Lines are drawn only inside the plot's horizontal bounds. Active pointers, value
        /// boxes, marks and the assisted-point highlight follow.
        /// </summary>
        private void DoLevelBar(net.awt.Point p, net.awt.Graphics graphics)
        {
            bool acceptable = true;
            int rightEdge = innerChart.GetRightEdge();
            int leftEdge = innerChart.GetLeftEdge();
            if (p.x > rightEdge || p.x < leftEdge)
            {
                acceptable = false;
            }
            int[] topEdges = innerChart.GetTopEdges();
            int[] bottomEdges = innerChart.GetBottomEdges();
            snapperTransform = GetSnapTransform();
            double val = snapperTransform.XValue(p.x);
            val = (long)(Math.Round(val, MidpointRounding.AwayFromZero));
            int bar = snapperTransform.Point(val, 0.0).x;
            // Returning here also skips active pointers, value boxes and marks when the level bar
            // is off.
            if (!useLevelBar) return;
            net.awt.Graphics temporary = graphics;
            temporary.SetColor(innerChart.styleConstants.cursorColor);
            net.awt.Point drawPoint = new net.awt.Point(bar, p.y);
            if (acceptable)
            {
                switch (levelBarStyle)
                {
                    case 4:
                        for (int i = 0; i < topEdges.Length; i++)
                        {
                            temporary.DrawLine(drawPoint.x - 2, bottomEdges[i], drawPoint.x - 2, topEdges[i]);
                            temporary.DrawLine(drawPoint.x + 2, bottomEdges[i], drawPoint.x + 2, topEdges[i]);
                        }
                        break;
                    case 1:
                        for (int i = 0; i < topEdges.Length; i++)
                        {
                            temporary.DrawLine(drawPoint.x, bottomEdges[i], drawPoint.x, topEdges[i]);
                        }
                        break;
                    case 3:
                        temporary.DrawLine(0, p.y, GetSize().width, p.y);
                        for (int i = 0; i < topEdges.Length; i++)
                        {
                            temporary.DrawLine(drawPoint.x, bottomEdges[i], drawPoint.x, topEdges[i]);
                        }
                        break;
                    case 2:
                        temporary.DrawLine(0, drawPoint.y, GetSize().width, drawPoint.y);
                        break;
                }
            }
            if (useActivePointers)
            {
                bool drawAll = true;
                innerChart.DrawActivePointers(temporary, (int)val, bar, snapperTransform.YValue(GetSize().height - p.y), drawAll);
            }
            if (useValueBoxes)
            {
                // Hack!!!  sometimes value boxes are null?
                if (valueBoxManager == null)
                {
                    valueBoxManager = new ValueBoxManager(this);
                }
                valueBoxManager.MouseMoved(p);
                valueBoxManager.Paint(temporary);
            }
            DrawMarks(temporary);
            // The snap highlight shows while an overlay other than the plot adjuster or waiting
            // painter is active, or when the front tool is configurable. It is skipped while the
            // overlay is open for editing.
            if (paintable != null && !(paintable is PlotAdjuster) && !(paintable is WaitingForDataPainter) || mouseHandlerQueue[0] is Configurable)
            {
                if (!(paintable is Moveable) || !((Moveable)(object)paintable).IsOpenForEditing()) HighlightAssistedPointAt(temporary, drawPoint);
            }
        }
    
        /// <summary>
        /// Chart types 8 and up snap against the non-time window; all others snap against the price
        /// window.
        /// </summary>
        internal GeometryTransform GetSnapTransform()
        {
        if (innerChart.GetChartType() >= FinanceChart.POINT_FIGURE) return innerChart.nonTimeWindow.GetGeometryTransform();
            else return innerChart.GetPriceWindow().GetGeometryTransform();
        }
        
        /// <summary>
        /// Returns null for NONE, which the datum methods turn into a null result through their
        /// catch blocks.
        /// </summary>
        public valrinex.prochart.chart.GeometryTransform GetWindowTransform(int window)
        {
            if (window == NONE) return null;
            return innerChart.GetWindow(window).GetGeometryTransform();
        }
        
        /// <summary>
        /// Joins the JS info of every study and then every oscillator at bar, skipping null slots;
        /// empty arrays give an empty string.
        /// </summary>
        private string GatherStudyJSInfo(int bar)
        {
            StringBuilder sb = new StringBuilder();
            Study[] s = innerChart.GetStudies();
            Study[] o = innerChart.GetOscillators();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] != null) sb.Append(s[i].GetJSInfo(bar));
            }
            for (int i = 0; i < o.Length; i++)
            {
                if (o[i] != null) sb.Append(o[i].GetJSInfo(bar));
            }
            return sb.ToString();
        }
        
        /// <summary>
        /// Needs an applet to resolve the image against its code base. The tracker registered here
        /// makes Paint wait until the image has loaded.
        /// </summary>
        internal void BuildBackgroundImage(string s)
        {
            // don't work without an applet
            if (applet == null) return;
            net.awt.Image img = applet.GetImage(applet.GetCodeBase(), s);
            imageTracker = new net.awt.MediaTracker(this);
            imageTracker.AddImage(img, 0);
            try
            {
                innerChart.backgroundImage = img;
                Repaint();
            }
            catch (Exception e)
            {
                Console.Error.WriteLine(e.StackTrace);
            }
        }
        
        /// <summary>
        /// Sets the cursor and currentPickable for the pointer position. Pickables are searched
        /// from last to first; a hit records the point for the tooltip and repaints. Otherwise a
        /// legend hit gives the edit cursor (legends are checked only for chart types below 8), and
        /// anything else gives the default cursor.
        /// </summary>
        private void CheckForPickables(net.awt.Point p)
        {
            if (innerChart.nonTimeWindow.LegendAt(p))
            {
                SetCursor(editCursor);
            }
            else
            {
                ArrayList pickables = innerChart.GetPickables();
                for (int i = pickables.Count - 1; i >= 0; i--)
                {
                    Pickable pickable = (Pickable)pickables[i];
                    if (pickable.Contains(p))
                    {
                        if (pickable != currentPickable)
                        {
                            currentPickable = pickable;
                        }
                        currentPickablePoint = p;
                        SetCursor(net.awt.Cursor.GetDefaultCursor());
                        Repaint();
                        return;
                    }
                    currentPickable = null;
                }
                if (innerChart.GetChartType() < FinanceChart.POINT_FIGURE)
                {
                    int studyLegend = innerChart.StudyLegendAt(p);
                    if (!(studyLegend == NONE))
                    {
                        SetCursor(editCursor);
                        return;
                    }
                    studyLegend = innerChart.OscillatorLegendAt(p);
                    if (!(studyLegend == NONE))
                    {
                        SetCursor(editCursor);
                        return;
                    }
                    studyLegend = innerChart.ChartPatternLegendAt(p);
                    if (!(studyLegend == NONE))
                    {
                        SetCursor(editCursor);
                        return;
                    }
                    string cs = innerChart.ConditionSetLegendAt(p);
                    if (cs != null)
                    {
                        SetCursor(editCursor);
                        return;
                    }
                }
                if (currentPickable != null)
                {
                    currentPickable = null;
                }
                SetCursor(net.awt.Cursor.GetPredefinedCursor(net.awt.Cursor.DEFAULT_CURSOR));
            }
        }
        
        /// <summary>
        /// Deletes p with the same condition clean-up as DeleteDrawObjectAt and also handles
        /// condition sets used by alerts; a confirmation choice of 1 cancels. A trendline's alert
        /// conditions are removed whether or not any were checked.
        /// </summary>
        public void Delete(Pickable p)
        {
            int choice;
            if (p is Trendline)
            {
                if (((Trendline)(object)p).HasCheckedConditions())
                {
                    choice = net.swing.JOptionPane.ShowConfirmDialog(this, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Condition.deleteWarningFrameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
                    if (choice != 0) return;
                }
                IIterator conditionIterator = ((Trendline)(object)p).GetAlertConditions();
                while (conditionIterator.HasNext())
                {
                    RemoveCondition((Condition)conditionIterator.Next());
                }
            }
            if (p is FixedVerticalLine)
            {
                if (((FixedVerticalLine)(object)p).conditionOwner != null)
                {
                    choice = net.swing.JOptionPane.ShowConfirmDialog(this, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Condition.deleteWarningFrameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
                    if (choice != 0) return;
                }
                RemoveCondition(((FixedVerticalLine)(object)p).conditionOwner);
            }
            if (p is ConditionSet)
            {
                if (ConditionSetInAlert((ConditionSet)(object)p))
                {
                    choice = net.swing.JOptionPane.ShowConfirmDialog(this, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Condition.deleteWarningFrameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
                    if (choice != 0) return;
                }
                RemoveConditionSet((ConditionSet)(object)p);
            }
            innerChart.DeleteDrawObject(p);
            currentPickable = null;
            RedrawChart();
        }
        
        public void PropagateCommand(ActionEvent e)
        {
        }
    
        /// <summary>
        /// Always false here, whatever dataHandler.realtimeActive holds.
        /// </summary>
        public bool IsRealtimeActive()
        {
            return false;
        }
    
        /// <summary>
        /// The save, template and default template strings differ only in the flags passed to the
        /// command processor.
        /// </summary>
        public string GetSaveString()
        {
            return commandProcessor.GetSaveString(false);
        }
    
        public string GetTemplateString()
        {
            return commandProcessor.GetSaveString(true);
        }
    
        public string GetDefaultTemplateString()
        {
            return commandProcessor.GetSaveString(true, true);
        }
    
        /// <summary>
        /// Sends the chart's save string for the current symbol through an OptionsSaver started at
        /// once. The whole save string is URL-encoded as one value and joined as base +
        /// symbolArg=symbol&amp;prefsArg=encoded; the symbol is not encoded.
        /// </summary>
        public void SavePreferences(bool isMain)
        {
            if (!savePrefsURLString.StartsWith("http")) return;
            // don't save preferences unless we have a valid url to store them in
            String symbol = dataHandler.GetISIN();
            String saveString = commandProcessor.GetSaveString(isMain);
            // URLEncoder must encode the entire argument at once
            saveString = ILOG.J2CsMapping.Net.URLEncoding.UrlEncode(saveString, null);
            OptionsSaver saver = new OptionsSaver(savePrefsURLString +
                    savePrefsSymbolURLArgument + "=" + symbol + "&" +
                    savePrefsPrefsURLArgument + "=" + saveString);
            saver.Start();
        }
    
        /// <summary>
        /// Main preferences come from the host parameter. Symbol preferences are fetched from the
        /// web: the first response line is skipped and the second is returned. The result is null
        /// when that line contains "null", is empty or is missing, or when the request fails.
        /// </summary>
        public string GetPreferences(bool isMain, string symbolName)
        {
            if (isMain)
            {
                if (applet != null) return applet.GetParameter("preferences"); else return GetParameter("preferences");
            }
            if (symbolName == null || !getPrefsURLString.StartsWith("http"))
            {
                // mucked up, something wrong with the url, so return null
                return null;
            }
            else
            {
                // look up symbol preference on the web
                String prefs;
                try
                {
                    System.Uri urlO = new System.Uri(getPrefsURLString + getPrefsSymbolURLArgument + "=" + symbolName);
                    System.IO.TextReader istream = new System.IO.StreamReader(System.Net.WebRequest.Create(urlO).GetResponse().GetResponseStream());
                    prefs = istream.ReadLine();
                    prefs = istream.ReadLine();
                    istream.Close();
                    // server-specific hack
                    if (prefs.IndexOf("null") != NONE)
                    {
                        return null;
                    }
                    if (debug) PChart.Info("prefs for " + symbolName + " are " + prefs);
                    if (prefs.Length < 1) return null;
                    return prefs;
                }
                catch (Exception)
                {
                    // do nothing, go on to the default preferences
                }
            }
            return null;
        }
    
        public override void SetCursor(net.awt.Cursor c)
        {
            SetCursor(c, false);
        }

        /// <summary>
        /// Unforced calls cannot replace the draw, delete or zoom cursors, nor the edit cursor
        /// while a configuration tool is in front. force applies c first, so a forced call always
        /// takes effect.
        /// </summary>
        private void SetCursor(net.awt.Cursor c, bool force)
        {
            if (force)
                base.SetCursor(c);
            net.awt.Cursor currentCursor = GetCursor();
            if (currentCursor == drawCursor) return;
            if (currentCursor == editCursor)
            {
                if (mouseHandlerQueue[0] is ConfigurationTool) return;
            }
            if (currentCursor == deleteCursor) return;
            if (currentCursor == zoomCursor) return;
            base.SetCursor(c);
        }
    
        /// <summary>
        /// Scrollbar callback with an inclusive end, so clippedEndIndex is end + 1, e.g. bars
        /// 100..199 store 100 and 200. It is ignored while the panel itself is configuring the
        /// scrollbar.
        /// </summary>
        public void SetTimeAxisBounds(int start, int end)
        {
            if (configuringScrollbar) return;
            innerChart.timeAxis.clippedStartIndex = new int?(start);
            innerChart.timeAxis.clippedEndIndex = new int?(end + 1);
            RedrawChart();
        }
    
        /// <summary>
        /// Pushes the time axis clip to the scrollbar: the maximum is the full bar count and the
        /// shown end is the clipped end minus 1. With fewer than MIN_ZOOM_BARS bars, the clip is
        /// cleared and the full range configured before the second call.
        /// </summary>
        public void SynchronizeScrollbar()
        {
            if (guiConnector != null)
            {
                int start = 0;
                if (innerChart.timeAxis.clippedStartIndex != null)
                {
                    start = innerChart.timeAxis.clippedStartIndex.Value;
                }
                int end = innerChart.timeAxis.dateTimeValues.Length;
                int max = end;
                if (innerChart.timeAxis.clippedEndIndex != null)
                {
                    max = innerChart.timeAxis.clippedEndIndex.Value - 1;
                }
                configuringScrollbar = true;
                if (end < MIN_ZOOM_BARS)
                {
                    start = 0;
                    innerChart.timeAxis.clippedStartIndex = null;
                    innerChart.timeAxis.clippedEndIndex = null;
                    guiConnector.ConfigureScrollbar(end, start, end);
                }
                guiConnector.ConfigureScrollbar(end, start, max);
                configuringScrollbar = false;
            }
        }

        /// <summary>
        /// Checks each active alert on a copy of the list. Alerts with checkSchedule 1 run only on
        /// bar close, against the prior bar. Alerts with checkSchedule 0 always run against the
        /// last bar. E.g. 200 closes give indices 198 and 199.
        /// </summary>
        public void CheckAlerts(bool barClose)
        {
            int last = dataHandler.GetTrimmedClosePrices().Length - 1;
            IIterator it = new IteratorAdapter(((ArrayList) alerts.Clone()).GetEnumerator());
            while (it.HasNext())
            {
                Alert a = (Alert) it.Next();
                if (a.active)
                {
                    if (a.checkSchedule == 1 && barClose)
                    {
                        System.Console.Out.WriteLine("checking prior bar");
                        a.CheckConditionsAtIndex(last - 1);
                    }
                    else if (a.checkSchedule == 0)
                    {
                        a.CheckConditionsAtIndex(last);
                    }
                }
            }
            if (alertsStatus != null) alertsStatus.Repaint();
        }
    
        /// <summary>
        /// Also takes user tools out of the live queue, and they are not added back when the queue
        /// is rebuilt.
        /// </summary>
        public void RemoveAllUserToolActions()
        {
            IIterator it = new IteratorAdapter(userToolActions.GetEnumerator());
            while (it.HasNext()) ILOG.J2CsMapping.Collections.Collections.Remove(mouseHandlerQueue, it.Next());
            userToolActions.Clear();
        }

        public void AddTradeListener(TradeListener listener)
        {
            ILOG.J2CsMapping.Collections.Collections.Add(tradeListeners, (Object) listener);
        }
    
        public void RemoveTradeListener(TradeListener listener)
        {
            ILOG.J2CsMapping.Collections.Collections.Remove(tradeListeners, (Object) listener);
        }
    
        public int GetPrependMinPan()
        {
            return prependMinPan;
        }
    
        public void SetPrependMinPan(int prependMinPan)
        {
            this.prependMinPan = prependMinPan;
        }
        
        /// <summary>
        /// Plus zooms in, or with Ctrl jumps to the last 20 bars. Minus zooms out, or with Ctrl
        /// clears zoom and y scaling. The arrow keys pan one step, or with Ctrl jump to either end.
        /// The other listed keys do nothing.
        /// </summary>
        public virtual void KeyPressed(KeyEvent k)
        {
            switch (k.GetKeyCode())
            {
                case Keys.Add:
                case Keys.Oemplus:
                    if (k.IsCtrlPressed()) ZoomAllIn(); else ZoomIn();
                    break;
                case Keys.Subtract:
				case Keys.OemMinus:
                    if (k.IsCtrlPressed())
                    {
                        ClearZoom();
                        ResetAutoScaling();
                    }
                    else ZoomOut();
                    break;
                case Keys.Left:
                    if (k.IsCtrlPressed()) SnapFirst();
                    else PanLeft();
                    break;
                case Keys.Right:
                    if (k.IsCtrlPressed()) SnapLast();
                    else PanRight();
                    break;
                case Keys.Up:
                    break;
                case Keys.Separator:
                    break;
                case Keys.Oemcomma:
                        break;
            };
        }
    
        public virtual void KeyReleased(KeyEvent e)
        {
        }
    
        public virtual void KeyTyped(KeyEvent e)
        {
        }
        
        public void SnapFirst()
        {
            guiConnector.SetScrollbarValue(0);
        }
        
        /// <summary>
        /// Maximum minus visible amount is the last valid scrollbar value, e.g. 500 and 100 give
        /// 400.
        /// </summary>
        public void SnapLast()
        {
            guiConnector.SetScrollbarValue(guiConnector.GetScrollbarMaximum() - guiConnector.GetScrollbarVisibleAmount());
        }
        
        /// <summary>
        /// Steps one unit only while below that last value, so panning stops at the right end.
        /// </summary>
        public void PanRight()
        {
            if (guiConnector.GetScrollbarValue() < guiConnector.GetScrollbarMaximum() - guiConnector.GetScrollbarVisibleAmount())
                guiConnector.SetScrollbarValue(guiConnector.GetScrollbarValue() + 1);
        }
        
        public void PanLeft()
        {
            if (guiConnector.GetScrollbarValue() > 0) guiConnector.SetScrollbarValue(guiConnector.GetScrollbarValue() - 1);
        }
}
}
