/*
 * Wraps a ChartPanel with a streaming quote bar above it, and exposes the chart's state through
 * getters and a few actions that delegate to that panel. The constructor reads toolbar and sidebar
 * flags from the "preferences" property. GetSaveString writes them back as "#TBX;n#LBX;n" after
 * the panel's own save string, so a saved string can be passed in again. The static members manage
 * a default template: ReadPreferences loads it from preferences or from a checksummed file,
 * WritePreferences stores it, and GetDefaultTemplate loads it lazily. The Apply methods graft a
 * chart's title and symbol onto a template.
 */
using valrinex.prochart.ChartStates;
using valrinex.prochart.menu;
using valrinex.prochart.commands;
using valrinex.prochart.ui;
using valrinex.prochart.studies;

using ILOG.J2CsMapping.Util;

using net.awt;
using net.awt.datatransfer;
using net.awt.image;
using net.swing;
using System;
using System.Text;
using ILOG.J2CsMapping.Util.Logging;
using net.awt.print;
using net.datatransfer;
using System.Diagnostics;
using System.IO;
using net.util.prefs;
using net.util.zip;
using net.imageio;
using valrinex.prochart.orders;
namespace valrinex.prochart
{
	/// <summary>
	/// Base for the quote bar that PChart places north of the chart; PChart calls SetChartPanel on
	/// every bar it installs, and quotes arrive through SetVals and UpdateTick.
	/// </summary>
	[Serializable]
	public abstract class StreamingInfoPanel : net.swing.JComponent
	{
		public StreamingInfoPanel()
		{
		}

		public StreamingInfoPanel(LayoutManager lm)
		{
			this.SetLayout(lm);
		}

		public abstract void SetChartPanel(ChartPanel p);

		public abstract void SetVals(String s, double last, double bid, double ask, double volume);

		public abstract void UpdateTick(String timeStamp, double bid, double bidSize, double ask, double askSize, double last, double percent, double vol);
	}
	[Serializable]
	public class PChart : JPanel
	{
		internal static bool hasInitialized = false;

		static readonly Logger s_logger = Logger.GetLogger(typeof(PChart).FullName);

		public static String defaultTemplate = null;

		/// <summary>
		/// Default quote bar, replaced through SetStreamingInfoPanel.
		/// </summary>
		private StreamingInfoPanel streamingInfoPanel = new StreamingBidAskInfoPanel();

		private ChartPanel chartPanel = null;

		public const int LINEAR_AXIS = 0;

		public const int LOG_AXIS = 1;

		public const int PCT_AXIS = 2;

		/// <summary>
		/// These two flags are only recorded and saved here: the constructor reads them, the
		/// setters change them and GetSaveString writes them, but PChart does not lay anything out
		/// from them.
		/// </summary>
		private bool toolBarIsExpanded = true;

		private bool sidebarIsExpanded = true;

		private JFrameProvider jFrameProvider = null;

		// Constructors .......................
		public PChart(ILOG.J2CsMapping.Util.Properties staticProperties, ILOG.J2CsMapping.Util.Properties transientProperties)
		{
			// arrange components	
			this.SetLayout(new BorderLayout());
			if (staticProperties != null)
				Strings.SetUIStrings(staticProperties);
			if (transientProperties != null)
			{
				String prefsStr = transientProperties.GetProperty("preferences");
				if (prefsStr != null && prefsStr.IndexOf("TBX;") != -1)
				{
					// Reads the character right after the marker, so "x#TBX;1#LBX;0" expands the
					// toolbar and collapses the sidebar; any character other than '1' counts as
					// collapsed.
					toolBarIsExpanded = prefsStr[prefsStr.IndexOf("TBX;") + 4] == '1';
				}
				if (prefsStr != null && prefsStr.IndexOf("LBX;") != -1)
				{
					sidebarIsExpanded = prefsStr[prefsStr.IndexOf("LBX;") + 4] == '1';
				}
			}
			// The panel is created after the UI strings are installed and receives the same
			// transient properties, with the toolbar markers still in them.
			chartPanel = new ChartPanel(null, transientProperties);
			streamingInfoPanel.SetChartPanel(chartPanel);
			Add(chartPanel, BorderLayout.CENTER);
			Add(streamingInfoPanel, BorderLayout.NORTH);
		}

		// Public methods .......................
		public StreamingInfoPanel GetStreamingInfoPanel()
		{
			return streamingInfoPanel;
		}

		public void SetStreamingInfoPanel(StreamingInfoPanel alternateStreamingInfoPanel)
		{
			// The old bar is removed from the container before the new one takes the north slot,
			// so only one bar stays in it.
			if (streamingInfoPanel != null)
				Remove(streamingInfoPanel);
			streamingInfoPanel = alternateStreamingInfoPanel;
			Add(streamingInfoPanel, BorderLayout.NORTH);
			streamingInfoPanel.SetChartPanel(chartPanel);
		}

		/** For Expert users only.  Gets the internal ChartPanel for this PChart.
		*/
		public ChartPanel GetChartPanel()
		{
			return chartPanel;
		}

		/** Call this method from your app to effect
		* extra commands for this chart panel.
		* see the Commands documentation.
		* @param s A String containing a command for PChart.
		*/
		public void DoCommand(String s)
		{
			chartPanel.DoCommand(s);
			// After each command the chart's current background colour is pushed out to the parent
			// container, so a command that changes it also recolours the surroundings.
			valrinex.prochart.ui.UIColorDialog.RSetBackgrounds(GetParent(), this.chartPanel.innerChart.styleConstants.backgroundColor);

		}

		/*GUI ConnectorMethods**************************/
		/*NOTE:  do not use these methods to effect changes in Prochart from
		* your own application.  Use DoCommand, with the matching
		* Command, instead.  These methods duplicate functionality that
		* already exists as a single command, and are only meant to be used
		* by the GUI.  The functionality in these methods may also change 
		* without notice, after this release.  Use DoCommand instead.
		*/
		public int GetCursorStyle()
		{
			return chartPanel.levelBarStyle;
		}

		public bool UseHiLoColors()
		{
			return chartPanel.innerChart.useUpDownColors;
		}

		public bool VolumeVisible()
		{
			return chartPanel.innerChart.volumeVis;
		}

		public bool StudiesVisible()
		{
			return chartPanel.innerChart.studiesVis;
		}

		public bool OscillatorsVisible()
		{
			return chartPanel.innerChart.oscVis;
		}

		public bool DrawingVisible()
		{
			return chartPanel.innerChart.drawingVis;
		}

		public int GetSnapToStyle()
		{
			return chartPanel.snapStyle;
		}

		public int GetInfoDisplayStyle()
		{
			return chartPanel.infoStyle;
		}

		public int GetPriceAxisStyle()
		{
			// Percentage display takes precedence: with both percentage change and log scaling on,
			// PCT_AXIS is returned.
			if (chartPanel.innerChart.priceWindow.showPercentageChange)
				return PCT_AXIS;
			else if (chartPanel.innerChart.priceWindow.yAxis.GetLogScaling())
				return LOG_AXIS;
			else
				return LINEAR_AXIS;
		}

		public bool IsDataStreaming()
		{
			return chartPanel.dataHandler.realtimeActive;
		}

		public int GetAfterBars()
		{
			// Slot 7 of the command processor's defaults holds the count; int.Parse throws if it
			// is not a whole number.
			return int.Parse(chartPanel.commandProcessor.GetDefault(7));
		}

		public Study[] GetStudiesInUse()
		{
			return chartPanel.innerChart.GetStudies();
		}

		public Oscillator[] GetOscillatorsInUse()
		{
			return chartPanel.innerChart.GetOscillators();
		}

		public int GetChartType()
		{
			return chartPanel.innerChart.GetChartType();
		}

		/** Use to save your PChart's state to a String.
		* Uses the syntax of the Initialize command.
		* To be used in conjunction with SetUIStrings
		* and ChartPanel.DoCommand
		* @return A String representing the state of your PChart object.
		*/
		public String GetSaveString()
		{
			StringBuilder tbBuffer = new StringBuilder();
			if (toolBarIsExpanded)
				tbBuffer.Append("#TBX;1");
			else
				tbBuffer.Append("#TBX;0");
			if (sidebarIsExpanded)
				tbBuffer.Append("#LBX;1");
			else
				tbBuffer.Append("#LBX;0");
			// The flags come after the panel's string, as in "...#TBX;1#LBX;0". This is the form
			// the constructor reads back from the "preferences" property.
			return chartPanel.GetSaveString() + tbBuffer.ToString();
		}

		public String GetTemplateString()
		{
			return chartPanel.GetTemplateString();
		}

		/** clears zoom.  Called from ClearZoom Menu Item, but usable
		* by your application.
		*/
		public void ClearZoom()
		{
			chartPanel.ClearZoom();
		}

		/** zoom in.  Usable by your application.
		*/
		public void ZoomIn()
		{
			chartPanel.ZoomIn();
		}

		/** zoom out.  Usable by your application.
		*/
		public void ZoomOut()
		{
			chartPanel.ZoomOut();
		}

		/** resets autoscaling - allows you to fix scaling to a particular range, and
		* then reset back.  Called from menu item, but usable from your application.
		*/
		public void ResetAutoScaling()
		{
			this.chartPanel.ResetAutoScaling();
			this.chartPanel.RedrawChart();
		}

		/** sets the GUIConnector, which allows PChart to get info from and set
		* info in an associated gui, if any.
		* @param gc The GUIConnector in use for this chart, or null.
		*/
		public void SetGUIConnector(GUIConnector gc)
		{
			chartPanel.SetGUIConnector(gc);
		}

		public bool GetDynamicLineActive()
		{
			return chartPanel.innerChart.drawDynamicLine;
		}

		public bool GetLastPriceLabelActive()
		{
			return chartPanel.innerChart.drawLastPrice;
		}

		public int GetInterval()
		{
			return chartPanel.dataHandler.GetRequestedInterval();
		}

		public int GetDuration()
		{
			return chartPanel.dataHandler.GetRequestedDuration();
		}

		public int GetPriceType()
		{
			return chartPanel.dataHandler.GetPriceType();
		}

		/** sets a background color for the whole PChart & ChartPanel
		*/
		public override void SetBackground(Color color)
		{
			base.SetBackground(color);
		}

		public void SetToolIsPinned(bool toolIsPinned)
		{
			chartPanel.SetToolIsPinned(toolIsPinned);
		}

		public bool GetToolIsPinned()
		{
			return chartPanel.GetToolIsPinned();
		}

		public void SetUseTooltips(bool useTooltips)
		{
			chartPanel.SetUseTooltips(useTooltips);
		}

		public bool GetUseTooltips()
		{
			return chartPanel.GetUseTooltips();
		}

		public bool GetUseVerticalGridlines()
		{
			return chartPanel.innerChart.timeAxis.GetGridVis();
		}

		public bool GetUseHorizontalGridlines()
		{
			return chartPanel.innerChart.priceWindow.yAxis.GetGridVis();
		}

		public bool GetUseDashedGridlines()
		{
			return chartPanel.innerChart.timeAxis.dashedGrids;
		}

		public bool GetUseColoredBars()
		{
			return chartPanel.innerChart.useUpDownColors;
		}

		public void ClearDrawnItems()
		{
			chartPanel.innerChart.ClearDrawnItems();
			// Alerts are cleared together with the drawn items, then both the chart and this panel
			// are redrawn.
			chartPanel.GetAlertList().Clear();
			chartPanel.RedrawChart();
			Repaint();
		}

		public void RemoveOrder(Order order)
		{
			// An order is held in two places, the user tool actions and the price window's order
			// list. Both are updated before the redraw, in the reverse of AddOrder's order.
			GetChartPanel().RemoveUserToolAction(order);
			GetChartPanel().innerChart.priceWindow.RemoveOrder(order);
			GetChartPanel().RedrawChart();			
		}

		public void AddOrder(Order order)
		{
			GetChartPanel().innerChart.priceWindow.AddOrder(order);
			GetChartPanel().AddUserToolAction(order);
			GetChartPanel().RedrawChart();			
		}

		public Order GetOrder(long id)
		{
			// Linear scan of the price window's orders; entries that are not Order objects are
			// skipped, the first matching ID is returned, and null if none match.
			for (ILOG.J2CsMapping.Collections.IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(GetChartPanel().innerChart.priceWindow.orders.GetEnumerator()); it.HasNext(); )
			{
				Object o = it.Next();
				if (o is Order)
				{
					if (((Order)o).GetID() == id)
						return (Order)o;
				}
			}
			return null;
		}

		/* Toolbar styles */
		public void SetToolbarExpanded(bool b)
		{
			toolBarIsExpanded = b;
		}

		public bool GetToolbarExpanded()
		{
			return toolBarIsExpanded;
		}

		public void SetSidebarExpanded(bool b)
		{
			sidebarIsExpanded = b;
		}

		public bool GetSidebarExpanded()
		{
			return sidebarIsExpanded;
		}

		/// <summary>
		/// Logged at FINE, so the message only appears when the logger's level lets it through.
		/// </summary>
		public static void Info(String msg)
		{
			s_logger.Log(Level.FINE, msg);
		}

		public static void Log(Exception x)
		{
			s_logger.Log(Level.SEVERE, x.Message, x);
		}

		public static BufferedImage GetImage(Type c, String path)
		{
			// Resources are looked up as "img." plus the path, so path "a.png" reads embedded
			// resource "img.a.png". The stream is disposed after decoding.
			using (Stream @in = typeof(PChart).Assembly.GetManifestResourceStream("img." + path))
			{
				return ImageIO.Read(@in);
			}
		}

		public static void ReadPreferences()
		{
			Preferences prefs = Preferences.UserNodeForPackage(typeof(PChart));
			// A template stored directly under "defaultStyle" wins. The file named by
			// "defaultTemplate" is read only when that key is absent.
			defaultTemplate = prefs.Get("defaultStyle", null);
			if (defaultTemplate == null)
			{
				FileStream @in = null;
				TextReader reader = null;
				try
				{
					string fileName = prefs.Get("defaultTemplate", null);
					if (fileName == null)
					{
						return;
					}
					@in = File.OpenRead(fileName);
					reader = new StreamReader(@in);
					// The file holds the template on its first line and its CRC32 as a decimal
					// number on the second; a checksum mismatch leaves defaultTemplate null.
					string templateData = reader.ReadLine();
					long savedCheckSum = long.Parse(reader.ReadLine());

					CRC32 crc = new CRC32();
					crc.Update(StringUtil.GetBytes(templateData));
					long checkSum = crc.GetValue();
					if (checkSum != savedCheckSum)
					{
						Info("Template file has been modified. Ignoring it.");
						return;
					}
					defaultTemplate = templateData;
				}
				catch (Exception ex)
				{
					// Failures such as a missing file or a non-numeric checksum are only printed,
					// and defaultTemplate stays null.
					Console.Error.WriteLine(ex.StackTrace);
				}
				finally
				{
					// Both objects are closed whether or not reading succeeded; errors while
					// closing are ignored.
					try
					{
						if (@in != null)
							@in.Close();
						if (reader != null)
							reader.Close();
					}
					catch (Exception ex)
					{
					}
				}
			}
		}

		/// A saveString == null will remove the preferences.
		/// A fileName == null will remove the preferences.
		public static void WritePreferences(String saveString, String fileName)
		{
			Preferences prefs = Preferences.UserNodeForPackage(typeof(PChart));
			// The two keys are independent, and each null removes only its own key. Storing a file
			// name records the path only and does not write the file.
			if (saveString == null)
			{
				prefs.Remove("defaultStyle");
				defaultTemplate = null;
			}
			else
			{
				prefs.Put("defaultStyle", saveString);
				defaultTemplate = saveString;
			}
			if (fileName == null)
				prefs.Remove("defaultTemplate");
			else
				prefs.Put("defaultTemplate", fileName);
		}

		public static String GetDefaultTemplate()
		{
			// Loading is lazy; while no template is found, every call runs ReadPreferences again.
			if (defaultTemplate == null)
			{
				try
				{
					ReadPreferences();
				}
				catch (Exception ex)
				{
				}
			}
			return defaultTemplate;
		}

		/** Overrides the initial symbol with the default value, unless
		* no default value exists.  If defaults exist,
		* they are applied.
		* @return the edited command string.
		*/
		public static String ApplyDefaultTemplate(String initCmd)
		{
			String templateCmd = GetDefaultTemplate();
			if (templateCmd == null)
				return initCmd;
			// The init command is read as "SCH;title;symbol;...": the first token is skipped and
			// the next two are kept.
			ILOG.J2CsMapping.Util.StringTokenizer st = new ILOG.J2CsMapping.Util.StringTokenizer(initCmd, ";");
			st.NextToken();
			String title = st.NextToken();
			String sym = st.NextToken();

			// The template's first 17 characters, the length of "SCH;title;symbol;", are dropped,
			// so its prefix must be exactly that long. Template "SCH;title;symbol;A;B" with init
			// "SCH;Main;ABC;X" gives "SCH;Main;ABC;A;B"; the init command's other fields are
			// discarded.
			int idx = "SCH;title;symbol;".Length;
			templateCmd = templateCmd.Substring(idx);

			templateCmd = "SCH;" + title + ";" + sym + ";" + templateCmd;
			return templateCmd;
		}

		/** Overrides the initial symbol with the template value, unless
		* no template value exists.  If template exists,
		* it is applied.
		* @return the edited command string.
		*/
		public static String ApplyTemplate(String template, String initCmd)
		{
			// Does the same rewriting as ApplyDefaultTemplate, but with a template the caller
			// supplies; a null template returns initCmd unchanged.
			if (template == null)
				return initCmd;
			ILOG.J2CsMapping.Util.StringTokenizer st = new ILOG.J2CsMapping.Util.StringTokenizer(initCmd, ";");
			st.NextToken();
			String title = st.NextToken();
			String sym = st.NextToken();

			int idx = "SCH;title;symbol;".Length;
			template = template.Substring(idx);

			template = "SCH;" + title + ";" + sym + ";" + template;
			return template;
		}


		public void SetJFrameProvider(JFrameProvider jfp)
		{
			this.jFrameProvider = jfp;
		}

		public JFrame GetJFrame(AWTComponent requestor)
		{
			// Without a provider there is no frame, and null is returned.
			if (jFrameProvider != null)
				return jFrameProvider.GetJFrame(requestor);
			else
				return null;
		}


	}
}
