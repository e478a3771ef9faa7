/*
 * Wraps a price-chart component in a Windows Forms panel and turns typed settings into the chart's
 * semicolon-separated text commands. The panel lays out the chart with a scrollbar beneath it and
 * optional zoom buttons, and keeps the scrollbar in step with the chart's visible time range. Most
 * setters either send a command through DoCommand or the chart, or write a field on the inner
 * chart and then rebuild a combined grid or visibility command from every current flag. Getters
 * read back from the chart, so state lives in the chart rather than in this panel. Zero-argument
 * and one-argument operations can be wrapped as reflective ChartAction objects that are cached by
 * callback name. Template and save strings are '#'-separated command lists, with an optional
 * leading custom-duration segment.
 */
using System;
using ILOG.J2CsMapping.Collections;
using System.Collections;
using ILOG.J2CsMapping.Collections.Generics;
using System.Collections.Generic;
using System.Reflection;
using System.Text;
using ILOG.J2CsMapping.Reflect;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using valrinex.prochart;
using valrinex.prochart.alerts;
using valrinex.prochart.chart;
using valrinex.prochart.orders;
using valrinex.prochart.studies;
using valrinex.prochart.studies.oscillator;
using valrinex.prochart.ui;
using valrinex.prochart.ui.templates;
using net.awt;
using net.awt.events;
using net.swing;

namespace valrinex.prochart.control
{

    /// <summary> 
    /// A separate user interface panel for sampleui.
    /// 
    /// You can use the contained ChartPanel:
    /// ChartPanel chart = chartApp.GetChartPanel();
    /// And manipulate or query that object instead.
    /// 
    /// 
    /// </summary>
    [System.Serializable]
	public class ChartApplicationPanel : System.Windows.Forms.Panel, AdjustmentListener
	{
		private const long serialVersionUID = 1L;
		
		/// <summary>
		/// The chart that every property and action reads from or sends commands to; it is created
		/// once in the constructor and never replaced.
		/// </summary>
		internal PChart chart;
		internal BlinkButton resetButton, zoomInButton, zoomOutButton;
        /// <summary>
        /// Tracks whether the reset and zoom buttons are currently added to bottomPanel, so
        /// SetZoomButtonsVisible never adds or removes them twice.
        /// </summary>
        private bool zoomButtonsVisible = false;
		/// <summary>
		/// This panel listens for adjustments on the scrollbar and maps its value and visible
		/// amount onto the chart's time-axis bounds.
		/// </summary>
		internal JScrollBar scrollBar;
		internal JComponent startDateSelector, endDateSelector;
		internal JPanel scrollBarPanel;
		
		/// <summary>
		/// Registered with the chart and also given the scrollbar; extra GUIConnectors are attached
		/// through AddChartChangeListener.
		/// </summary>
		internal ProChartGUIConnector guiConnector;


		internal JPanel zoomButtonsPanel, bottomPanel, contentPanel;
		
		/// <summary>
		/// Holds the last command string assigned through StartCommand; the setter also runs that
		/// command straight away.
		/// </summary>
		private string startCommand;
		
		private ChartApplicationPanelWrapper wrapper;

	    /// <summary>
	    /// Local flags only: they change solely through SetEditMode and SetDeleteMode and are not
	    /// read back from the chart.
	    /// </summary>
	    private bool inEditMode = false;
	    private bool inDeleteMode = false;
		
		/// <summary>
		/// Lazily filled static caches of localized names, shared by all panels and built on first
		/// request from the loaded UI strings.
		/// </summary>
		internal static List<string> availableUpperStudies;
		internal static List<string> availableLowerStudies;
		internal static List<string> drawTools;

		/// <summary>
		/// Maps each draw-tool name from GetDrawTools to the command string stored under that name
		/// plus ".command"; StartDrawTool looks tools up here.
		/// </summary>
		internal static Dictionary<string, string> drawToolCommands;
		
		/// <summary>
		/// Cache for actions that take no argument, keyed by callback name, so repeated
		/// Get...Action calls return the same ChartAction.
		/// </summary>
		internal Dictionary<string, ChartAction> simpleActions = new Dictionary<string, ChartAction>();
		/// <summary>
		/// Cache for actions that take one argument, keyed by callback name followed by the
		/// argument's ToString, for example "setDuration" followed by the enum value's name.
		/// </summary>
		internal Dictionary<string, ChartAction> enumActions = new Dictionary<string, ChartAction>();
		
		/// <summary>
		/// Builds the panel from GetDefaultProperties, which among other settings names the sample
		/// data producer.
		/// </summary>
		public ChartApplicationPanel():this(GetDefaultProperties())
		{
		}
		
		/// <summary>
		/// Construction order matters: UI strings are loaded first, the chart and GUI connector are
		/// wired next, and only then is the optional "preferences" command run against the finished
		/// chart.
		/// </summary>
		public ChartApplicationPanel(Properties transientProperties):base()
		{
			// Must run before anything reads Strings; the study and draw-tool lists and the button
			// captions all look up keys in the loaded string table.
			ReadLocalizationPreferences();
			
			contentPanel = new JPanel();
			contentPanel.SetLayout(new BorderLayout());
			
			chart = new PChart(null, transientProperties);

			// The scrollbar starts with value 0, visible amount 100 and maximum 100, so it begins
			// by spanning its whole range.
			scrollBar = new PrependScrollBar(Adjustable_Constants.HORIZONTAL, chart);
			scrollBar.SetVisibleAmount(100);
			scrollBar.SetValue(0);
			scrollBar.SetMaximum(100);
			scrollBar.AddAdjustmentListener(this);
			
			// The connector and the chart reference each other, and the connector also receives
			// the scrollbar directly.
			guiConnector = new ProChartGUIConnector(chart);
            chart.SetGUIConnector(guiConnector);
			guiConnector.scrollbar = scrollBar; // slight hack
			
			contentPanel.Add(chart, BorderLayout.CENTER);
			scrollBarPanel = new JPanel(new BorderLayout());
			scrollBarPanel.Add(scrollBar, BorderLayout.CENTER);
			scrollBarPanel.SetSize(scrollBar.GetPreferredSize());
			bottomPanel = new JPanel(new BorderLayout());
			
			resetButton = new BlinkButton("valrinex.prochart.sampleui.RightPanel.resetButton", this, "resetListener");
			bottomPanel.Add(scrollBarPanel, BorderLayout.CENTER);
			
			// The zoom buttons and the reset button are created here but only placed in
			// bottomPanel by SetZoomButtonsVisible(true).
			zoomInButton = new BlinkButton("valrinex.prochart.sampleui.RightPanel.zoomInButton", this, "zoomInListener");
			zoomOutButton = new BlinkButton("valrinex.prochart.sampleui.RightPanel.zoomOutButton", this, "zoomOutListener");
			zoomButtonsPanel = new JPanel(new GridLayout(1, 2));
			zoomButtonsPanel.Add(zoomOutButton);
			zoomButtonsPanel.Add(zoomInButton);
			
			contentPanel.Add(bottomPanel, BorderLayout.SOUTH);
									
			Controls.Add(contentPanel.netControl);
			this.contentPanel.netControl.Dock = System.Windows.Forms.DockStyle.Fill;
			
			// The "preferences" entry is optional; when present it goes through this panel's
			// DoCommand, so it may begin with a DUR segment.
			if (transientProperties != null)
			{
				string prefs = transientProperties.GetProperty("preferences");
				if (prefs != null)
					DoCommand(prefs);
			}
		}
		
		public string StartCommand
		{
			
			get
			{
				return startCommand;
			}
			
			// Assigning runs the command immediately, so assigning the same string twice executes
			// it twice.
			set
			{
				
				startCommand = value;
				DoCommand(value);
			}
			
		}

		public int AfterBars
		{
			
			get
			{
				return GetAfterBars();
			}
			
			set
			{
				
				SetAfterBars(value);
			}
			
		}

		public ChartType ChartType
		{
			
			get
			{
				return GetChartType();
			}
			
			set
			{
				
				SetChartType(value);
			}
			
		}

		public CursorStyle CursorStyle
		{
			
			get
			{
				return GetCursorStyle();
			}
			
			set
			{
				
				SetCursorStyle(value);
			}
			
		}

		public Duration Duration
		{
			
			get
			{
				return GetDuration();
			}
			
			// Unlike calling SetDuration directly, the property setter also reloads data and
			// clears zoom through ReloadData.
			set
			{
			    SetDuration(value);
                ReloadData();
			}
			
		}

		public bool DynamicLineActive
		{
			
			get
			{
				return IsDynamicLineActive();
			}
			
			set
			{
				
				SetDynamicLineActive(value);
			}
			
		}

		public bool ValueBoxesVisible
		{

			get
			{
				return AreValueBoxesVisible();
			}

			set
			{

				SetValueBoxesVisible(value);
			}

		}

		public bool ActivePointersVisible
		{

			get
			{
				return AreActivePointersVisible();
			}

			set
			{

				SetActivePointersVisible(value);
			}

		}

		public Interval Interval
		{
			
			get
			{
				return GetInterval();
			}
			
			// As with Duration, the property setter reloads data and clears zoom after sending the
			// interval command, while SetInterval on its own does neither.
			set
			{
			    SetInterval(value);
                ReloadData();
			}
			
		}

		public bool LastPriceLabelActive
		{
			
			get
			{
				return IsLastPriceLabelActive();
			}
			
			set
			{
				
				SetLastPriceLabelActive(value);
			}
			
		}

		public AxisType AxisType
		{
			
			get
			{
				return GetAxisType();
			}
			
			set
			{
				SetAxisType(value);
			}
			
		}
		
		public string Symbol
		{
			
			get
			{
				return GetISIN();
			}
			
			set
			{
				SetISIN(value);
			}
			
		}

		public DrawAssistType DrawAssistType
		{
			
			get
			{
				return GetDrawAssistType();
			}
			
			set
			{
				SetDrawAssistType(value);
			}
			
		}

		public bool UseDashedGridlines
		{
			
			get
			{
				return GetUseDashedGridlines();
			}
			
			set
			{
			    SetUseDashedGridlines(value);
			}
			
		}
		
		public bool UseHorizontalGridlines
		{
			
			get
			{
				return GetUseHorizontalGridlines();
			}
			
			set
			{
				
				SetUseHorizontalGridlines(value);
			}
			
		}
		
		public bool UseVerticalGridlines
		{
			
			get
			{
				return GetUseVerticalGridlines();
			}
			
			set
			{
				
				SetUseVerticalGridlines(value);
			}
			
		}
		
		public bool UseTooltips
		{
			
			get
			{
				return GetUseTooltips();
			}
			
			set
			{
				
				SetUseTooltips(value);
			}
			
		}
		
		public bool LowerStudiesVisible
		{
			
			get
			{
				return AreLowerStudiesVisible();
			}
			
			set
			{
				
				SetLowerStudiesVisible(value);
			}
			
		}
		
		public bool StudiesVisible
		{
			
			get
			{
				return AreStudiesVisible();
			}
			
			set
			{
				
				SetStudiesVisible(value);
			}
			
		}
		
		public bool VolumeVisible
		{
			
			get
			{
				return IsVolumeVisible();
			}
			
			set
			{
				
				SetVolumeVisible(value);
			}
			
		}
		
		public bool OrdersVisible
		{
			
			get
			{
				return AreOrdersVisible();
			}
			
			set
			{
				
				SetOrdersVisible(value);
			}
			
		}
		
		public bool AnnotationsVisible
		{
			
			get
			{
				return AreAnnotationsVisible();
			}
			
			set
			{
				
				SetAnnotationsVisible(value);
			}
			
		}
		
		public bool AlertsVisible
		{
			
			get
			{
				return AreAlertsVisible();
			}
			
			set
			{
				
				SetAlertsVisible(value);
			}
			
		}
		
		public bool DrawingsVisible
		{
			
			get
			{
				return AreDrawingsVisible();
			}
			
			set
			{
				
				SetDrawingsVisible(value);
			}
			
		}
		
		public bool UseHiLoColors
		{
			
			get
			{
				return GetUseHiLoColors();
			}
			
			set
			{
				
				SetUseHiLoColors(value);
			}
			
		}
		
		//
		// ChartApplicationPanel's own methods
		//
		
		public JScrollBar GetScrollbar()
		{
			return scrollBar;
		}
		
		/// <summary>
		/// Swaps the scrollbar: the old one, if any, loses this listener and leaves scrollBarPanel
		/// before the new one is attached in the center slot. The argument must not be null.
		/// </summary>
		public void  SetScrollbar(JScrollBar s)
		{
			
			if (scrollBar != null)
			{
				scrollBar.RemoveAdjustmentListener(this);
				scrollBarPanel.Remove(scrollBar);
			}
			s.AddAdjustmentListener(this);
			scrollBarPanel.Add(s, BorderLayout.CENTER);
			guiConnector.scrollbar = s;
			
			scrollBar = s;
		}
		
		/// <summary>
		/// Replaces the component in the west slot of scrollBarPanel, removing any earlier one
		/// first so that only one start selector is ever shown.
		/// </summary>
		public void  SetStartDurationComponent(JComponent selector)
		{
			if (startDateSelector != null)
			{
				scrollBarPanel.Remove(startDateSelector);
			}
			startDateSelector = selector;
			scrollBarPanel.Add(selector, BorderLayout.WEST);
		}
		public JComponent GetStartDurationComponent()
		{
			return startDateSelector;
		}
		
		/// <summary>
		/// Same replacement rule as the start selector, using the east slot.
		/// </summary>
		public void  SetEndDurationComponent(JComponent selector)
		{
			if (endDateSelector != null)
			{
				scrollBarPanel.Remove(endDateSelector);
			}
			endDateSelector = selector;
			scrollBarPanel.Add(selector, BorderLayout.EAST);
		}
		public JComponent GetEndDurationComponent()
		{
			return endDateSelector;
		}
		
		public virtual void  AdjustmentValueChanged(AdjustmentEvent e)
		{
			// The visible time range runs from the scrollbar value to value plus visible amount;
			// for example, value 20 with visible amount 100 gives bounds 20 to 120.
			chart.GetChartPanel().SetTimeAxisBounds(scrollBar.GetValue(), scrollBar.GetValue() + scrollBar.GetVisibleAmount());
		}
		
		/// <summary> Extend the chart by a certain number of bars.  This means creating a
		/// gap on the right side of the chart where no data is being displayed.
		/// 
		/// </summary>
		/// <param name="numBars">number of bars to extend the chart by
		/// </param>
		public void  ExtendChart(int numBars)
		{
			// Sends the same AFB command that SetAfterBars uses; GetChartExtension later reads the
			// count back from the data handler.
			chart.DoCommand("AFB;" + numBars);
		}
		
		public int GetChartExtension()
		{
			// The extension is the length of the data handler's after-bars array, not a value
			// stored by this panel.
			return chart.GetChartPanel().dataHandler.GetAfterBars().Length;
		}
		
		public void  AddOrder(Order order)
		{
			chart.AddOrder(order);
		}
		
		public void  RemoveAnnotation(Annotation a)
		{
			// Both annotation methods change the price window's list and then ask the chart panel
			// to redraw, so the change shows at once.
			chart.GetChartPanel().innerChart.priceWindow.RemoveAnnotation(a);
			chart.GetChartPanel().RedrawChart();
		}
		
		public void  AddAnnotation(Annotation a)
		{
			chart.GetChartPanel().innerChart.priceWindow.AddAnnotation(a);
			chart.GetChartPanel().RedrawChart();
		}
		
		public void  ClearAnnotations()
		{
			// Empties the price window's annotation list in place without requesting a redraw.
			ILOG.J2CsMapping.Collections.Collections.Clear(chart.GetChartPanel().innerChart.priceWindow.annotations);
		}

        public void ClearDrawnItems()
		{
			chart.ClearDrawnItems();
		}
		public ChartAction GetClearDrawnItemsAction()
		{
			return CreateChartAction("clearDrawnItems");
		}
		
		//
		// Command methods
		//
		
		public void  DoCommand(string cmd)
		{
			// Strips an optional leading custom-duration segment of the form "DUR;start;end#rest",
			// with dates in "yyyy MMdd HH:mm" form. The dates go to the data reader, and only the
			// part after the first '#' is passed on to the chart.
			DateTime? start = null;
			DateTime? end = null;
			if (cmd.StartsWith("DUR"))
			{ 
				// Everything before the first '#' is the DUR segment, and the text after it
				// becomes the command that is actually run.
				string cs = cmd.Substring(0, (cmd.IndexOf("#")) - (0));
				cmd = cmd.Substring(cmd.IndexOf("#") + 1);
				
				SimpleDateFormat sdf = new SimpleDateFormat("yyyy MMdd HH:mm");
				StringTokenizer st = new StringTokenizer(cs, ";");
				
				// Skips the "DUR" token itself; the next two tokens are the start and end dates.
				st.NextToken();
				try
				{
					start = sdf.Parse(st.NextToken());
					end = sdf.Parse(st.NextToken());
					chart.GetChartPanel().dataHandler.GetDataReader().SetCustomDuration(start, end);
				}
				catch (System.Exception  ex)
				{
					Util.Log(ex);
				}
			}
			chart.DoCommand(cmd);
		}

        public bool DrawingVisible()
        {
            return chart.DrawingVisible();
        }

		public int GetAfterBars()
		{
			return chart.GetAfterBars();
		}
		
		public void  SetAfterBars(int howMany)
		{
			chart.DoCommand("AFB;" + howMany);
		}
		
		public ChartPanel GetChartPanel()
		{
			return chart.GetChartPanel();
		}
		
		public void  CopyToClipboard()
		{
			chart.DoCommand("COP;");
		}
		public ChartAction GetCopyToClipboardAction()
		{
			return CreateChartAction("copyToClipboard");
		}
		public void PrintChart()
		{
			chart.DoCommand("PRT;");
		}
		public ChartAction GetPrintChartAction()
		{
			return CreateChartAction("printChart");
		}

        int FindNextAvailableStudyIndex()
        {
            return chart.GetChartPanel().innerChart.GetNextStudyNumber();
        }

		/// <summary>
		/// Numbers the new upper study with the inner chart's next study number and sends
		/// "STA;&lt;number&gt;;&lt;className&gt;;-1".
		/// </summary>
		public void AddUpperStudy(string className)
		{
		    chart.DoCommand("STA;" + FindNextAvailableStudyIndex() + ";" + className + ";-1");
		}
		public ChartAction GetAddUpperStudyAction(string className)
		{
			return CreateChartAction("addUpperStudy", className);
		}
		
		public void  AddLowerStudy(string className)
		{
            // Lower studies go in their own windows and are numbered by the next oscillator
            // number, in an "OSC;<number>;<className>;-1" command.
            chart.DoCommand("OSC;" + chart.GetChartPanel().innerChart.GetNextOscillatorNumber() + ";" + className + ";-1");
		}
		public ChartAction GetAddLowerStudyAction(string className)
		{
			return CreateChartAction("addLowerStudy", className);
		}
		/**
		 * Starts the drawing with a particular drawing tool.
		 * @param toolName: Valid strings can be found in ChartApplicationPanel.GetDrawTools()
		 */
		public void  StartDrawTool(string toolName)
		{
			// Building the draw-tool list also fills drawToolCommands, so this makes sure the map
			// exists before the lookup.
			if (drawToolCommands == null)
				GetDrawTools();

			// The tool is unpinned before the draw command starts; SetEditMode and SetDeleteMode
			// pin it instead.
			chart.SetToolIsPinned(false);
			chart.DoCommand(ILOG.J2CsMapping.Collections.Generics.Collections.Get(drawToolCommands, toolName));
		}
		public ChartAction GetDrawToolAction(string toolName)
		{
			return CreateChartAction("startDrawTool", toolName);
		}

		/// <summary>
		/// Decodes the chart's integer style code case by case; codes 4 and 5 map to Step and
		/// Histogram, and any code outside 0 to 11 yields default(ChartType).
		/// </summary>
		public ChartType GetChartType()
		{
			switch (chart.GetChartType())
			{
				case FinanceChart.CANDLE: return ChartType.Candle;
				case FinanceChart.DOT: return ChartType.Dot;
				case FinanceChart.BAR: return ChartType.Bar;
				case FinanceChart.LINE: return ChartType.Line;
				case FinanceChart.HISTO: return ChartType.Histogram;
				case FinanceChart.STEP: return ChartType.Step;
				case FinanceChart.INVISIBLE: return ChartType.Invisible;
				case FinanceChart.HEIKEN_ASHI: return ChartType.HeikenAshi;
				case FinanceChart.POINT_FIGURE: return ChartType.PointFigure;
				case FinanceChart.RENKO: return ChartType.Renko;
				case FinanceChart.KAGI: return ChartType.Kagi;
				case FinanceChart.LINE_BREAK: return ChartType.LineBreak;
				default: return default(ChartType);
			}
		}
		
		public void  SetChartType(ChartType t)
		{
			// The enum value is cast to char, so the command carries that character rather than
			// the integer code that GetChartType decodes.
			chart.DoCommand("CHS;" + (char) t);
		}
		public ChartAction GetChangeChartTypeAction(ChartType t)
		{
			return CreateChartAction("setChartType", t);
		}
		
		public CursorStyle GetCursorStyle()
		{
			int result = chart.GetCursorStyle();
			// Converts the integer straight to the enum with no range check, so an unlisted value
			// comes back as an unnamed CursorStyle.
			return (CursorStyle) result;
		}
		
		public void  SetCursorStyle(CursorStyle style)
		{
			// The cursor style is written directly into the chart panel's field rather than sent
			// as a command.
			chart.GetChartPanel().levelBarStyle = (int) style;
		}
		public ChartAction GetChangeCursorStyleAction(CursorStyle style)
		{
			return CreateChartAction("setCursorStyle", style);
		}
		
		/// <summary>
		/// Matches the chart's integer against each Duration value and returns Undefined when none
		/// match.
		/// </summary>
		public Duration GetDuration()
		{
			int v = chart.GetDuration();
			foreach (Duration d in Enum.GetValues(typeof(Duration)))
			{
				if ((int) d == v)
					return d;
			}
			return Duration.Undefined;
		}
		
		public void  SetDuration(Duration d)
		{
			// Sends the enum's integer value; SetDuration does not reload data, while the Duration
			// property setter does.
			chart.DoCommand("CHD;" + (int) d);
		}
		public ChartAction GetChangeDurationAction(Duration d)
		{
			return CreateChartAction("setDuration", d);
		}
		
		public void  SetCustomDuration(DateTime? start, DateTime? end)
		{
			chart.GetChartPanel().dataHandler.GetDataReader().SetCustomDuration(start, end);
		}
		public DateTime?[] GetCustomDuration()
		{
			return chart.GetChartPanel().dataHandler.GetDataReader().GetCustomDuration();
		}
		
		public bool IsDynamicLineActive()
		{
			return chart.GetDynamicLineActive();
		}
		
		public void  SetDynamicLineActive(bool on)
		{
			chart.DoCommand("DYN;" + (on?1:0));
		}
		
		public void  ToggleDynamicLineActive()
		{
			SetDynamicLineActive(!(IsDynamicLineActive()));
		}
		public ChartAction GetToggleDynamicLineActiveAction()
		{
			return CreateChartAction("toggleDynamicLineActive");
		}
		
		public void  SetValueBoxesVisible(bool vis)
		{
			// Bit 2 of the info display style controls value boxes, and the other bits are kept;
			// for example, style 1 with vis true gives 1|2 = 3 ("INF;3"), and style 3 with vis
			// false gives 3&~2 = 1.
			int v = chart.GetInfoDisplayStyle();
			if (vis)
				v = v | ChartPanel.VALUE_BOXES;
			else
				v = v & ~ ChartPanel.VALUE_BOXES;
			chart.DoCommand("INF;" + v);
		}
		
		public bool AreValueBoxesVisible()
		{
			return (chart.GetInfoDisplayStyle() & ChartPanel.VALUE_BOXES) != 0;
		}
		
		public void  ToggleValueBoxesVisible()
		{
			SetValueBoxesVisible(!(AreValueBoxesVisible()));
		}
		public ChartAction GetToggleValueBoxesVisibleAction()
		{
			return CreateChartAction("toggleValueBoxesVisible");
		}

		public void SetActivePointersVisible( bool vis)
		{
			// Bit 1 of the same style word controls active pointers; for example, style 2 with vis
			// true gives 3, and style 3 with vis false gives 2.
			int v = chart.GetInfoDisplayStyle();
			if (vis)
				v = v | ChartPanel.ACTIVE_POINTERS;
			else
				v = v & ~ ChartPanel.ACTIVE_POINTERS;
			chart.DoCommand("INF;" + v);
		}
		
		public bool AreActivePointersVisible()
		{
			return (chart.GetInfoDisplayStyle() & ChartPanel.ACTIVE_POINTERS) != 0;
		}
		
		public void  ToggleActivePointersVisible()
		{
			SetActivePointersVisible(!(AreActivePointersVisible()));
		}
		public ChartAction GetToggleActivePointersVisibleAction()
		{
			return CreateChartAction("toggleActivePointersVisible");
		}

        /// <summary>
        /// Turning edit mode on sends the CFG command through this panel's DoCommand before the
        /// tool is pinned. Turning it off only clears the flag and unpins the tool.
        /// </summary>
        public void SetEditMode(bool pin)
		{			
            if (pin)
            {
                inEditMode = true;
                DoCommand("CFG;");
            }
            else
            {
                inEditMode = false;
            }
            chart.SetToolIsPinned(pin);
		}


		public bool IsInEditMode()
		{
			return inEditMode;
		}
		
		
		public void  ToggleEditMode()
		{
			SetEditMode(!(IsInEditMode()));
		}
		public ChartAction GetToggleEditModeAction()
		{
			return CreateChartAction("toggleEditMode");
		}


        /// <summary>
        /// Turning delete mode on sends "DEL;USR;-1" and then sets the flag; both branches pass the
        /// mode on as the tool-pinned state.
        /// </summary>
        public void SetDeleteMode(bool pin)
        {
            if (pin)
            {
                DoCommand("DEL;USR;-1");
                inDeleteMode = true;
            }
            else
            {
                inDeleteMode = false;
            }
            chart.SetToolIsPinned(pin);
        }
		
		public bool IsInDeleteMode()
		{
			return inDeleteMode;
		}
		
		public void  ToggleDeleteMode()
		{
			SetDeleteMode(!IsInDeleteMode());
		}
		public ChartAction GetToggleDeleteModeAction()
		{
			return CreateChartAction("toggleDeleteMode");
		}
		
		/// <summary>
		/// Falls back to OneMinute when the chart's interval code matches no Interval value.
		/// </summary>
		public Interval GetInterval()
		{
			int v = chart.GetInterval();
			foreach (Interval i in Enum.GetValues(typeof(Interval)))
			{
				if ((int) i == v)
					return i;
			}
			return Interval.OneMinute;
		}
			
		public void SetInterval(Interval interval)
		{
			chart.DoCommand("CHI;" + (int) interval);
		}
		public ChartAction GetChangeIntervalAction(Interval interval)
		{
			return CreateChartAction("setInterval", interval);
		}
		
		/// <summary>
		/// Reloading always clears zoom and resets auto-scaling afterwards, through ClearZoom.
		/// </summary>
		public void  ReloadData()
		{
			chart.DoCommand("REL;");
			ClearZoom();
		}
		public ChartAction GetReloadDataAction()
		{
			return CreateChartAction("reloadData");
		}
		
		public bool IsLastPriceLabelActive()
		{
			return chart.GetLastPriceLabelActive();
		}
		
		public void  SetLastPriceLabelActive(bool active)
		{
			chart.DoCommand("LST;" + (active?1:0));
		}
		
		public void  ToggleLastPriceLabelActive()
		{
			SetLastPriceLabelActive(!(IsLastPriceLabelActive()));
		}
		public ChartAction GetToggleLastPriceLabelActiveAction()
		{
			return CreateChartAction("toggleLastPriceLabelActive");
		}
		
		public Order GetOrder(long id)
		{
			return chart.GetOrder(id);
		}
		
		public Oscillator[] GetOscillatorsInUse()
		{
			return chart.GetOscillatorsInUse();
		}
		
		public AxisType GetAxisType()
		{
			return (AxisType)chart.GetPriceAxisStyle();
		}
		
		/// <summary>
		/// Each axis type maps to one fixed YAX command. Linear uses 0 with PCT 0, logarithmic uses
		/// 1 with PCT 0, and percentage change uses 0 with PCT 1. Any other value sends nothing.
		/// </summary>
		public void  SetAxisType(AxisType at)
		{
			switch ((int) at)
			{
				
				case (int) AxisType.LinearAxis: 
					
					chart.DoCommand("YAX;-1;-1;0;#PCT;0");
					break;
				
				case (int) AxisType.LogAxis: 

					chart.DoCommand("YAX;-1;-1;1;#PCT;0");
					break;
				
				case (int) AxisType.PercentAxis: 

					chart.DoCommand("YAX;-1;-1;0;#PCT;1");
					break;
				
				default: 

					break;
			}
		}
		public ChartAction GetChangeAxisTypeAction(AxisType axisType)
		{
			return CreateChartAction("setAxisType", axisType);
		}

		public string GetISIN()
		{
			return GetChartPanel().dataHandler.GetISIN();
		}
		
		public void  SetISIN(string isin)
		{
			chart.DoCommand("ISN;" + isin);
		}
		
		public string GetSaveString()
		{
			// When the requested duration code is 200, the custom start and end dates are put in
			// front as a "DUR;start;end#" segment, which DoCommand knows how to strip.
			string s = chart.GetSaveString();
			int dur = chart.GetChartPanel().dataHandler.GetRequestedDuration();
			if (dur == IDataProducer_Constants.CUSTOM)
			{
				DateTime?[] d = GetCustomDuration();
				SimpleDateFormat sdf = new SimpleDateFormat("yyyy MMdd HH:mm");
				s = "DUR;" + sdf.Format(d[0])+";"+sdf.Format(d[1])+"#"+s;
			}
			return s;
		}

		/// <summary>
		/// Rewrites the first '#'-segment of the template string: its first three ';'-tokens are
		/// dropped and replaced by "SCH;title;&lt;ISIN&gt;". For example, "A;B;C;D;E" becomes
		/// "SCH;title;ISIN;D;E". The first later segment that starts with "SCR" is appended after a
		/// '#', and all other segments are dropped.
		/// </summary>
		public string GetVikingChartSaveString()
		{
			string s = GetTemplateString();
			StringTokenizer st = new StringTokenizer(s, "#");
			string line = st.NextToken();
			StringTokenizer st2 = new StringTokenizer(line, ";");
			st2.NextToken();
			st2.NextToken();
			st2.NextToken();
			line = "SCH;title;" + chart.GetChartPanel().dataHandler.GetISIN();
			while (st2.HasMoreTokens())
				line = line + ";" + st2.NextToken();
			
			while (st.HasMoreTokens())
			{
				s = st.NextToken();
				if (s.StartsWith("SCR"))
					return line + "#" + s;
			}
			return line;
		}
		public void  ApplyVikingChartSaveString(string s)
		{
			// The template is cleared first so that studies, drawings and alerts from the current
			// chart do not mix with the applied string.
			ClearTemplate();
			DoCommand(s);
		}
		
		/// <summary>
		/// Keeps the first segment of the save string in every case and drops each later segment
		/// that starts with "UIC".
		/// </summary>
		public string GetVikingChartTemplateString()
		{
			string s = GetSaveString();
			StringTokenizer st = new StringTokenizer(s, "#");
			StringBuilder sb = new StringBuilder(st.NextToken());
			while (st.HasMoreTokens())
			{
				s = st.NextToken();
				if (!s.StartsWith("UIC"))
				{
					sb.Append("#");
					sb.Append(s);
				}
			}
			return (sb.ToString());
		}
		
		/// <summary>
		/// Skips a leading DUR segment, then reads the first other segment's third, fourth and fifth
		/// ';'-tokens as ISIN, chart type and interval, so that segment needs at least seven
		/// tokens. If the interval and ISIN both match the current chart, every later segment is
		/// replayed. Otherwise only study segments (OSC or STA) are applied after the chart type.
		/// </summary>
		public void  ApplyVikingChartTemplateString(string s)
		{
			ClearTemplate();
			StringTokenizer st = new StringTokenizer(s, "#");
			string line = st.NextToken();
			if (line.StartsWith("DUR"))
				line = st.NextToken();
			StringTokenizer st2 = new StringTokenizer(line, ";");
			st2.NextToken();
			st2.NextToken();
			string isin = st2.NextToken();
			string chartType = st2.NextToken();
			string intString = st2.NextToken();
			st2.NextToken();
			st2.NextToken();
			if (chart.GetChartPanel().dataHandler.GetRequestedInterval() == System.Int32.Parse(intString) && chart.GetChartPanel().dataHandler.GetISIN().Equals(isin))
			{
				DoCommand("CHS;" + chartType);
				while (st.HasMoreTokens())
				{
					DoCommand(st.NextToken());
				}
			}
			else
			{
				DoCommand("CHS;" + chartType);
				while (st.HasMoreTokens())
				{
					string t = st.NextToken();
					if (t.StartsWith("OSC") || t.StartsWith("STA"))
						DoCommand(t);
				}
			}
		}
		
		public DrawAssistType GetDrawAssistType()
		{
			// The snap-to style integer is cast straight to DrawAssistType, and SetDrawAssistType
			// sends the same integer back through the HIL command.
			return (DrawAssistType)chart.GetSnapToStyle();
		}
		
		public void  SetDrawAssistType(DrawAssistType drawAssistType)
		{
			System.Console.Out.WriteLine("set draw assist to " + drawAssistType);
			chart.DoCommand("HIL;" + (int) drawAssistType);
		}
		public ChartAction GetChangeDrawAssistTypeAction(DrawAssistType drawAssistType)
		{
			return CreateChartAction("setDrawAssistType", drawAssistType);
		}
		
		public StreamingInfoPanel GetStreamingInfoPanel()
		{
			return chart.GetStreamingInfoPanel();
		}
		
		public void  SetStreamingInfoPanel(StreamingInfoPanel alternate)
		{
			chart.SetStreamingInfoPanel(alternate);
		}
		
		public Study[] GetStudiesInUse()
		{
			return chart.GetStudiesInUse();
		}
		
		public string GetTemplateString()
		{
			// Uses the same custom-duration prefix rule as GetSaveString, when the requested
			// duration code is 200.
			string s = chart.GetTemplateString();
			int dur = chart.GetChartPanel().dataHandler.GetRequestedDuration();
			if (dur == IDataProducer_Constants.CUSTOM)
			{
				DateTime?[] d = GetCustomDuration();
				SimpleDateFormat sdf = new SimpleDateFormat("yyyy MMdd HH:mm");
				s = "DUR;" + sdf.Format(d[0])+";"+sdf.Format(d[1])+"#"+s;
			}
			return s;
		}
		
		public string GetDefaultTemplateString()
		{
			string s = chart.GetChartPanel().GetDefaultTemplateString();
			int dur = chart.GetChartPanel().dataHandler.GetRequestedDuration();
			if (dur == IDataProducer_Constants.CUSTOM)
			{
				DateTime?[] d = GetCustomDuration();
				SimpleDateFormat sdf = new SimpleDateFormat("yyyy MMdd HH:mm");
				s = "DUR;" + sdf.Format(d[0])+";"+sdf.Format(d[1])+"#"+s;
			}
			return s;
		}
		
		/// <summary>
		/// Removes a leading DUR segment and then a leading SCH segment, in that order, so
		/// "DUR...#SCH...#rest" reduces to "rest". The chart contents and the command hash are
		/// cleared before the remaining commands run.
		/// </summary>
		public void  ApplyTemplate(string template)
		{
			if (template.StartsWith("DUR"))
			{
				template = template.Substring(template.IndexOf('#') + 1);
			}
			if (template.StartsWith("SCH"))
			{
				template = template.Substring(template.IndexOf('#') + 1);
			}
			chart.GetChartPanel().innerChart.ClearAll();
			chart.GetChartPanel().commandProcessor.ClearCommandHash();
			chart.DoCommand(template);
		}
		
		/// <summary>
		/// Removes every study, oscillator window, annotation, drawn item and alert, and then
		/// clears the condition sets.
		/// </summary>
		public void  ClearTemplate()
		{
			ArrayList list = chart.GetChartPanel().innerChart.priceWindow.studies;
			// The loop always reads the first element and ends only once each "DEL;STU" command
			// has removed that study from the list.
			while (list.Count > 0)
			{
				Study s = (Study) list[0];
				chart.DoCommand("DEL;STU;" + s.studyNumber);
			}
			// Each oscillator window is deleted through the study number of its first study, so
			// every such window is expected to hold at least one study.
			IIterator it = new IteratorAdapter(chart.GetChartPanel().innerChart.GetChartWindows().GetEnumerator());
			while (it.HasNext())
			{
				ChartWindow cw = (ChartWindow) it.Next();
				if (cw is OscillatorWindow)
					chart.DoCommand("DEL;OSC;" + ((Study) cw.studies[0]).studyNumber);
			}
			ClearAnnotations();

            ClearDrawnItems();

            // Alerts are removed one by one through the chart panel while the panel's alert
            // iterator is walked.
            IIterator it2 = chart.GetChartPanel().GetAlerts();
			while (it2.HasNext())
			{
				Alert a = (Alert) it2.Next();
				chart.GetChartPanel().RemoveAlert(a);
			}

            chart.GetChartPanel().innerChart.conditionSets.Clear();
		}
		public ChartAction GetClearTemplateAction()
		{
			return CreateChartAction("clearTemplate");
		}
		
		public void  SaveImage()
		{
			chart.DoCommand("IMG");
		}
		public ChartAction GetSaveImageAction()
		{
			return CreateChartAction("saveImage");
		}
		
		public void  ExportDataAsCSV()
		{
			chart.DoCommand("CSV;1");
		}
		public ChartAction GetExportDataAsCSVAction()
		{
			return CreateChartAction("exportDataAsCSV");
		}
		
		/// <summary>
		/// The buffer is copied into a fresh stream positioned at 0; ToArray still works after
		/// ExportData has closed the buffer.
		/// </summary>
		public System.IO.Stream GetDataAsCSV()
		{
			var bos = new System.IO.MemoryStream();
			ExportData(bos);
			return new System.IO.MemoryStream(bos.ToArray());
		}
		
		/// <summary>
		/// Writes one line per bar with six quoted fields: time, open, high, low, close and volume,
		/// and no header line. Quoting keeps locale-formatted numbers that contain commas inside a
		/// single field. The target stream is closed when writing finishes.
		/// </summary>
		private void  ExportData(System.IO.Stream output)
		{
			try
			{
				System.Collections.ArrayList data = chart.GetChartPanel().dataHandler.CopyCurrentMarketData();
				System.IO.TextWriter writer = new System.IO.StreamWriter(output);

				SimpleDateFormat time = SimpleDateFormat.GetDateTimeInstance();
				// Prices and volume use number formats for Strings.locale, so the decimal and
				// grouping characters follow the loaded UI locale.
				DummyFormat df = DummyFormat.GetNumberInstance(Strings.locale);
				DummyFormat intFormat = DummyFormat.GetIntegerInstance(Strings.locale);
				IIterator it = new IteratorAdapter(data.GetEnumerator());
				while (it.HasNext())
				{
					OHLCV o = (OHLCV) it.Next();
					System.Text.StringBuilder line = new System.Text.StringBuilder();
					line.Append("\"" +time.Format(o.time) + "\",");
					line.Append("\"" +df.Format(o.open) + "\",");
					line.Append("\"" +df.Format(o.high) + "\",");
					line.Append("\"" +df.Format(o.low) + "\",");
					line.Append("\"" +df.Format(o.close) + "\",");
					line.Append("\"" +intFormat.Format(o.volume) + "\"");

					writer.WriteLine(line.ToString());
				}
                writer.Flush();
                output.Flush();
				output.Close();
			}
			catch (System.Exception  ex)
			{
				// Any failure during export shows a message box, and whatever had been written
				// before the failure stays in the stream.
				JOptionPane.ShowMessageDialog(null, "Problem writing CSV file");
			}
		}
		
		public bool GetUseColoredBars()
		{
			return chart.GetUseColoredBars();
		}
		
		public bool GetUseDashedGridlines()
		{
			return chart.GetUseDashedGridlines();
		}
		
		/// <summary>
		/// Both axes' dash flags must be set before UpdateGridType runs, because it reads the flags
		/// back through the getters to build the GRD command.
		/// </summary>
		public void SetUseDashedGridlines(bool dash)
		{
			chart.GetChartPanel().innerChart.timeAxis.dashedGrids = dash;
			chart.GetChartPanel().innerChart.priceWindow.yAxis.dashedGrids = dash;
			UpdateGridType();
		}
		
		public void ToggleUseDashedGridlines()
		{
			SetUseDashedGridlines(!(GetUseDashedGridlines()));
		}
		public ChartAction GetToggleUseDashedGridlinesAction()
		{
			return CreateChartAction("toggleUseDashedGridlines");
		}
		
		public bool GetUseHorizontalGridlines()
		{
			return chart.GetUseHorizontalGridlines();
		}
		
		public void SetUseHorizontalGridlines(bool vis)
		{
			// Only the price window's y-axis grid is switched here; UpdateGridType then sends the
			// combined grid state.
			chart.GetChartPanel().innerChart.priceWindow.yAxis.SetGridVis(vis);
			UpdateGridType();
		}
		
		public void ToggleUseHorizontalGridlines()
		{
			SetUseHorizontalGridlines(!(GetUseHorizontalGridlines()));
		}
		public ChartAction GetToggleUseHorizontalGridlinesAction()
		{
			return CreateChartAction("toggleUseHorizontalGridlines");
		}
		
		public bool GetUseVerticalGridlines()
		{
			return chart.GetUseVerticalGridlines();
		}
		
		public void SetUseVerticalGridlines(bool vis)
		{
			chart.GetChartPanel().innerChart.priceWindow.timeAxis.SetGridVis(vis);
			UpdateGridType();
		}
		
		public void ToggleUseVerticalGridlines()
		{
			SetUseVerticalGridlines(!(GetUseVerticalGridlines()));
		}
		public ChartAction GetToggleUseVerticalGridlinesAction()
		{
			return CreateChartAction("toggleUseVerticalGridlines");
		}
		
		public bool GetUseTooltips()
		{
			return chart.GetUseTooltips();
		}
		
		public void  RemoveOrder(Order order)
		{
			chart.RemoveOrder(order);
		}
		
		public void  ResetAutoScaling()
		{
			chart.ResetAutoScaling();
		}
		public ChartAction GetResetAutoScalingAction()
		{
			return CreateChartAction("resetAutoScaling");
		}
		
		public void  SetUseTooltips(bool ttips)
		{
			chart.SetUseTooltips(ttips);
		}
		
		public void  ToggleUseTooltips()
		{
			SetUseTooltips(!(GetUseTooltips()));
		}
		public ChartAction GetToggleUseTooltipsAction()
		{
			return CreateChartAction("toggleUseTooltips");
		}
		
		public bool AreLowerStudiesVisible()
		{
			return chart.OscillatorsVisible();
		}
		
		public void SetLowerStudiesVisible(bool vis)
		{
			// Each visibility setter writes its flag first and then calls ProcessVis, which
			// rebuilds the whole visibility mask from every getter.
			chart.GetChartPanel().innerChart.oscVis = vis;
			ProcessVis();
		}
		
		public void  ToggleLowerStudiesVisible()
		{
			SetLowerStudiesVisible(!(AreLowerStudiesVisible()));
		}
		public ChartAction GetToggleLowerStudiesVisibleAction()
		{
			return CreateChartAction("toggleLowerStudiesVisible");
		}
		
		public bool AreStudiesVisible()
		{
			return chart.StudiesVisible();
		}
		
		public void SetStudiesVisible(bool vis)
		{
			chart.GetChartPanel().innerChart.studiesVis = vis;
			ProcessVis();
		}
		
		public void  ToggleStudiesVisible()
		{
			SetStudiesVisible(!(AreStudiesVisible()));
		}
		public ChartAction GetToggleStudiesVisibleAction()
		{
			return CreateChartAction("toggleStudiesVisible");
		}
		
		public bool IsVolumeVisible()
		{
			return chart.VolumeVisible();
		}
		
		public void SetVolumeVisible(bool vis)
		{
			chart.GetChartPanel().innerChart.volumeVis = vis;
			ProcessVis();
		}
		
		public void  ToggleVolumeVisible()
		{
			SetVolumeVisible(!(IsVolumeVisible()));
		}
		public ChartAction GetToggleVolumeVisibleAction()
		{
			return CreateChartAction("toggleVolumeVisible");
		}
		
		public bool AreOrdersVisible()
		{
			return chart.GetChartPanel().innerChart.priceWindow.showOrders;
		}
		
		public void SetOrdersVisible(bool vis)
		{
			chart.GetChartPanel().innerChart.priceWindow.showOrders = vis;
			ProcessVis();
		}
		
		public void ToggleOrdersVisible()
		{
			SetOrdersVisible(!(AreOrdersVisible()));
		    ProcessVis();
		}
		public ChartAction GetToggleOrdersVisibleAction()
		{
			return CreateChartAction("toggleOrdersVisible");
		}
		
		public bool AreAnnotationsVisible()
		{
			return chart.GetChartPanel().innerChart.priceWindow.showAnnotations;
		}
		
		public void SetAnnotationsVisible(bool vis)
		{
			chart.GetChartPanel().innerChart.priceWindow.showAnnotations = vis;
			ProcessVis();
		}
		
		public void  ToggleAnnotationsVisible()
		{
			SetAnnotationsVisible(!(AreAnnotationsVisible()));
		    ProcessVis();
		}
		public ChartAction GetToggleAnnotationsVisibleAction()
		{
			return CreateChartAction("toggleAnnotationsVisible");
		}
		
		public bool AreAlertsVisible()
		{
			return chart.GetChartPanel().innerChart.alertsVis;
		}
		
		public void SetAlertsVisible(bool vis)
		{
			chart.GetChartPanel().innerChart.alertsVis = vis;
			ProcessVis();
		}
		
		public void  ToggleAlertsVisible()
		{
			SetAlertsVisible(!(AreAlertsVisible()));
		    ProcessVis();
		}
		public ChartAction GetToggleAlertsVisibleAction()
		{
			return CreateChartAction("toggleAlertsVisible");
		}
		
		public bool AreDrawingsVisible()
		{
			return chart.GetChartPanel().innerChart.drawingVis;
		}
		
		public void SetDrawingsVisible(bool vis)
		{
			chart.GetChartPanel().innerChart.drawingVis = vis;
			ProcessVis();
		}
		
		public void  ToggleDrawingsVisible()
		{
			SetDrawingsVisible(!(AreDrawingsVisible()));
		    ProcessVis();
		}
		public ChartAction GetToggleDrawingsVisibleAction()
		{
			return CreateChartAction("toggleDrawingsVisible");
		}
		
		
		public bool GetUseHiLoColors()
		{
			return chart.UseHiLoColors();
		}
		
		public void SetUseHiLoColors(bool use)
		{
			chart.DoCommand("BCL;" + ((use?1:0)));
		}
		
		public void  ToggleUseHiLoColors()
		{
			SetUseHiLoColors(!(GetUseHiLoColors()));
		}
		public ChartAction GetToggleUseHiLoColorsAction()
		{
			return CreateChartAction("toggleUseHiLoColors");
		}
		
		public void  ZoomIn()
		{
			chart.ZoomIn();
		}
		public ChartAction GetZoomInAction()
		{
			return CreateChartAction("zoomIn");
		}

        public void ZoomOut()
		{
			chart.ZoomOut();
		}
		public ChartAction GetZoomOutAction()
		{
			return CreateChartAction("zoomOut");
		}
		
		public void  ClearZoom()
		{
			// Clears the zoom first and then resets auto-scaling; ResetListener runs the same two
			// steps in the opposite order.
			chart.ClearZoom();
			chart.GetChartPanel().ResetAutoScaling();
		}
		public ChartAction GetClearZoomAction()
		{
			return CreateChartAction("clearZoom");
		}
		
		/// <summary>
		/// Reads localized names under consecutive keys starting at suffix 0 and stops at the first
		/// key whose lookup returns the key itself. For example, if keys 0 and 1 resolve and key 2
		/// does not, the list holds two names.
		/// </summary>
		public static List<string> GetAvailableUpperStudies()
		{
			if (availableUpperStudies == null)
			{
				availableUpperStudies = new List<string>();
				const string upperPrefix = "valrinex.prochart.studies.study.";
				string currentVal = upperPrefix + 0;
				string result = Strings.GetString(currentVal);
				int counter = 0;
				while (!result.Equals(currentVal))
				{
                    availableUpperStudies.Add(result);
				    counter++;
					result = Strings.GetString(currentVal = upperPrefix + counter);
				}
			}
			return availableUpperStudies;
		}
		
		/// <summary>
		/// Uses the same rule as the upper-study list but with the oscillator key prefix; the
		/// result is cached after the first call.
		/// </summary>
		public static List<string> GetAvailableLowerStudies()
		{
			if (availableLowerStudies == null)
			{
				availableLowerStudies = new List<string>();
				const string lowerPrefix = "valrinex.prochart.studies.oscillator.";
				string currentVal = lowerPrefix + 0;
				string result = Strings.GetString(currentVal);
				int counter = 0;
				while (!result.Equals(currentVal))
				{
                    availableLowerStudies.Add(result);
				    counter++;
					result = Strings.GetString(currentVal = lowerPrefix + counter);
				}
			}
			return availableLowerStudies;
		}
		
		/// <summary>
		/// Uses the same key-scanning rule, and for each tool name also stores the string found
		/// under that name plus ".command" in drawToolCommands.
		/// </summary>
		public static List<string> GetDrawTools()
		{
			if (drawTools == null)
			{
				drawTools = new List<string>();
				drawToolCommands = new Dictionary<string, string>();
			    const string drawToolPrefix = "drawcommand.";
			    var currentVal = drawToolPrefix + 0;
				var result = Strings.GetString(currentVal);
				var counter = 0;
				while (!result.Equals(currentVal))
				{
				    drawTools.Add(result);
					ILOG.J2CsMapping.Collections.Generics.Collections.Put(drawToolCommands, result, Strings.GetString(result + ".command"));
					counter++;
					result = Strings.GetString(currentVal = drawToolPrefix + counter);
				}
			}
			return drawTools;
		}
		
		//
		// Support methods and classes
		//
		
		protected internal ChartAction CreateChartAction(string callback)
		{
			// The name is looked up through Helper.GetMethod on this panel's type; on failure the
			// error is logged and null is returned. Failures are not cached, so the next call
			// tries again.
			ChartAction a = ILOG.J2CsMapping.Collections.Generics.Collections.Get(simpleActions, callback);
			
			if (a != null)
				return a;
			
			try
			{
				ChartAction b = new ChartAction(this, Helper.GetMethod(GetType(), callback, (Type[]) null), new object[0]);
				ILOG.J2CsMapping.Collections.Generics.Collections.Put(simpleActions, callback, b);
				return b;
			}
			catch (System.Exception  ex)
			{
                Util.Log(ex);
			}
			return null;
		}
		protected internal ChartAction CreateChartAction(string callback, object e)
		{
			// The argument must not be null, because its ToString becomes part of the cache key
			// and its runtime type selects the method overload.
			ChartAction a = ILOG.J2CsMapping.Collections.Generics.Collections.Get(enumActions, callback + e.ToString());
			if (a != null)
				return a;
			
			try
			{
				ChartAction b = new ChartAction(this, Helper.GetMethod(GetType(), callback, new Type[]{e.GetType()}), new object[]{e});
                ILOG.J2CsMapping.Collections.Generics.Collections.Put(enumActions, callback + e.ToString(), b);
				return b;
			} 
			catch (System.Exception  ex)
			{
                Util.Log(ex);
			}
			return null;
		}
		
		/// <summary>
		/// Each dialog method opens its dialog on this chart panel, using the nearest enclosing
		/// frame from GetFrame as the owner.
		/// </summary>
		public void  ColorSettings()
		{
			new UIColorDialog(GetChartPanel(), GetFrame());
		}
		public ChartAction GetColorSettingsAction()
		{
			return CreateChartAction("colorSettings");
		}
		
		public void  DefaultTemplate()
		{
			new DefaultTemplateDialog(GetChartPanel(), GetFrame());
		}
		public ChartAction GetDefaultTemplateAction()
		{
			return CreateChartAction("defaultTemplate");
		}
		
		public void  LoadTemplate()
		{
			new LoadTemplateDialog(GetChartPanel(), GetFrame());
		}
		public ChartAction GetLoadTemplateAction()
		{
			return CreateChartAction("loadTemplate");
		}
		
		public void  SaveTemplate()
		{
			new SaveTemplateDialog(GetChartPanel(), GetFrame());
		}
		public ChartAction GetSaveTemplateAction()
		{
			return CreateChartAction("saveTemplate");
		}
		
		public void  DeleteTemplate()
		{
			new DeleteTemplateDialog(GetChartPanel(), GetFrame());
		}
		public ChartAction GetDeleteTemplateAction()
		{
			return CreateChartAction("deleteTemplate");
		}
		
		/// <summary>
		/// Vertical lines add 1 and horizontal lines add 2, and the line style is 1 when dashed.
		/// For example, both on and dashed sends "GRD;3;1", and vertical only and solid sends
		/// "GRD;1;0".
		/// </summary>
		private void  UpdateGridType()
		{
			int p = 0;
			if (GetUseVerticalGridlines())
				p++;
			if (GetUseHorizontalGridlines())
				p += 2;
			int l = 0;
			if (GetUseDashedGridlines())
				l = 1;
			chart.DoCommand("GRD;" + p + ";" + l);
		}
		
		/// <summary>
		/// Builds a mask with volume 1, studies 2, lower studies 4, drawings 8, alerts 16, orders
		/// 32 and annotations 64. For example, volume and studies visible with everything else
		/// hidden sends "HID;3".
		/// </summary>
		private void  ProcessVis()
		{
			int v = 0;
			if (AreAnnotationsVisible())
				v = v | 64;
			if (AreOrdersVisible())
				v = v | 32;
			if (AreAlertsVisible())
				v = v | 16;
			if (AreDrawingsVisible())
				v = v | 8;
			if (AreStudiesVisible())
				v = v | 2;
			if (AreLowerStudiesVisible())
				v = v | 4;
			if (IsVolumeVisible())
				v = v | 1;
			chart.DoCommand("HID;" + v);
		}

        /**
         * Returns true if data is currently being refreshed
         */
		public bool IsDataRefreshing() 
		{
			return chart.GetChartPanel().dataHandler.dataRebuildInProcess;
		}
		
		/// <summary>
		/// Stops the chart panel; this method does not override the Windows Forms Dispose.
		/// </summary>
		public void  Dispose()
		{
			chart.GetChartPanel().Stop();
		}
		
		public void  AddChartChangeListener(GUIConnector gc)
		{
			guiConnector.AddGUIConnector(gc);
		}
		
		public void  RemoveChartChangeListener(GUIConnector gc)
		{
			guiConnector.RemoveGUIConnector(gc);
		}
		
		
		public int GetTotalBars()
		{
			// The total is the number of close prices the data handler currently holds.
			return chart.GetChartPanel().dataHandler.GetClosePrices().Length;
		}
		public int GetPreBars()
		{
			return chart.GetChartPanel().dataHandler.GetPreBars();
		}
		
		/// <summary>
		/// Handler names that match the "...Listener" strings given to each BlinkButton in the
		/// constructor.
		/// </summary>
		public void  ZoomInListener(BlinkButton comp)
		{
			chart.ZoomIn();
		}
		
		public void  ZoomOutListener(BlinkButton comp)
		{
			chart.ZoomOut();
		}
		
		public void  ResetListener(BlinkButton comp)
		{
			chart.ResetAutoScaling();
			chart.ClearZoom();
		}
		
		/// <summary>
		/// Loads the embedded UIStrings.txt resource into Properties. If loading fails, the stack
		/// trace goes to standard error and whatever was read is still installed as the UI strings.
		/// </summary>
		protected static void  ReadLocalizationPreferences()
		{
			System.IO.Stream rc = typeof(ChartApplicationPanel).Assembly.GetManifestResourceStream("valrinex.prochart.control.UIStrings.txt");
			Properties props = new Properties();
			try
			{
				props.Load(rc);
			}
			catch (System.Exception  ex)
			{
				System.Console.Error.WriteLine(ex.StackTrace);
			}
			Strings.SetUIStrings(props);
		}
		
		protected static Properties GetDefaultProperties()
		{
			Properties props = new Properties();
			props.SetProperty("dataProducer", "valrinex.prochart.sampledata.DataReader");
			props.SetProperty("debug", "true");
			props.SetProperty("useDropShadow", "false");
			props.SetProperty("oneRowTimeAxisGap", "16");
			props.SetProperty("twoRowTimeAxisGap", "33");
			return props;
		}

        /// <summary>
        /// Creates the wrapper on first request and returns the same instance after that.
        /// </summary>
        public ChartApplicationPanelWrapper GetWrapper()
        {
            if (wrapper == null)
            {
                wrapper = new ChartApplicationPanelWrapper(this);
            }
            return wrapper;
        }

        public JFrame GetFrame()
        {
            return CommandProcessor.GetNearestJFrame(GetChartPanel());
        }

        public double GetContextMenuPrice()
        {
            return GetChartPanel().lastMenuPrice;
        }

        public System.Windows.Forms.ContextMenuStrip GetContextMenu()
        {
            return GetChartPanel().netContextMenu;
        }

        public void SetContextMenu(System.Windows.Forms.ContextMenuStrip menu)
        {
            GetChartPanel().netContextMenu = menu;
        }

        public void RedrawChart()
        {
            chart.GetChartPanel().RedrawChart();
        }

        /// <summary>
        /// Returns the gradient's base color first and the chart's background color second, which
        /// is the same order SetGradientColors takes.
        /// </summary>
        public System.Drawing.Color[] GetGradientColors()
        {
            System.Drawing.Color baseColor = Background.baseColor.netColor;
            System.Drawing.Color topColor = GetChartPanel().innerChart.styleConstants.backgroundColor.netColor;
            return new System.Drawing.Color[] { baseColor, topColor };
        }

        public void SetGradientColors(System.Drawing.Color baseColor, System.Drawing.Color topColor)
        {
            Background.baseColor = new Color(baseColor);
            GetChartPanel().innerChart.styleConstants.backgroundColor = new Color(topColor);
        }

        public int GetPrependBarCount()
        {
            return chart.GetChartPanel().dataHandler.GetPrependBarCount();
        }

        public void SetPrependBarCount(int prependBarCount)
        {
            chart.GetChartPanel().dataHandler.SetPrependBarCount(prependBarCount);
        }

        public int GetPrependBarPercent()
        {
            return chart.GetChartPanel().dataHandler.GetPrependBarPercent();
        }

        public void SetPrependBarPercent(int prependBarPercent)
        {
            chart.GetChartPanel().dataHandler.SetPrependBarPercent(prependBarPercent);
        }

        /// <summary>
        /// The early return keeps the buttons from being added or removed twice. After a change the
        /// bottom panel is invalidated, validated and repainted so the layout updates.
        /// </summary>
        public void SetZoomButtonsVisible(bool vis)
        {
            if (zoomButtonsVisible == vis)
                return;
            zoomButtonsVisible = vis;
            if (vis)
            {
                bottomPanel.Add(resetButton, BorderLayout.WEST);
                bottomPanel.Add(zoomButtonsPanel, BorderLayout.EAST);
            }
            else
            {
                bottomPanel.Remove(resetButton);
                bottomPanel.Remove(zoomButtonsPanel);
            }
            bottomPanel.Invalidate();
            bottomPanel.Validate();
            bottomPanel.Repaint();
        }

        public bool AreZoomButtonsVisible()
        {
            return zoomButtonsVisible;
        }

        public void ToggleZoomButtonsVisible()
        {
            SetZoomButtonsVisible(!AreZoomButtonsVisible());
        }

        public ChartAction GetToggleZoomButtonsVisibleAction()
        {
            return CreateChartAction("toggleZoomButtonsVisible");
        }
	}
}
