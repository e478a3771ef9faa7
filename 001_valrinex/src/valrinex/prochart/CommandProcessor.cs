using System;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using ILOG.J2CsMapping.Reflect;
namespace valrinex.prochart
{
	using BufferedImage = net.awt.image.BufferedImage;
	using FontMetrics = net.awt.FontMetrics;
	using Graphics = net.awt.Graphics;
	using AlertDialog = valrinex.prochart.ui.AlertDialog;
	using ConfigurationTool = valrinex.prochart.tools.ConfigurationTool;
	using UIColorDialog = valrinex.prochart.ui.UIColorDialog;
	/// <summary>
	/// Each instance is bound to one ChartPanel and that panel's innerChart from construction on,
	/// and every handler reads and writes those two objects directly.
	/// </summary>
	public class CommandProcessor
	{
		/// <summary>
		/// Namespace prepended to a study, oscillator or pattern name before the type is looked up
		/// by reflection; GetClassPrefix picks this one for any name not starting with
		/// "Performance".
		/// </summary>
		internal const string classPrefix = "valrinex.prochart.studies.";
		/// <summary>
		/// Namespace used instead of classPrefix for names that start with "Performance".
		/// </summary>
		internal const string perfPrefix = "valrinex.prochart.script.chart.studies.";
		/// <summary>
		/// Static, so every CommandProcessor shares one number parser; ParseDouble builds it on
		/// first use, and the constructor calls ParseDouble once so it exists before any command is
		/// parsed.
		/// </summary>
		public static ILOG.J2CsMapping.Text.DummyFormat saveFormatter = null;
		/// <summary>
		/// FIBO0 through EFIBO2 are indexes into the defaults array, read and written through
		/// GetDefault and SetDefault rather than used as values in their own right.
		/// </summary>
		public const int FIBO0 = 0;
		public const int FIBO1 = 1;
		public const int FIBO2 = 2;
		public const int FIBO3 = 3;
		public const int FIBO4 = 4;
		public const int TREND_STYLE = 5;
		public const int TREND_COLOR = 6;
		public const int AFTER_BARS = 7;
		public const int SCALE_TYPE = 8;
		public const int SCALE_HIGH = 9;
		public const int SCALE_LOW = 10;
		public const int TIMEOUT = 11;
		public const int TGT0 = 12;
		public const int TGT1 = 13;
		public const int TGT2 = 14;
		public const int HIL = 15;
		public const int CYCLE_STYLE = 16;
		public const int CYCLE_COLOR = 17;
		public const int REPORT_JAVASCRIPT = 18;
		public const int CHART_STYLE = 19;
		public const int CHART_DAYS = 20;
		public const int BAR_INTERVAL = 21;
		public const int UPDATE_INTERVAL = 22;
		public const int GRID_DEFAULT = 23;
		public const int STUDIES_IN_JS = 24;
		public const int EFIBO0 = 25;
		public const int EFIBO1 = 26;
		public const int EFIBO2 = 27;
		/// <summary>
		/// Same object as panel.innerChart, cached at construction so handlers don't have to reach
		/// through the panel.
		/// </summary>
		internal valrinex.prochart.chart.FinanceChart chart;
		/// <summary>
		/// Holds 34 entries; indexes 0 to 27 match the constants above and indexes 28 to 33 start
		/// empty. Values are kept as strings and parsed when read, for example GetAfterBars parses
		/// defaults[AFTER_BARS], which starts as "0".
		/// </summary>
		internal string[] defaults = new string[]{"0.236", "0.382", "0.5", "0.618", "0.764", "11", "0", "0", "0", "0", "0", "10", "1", "1.62", "2.62", "1", "15", "2", "1", "1", "183", "20", "20", "3", "1", "0.618", "1.0", "1.618", "", "", "", "", "", ""};
		/// <summary>
		/// Indexes of the three oscillator colors within defaultColors; with 19 palette entries
		/// these are 16, 17 and 18, the last three slots.
		/// </summary>
		public readonly int O1Color;
		public readonly int O2Color;
		public readonly int O3Color;
		internal ChartPanel panel;
		/// <summary>
		/// Shared palette of 19 entries: slots 0 to 15 are trendline colors and the last three are
		/// oscillator colors. Save strings can refer to a color by its slot number, so changing
		/// this array changes how saved color indexes are read back.
		/// </summary>
		public net.awt.Color[] defaultColors = new net.awt.Color[]{new net.awt.Color(0), new net.awt.Color(0x4F1E80), new net.awt.Color(0xFF), new net.awt.Color(0x006600), new net.awt.Color(0xE65C00), new net.awt.Color(0x00FFFF), new net.awt.Color(0x9400D3), new net.awt.Color(0x990099), new net.awt.Color(0xFF0000), new net.awt.Color(0xFF0099), new net.awt.Color(0xFF00FF), new net.awt.Color(0xFF8C00), new net.awt.Color(0xFFFF00), new net.awt.Color(0xFFFF99), new net.awt.Color(0xFFFFCC), new net.awt.Color(0xFFFFFF), new net.awt.Color(0), new net.awt.Color(0xFF0000), new net.awt.Color(0x99)};
		/// <summary>
		/// Set at the end of DoCommand to the tokenizer of the last command, holding whatever
		/// tokens that command's handler didn't consume.
		/// </summary>
		public ILOG.J2CsMapping.Util.StringTokenizer pendingParams = null;
		/// <summary>
		/// Set only by SetTrendlineColors; when true GetSaveString adds a #TRC record carrying the
		/// whole palette.
		/// </summary>
		internal bool customizedTrendlineColors = false;
		/// <summary>
		/// Symbol, interval and duration staged by ISN, CHI and CHD; they reach the data handler
		/// only when REL or SCH runs.
		/// </summary>
		internal string pendingISIN = "GOOG";
		internal int pendingInterval = 20;
		internal int pendingDuration = 90;
		/// <summary>
		/// When non-null GetNextTrendColor returns this color instead of the palette entry, though
		/// it still advances the rotation.
		/// </summary>
		internal net.awt.Color defaultColor = null;
		/// <summary>
		/// Last style letter passed to SetChartStyle; GetSaveString writes it into the SCH record.
		/// </summary>
		internal string chartStyle = "C";
		/// <summary>
		/// Maps a command key (for example "COL", or "STA;2" for the study in slot 2) to the
		/// parameter text after that key. SaveCommand fills it, DEL removes entries, and
		/// GetSaveString turns it back into records.
		/// </summary>
		private System.Collections.Hashtable commandHash = new System.Collections.Hashtable();
		/// <summary>
		/// Pattern for dates inside draw-object commands; ParseDate tries it first and then falls
		/// back to a millisecond count.
		/// </summary>
		private ILOG.J2CsMapping.Text.SimpleDateFormat dateParser = new ILOG.J2CsMapping.Text.SimpleDateFormat("yyyy MMdd HH:mm");
		/// <summary>
		/// Requires panel.innerChart to be set already, because chart is copied from it before
		/// anything else runs.
		/// </summary>
		internal CommandProcessor(ChartPanel panel)
		{
			this.panel = panel;
			this.chart = panel.innerChart;
			// Derived from the palette length so the oscillator slots are always the last three
			// entries, whatever the array size.
			O1Color = defaultColors.Length - 3;
			O2Color = defaultColors.Length - 2;
			O3Color = defaultColors.Length - 1;
			int count = 0;
			// Each palette slot can be overridden from the Strings resource key
			// "trendlineDefaultColor" plus its index; a missing value or one still starting with
			// "trendline" leaves the built-in color in place.
			for (; count < defaultColors.Length; count++)
			{
				System.String val = Strings.GetString("trendlineDefaultColor" + count);
				if (val != null && !val.StartsWith("trendline"))
					defaultColors[count] = Strings.GetColor(val);
			}
			// The three oscillator slots are overridden the same way from the keys osc0Color,
			// osc1Color and osc2Color, after the loop, so these keys win over a
			// trendlineDefaultColor entry for the same slot.
			System.String val1 = Strings.GetString("osc0Color");
			if (val1 != null && !val1.StartsWith("osc"))
				defaultColors[O1Color] = Strings.GetColor(val1);
			val1 = Strings.GetString("osc1Color");
			if (val1 != null && !val1.StartsWith("osc"))
				defaultColors[O2Color] = Strings.GetColor(val1);
			val1 = Strings.GetString("osc2Color");
			if (val1 != null && !val1.StartsWith("osc"))
				defaultColors[O3Color] = Strings.GetColor(val1);
			// Only the side effect matters here: the first ParseDouble call creates the shared
			// static saveFormatter.
			ParseDouble("1.0");
		}
		
		/// <summary>
		/// Copies at most defaultColors.Length - 3 entries (16 with the current palette), so the
		/// oscillator slots are never touched; given 20 colors only the first 16 are used, given 5
		/// only slots 0 to 4 change. Also marks the palette as customized so it is saved.
		/// </summary>
		public virtual void  SetTrendlineColors(net.awt.Color[] colors)
		{
			customizedTrendlineColors = true;
			for (int i = 0; i < defaultColors.Length - 3 && i < colors.Length; i++)
			{
				defaultColors[i] = colors[i];
			}
		}
		/// <summary>
		/// Writes straight into the last three palette slots and doesn't set
		/// customizedTrendlineColors, so GetSaveString writes a #TRC record for these colors only
		/// if trendline colors were customized as well.
		/// </summary>
		public virtual void  SetOscillatorColors(net.awt.Color o1, net.awt.Color o2, net.awt.Color o3)
		{
			defaultColors[O1Color] = o1;
			defaultColors[O2Color] = o2;
			defaultColors[O3Color] = o3;
		}
		/// <summary>
		/// Linear search that returns the first matching slot, so if two slots hold equal colors
		/// the lower index wins; returns -1 when nothing matches.
		/// </summary>
		public virtual int GetTrendlineColorIndex(net.awt.Color c)
		{
			for (int i = 0; i < defaultColors.Length; i++)
			{
				if (defaultColors[i].Equals(c))
					return i;
			}
			return - 1;
		}
		/// <summary>
		/// Runs one command of the form KEY;arg1;arg2... An empty string does nothing. Unknown keys
		/// fall through every branch and only replace pendingParams. Most handlers call NextToken
		/// without checking, so a command with too few arguments throws out of this method unless
		/// the helper it calls catches the error.
		/// </summary>
		public virtual void  DoCommand(System.String inString)
		{
			if (panel.debug)
				System.Console.Out.WriteLine("do command " + inString);
			
			// The tokenizer is passed on to the helpers, which keep reading from the position this
			// method leaves it at; each handler has to consume its arguments in the order the save
			// format writes them.
			ILOG.J2CsMapping.Util.StringTokenizer st = new ILOG.J2CsMapping.Util.StringTokenizer(inString, ";");
			if (!st.HasMoreTokens())
				return ;
			System.String key = st.NextToken();
			// CUS takes index/value pairs, so it expects an even number of tokens after the key:
			// "CUS;7;3;11;20" sets defaults[7]="3" and defaults[11]="20". Indexes outside the
			// defaults array are ignored by SetDefault.
			if (key.Equals("CUS"))
			{
				SaveCommand(inString);
				while (st.HasMoreTokens())
				{
					int i_s = System.Int32.Parse(st.NextToken());
					System.String s = st.NextToken();
					
					SetDefault(i_s, s);
				}
			}
			else if (key.Equals("CUA"))
			{
				// CUA overwrites defaults in order from index 0, one token per slot, so
				// "CUA;0.2;0.4" changes only FIBO0 and FIBO1.
				SaveCommand(inString);
				int i = 0;
				while (st.HasMoreTokens())
				{
					SetDefault(i, st.NextToken());
					i++;
				}
			}
			else if (key.Equals("AFB"))
			{
				// While real-time data is running and a user message is set, an after-bars value
				// of "0" is raised to "1".
				System.String s = st.NextToken();
				if (panel.dataHandler.realtimeActive && panel.userMessage != null)
				{
					if (s.Equals("0"))
					{
						s = "1";
					}
				}
				SetDefault(AFTER_BARS, s);
				// The time axis is rebuilt only when data is loaded and no rebuild is already
				// running; otherwise the new value is just stored and takes effect on the next
				// rebuild.
				if (this.chart.timeAxis.dataHandler.currentMarketData != null && !this.chart.timeAxis.dataHandler.dataRebuildInProcess)
				{
					this.chart.timeAxis.RebuildDateTimeInformation();
					panel.ClearZoom();
					if (panel.GetGUIConnector() != null)
					{
						// Chart types below 8 scroll over the loaded bars plus the empty bars
						// after them: 200 displayed bars with AFTER_BARS 5 give a scrollbar range
						// of 205. Types 8 and up scroll over the time axis's dateTimeValues
						// instead.
						if (this.chart.GetChartType() < valrinex.prochart.chart.FinanceChart.POINT_FIGURE)
							panel.GetGUIConnector().ConfigureScrollbar(panel.dataHandler.GetDisplayCount() + GetAfterBars(), 0, panel.dataHandler.GetDisplayCount() + GetAfterBars());
						else
							panel.GetGUIConnector().ConfigureScrollbar(this.chart.timeAxis.dateTimeValues.Length, 0, this.chart.timeAxis.dateTimeValues.Length);
					}
				}
			}
			else if (key.Equals("SCR"))
			{
				// SCR;n shows the last n bars. A request larger than the current scrollbar maximum
				// is logged and ignored.
				int newMax = System.Int32.Parse(st.NextToken());
				GUIConnector gui = panel.GetGUIConnector();
				if (newMax > gui.GetScrollbarMaximum())
				{
					PChart.Info("scrollbar command exceeds scrollbar maximum");
					return ;
				}
				if (gui.GetScrollbarMaximum() - newMax < 0)
				{
					PChart.Info("scrollbar command prior to start of data");
					return ;
				}
				// The value is set so the visible window ends at the right edge: with 200 bars, 5
				// after-bars and n = 60 the scrollbar value is 200 + 5 - 60 = 145, covering 145 to
				// 205.
				gui.SetScrollbarVisibleAmount(newMax);
				gui.SetScrollbarValue(panel.dataHandler.GetDisplayCount() + GetAfterBars() - newMax);
			}
			else if (key.Equals("SAV"))
			{
				PChart.Info("saveToJavaScript disabled");
			}
			else if (key.Equals("OUT"))
			{
				// The timeout is stored as a default first and then parsed back into
				// panel.defaultTimeout, so a non-numeric value is kept in defaults and then throws
				// while parsing.
				SaveCommand(inString);
				SetDefault(TIMEOUT, st.NextToken());
				panel.defaultTimeout = System.Int32.Parse(GetDefault(TIMEOUT));
			}
			else if (key.Equals("RED"))
			{
				panel.RedrawChart();
			}
			else if (key.Equals("REL"))
			{
				// REL applies the values staged by ISN, CHI and CHD and reloads data. Clearing the
				// fixed price-axis range first lets the axis rescale to the new data.
				this.chart.priceAxisStart = null;
				this.chart.priceAxisEnd = null;
				// User drawings are removed only when the symbol changes; a new interval or
				// duration keeps them.
				if (panel.dataHandler.GetISIN() != null && !panel.dataHandler.GetISIN().Equals(pendingISIN))
				{
					this.chart.ClearDrawnItems();
				}
				// Axes are reset when any of symbol, duration or interval differs from what the
				// data handler was last asked for.
				if ((panel.dataHandler.GetISIN() != null && !panel.dataHandler.GetISIN().Equals(pendingISIN)) || panel.dataHandler.GetRequestedDuration() != pendingDuration || panel.dataHandler.GetRequestedInterval() != pendingInterval)
				{
					this.chart.ResetAxes();
				}
				panel.dataHandler.SetRequestedISIN(pendingISIN);
				panel.dataHandler.SetRequestedInterval(pendingInterval);
				panel.dataHandler.SetRequestedDuration(pendingDuration);
				// At least 52 extra bars are always requested before the visible range, more if a
				// study needs them, and the overlays are told the same interval, duration and
				// pre-bar count.
				panel.dataHandler.SetPreBars(System.Math.Max(this.chart.GetPreBarRequirement(), 52));
				this.chart.ResetOverlayDataInterval(panel.dataHandler.GetRequestedInterval(), panel.dataHandler.GetRequestedDuration(), panel.dataHandler.GetPreBars());
				try
				{
					panel.dataHandler.RebuildData();
				}
				catch (System.Exception e)
				{
					// If the rebuild fails, the in-progress flag and the data lock are released
					// here, so later rebuilds are not blocked; headless panels skip the on-screen
					// "data unavailable" message, and either way the chart is not redrawn.
					PChart.Log(e);
					panel.dataHandler.dataRebuildInProcess = false;
					panel.dataHandler.dataLock.ReleaseLock();
					if (panel.isHeadless)
						return ;
					panel.dataHandler.SetDataUnavailableMessage();
					return ;
				}
				panel.RedrawChart();
			}
			else if (key.Equals("TRG"))
			{
			}
			else if (key.Equals("BSD"))
			{
				AddMarker(st);
			}
			else if (key.Equals("BSA"))
			{
				// BSA;0 arms a buy/sell marker tool built with true, any other number a marker
				// built with false; UPA below follows the same rule for up/down markers.
				int i_k = System.Int32.Parse(st.NextToken());
				if (i_k == 0)
					panel.AddToolAction(new valrinex.prochart.tools.BuySellMarker(true));
				else
					panel.AddToolAction(new valrinex.prochart.tools.BuySellMarker(false));
			}
			else if (key.Equals("UPD"))
			{
				AddUpDownMarker(st);
			}
			else if (key.Equals("UPA"))
			{
				int i_l = System.Int32.Parse(st.NextToken());
				if (i_l == 0)
					panel.AddToolAction(new valrinex.prochart.tools.UpDownMarker(true));
				else
					panel.AddToolAction(new valrinex.prochart.tools.UpDownMarker(false));
			}
			else if (key.Equals("ABO"))
			{
				panel.ClearPendingMouseActions();
			}
			else if (key.Equals("DEL"))
			{
				// DEL;TYPE;... removes one item. USR is handled first because its second token is
				// optional, while every other type reads a numeric index before its own arguments.
				System.String type = st.NextToken();
				if (type.Equals("USR"))
				{
					// With "-1" and an item currently picked, that item is deleted at once;
					// otherwise (no token, another token, or nothing picked) a DeletionTool waits
					// for the user to click something.
					if (st.HasMoreTokens() && st.NextToken().Equals("-1") && panel.currentPickable != null)
						panel.Delete(panel.currentPickable);
					else
					{
						panel.AddToolAction(new valrinex.prochart.tools.DeletionTool());
					}
					return ;
				}
				// Parsed for every remaining type, even OVL and CYC, which don't use it; an OVL
				// delete therefore reads DEL;OVL;index;name and removes the overlay by name.
				int index = System.Int32.Parse(st.NextToken());
				if (type.Equals("OSC"))
				{
					
					// Before an oscillator is deleted, the conditions built on it are collected.
					// If any of them feeds an alert the stronger alert warning is shown, otherwise
					// the condition warning is shown only when there are conditions. Answering No
					// returns without deleting or redrawing. After confirmation every alert using
					// each condition is removed before the condition itself.
					if (panel != null)
					{
						System.Collections.ArrayList conds = panel.GetConditionsOnStudy(this.chart.GetOscillator(index));
						IIterator iter = new IteratorAdapter(conds.GetEnumerator());
						bool hasAlert = false;
						while (iter.HasNext() && !hasAlert)
						{
							valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
							if (panel.ConditionAssociatedWithAlert(cond))
							{
								hasAlert = true;
							}
						}
						if (hasAlert)
						{
							int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Alert.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
							if (o != net.swing.JOptionPane.YES_OPTION)
								return ;
						}
						else
						{
							if (conds.Count > 0)
							{
								int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
								if (o != net.swing.JOptionPane.YES_OPTION)
									return ;
							}
						}
						iter = new IteratorAdapter(conds.GetEnumerator());
						while (iter.HasNext())
						{
							valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
							panel.RemoveAlertsUsingCondition(cond);
							panel.RemoveCondition(cond);
						}
					}
					// The commandHash entry is removed as well, so the deleted oscillator is not
					// written into the next save string.
					this.chart.DeleteOscillator(index);
					ILOG.J2CsMapping.Collections.Collections.Remove(commandHash, "OSC;" + index);
					if (panel.GetGUIConnector() != null)
						panel.GetGUIConnector().DeleteOscillator(index);
				}
				else if (type.Equals("STU"))
				{
					// Same confirm-and-remove sequence as for oscillators, applied to the study in
					// this slot and its "STA" key.
					if (panel != null)
					{
						System.Collections.ArrayList conds = panel.GetConditionsOnStudy(this.chart.GetStudy(index));
						IIterator iter = new IteratorAdapter(conds.GetEnumerator());
						bool hasAlert = false;
						while (iter.HasNext() && !hasAlert)
						{
							valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
							if (panel.ConditionAssociatedWithAlert(cond))
							{
								hasAlert = true;
							}
						}
						if (hasAlert)
						{
							int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Alert.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
							if (o == net.swing.JOptionPane.NO_OPTION)
								return ;
						}
						else
						{
							if (conds.Count > 0)
							{
								int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
								if (o == net.swing.JOptionPane.NO_OPTION)
									return ;
							}
						}
						iter = new IteratorAdapter(conds.GetEnumerator());
						while (iter.HasNext())
						{
							valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
							panel.RemoveAlertsUsingCondition(cond);
							panel.RemoveCondition(cond);
						}
					}
					this.chart.DeleteStudy(index);
					ILOG.J2CsMapping.Collections.Collections.Remove(commandHash, "STA;" + index);
					if (panel.GetGUIConnector() != null)
						panel.GetGUIConnector().DeleteStudy(index);
				}
				else if (type.Equals("CHP"))
				{
					if (panel != null)
					{
						System.Collections.ArrayList conds = panel.GetConditionsOnChartPattern((valrinex.prochart.studies.patterns.ChartPattern) this.chart.GetChartPattern(index));
						IIterator iter = new IteratorAdapter(conds.GetEnumerator());
						bool hasAlert = false;
						while (iter.HasNext() && !hasAlert)
						{
							valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
							if (panel.ConditionAssociatedWithAlert(cond))
							{
								hasAlert = true;
							}
						}
						if (hasAlert)
						{
							int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Alert.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
							if (o == net.swing.JOptionPane.NO_OPTION)
								return ;
						}
						else
						{
							if (conds.Count > 0)
							{
								int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
								if (o == net.swing.JOptionPane.NO_OPTION)
									return ;
							}
						}
						iter = new IteratorAdapter(conds.GetEnumerator());
						while (iter.HasNext())
						{
							valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
							panel.RemoveAlertsUsingCondition(cond);
							panel.RemoveCondition(cond);
						}
					}
					this.chart.DeleteChartPattern(index);
					ILOG.J2CsMapping.Collections.Collections.Remove(commandHash, "CHP;" + index);
					if (panel.GetGUIConnector() != null)
						panel.GetGUIConnector().DeleteChartPattern(index);
				}
				else if (type.Equals("CDL"))
				{
					// Candle patterns follow the same confirm-and-remove sequence but aren't
					// reported to the GUI connector.
					if (panel != null)
					{
						System.Collections.ArrayList conds = panel.GetConditionsOnCandlePattern(this.chart.GetCandlePattern(index));
						IIterator iter = new IteratorAdapter(conds.GetEnumerator());
						bool hasAlert = false;
						while (iter.HasNext() && !hasAlert)
						{
							valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
							if (panel.ConditionAssociatedWithAlert(cond))
							{
								hasAlert = true;
							}
						}
						if (hasAlert)
						{
							int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Alert.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
							if (o == net.swing.JOptionPane.NO_OPTION)
								return ;
						}
						else
						{
							if (conds.Count > 0)
							{
								int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
								if (o == net.swing.JOptionPane.NO_OPTION)
									return ;
							}
						}
						iter = new IteratorAdapter(conds.GetEnumerator());
						while (iter.HasNext())
						{
							valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
							panel.RemoveAlertsUsingCondition(cond);
							panel.RemoveCondition(cond);
						}
					}
					this.chart.DeleteCandlePattern(index);
					ILOG.J2CsMapping.Collections.Collections.Remove(commandHash, "CDL;" + index);
				}
				else if (type.Equals("OVL"))
				{
					// The index token is already consumed, so this reads the overlay name that
					// follows it.
					this.chart.RemoveOverlay(st.NextToken());
				}
				else if (type.Equals("CYC"))
				{
					this.chart.cycle = null;
				}
				panel.RedrawChart();
			}
			else if (key.Equals("CFG"))
			{
				ConfigurationTool tool = new ConfigurationTool();
				tool.SetChartPanel(panel);
				panel.AddToolAction(tool);
			}
			else if (key.Equals("LRT"))
			{
				// The alert dialog is opened only when at least one condition set exists;
				// otherwise the user is told and nothing opens.
				if (panel.innerChart.conditionSets.Count == 0)
				{
					net.swing.JOptionPane.ShowMessageDialog(panel, Strings.GetString("Alert.noConditionsWarning"), Strings.GetString("Alert.noConditionsWarning.frameTitle"));
					return ;
				}
				AlertDialog dialog = new AlertDialog(panel, GetNearestJFrame(panel), true);
				dialog.SetVisible(true);
			}
			else if (key.Equals("CND"))
			{
				valrinex.prochart.tools.ConditionSelectionTool tool = new valrinex.prochart.tools.ConditionSelectionTool();
				tool.SetChartPanel(panel);
				panel.AddToolAction(tool);
			}
			else if (key.Equals("DET"))
			{
				// DET gathers every Trendline from all chart windows first and deletes them in a
				// second pass, so the collections being iterated are not changed during the walk.
				IIterator iter = new IteratorAdapter(this.chart.GetChartWindows().GetEnumerator());
				System.Collections.ArrayList trends = new System.Collections.ArrayList();
				while (iter.HasNext())
				{
					valrinex.prochart.chart.ChartWindow win = (valrinex.prochart.chart.ChartWindow) iter.Next();
					IIterator iter2 = new IteratorAdapter(win.foregroundDrawObjects.GetEnumerator());
					while (iter2.HasNext())
					{
						System.Object obj = iter2.Next();
						if (obj is valrinex.prochart.tools.Trendline)
							trends.Add(obj);
					}
				}
				IIterator iter3 = new IteratorAdapter(trends.GetEnumerator());
				while (iter3.HasNext())
					this.chart.DeleteDrawObject((Pickable) iter3.Next());
				panel.RedrawChart();
			}
			else if (key.Equals("TRD"))
			{
				AddTrendline(st);
			}
			else if (key.Equals("TRA"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.Trendline());
			}
			else if (key.Equals("CHA"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.Channel());
			}
			else if (key.Equals("OVA"))
			{
				// Ovals, rectangles and triangles armed from here take the next color in the
				// trendline rotation, which also moves the rotation on by one.
				valrinex.prochart.tools.Oval oval = new valrinex.prochart.tools.Oval();
				oval.color = GetNextTrendColor();
				panel.AddToolAction(oval);
			}
			else if (key.Equals("OVD"))
			{
				AddOval(st);
			}
			else if (key.Equals("RCA"))
			{
				valrinex.prochart.tools.Rectangle rect = new valrinex.prochart.tools.Rectangle();
				rect.color = GetNextTrendColor();
				panel.AddToolAction(rect);
			}
			else if (key.Equals("RCD"))
			{
				AddRect(st);
			}
			else if (key.Equals("TAA"))
			{
				valrinex.prochart.tools.Triangle triangle = new valrinex.prochart.tools.Triangle();
				triangle.color = GetNextTrendColor();
				panel.AddToolAction(triangle);
			}
			else if (key.Equals("TAD"))
			{
				AddTriangle(st);
			}
			else if (key.Equals("SPD"))
			{
				AddSpeedLines(st);
			}
			else if (key.Equals("SPA"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.SpeedLines());
			}
			else if (key.Equals("RFA"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.RaffChannels());
			}
			else if (key.Equals("RFD"))
			{
				AddRaffChannels(st);
			}
			else if (key.Equals("SEC"))
			{
				if (st.HasMoreTokens())
					AddStandardErrorChannel(st);
				else
					panel.AddToolAction(new valrinex.prochart.tools.StandardErrorChannel());
			}
			else if (key.Equals("TIR"))
			{
				if (st.HasMoreTokens())
					AddTironeLevels(st);
				else
					panel.AddToolAction(new valrinex.prochart.tools.TironeLevels());
			}
			else if (key.Equals("QUA"))
			{
				if (st.HasMoreTokens())
					AddQuadrantLines(st);
				else
					panel.AddToolAction(new valrinex.prochart.tools.QuadrantLines());
			}
			else if (key.Equals("GNA"))
			{
				// An optional "0" flips the Gann line (and the fan below) to downward; any other
				// token or none keeps the upward default.
				valrinex.prochart.tools.GannLine line = new valrinex.prochart.tools.GannLine();
				if (st.HasMoreTokens() && st.NextToken().Equals("0"))
					line.upLine = false;
				panel.AddToolAction(line);
			}
			else if (key.Equals("GFA"))
			{
				valrinex.prochart.tools.GannFan fan = new valrinex.prochart.tools.GannFan();
				if (st.HasMoreTokens() && st.NextToken().Equals("0"))
					fan.upFan = false;
				panel.AddToolAction(fan);
			}
			else if (key.Equals("GFD"))
			{
				AddGannFan(st);
			}
			else if (key.Equals("HID"))
			{
				// HID's argument is a bit mask: 1 volume, 2 studies, 4 oscillators, 8 drawings, 16
				// alerts, 32 orders, 64 annotations, 128 conditions, 256 patterns. For example 11
				// (1+2+8) shows volume, studies and drawings and hides the rest.
				SaveCommand(inString);
				int i = System.Int32.Parse(st.NextToken());
				this.chart.volumeVis = (i & 1) != 0x0;
				this.chart.studiesVis = (i & 2) != 0x0;
				this.chart.oscVis = (i & 4) != 0x0;
				this.chart.drawingVis = (i & 8) != 0x0;
				// CYCLE_STYLE has the value 16, so this tests the alerts bit.
				this.chart.alertsVis = (i & CYCLE_STYLE) != 0x0;
				this.chart.priceWindow.showOrders = (i & 32) != 0x0;
				this.chart.priceWindow.showAnnotations = (i & 64) != 0x0;
				this.chart.conditionsVis = (i & 128) != 0x0;
				this.chart.priceWindow.patternsVisible = (i & 256) != 0x0;
				this.chart.priceWindow.showCandlestickPatterns = (i & 256) != 0x0;
				// Oscillator windows follow bit 4 and volume windows follow bit 1; plot areas are
				// then recalculated before the redraw.
				IIterator iter = new IteratorAdapter(this.chart.GetChartWindows().GetEnumerator());
				while (iter.HasNext())
				{
					valrinex.prochart.chart.ChartWindow win = (valrinex.prochart.chart.ChartWindow) iter.Next();
					if (win is valrinex.prochart.chart.OscillatorWindow)
						win.isVisible = this.chart.oscVis;
					if (win is valrinex.prochart.chart.VolumeWindow)
						win.isVisible = this.chart.volumeVis;
				}
				this.chart.SetupPlotareas();
				panel.RedrawChart();
			}
			else if (key.Equals("TXA"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.TextMarker());
			}
			else if (key.Equals("TXD"))
			{
				AddText(st);
			}
			else if (key.Equals("VLA"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.VerticalLine());
			}
			else if (key.Equals("VLD"))
			{
				AddVerticalLine(st);
			}
			else if (key.Equals("FLA"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.FixedVerticalLine());
			}
			else if (key.Equals("FLD"))
			{
				AddFixedVerticalLine(st);
			}
			else if (key.Equals("TRM"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.TextMarker());
			}
			else if (key.Equals("TRP"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.ParallelTrendline());
			}
			else if (key.Equals("HIL"))
			{
				// Stored under the "HIL" key so the snap style is replayed when a layout is
				// restored.
				SaveCommand(inString);
				panel.snapStyle = System.Int32.Parse(st.NextToken());
			}
			else if (key.Equals("ZOI"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.Zoomer());
			}
			else if (key.Equals("ZOO"))
			{
				panel.ClearZoom();
			}
			else if (key.Equals("TRS"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.ResistanceLine());
			}
			else if (key.Equals("FIB"))
			{
				
				// Style 3 arms a Fibonacci time-series tool; every other value, including the
				// default 0 when no argument is given, arms a price Fibonacci tool with that
				// style.
				int type = 0;
				if (st.HasMoreTokens())
				{
					type = System.Int32.Parse(st.NextToken());
				}
				if (type == 3)
				{
					valrinex.prochart.tools.FibonacciTimeSeries fib = new valrinex.prochart.tools.FibonacciTimeSeries();
					panel.AddToolAction(fib);
				}
				else
				{
					valrinex.prochart.tools.Fibonacci fib = new valrinex.prochart.tools.Fibonacci();
					fib.style = type;
					panel.AddToolAction(fib);
				}
			}
			else if (key.Equals("FID"))
			{
				
				// FID;type;... rebuilds a saved Fibonacci; type 3 is the time-series variant, and
				// a missing type does nothing.
				if (st.HasMoreTokens())
				{
					int i = System.Int32.Parse(st.NextToken());
					if (!(i == 3))
					{
						AddFibonacci(st, i);
					}
					else if (i == 3)
					{
						AddFiboTimeSeries(st);
					}
				}
			}
			else if (key.Equals("FIC"))
			{
				
				// FIC;a;b;c[;d;e] sets the five Fibonacci level defaults. The last two are
				// optional and, when missing, keep their current values from defaults.
				SaveCommand(inString);
				System.String o1 = st.NextToken();
				System.String o2 = st.NextToken();
				System.String o3 = st.NextToken();
				System.String fibo1 = null;
				if (st.HasMoreTokens())
				{
					fibo1 = st.NextToken();
				}
				else
				{
					fibo1 = defaults[FIBO3];
				}
				System.String fibo2 = null;
				if (st.HasMoreTokens())
				{
					fibo2 = st.NextToken();
				}
				else
				{
					fibo2 = defaults[FIBO4];
				}
				SetDefault(FIBO0, o1);
				SetDefault(FIBO1, o2);
				SetDefault(FIBO2, o3);
				SetDefault(FIBO3, fibo1);
				SetDefault(FIBO4, fibo2);
			}
			else if (key.Equals("TGT"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.Target());
			}
			else if (key.Equals("CYD"))
			{
				AddCycle(st);
			}
			else if (key.Equals("ACD"))
			{
			}
			else if (key.Equals("CYA"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.Cycle());
			}
			else if (key.Equals("PFK"))
			{
				panel.AddToolAction(new valrinex.prochart.tools.Pitchfork());
			}
			else if (key.Equals("PFD"))
			{
				AddPitchfork(st);
			}
			else if (key.Equals("COL"))
			{
				// COL;hex;hex... overwrites palette slots in order from 0 (see the private
				// ModifyColors).
				SaveCommand(inString);
				ModifyColors(st);
			}
			else if (key.Equals("BCL"))
			{
				SaveCommand(inString);
				this.chart.useUpDownColors = st.NextToken().Equals("1");
				panel.RedrawChart();
			}
			else if (key.Equals("OSC"))
			{
				
				SaveCommand(inString);
				int i = System.Int32.Parse(st.NextToken());
				AddOscillator(st, i, inString);
			}
			else if (key.Equals("OSM"))
			{
				SaveCommand(inString);
				// OSM on an empty slot acts like OSC and adds the oscillator, returning early
				// because AddOscillator already redraws.
				int o = System.Int32.Parse(st.NextToken());
				if (this.chart.GetOscillator(o) == null)
				{
					AddOscillator(st, o, inString);
					return ;
				}
				
				valrinex.prochart.studies.Oscillator osc = this.chart.GetOscillator(o);
				if (osc != null)
				{
					osc.SetParamString(inString);
				}
				// If the changed parameters need more pre-bars than were loaded, the data is
				// reloaded before the cached study values are cleared and the chart is redrawn.
				int oldPreBars = this.chart.GetPreBarRequirement();
				if (oldPreBars > panel.dataHandler.GetPreBars())
				{
					panel.ReloadData();
				}
				this.chart.ClearStudyDisplayValues();
				panel.RedrawChart();
			}
			else if (key.Equals("OSO"))
			{
				SaveCommand(inString);
				this.chart.SetCombinedOscillators(st.NextToken().Equals("1"));
				panel.RedrawChart();
			}
			else if (key.Equals("OVL"))
			{
				System.String o = st.NextToken();
				this.chart.AddOverlay(o);
				if (st.HasMoreTokens())
				{
					this.chart.SetOverlayDescription(st.NextToken(), o);
				}
				panel.RedrawChart();
			}
			else if (key.Equals("PCT"))
			{
				SaveCommand(inString);
				this.chart.priceWindow.showPercentageChange = st.NextToken().Equals("1");
				panel.RedrawChart();
			}
			else if (key.Equals("OVM"))
			{
			}
			else if (key.Equals("STA"))
			{
				SaveCommand(inString);
				AddStudy(st, inString);
			}
			else if (key.Equals("CHP"))
			{
				SaveCommand(inString);
				AddChartPattern(st, inString);
			}
			else if (key.Equals("CDL"))
			{
				AddCandlePattern(st, inString);
			}
			else if (key.Equals("CPM"))
			{
				SaveCommand(inString);
				// CPM updates a chart pattern's parameters in place; SaveCommand stores it under
				// the matching "CHP" key.
				int i = System.Int32.Parse(st.NextToken());
				valrinex.prochart.studies.Study s = this.chart.GetChartPattern(i);
				if (s != null)
				{
					s.SetParamString(inString);
				}
				this.chart.GetChartPattern(i).ClearDisplayValues();
				panel.RedrawChart();
			}
			else if (key.Equals("STM"))
			{
				SaveCommand(inString);
				int i = System.Int32.Parse(st.NextToken());
				valrinex.prochart.studies.Study s = this.chart.GetStudy(i);
				if (s != null)
				{
					s.SetParamString(inString);
				}
				int oldPreBars = this.chart.GetPreBarRequirement();
				if (oldPreBars > panel.dataHandler.GetPreBars())
				{
					panel.ReloadData();
				}
				this.chart.ClearStudyDisplayValues();
				panel.RedrawChart();
			}
			else if (key.Equals("CHS"))
			{
				SaveCommand(inString);
				// The style letter is stored in defaults before SetChartStyle reads it back; the
				// tokens left after the letter go to the non-time window setup.
				SetDefault(CHART_STYLE, st.NextToken());
				SetChartStyle(GetDefault(CHART_STYLE), st);
				panel.RedrawChart();
			}
			else if (key.Equals("OHL"))
			{
				SaveCommand(inString);
				System.String onoff = st.NextToken();
				if (onoff != null && onoff.Equals("1"))
					panel.showOHLCV = true;
				else
					panel.showOHLCV = false;
			}
			else if (key.Equals("CHI"))
			{
				
				// CHI, CHD and ISN only stage values; nothing reloads until REL.
				pendingInterval = System.Int32.Parse(st.NextToken());
			}
			else if (key.Equals("PRC"))
			{
				SaveCommand(inString);
				this.chart.GetDataHandler().SetPriceType(System.Int32.Parse(st.NextToken()));
			}
			else if (key.Equals("CTI"))
			{
				
				this.chart.titleString = st.NextToken();
				panel.RedrawChart();
			}
			else if (key.Equals("SMP"))
			{
				SaveCommand(inString);
				System.String tog = st.NextToken();
				this.chart.priceWindow.drawMousePrice = !tog.Equals("0");
			}
			else if (key.Equals("CHD"))
			{
				
				pendingDuration = System.Int32.Parse(st.NextToken());
			}
			else if (key.Equals("ISN"))
			{
				
				pendingISIN = st.NextToken();
			}
			else if (key.Equals("GRD"))
			{
				SaveCommand(inString);
				SetupGrids(st);
			}
			else if (key.Equals("IMG"))
			{
				SaveChartImage();
			}
			else if (key.Equals("SCH"))
			{
				// SCH opens a saved layout: it clears the chart and the command record, then reads
				// title;symbol;style;interval;duration;prebars in that order, the same order
				// GetSaveString writes them.
				this.chart.ClearAll();
				commandHash = new System.Collections.Hashtable();
				this.chart.titleString = st.NextToken();
				pendingISIN = st.NextToken();
				panel.dataHandler.SetRequestedISIN(pendingISIN);
				SetChartStyle(st.NextToken(), null);
				panel.dataHandler.StopRealTime();
				pendingInterval = System.Int32.Parse(st.NextToken());
				panel.dataHandler.SetRequestedInterval(pendingInterval);
				pendingDuration = System.Int32.Parse(st.NextToken());
				panel.dataHandler.SetRequestedDuration(pendingDuration);
				int p = System.Int32.Parse(st.NextToken());
				// The requested pre-bars never go below 52, so a saved value of 30 becomes 52 and
				// a value of 80 stays 80.
				panel.dataHandler.SetPreBars(System.Math.Max(52, p));
			}
			else if (key.Equals("LAB"))
			{
				
				SaveCommand(inString);
				
				// LAB always turns the level bar on; "0" selects style 5 and any other value is
				// used directly as the style number.
				System.String desig = st.NextToken();
				if (desig.Equals("0"))
				{
					panel.useLevelBar = true;
					panel.levelBarStyle = 5;
				}
				else
				{
					panel.useLevelBar = true;
					panel.levelBarStyle = System.Int32.Parse(desig);
				}
			}
			else if (key.Equals("BGD"))
			{
				SaveCommand(inString);
				panel.BuildBackgroundImage(st.NextToken());
			}
			else if (key.Equals("TRC"))
			{
				SetupCustomTrendlineColors(st);
			}
			else if (key.Equals("UIC"))
			{
				SetupCustomUIColors(st);
			}
			else if (key.Equals("YAX"))
			{
				SaveCommand(inString);
				
				
				// YAX;top;bottom;log sets the price-axis end, then its start; "-1" for either
				// leaves that end automatic, and the third token turns logarithmic scaling on only
				// when it is "1".
				System.String mn = st.NextToken();
				if (mn.Equals("-1"))
				{
					this.chart.priceAxisEnd = null;
				}
				else
				{
					this.chart.priceAxisEnd = (System.Double) (System.Double.Parse(mn, ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat));
				}
				mn = st.NextToken();
				if (mn.Equals("-1"))
				{
					this.chart.priceAxisStart = null;
				}
				else
				{
					this.chart.priceAxisStart = (System.Double) (System.Double.Parse(mn, ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat));
				}
				mn = st.NextToken();
				this.chart.GetPriceAxis().SetLogScaling(mn.Equals("1"));
				panel.RedrawChart();
			}
			else if (key.Equals("TCK"))
			{
				
				// TCK;1 starts real-time updates and makes sure at least one after-bar exists for
				// the live bar.
				System.String onoff = st.NextToken();
				if (onoff.Equals("1"))
				{
					if (GetAfterBars() < 1)
					{
						SetDefault(AFTER_BARS, "1");
					}
					panel.dataHandler.StartRealTime();
				}
				else
				{
					// Turning real-time off undoes only that automatic extra bar: when AFTER_BARS
					// is exactly 1 it goes back to 0 and the scrollbar maximum shrinks by one. The
					// live tick bar is then dropped.
					if (GetAfterBars() == 1)
					{
						SetDefault(AFTER_BARS, "0");
						int max = panel.GetGUIConnector().GetScrollbarMaximum();
						panel.GetGUIConnector().SetScrollbarMaximum(max - 1);
					}
					panel.dataHandler.StopRealTime();
					this.chart.tickBar = null;
				}
			}
			else if (key.Equals("COP"))
			{
				CopyToClipboard();
			}
			else if (key.Equals("EML"))
			{
				EmailChart();
			}
			else if (key.Equals("PRT"))
			{
				PrintChartImage();
			}
			else if (key.Equals("CSV"))
			{
				// CSV;1 includes volume in the export; no argument or any other value leaves it
				// out.
				bool doVol = st.HasMoreTokens() && st.NextToken().Equals("1");
				ExportChartData(doVol);
			}
			else if (key.Equals("LST"))
			{
				SaveCommand(inString);
				this.chart.drawLastPrice = st.NextToken().Equals("1");
				if (panel != null)
					panel.RedrawChart();
			}
			else if (key.Equals("DYN"))
			{
				SaveCommand(inString);
				this.chart.drawDynamicLine = st.NextToken().Equals("1");
				if (panel != null)
					panel.RedrawChart();
			}
			else if (key.Equals("INF"))
			{
				
				SaveCommand(inString);
				int i = System.Int32.Parse(st.NextToken());
				panel.SetInfoStyle(i);
			}
			else if (key.Equals("TTP"))
			{
				SaveCommand(inString);
				panel.SetUseTooltips(st.NextToken().Equals("1"));
			}
			else if (key.Equals("ALR"))
			{
				valrinex.prochart.alerts.Alert alert = new valrinex.prochart.alerts.Alert(panel);
				// ALR and CDS give the whole command string, key included, to the object being
				// rebuilt, so they parse their own fields.
				alert.InitializeFromSaveString(inString);
				panel.AddAlert(alert);
			}
			else if (key.Equals("CDS"))
			{
				valrinex.prochart.alerts.ConditionSet set = new valrinex.prochart.alerts.ConditionSet();
				set.InitializeFromSaveString(panel, inString);
				this.chart.conditionSets.Add(set);
			}
			else if (key.Equals("PPT"))
			{
				// PPT;t;... builds a pseudo pattern, and any other first argument a pseudo
				// reversal pattern; the next token goes to its constructor.
				if (st.NextToken().Equals("t"))
				{
					valrinex.prochart.studies.patterns.PseudoPattern pattern = new valrinex.prochart.studies.patterns.PseudoPattern(panel, st.NextToken());
					panel.innerChart.priceWindow.AddAnnotation(pattern);
				}
				else
				{
					valrinex.prochart.studies.patterns.PseudoReversalPattern pattern = new valrinex.prochart.studies.patterns.PseudoReversalPattern(panel, st.NextToken());
					panel.innerChart.priceWindow.AddAnnotation(pattern);
				}
			}
			// Reached only when no handler returned early; early returns keep the previous
			// tokenizer in pendingParams.
			pendingParams = st;
		}
		/// <summary>
		/// Out-of-range indexes are ignored silently, so a bad CUS index changes nothing and raises
		/// nothing.
		/// </summary>
		public virtual void  SetDefault(int index, System.String value)
		{
			
			try
			{
				defaults[index] = value;
			}
			catch (System.Exception exc)
			{
			}
		}
		
		/// <summary>
		/// Returns null for an index outside the defaults array instead of throwing.
		/// </summary>
		public virtual System.String GetDefault(int index)
		{
			
			try
			{
				return defaults[index];
			}
			catch (System.Exception exc)
			{
				return null;
			}
		}
		
		/// <summary>
		/// Rotates through palette slots 0 to 7 using TREND_COLOR as the cursor: a stored "7"
		/// returns defaultColors[7] and stores "0", so the next call starts again at slot 0. The
		/// cursor advances even when defaultColor overrides the color returned.
		/// </summary>
		public virtual net.awt.Color GetNextTrendColor()
		{
			
			int i = System.Int32.Parse(GetDefault(TREND_COLOR));
			net.awt.Color c = defaultColors[i];
			i++;
			if (i > 7)
				i = 0;
			SetDefault(TREND_COLOR, ILOG.J2CsMapping.Util.IlNumber.ToString(i));
			if (defaultColor != null)
				return defaultColor;
			else
				return c;
		}
		
		/// <summary>
		/// Parses the stored string each time, so a non-numeric AFTER_BARS value makes every caller
		/// throw.
		/// </summary>
		public virtual int GetAfterBars()
		{
			
			return System.Int32.Parse(GetDefault(AFTER_BARS));
		}
		
		/// <summary>
		/// Tokens are hex color values written into slots 0, 1, 2 and so on; it assumes no more
		/// tokens than defaultColors has slots.
		/// </summary>
		private void  ModifyColors(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			int ct = 0;
			while (st.HasMoreTokens())
			{
				int c = System.Convert.ToInt32(st.NextToken(), 16);
				defaultColors[ct] = new net.awt.Color(c);
				ct++;
			}
		}
		
		/// <summary>
		/// Unlike SetTrendlineColors this may overwrite the oscillator slots too, and it doesn't
		/// set customizedTrendlineColors.
		/// </summary>
		public virtual void  ModifyColors(net.awt.Color[] colors)
		{
			for (int i = 0; i < colors.Length && i < defaultColors.Length; i++)
			{
				defaultColors[i] = colors[i];
			}
		}
		
		/// <summary>
		/// Same first-match search as GetTrendlineColorIndex.
		/// </summary>
		public virtual int GetIndexForColor(net.awt.Color c)
		{
			for (int i = 0; i < defaultColors.Length; i++)
			{
				if (defaultColors[i].Equals(c))
					return i;
			}
			return - 1;
		}
		
		/// <summary>
		/// Reads the #TRC record, whose colors carry a two-character "0x" prefix that Substring(2)
		/// drops. GetCustomColorSaveString writes all 19 slots, but SetTrendlineColors applies only
		/// the first 16, so the oscillator colors are not restored from this record.
		/// </summary>
		private void  SetupCustomTrendlineColors(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			if (st == null || !st.HasMoreTokens())
				return ;
			System.Collections.ArrayList cs = new System.Collections.ArrayList();
			while (st.HasMoreTokens())
			{
				System.String s = st.NextToken();
				cs.Add(new net.awt.Color(System.Convert.ToInt32(s.Substring(2), 16)));
			}
			net.awt.Color[] colors = new net.awt.Color[cs.Count];
			for (int i = 0; i < cs.Count; i++)
			{
				colors[i] = (net.awt.Color) cs[i];
			}
			SetTrendlineColors(colors);
		}
		
		/// <summary>
		/// Reads the #UIC record in the exact order GetCustomUIColorsSaveString writes it: one
		/// color per UIColorDialog color label, then one per palette slot, then name;style;size for
		/// each font label. Any parse failure is printed, and whatever tokens are left are ignored.
		/// </summary>
		private void  SetupCustomUIColors(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			if (st == null || !st.HasMoreTokens())
				return ;
			try
			{
				int i = 0;
				// The "null" token is meant to mark a field with no color of its own; other tokens
				// are "0x"-prefixed hex values.
				while (i < UIColorDialog.colorLabels.Length && st.HasMoreTokens())
				{
					System.String s = st.NextToken();
					net.awt.Color c = null;
					if (s != "null")
						c = new net.awt.Color(System.Convert.ToInt32(s.Substring(2), 16));
					
					System.String lab = UIColorDialog.colorLabels[i];
					UIColorDialog.SetFieldColor(lab, c, this.chart.styleConstants);
					
					i++;
				}
				
				i = 0;
				// Palette colors come straight after the UI colors, and a short record stops early
				// without error.
				while (i < defaultColors.Length && st.HasMoreTokens())
				{
					net.awt.Color c = new net.awt.Color(System.Convert.ToInt32(st.NextToken().Substring(2), 16));
					defaultColors[i] = c;
					i++;
				}
				// Each font takes three tokens, so a record with a family name but no style or
				// size throws and ends the load.
				for (int j = 0; j < UIColorDialog.fontLabels.Length && st.HasMoreTokens(); j++)
				{
					System.String name = st.NextToken();
					int style = System.Int32.Parse(st.NextToken());
					int size = System.Int32.Parse(st.NextToken());
					UIColorDialog.SetFieldFont(UIColorDialog.fontLabels[j], new net.awt.Font(name, style, size), this.chart.styleConstants);
				}
			}
			catch (System.Exception exception)
			{
				System.Console.Error.WriteLine(exception.StackTrace);
			}
		}
		
		/// <summary>
		/// Every value ends with ';', so the record can be replayed as UIC;value;value...; a field
		/// without a color is written as "null".
		/// </summary>
		private System.String GetCustomUIColorsSaveString()
		{
			
			System.Text.StringBuilder build = new System.Text.StringBuilder("#UIC;");
			for (int i = 0; i < UIColorDialog.colorLabels.Length; i++)
			{
				net.awt.Color c = UIColorDialog.ColorForField(UIColorDialog.colorLabels[i], this.chart.styleConstants);
				build.Append(c == null?"null;":GetColorString(c) + ";");
			}
			for (int i = 0; i < defaultColors.Length; i++)
			{
				build.Append(GetColorString(defaultColors[i]) + ";");
			}
			for (int i = 0; i < UIColorDialog.fontLabels.Length; i++)
			{
				net.awt.Font f = UIColorDialog.FontForField(UIColorDialog.fontLabels[i], this.chart.styleConstants);
				build.Append(f.GetFamily() + ";");
				build.Append(f.GetStyle() + ";");
				build.Append(f.GetSize() + ";");
			}
			return build.ToString();
		}
		/// <summary>
		/// The first token picks which grids show: 0 none, 1 time-axis grid only, 2 y-axis grids
		/// only, 3 both. Any other number leaves the current grid visibility unchanged.
		/// </summary>
		private void  SetupGrids(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			int i = System.Int32.Parse(st.NextToken());
			IIterator iter = new IteratorAdapter(this.chart.GetChartWindows().GetEnumerator());
			switch (i)
			{
				
				case 1: 
					this.chart.timeAxis.SetGridVis(true);
					while (iter.HasNext())
					{
						((valrinex.prochart.chart.ChartWindow) iter.Next()).yAxis.SetGridVis(false);
					}
					break;
				
				case 2: 
					this.chart.timeAxis.SetGridVis(false);
					while (iter.HasNext())
					{
						((valrinex.prochart.chart.ChartWindow) iter.Next()).yAxis.SetGridVis(true);
					}
					break;
				
				case 3: 
					this.chart.timeAxis.SetGridVis(true);
					while (iter.HasNext())
					{
						((valrinex.prochart.chart.ChartWindow) iter.Next()).yAxis.SetGridVis(true);
					}
					break;
				
				case 0: 
					this.chart.timeAxis.SetGridVis(false);
					while (iter.HasNext())
					{
						((valrinex.prochart.chart.ChartWindow) iter.Next()).yAxis.SetGridVis(false);
					}
					break;
				}
			// An optional second token sets the grid style for the time axis and every window: 0
			// solid, any non-zero value dashed, and 2 also turns on stripes on the time axis.
			if (st.HasMoreTokens())
			{
				i = System.Int32.Parse(st.NextToken());
				this.chart.timeAxis.dashedGrids = (i != 0x0);
				iter = new IteratorAdapter(this.chart.GetChartWindows().GetEnumerator());
				while (iter.HasNext())
				{
					((valrinex.prochart.chart.ChartWindow) iter.Next()).yAxis.dashedGrids = (i != 0x0);
				}
				if (i == 2)
				{
					this.chart.timeAxis.SetStripeGrids(true);
				}
				else
				{
					this.chart.timeAxis.SetStripeGrids(false);
				}
			}
			if (panel != null)
				panel.RedrawChart();
		}
		
		/// <summary>
		/// Maps a style letter to a chart type: C 0, D 1, B 2, L 3, S 4, H 5, I 6, A 7, P 8, R 9, K
		/// 10, T 11. An unknown letter leaves the chart type unchanged but is still stored in
		/// chartStyle.
		/// </summary>
		internal void  SetChartStyle(System.String style, ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			// The current type is read before it changes. For the letters that select types below
			// 8, zoom is cleared only when the previous type was 8 or higher; types 8 and up
			// always clear zoom when a panel exists.
			bool wasTime = this.chart.GetChartType() >= valrinex.prochart.chart.FinanceChart.POINT_FIGURE;
			if (style.Equals("C"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.CANDLE);
				if (wasTime)
					panel.ClearZoom();
			}
			else if (style.Equals("D"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.DOT);
				if (wasTime)
					panel.ClearZoom();
			}
			else if (style.Equals("B"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.BAR);
				if (wasTime)
					panel.ClearZoom();
			}
			else if (style.Equals("L"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.LINE);
				if (wasTime)
					panel.ClearZoom();
			}
			else if (style.Equals("H"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.HISTO);
				if (wasTime)
					panel.ClearZoom();
			}
			else if (style.Equals("I"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.INVISIBLE);
				if (wasTime)
					panel.ClearZoom();
			}
			else if (style.Equals("S"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.STEP);
				if (wasTime)
					panel.ClearZoom();
			}
			else if (style.Equals("A"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.HEIKEN_ASHI);
				if (wasTime)
					panel.ClearZoom();
			}
			else if (style.Equals("P"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.POINT_FIGURE);
				if (panel != null)
					panel.ClearZoom();
			}
			else if (style.Equals("R"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.RENKO);
				if (panel != null)
					panel.ClearZoom();
			}
			else if (style.Equals("K"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.KAGI);
				if (panel != null)
					panel.ClearZoom();
			}
			else if (style.Equals("T"))
			{
				this.chart.SetChartType(valrinex.prochart.chart.FinanceChart.LINE_BREAK);
				if (panel != null)
					panel.ClearZoom();
			}
			// Types 8 and up draw in the nonTimeWindow, which takes its settings from the tokens
			// left after the style letter.
			if (this.chart.GetChartType() >= valrinex.prochart.chart.FinanceChart.POINT_FIGURE)
			{
				this.chart.nonTimeWindow.SetupProperties(st);
			}
			
			chartStyle = style;
		}
		/// <summary>
		/// Reads window;date1;price1;date2;price2;color;lineStyle and then up to five optional
		/// fields in a fixed order: extendRight, extendLeft, useLabel, description, lineWidth.
		/// Because the optional fields are positional, giving lineWidth requires all four before
		/// it. Any parse failure prints a stack trace and adds nothing.
		/// </summary>
		internal void  AddTrendline(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				int i = System.Int32.Parse(st.NextToken());
				System.Nullable<System.DateTime> date1, date2;
				date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				int lineStyle = System.Int32.Parse(st.NextToken());
				// Datum takes milliseconds, so DateTime ticks (100 ns each) are divided by 10000;
				// every draw-object helper below converts dates the same way.
				valrinex.prochart.tools.Trendline t = new valrinex.prochart.tools.Trendline(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), lineStyle, c, panel, i);
				t.lineStyle = lineStyle;
				// Each flag is on only for the value 1; any other number turns it off.
				if (st.HasMoreTokens())
				{
					int xt = System.Int32.Parse(st.NextToken());
					t.extendRight = xt == 1;
				}
				if (st.HasMoreTokens())
				{
					int xt = System.Int32.Parse(st.NextToken());
					t.extendLeft = xt == 1;
				}
				if (st.HasMoreTokens())
				{
					int xt = System.Int32.Parse(st.NextToken());
					t.useLabel = xt == 1;
				}
				if (st.HasMoreTokens())
				{
					t.descriptionString = st.NextToken();
				}
				if (st.HasMoreTokens())
				{
					t.lineWidth = System.Int32.Parse(st.NextToken());
				}
				this.chart.AddForegroundDrawObject(t, i);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		/// <summary>
		/// Reads window and three date/price points, then lineStyle and color, then optional
		/// description and lineWidth.
		/// </summary>
		internal void  AddPitchfork(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			try
			{
				int i = System.Int32.Parse(st.NextToken());
				System.Nullable<System.DateTime> date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				System.Nullable<System.DateTime> date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				System.Nullable<System.DateTime> date3 = ParseDate(st.NextToken());
				double d3 = ParseDouble(st.NextToken());
				int lineStyle = System.Int32.Parse(st.NextToken());
				// Unlike most helpers, the color here is a plain palette index, not the
				// "0x"-or-index form read by GetColorFromSaveString, so a hex value in this
				// position fails to parse.
				int color = System.Int32.Parse(st.NextToken());
				valrinex.prochart.tools.Pitchfork p = new valrinex.prochart.tools.Pitchfork(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), new valrinex.prochart.chart.Datum(date3.Value.Ticks / 10000L, d3, null), lineStyle, defaultColors[color], panel, i);
				
				if (st.HasMoreTokens())
				{
					p.descriptionString = st.NextToken();
				}
				if (st.HasMoreTokens())
				{
					p.lineWidth = System.Int32.Parse(st.NextToken());
				}
				this.chart.AddForegroundDrawObject(p, i);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		
		/// <summary>
		/// Reads date1;price1;date2;price2;width;upper;lower;color, then optional description and
		/// lineWidth. The two flags are true only for "1". The channel is always added to window 1.
		/// </summary>
		internal void  AddRaffChannels(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			try
			{
				System.Nullable<System.DateTime> date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				System.Nullable<System.DateTime> date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				double width = ParseDouble(st.NextToken());
				bool upper = st.NextToken().Equals("1");
				bool lower = st.NextToken().Equals("1");
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				
				valrinex.prochart.tools.RaffChannels rf = new valrinex.prochart.tools.RaffChannels(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), c, width, upper, lower);
				if (st.HasMoreTokens())
				{
					rf.descriptionString = st.NextToken();
				}
				if (st.HasMoreTokens())
				{
					rf.lineWidth = System.Int32.Parse(st.NextToken());
				}
				rf.SetChartPanel(panel);
				// The panel is set before adding, and the target window is always 1 whatever was
				// drawn originally; the standard-error, Tirone and quadrant helpers below do the
				// same.
				this.chart.AddForegroundDrawObject(rf, 1);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		
		/// <summary>
		/// Same token layout and handling as AddRaffChannels, building a standard error channel.
		/// </summary>
		internal void  AddStandardErrorChannel(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			try
			{
				System.Nullable<System.DateTime> date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				System.Nullable<System.DateTime> date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				double width = ParseDouble(st.NextToken());
				bool upper = st.NextToken().Equals("1");
				bool lower = st.NextToken().Equals("1");
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				
				valrinex.prochart.tools.StandardErrorChannel rf = new valrinex.prochart.tools.StandardErrorChannel(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), c, width, upper, lower);
				if (st.HasMoreTokens())
				{
					rf.descriptionString = st.NextToken();
				}
				if (st.HasMoreTokens())
				{
					rf.lineWidth = System.Int32.Parse(st.NextToken());
				}
				rf.SetChartPanel(panel);
				this.chart.AddForegroundDrawObject(rf, 1);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		
		/// <summary>
		/// Same token layout as AddRaffChannels, with the width field used as the levels' extent
		/// and the flags as top and bottom.
		/// </summary>
		internal void  AddTironeLevels(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			try
			{
				System.Nullable<System.DateTime> date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				System.Nullable<System.DateTime> date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				double extent = ParseDouble(st.NextToken());
				bool top = st.NextToken().Equals("1");
				bool bottom = st.NextToken().Equals("1");
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				
				valrinex.prochart.tools.TironeLevels rf = new valrinex.prochart.tools.TironeLevels(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), c, extent, top, bottom);
				if (st.HasMoreTokens())
				{
					rf.descriptionString = st.NextToken();
				}
				if (st.HasMoreTokens())
				{
					rf.lineWidth = System.Int32.Parse(st.NextToken());
				}
				rf.SetChartPanel(panel);
				this.chart.AddForegroundDrawObject(rf, 1);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		
		/// <summary>
		/// Same token layout as AddTironeLevels, building quadrant lines.
		/// </summary>
		internal void  AddQuadrantLines(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			try
			{
				System.Nullable<System.DateTime> date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				System.Nullable<System.DateTime> date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				double extent = ParseDouble(st.NextToken());
				bool top = st.NextToken().Equals("1");
				bool bottom = st.NextToken().Equals("1");
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				valrinex.prochart.tools.QuadrantLines rf = new valrinex.prochart.tools.QuadrantLines(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), c, extent, top, bottom);
				if (st.HasMoreTokens())
				{
					rf.descriptionString = st.NextToken();
				}
				if (st.HasMoreTokens())
				{
					rf.lineWidth = System.Int32.Parse(st.NextToken());
				}
				rf.SetChartPanel(panel);
				this.chart.AddForegroundDrawObject(rf, 1);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		/// <summary>
		/// Reads start and end points. Type 4 adds a third date/price point and, after color,
		/// extend-right and labels, an anchor flag; the other types use the end point as the third
		/// point and always anchor. Then come optional level values, window and lineWidth.
		/// </summary>
		internal void  AddFibonacci(ILOG.J2CsMapping.Util.StringTokenizer st, int type)
		{
			try
			{
				System.Nullable<System.DateTime> date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				valrinex.prochart.chart.Datum start = new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null);
				System.Nullable<System.DateTime> date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				valrinex.prochart.chart.Datum end = new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null);
				valrinex.prochart.chart.Datum early = end;
				// For type 4 the extra point is read straight after the end point, so both the
				// point and the anchor flag must be present or parsing fails.
				if (type == 4)
				{
					System.Nullable<System.DateTime> eDate = ParseDate(st.NextToken());
					double th = ParseDouble(st.NextToken());
					early = new valrinex.prochart.chart.Datum(eDate.Value.Ticks / 10000L, th, null);
				}
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				bool extendRight = st.NextToken().Equals("1");
				bool labels = st.NextToken().Equals("1");
				bool anchor = true;
				if (type == 4)
					anchor = st.NextToken().Equals("1");
				valrinex.prochart.tools.Fibonacci f = new valrinex.prochart.tools.Fibonacci(start, end, early, panel);
				f.color = c;
				f.style = type;
				f.extendRight = extendRight;
				f.useLabels = labels;
				f.anchorLines = anchor;
				// Up to FiboValues().Length level overrides are read in order. The window token is
				// looked at only after all level slots have been tried, so a record that has a
				// window but fewer level values than slots feeds the window number into a level
				// instead.
				for (int i = 0; i < f.FiboValues().Length; i ++)
				{
					if (st.HasMoreTokens())
					{
						f.FiboValues()[i] = (System.Double) (System.Double.Parse(st.NextToken(), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat));
					}
				}
				if (st.HasMoreTokens())
				{
					f.window = System.Int32.Parse(st.NextToken());
				}
				if (st.HasMoreTokens())
				{
					f.lineWidth = System.Int32.Parse(st.NextToken());
				}
				// The levels' trendlines are generated only after the object is in its window.
				this.chart.AddForegroundDrawObject(f, f.window);
				f.GenerateTrendlines();
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		/// <summary>
		/// Reads date1;price1;date2;price2;color;outward;labels and then optional description,
		/// lineWidth and window.
		/// </summary>
		internal void  AddSpeedLines(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				System.Nullable<System.DateTime> date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				System.Nullable<System.DateTime> date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				bool extendRight = st.NextToken().Equals("1");
				bool labels = st.NextToken().Equals("1");
				// Window 1 is both the constructor default and the add target unless a window
				// token follows; when one does, the object is told its new window before it is
				// added to it.
				int wind = 1;
				valrinex.prochart.tools.SpeedLines t = new valrinex.prochart.tools.SpeedLines(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), c, extendRight, labels, panel, wind);
				if (st.HasMoreTokens())
				{
					t.descriptionString = st.NextToken();
				}
				if (st.HasMoreTokens())
				{
					t.lineWidth = System.Int32.Parse(st.NextToken());
				}
				if (st.HasMoreTokens())
				{
					wind = System.Int32.Parse(st.NextToken());
					t.SetWindow(wind);
				}
				this.chart.AddForegroundDrawObject(t, wind);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		/// <summary>
		/// Reads date1;price1;date2, then one price per GannFan.angles entry, then color and an
		/// integer w. Every field is required, and the fan always goes into window 1.
		/// </summary>
		internal void  AddGannFan(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				System.Nullable<System.DateTime> date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				System.Nullable<System.DateTime> date2 = ParseDate(st.NextToken());
				// The number of values read follows the angles array, so a record saved with a
				// different angle count shifts every following field.
				double[] val = new double[valrinex.prochart.tools.GannFan.angles.Length];
				for (int i = 0; i < valrinex.prochart.tools.GannFan.angles.Length; i ++)
				{
					val[i] = ParseDouble(st.NextToken());
				}
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				int w = System.Int32.Parse(st.NextToken());
				valrinex.prochart.tools.GannFan gann = new valrinex.prochart.tools.GannFan(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), c, w, val, date2, panel);
				this.chart.AddForegroundDrawObject(gann, 1);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		
		/// <summary>
		/// Reads color and one date, then more dates only when more than five tokens remain; in
		/// that case up to seven further dates are read. Optional window and lineWidth follow.
		/// </summary>
		internal void  AddFiboTimeSeries(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				System.Collections.ArrayList dates = new System.Collections.ArrayList();
				System.Nullable<System.DateTime> d = ParseDate(st.NextToken());
				
				dates.Add(d.Value.Ticks / 10000L);
				// With 9 tokens left (seven dates, window, width) all seven dates are read and
				// then window and width; with only window and width left the date loop is skipped.
				if (st.CountTokens() > 5)
				{
					for (int i = 0; i < 7; i++)
					{
						if (st.HasMoreTokens())
						{
							d = ParseDate(st.NextToken());
							dates.Add(d.Value.Ticks / 10000L);
						}
					}
				}
				valrinex.prochart.tools.FibonacciTimeSeries f1 = new valrinex.prochart.tools.FibonacciTimeSeries(dates);
				f1.color = c;
				f1.SetChartPanel(panel);
				if (st.HasMoreTokens())
					f1.SetWindow(System.Int32.Parse(st.NextToken()));
				if (st.HasMoreTokens())
					f1.lineWidth = System.Int32.Parse(st.NextToken());
				this.chart.AddForegroundDrawObject(f1, f1.GetWindow());
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		
		/// <summary>
		/// Reads window;date1;price1;date2;price2;color;fill;description, then optional lineWidth
		/// and lineStyle. The description is required, and fill is on only for 1.
		/// </summary>
		internal void  AddOval(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				int i = System.Int32.Parse(st.NextToken());
				System.Nullable<System.DateTime> date1, date2;
				date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				int fill = System.Int32.Parse(st.NextToken());
				System.String desc = st.NextToken();
				valrinex.prochart.tools.Oval r = new valrinex.prochart.tools.Oval(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), panel, i);
				r.color = c;
				r.doFill = fill == 1;
				r.descriptionString = desc;
				if (st.HasMoreTokens())
				{
					r.lineWidth = System.Int32.Parse(st.NextToken());
				}
				if (st.HasMoreTokens())
				{
					r.lineStyle = System.Int32.Parse(st.NextToken());
				}
				// Ovals, rectangles and triangles go in the background list of their window, so
				// they draw behind foreground objects such as trendlines.
				this.chart.AddBackgroundDrawObject(r, i);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		
		/// <summary>
		/// Same token layout and handling as AddOval, building a rectangle.
		/// </summary>
		internal void  AddRect(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				int i = System.Int32.Parse(st.NextToken());
				System.Nullable<System.DateTime> date1, date2;
				date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				int fill = System.Int32.Parse(st.NextToken());
				System.String desc = st.NextToken();
				valrinex.prochart.tools.Rectangle r = new valrinex.prochart.tools.Rectangle(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), panel, i);
				r.color = c;
				r.doFill = fill == 1;
				r.descriptionString = desc;
				if (st.HasMoreTokens())
				{
					r.lineWidth = System.Int32.Parse(st.NextToken());
				}
				if (st.HasMoreTokens())
				{
					r.lineStyle = System.Int32.Parse(st.NextToken());
				}
				this.chart.AddBackgroundDrawObject(r, i);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		
		/// <summary>
		/// Same as AddOval with a third date/price point before the color; color, fill and
		/// description go to the constructor.
		/// </summary>
		internal void  AddTriangle(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				int i = System.Int32.Parse(st.NextToken());
				System.Nullable<System.DateTime> date1, date2, date3;
				date1 = ParseDate(st.NextToken());
				double d1 = ParseDouble(st.NextToken());
				date2 = ParseDate(st.NextToken());
				double d2 = ParseDouble(st.NextToken());
				date3 = ParseDate(st.NextToken());
				double d3 = ParseDouble(st.NextToken());	
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				int fill = System.Int32.Parse(st.NextToken());
				System.String desc = st.NextToken();
				valrinex.prochart.tools.Triangle t = new valrinex.prochart.tools.Triangle(new valrinex.prochart.chart.Datum(date1.Value.Ticks / 10000L, d1, null), new valrinex.prochart.chart.Datum(date2.Value.Ticks / 10000L, d2, null), new valrinex.prochart.chart.Datum(date3.Value.Ticks / 10000L, d3, null), panel, i, c, fill, desc);
				if (st.HasMoreTokens())
				{
					t.lineWidth = System.Int32.Parse(st.NextToken());
				}
				if (st.HasMoreTokens())
				{
					t.lineStyle = System.Int32.Parse(st.NextToken());
				}
				this.chart.AddBackgroundDrawObject(t, i);
				panel.RedrawChart();
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
		
		/// <summary>
		/// Reads i;color;lineStyle;lineWidth;window;description. Unlike the other helpers it has no
		/// try/catch, so a bad token throws to DoCommand's caller, and it doesn't redraw the chart.
		/// </summary>
		internal void  AddVerticalLine(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			int i = System.Int32.Parse(st.NextToken());
			net.awt.Color c = GetColorFromSaveString(st.NextToken());
			int lineStyle = System.Int32.Parse(st.NextToken());
			int lineWidth = System.Int32.Parse(st.NextToken());
			int winNum = System.Int32.Parse(st.NextToken());
			System.String desc = st.NextToken();
			valrinex.prochart.tools.VerticalLine vl = new valrinex.prochart.tools.VerticalLine(i, c, lineStyle, lineWidth, this.chart, desc);
			vl.SetWindow(winNum);
			vl.SetChartPanel(panel);
			this.chart.verticalLines.Add(vl);
		}
		
		/// <summary>
		/// Like AddVerticalLine but anchored to a parsed date; any failure is logged through
		/// PChart.Log and the line is not added.
		/// </summary>
		internal void  AddFixedVerticalLine(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				System.Nullable<System.DateTime> date1 = ParseDate(st.NextToken());
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				int lineStyle = System.Int32.Parse(st.NextToken());
				int lineWidth = System.Int32.Parse(st.NextToken());
				int winNum = System.Int32.Parse(st.NextToken());
				
				System.String desc = st.NextToken();
				valrinex.prochart.tools.FixedVerticalLine vl = new valrinex.prochart.tools.FixedVerticalLine(date1, c, lineStyle, lineWidth, this.chart, desc);
				vl.SetWindow(winNum);
				vl.SetChartPanel(panel);
				this.chart.verticalLines.Add(vl);
			}
			catch (System.Exception pe)
			{
				PChart.Log(pe);
			}
		}
		
		/// <summary>
		/// Reads window;date;price, then optional text, text window and color. Missing values
		/// default to the text "Split", window 1 and green. The chart is redrawn even when parsing
		/// fails.
		/// </summary>
		internal void  AddText(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				int i = System.Int32.Parse(st.NextToken());
				System.Nullable<System.DateTime> date;
				date = ParseDate(st.NextToken());
				double d = ParseDouble(st.NextToken());
				System.String s = "Split";
				net.awt.Color c = net.awt.Color.GREEN;
				if (st.HasMoreTokens())
				{
					s = st.NextToken();
				}
				int winNum = 1;
				if (st.HasMoreTokens())
				{
					winNum = System.Int32.Parse(st.NextToken());
				}
				if (st.HasMoreTokens())
				{
					c = GetColorFromSaveString(st.NextToken());
				}
				valrinex.prochart.tools.TextMarker m = new valrinex.prochart.tools.TextMarker(new valrinex.prochart.chart.Datum(date.Value.Ticks / 10000L, d, null), i, s, panel, winNum);
				m.color = c;
				this.chart.AddForegroundDrawObject(m, winNum);
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
			// Outside the try, so the redraw also runs after a failed parse.
			panel.RedrawChart();
		}
		
		/// <summary>
		/// Reads buy;date;price[;window[;text]]; the window defaults to 1.
		/// </summary>
		internal void  AddMarker(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				int buy = System.Int32.Parse(st.NextToken());
				System.Nullable<System.DateTime> date;
				date = ParseDate(st.NextToken());
				double d = ParseDouble(st.NextToken());
				
				int window = 1;
				if (st.HasMoreTokens())
				{
					window = System.Int32.Parse(st.NextToken());
				}
				// A first token of 0 passes true to the marker and any other value false, the same
				// mapping BSA uses. The optional text is set after the marker is added.
				valrinex.prochart.tools.BuySellMarker f = new valrinex.prochart.tools.BuySellMarker(new valrinex.prochart.chart.Datum(date.Value.Ticks / 10000L, d, null), buy == 0, panel);
				f.SetWindow(window);
				f.SetChartPanel(panel);
				this.chart.AddForegroundDrawObject(f, window);
				if (st.HasMoreTokens())
				{
					f.SetText(st.NextToken());
				}
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
			panel.RedrawChart();
		}
		
		/// <summary>
		/// Reads up;date;price;window; the window is required here, unlike in AddMarker.
		/// </summary>
		internal void  AddUpDownMarker(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				int buy = System.Int32.Parse(st.NextToken());
				System.Nullable<System.DateTime> date;
				date = ParseDate(st.NextToken());
				double d = ParseDouble(st.NextToken());
				
				int window = System.Int32.Parse(st.NextToken());
				valrinex.prochart.tools.UpDownMarker f = new valrinex.prochart.tools.UpDownMarker(new valrinex.prochart.chart.Datum(date.Value.Ticks / 10000L, d, null), buy == 0, window, panel);
				f.SetChartPanel(panel);
				this.chart.AddForegroundDrawObject(f, window);
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
			panel.RedrawChart();
		}
		/// <summary>
		/// Reads type;color;start;end and an optional lineWidth; a failure is logged through
		/// PChart.Log and the chart is still redrawn.
		/// </summary>
		internal void  AddCycle(ILOG.J2CsMapping.Util.StringTokenizer st)
		{
			
			try
			{
				int type = System.Int32.Parse(st.NextToken());
				net.awt.Color c = GetColorFromSaveString(st.NextToken());
				System.Nullable<System.DateTime> start = ParseDate(st.NextToken());
				
				System.Nullable<System.DateTime> end = ParseDate(st.NextToken());
				
				valrinex.prochart.tools.Cycle cycle = new valrinex.prochart.tools.Cycle(start, end, type, c, panel);
				cycle.SetChartPanel(panel);
				if (st.HasMoreTokens())
				{
					cycle.lineWidth = System.Int32.Parse(st.NextToken());
				}
				this.chart.AddCycle(cycle);
			}
			catch (System.Exception e)
			{
				PChart.Log(e);
			}
			panel.RedrawChart();
		}
		
		/// <summary>
		/// STA, CHP and OSC share the same handling: slot index, then a type name or "NONE". "NONE"
		/// runs the same confirm-and-remove sequence as DEL and clears the slot; any other name is
		/// built by reflection.
		/// </summary>
		internal void  AddChartPattern(ILOG.J2CsMapping.Util.StringTokenizer st, System.String paramString)
		{
			
			int i = System.Int32.Parse(st.NextToken());
			System.String study = st.NextToken();
			// A refused confirmation returns before the redraw, so the pattern stays.
			if (study.Equals("NONE"))
			{
				
				if (panel != null)
				{
					System.Collections.ArrayList conds = panel.GetConditionsOnChartPattern((valrinex.prochart.studies.patterns.ChartPattern) this.chart.GetChartPattern(i));
					IIterator iter = new IteratorAdapter(conds.GetEnumerator());
					bool hasAlert = false;
					while (iter.HasNext() && !hasAlert)
					{
						valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
						if (panel.ConditionAssociatedWithAlert(cond))
						{
							hasAlert = true;
						}
					}
					if (hasAlert)
					{
						int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Alert.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
						if (o == net.swing.JOptionPane.NO_OPTION)
							return ;
					}
					else
					{
						if (conds.Count > 0)
						{
							int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
							if (o == net.swing.JOptionPane.NO_OPTION)
								return ;
						}
					}
					iter = new IteratorAdapter(conds.GetEnumerator());
					while (iter.HasNext())
					{
						valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
						panel.RemoveAlertsUsingCondition(cond);
						panel.RemoveCondition(cond);
					}
					this.chart.DeleteChartPattern(i);
				}
				panel.RedrawChart();
			}
			else
			{
				try
				{
					
					// Pattern types are looked up in the "patterns." sub-namespace of the chosen
					// prefix. The pattern is added to the price window before its data handler and
					// parameters are set, and parameters come from the whole command string.
					System.Type cl = Helper.GetNativeType(GetClassPrefix(study) + "patterns." + study);
					valrinex.prochart.studies.Study s = (valrinex.prochart.studies.Study) System.Activator.CreateInstance(cl);
					this.chart.priceWindow.AddChartPattern(s);
					s.SetDataHandler(panel.dataHandler);
					s.SetParamString(paramString);
					s.studyNumber = i;
					panel.RedrawChart();
				}
				catch (System.Exception e)
				{
					System.Console.Error.WriteLine(e.StackTrace);
				}
			}
		}
		
		/// <summary>
		/// "NONE" runs the confirm-and-remove sequence before deleting the pattern in slot i; a new
		/// pattern first deletes any pattern already in slot i, so it starts from an empty slot.
		/// </summary>
		internal void  AddCandlePattern(ILOG.J2CsMapping.Util.StringTokenizer st, System.String paramString)
		{
			
			int i = System.Int32.Parse(st.NextToken());
			System.String study = st.NextToken();
			if (study.Equals("NONE"))
			{
				if (panel != null)
				{
					System.Collections.ArrayList conds = panel.GetConditionsOnCandlePattern(this.chart.GetCandlePattern(i));
					IIterator iter = new IteratorAdapter(conds.GetEnumerator());
					bool hasAlert = false;
					while (iter.HasNext() && !hasAlert)
					{
						valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
						if (panel.ConditionAssociatedWithAlert(cond))
						{
							hasAlert = true;
						}
					}
					if (hasAlert)
					{
						int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Alert.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
						if (o == net.swing.JOptionPane.NO_OPTION)
							return ;
					}
					else
					{
						if (conds.Count > 0)
						{
							int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
							if (o == net.swing.JOptionPane.NO_OPTION)
								return ;
						}
					}
					iter = new IteratorAdapter(conds.GetEnumerator());
					while (iter.HasNext())
					{
						valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
						panel.RemoveAlertsUsingCondition(cond);
						panel.RemoveCondition(cond);
					}
				}
				this.chart.DeleteCandlePattern(i);
				panel.RedrawChart();
			}
			else
			{
				this.chart.DeleteCandlePattern(i);
				// Marker colors cycle through these eight by slot index, and alpha 80 makes them
				// translucent: slot 10 gives 10 % 8 = 2, which is yellow.
				net.awt.Color[] colors = new net.awt.Color[]{net.awt.Color.blue, net.awt.Color.red, net.awt.Color.yellow, net.awt.Color.pink, net.awt.Color.cyan, net.awt.Color.GREEN, net.awt.Color.magenta, net.awt.Color.orange};
				valrinex.prochart.candlesticks.CandlestickPatternMarker marker = new valrinex.prochart.candlesticks.CandlestickPatternMarker(panel, study);
				System.String name = Strings.GetString(study + ".defaultName");
				marker.note = name + " " + Strings.GetString("Candle.candlePattern");
				net.awt.Color c = colors[i % colors.Length];
				ILOG.J2CsMapping.Collections.Collections.Add(this.chart.priceWindow.candlestickPatterns, marker);
				marker.color = new net.awt.Color(c.GetRed(), c.GetGreen(), c.GetBlue(), 80);
				marker.index = i;
			}
		}
		
		/// <summary>
		/// Same slot/name/"NONE" handling as AddChartPattern, but a study is given its data handler
		/// and parameters before it is added to a window, and its type name is taken directly under
		/// the prefix.
		/// </summary>
		internal void  AddStudy(ILOG.J2CsMapping.Util.StringTokenizer st, System.String paramString)
		{
			
			int i = System.Int32.Parse(st.NextToken());
			System.String study = st.NextToken();
			if (study.Equals("NONE"))
			{
				if (panel != null)
				{
					System.Collections.ArrayList conds = panel.GetConditionsOnStudy(this.chart.GetStudy(i));
					IIterator iter = new IteratorAdapter(conds.GetEnumerator());
					bool hasAlert = false;
					while (iter.HasNext() && !hasAlert)
					{
						valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
						if (panel.ConditionAssociatedWithAlert(cond))
						{
							hasAlert = true;
						}
					}
					if (hasAlert)
					{
						int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Alert.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
						if (o == net.swing.JOptionPane.NO_OPTION)
							return ;
					}
					else
					{
						if (conds.Count > 0)
						{
							int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
							if (o == net.swing.JOptionPane.NO_OPTION)
								return ;
						}
					}
					iter = new IteratorAdapter(conds.GetEnumerator());
					while (iter.HasNext())
					{
						valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
						panel.RemoveAlertsUsingCondition(cond);
						panel.RemoveCondition(cond);
					}
				}
				this.chart.DeleteStudy(i);
				if (panel.GetGUIConnector() != null)
					panel.GetGUIConnector().DeleteStudy(i);
				panel.RedrawChart();
			}
			else
			{
				try
				{
					System.Type cl = Helper.GetNativeType(GetClassPrefix(study) + study);
					valrinex.prochart.studies.Study s = (valrinex.prochart.studies.Study) System.Activator.CreateInstance(cl);
					s.SetDataHandler(panel.dataHandler);
					s.SetParamString(paramString);
					s.studyNumber = i;
					// A VolumeStudy whose GetDoVolume returns true goes into the volume window;
					// every other study goes into the price window.
					if (s is valrinex.prochart.studies.VolumeStudy && ((valrinex.prochart.studies.VolumeStudy) s).GetDoVolume())
						this.chart.volumeWindow.AddStudy(s);
					else
						this.chart.priceWindow.AddStudy(s);
				}
				catch (System.Exception e)
				{
					System.Console.Error.WriteLine(e.StackTrace);
				}
			}
		}
		
		/// <summary>
		/// The slot number comes from the caller, which has already read it, so the first token
		/// here is the oscillator name or "NONE". The chart is redrawn on every path except a
		/// refused confirmation.
		/// </summary>
		internal void  AddOscillator(ILOG.J2CsMapping.Util.StringTokenizer st, int studyNum, System.String paramString)
		{
			
			System.String osc = st.NextToken();
			if (osc.Equals("NONE"))
			{
				if (panel != null)
				{
					System.Collections.ArrayList conds = panel.GetConditionsOnStudy(this.chart.GetOscillator(studyNum));
					IIterator iter = new IteratorAdapter(conds.GetEnumerator());
					bool hasAlert = false;
					while (iter.HasNext() && !hasAlert)
					{
						valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
						if (panel.ConditionAssociatedWithAlert(cond))
						{
							hasAlert = true;
						}
					}
					if (hasAlert)
					{
						int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Alert.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
						if (o == net.swing.JOptionPane.NO_OPTION)
							return ;
					}
					else
					{
						if (conds.Count > 0)
						{
							int o = net.swing.JOptionPane.ShowConfirmDialog(panel, Strings.GetString("Condition.deleteWarning"), Strings.GetString("Alert.deleteWarning.frameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
							if (o == net.swing.JOptionPane.NO_OPTION)
								return ;
						}
					}
					iter = new IteratorAdapter(conds.GetEnumerator());
					while (iter.HasNext())
					{
						valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition) iter.Next();
						panel.RemoveAlertsUsingCondition(cond);
						panel.RemoveCondition(cond);
					}
				}
				this.chart.DeleteOscillator(studyNum);
				if (panel.GetGUIConnector() != null)
					panel.GetGUIConnector().DeleteOscillator(studyNum);
				panel.RedrawChart();
			}
			else
			{
				try
				{
					// Failed lookup or construction is printed and leaves the slot unchanged; the
					// redraw below still runs.
					System.Type cl = Helper.GetNativeType(GetClassPrefix(osc) + osc);
					valrinex.prochart.studies.Oscillator newOsc = (valrinex.prochart.studies.Oscillator) System.Activator.CreateInstance(cl);
					newOsc.SetDataHandler(panel.dataHandler);
					// studyNumber is set before SetParamString, the reverse of the order AddStudy
					// uses.
					newOsc.studyNumber = studyNum;
					newOsc.SetParamString(paramString);
					this.chart.AddOscillator(newOsc, studyNum);
				}
				catch (System.Exception e)
				{
					System.Console.Error.WriteLine(e.StackTrace);
				}
			}
			panel.RedrawChart();
		}
		/// <summary>
		/// Records a command under a key so that only the latest setting per key is kept. The input
		/// must contain ';' after its key, and for slot commands a second ';' after the slot
		/// number.
		/// </summary>
		private void  SaveCommand(System.String inString)
		{
			// The key is everything before the first ';', and param is everything after it.
			System.String tk = inString.Substring(0, (inString.IndexOf(";")) - (0));
			if (tk.Equals("SCH"))
			{
				commandHash = new System.Collections.Hashtable();
			}
			System.String param = inString.Substring(inString.IndexOf(";") + 1);
			// Slot commands get the slot number in their key: "STA;2;X;5" is stored as key "STA;2"
			// with param "X;5", so each slot keeps one entry.
			if (tk.Equals("STA") || tk.Equals("CHP") || tk.Equals("OSC"))
			{
				inString = param;
				System.String s = inString.Substring(0, (inString.IndexOf(";")) - (0));
				tk += ";" + s;
				param = param.Substring(s.Length + 1);
			}
			else if (tk.Equals("OSM"))
			{
				// Modify commands are stored under their add key, with the live object's type name
				// put in front of the parameters, so the saved record replays as an add. For
				// example "OSM;1;14" becomes key "OSC;1" and param "<simple class name>;14". The
				// slot must already hold an object or GetType fails.
				tk = "OSC";
				inString = param;
				System.String s = inString.Substring(0, (inString.IndexOf(";")) - (0));
				tk += ";" + s;
				// GetType().ToString() returns the full type name, and cutting at the last '.'
				// leaves the simple class name that AddOscillator expects.
				System.String oscType = this.chart.GetOscillator(System.Int32.Parse(s)).GetType().ToString();
				oscType = oscType.Substring(oscType.LastIndexOf(".") + 1);
				param = param.Substring(s.Length + 1);
				param = oscType + ";" + param;
			}
			else if (tk.Equals("STM"))
			{
				// STM is turned into an "STA" entry the same way.
				tk = "STA";
				inString = param;
				System.String s = inString.Substring(0, (inString.IndexOf(";")) - (0));
				tk += ";" + s;
				System.String studyType = this.chart.GetStudy(System.Int32.Parse(s)).GetType().ToString();
				studyType = studyType.Substring(studyType.LastIndexOf(".") + 1);
				param = param.Substring(s.Length + 1);
				param = studyType + ";" + param;
			}
			else if (tk.Equals("CPM"))
			{
				// CPM is turned into a "CHP" entry the same way.
				tk = "CHP";
				inString = param;
				System.String s = inString.Substring(0, (inString.IndexOf(";")) - (0));
				tk += ";" + s;
				System.String studyType = this.chart.GetChartPattern(System.Int32.Parse(s)).GetType().ToString();
				studyType = studyType.Substring(studyType.LastIndexOf(".") + 1);
				param = param.Substring(s.Length + 1);
				param = studyType + ";" + param;
			}
			// Any param containing "NONE" anywhere removes the key instead of storing it, so
			// "STA;3;NONE" removes the record for study slot 3.
			if (!(param.IndexOf("NONE") == - 1))
				ILOG.J2CsMapping.Collections.Collections.Remove(commandHash, tk);
			else
				ILOG.J2CsMapping.Collections.Collections.Put(commandHash, tk, param);
		}
		
		/// <summary>
		/// Shorthand for a save that is not the default template.
		/// </summary>
		public virtual System.String GetSaveString(bool isTemplate)
		{
			return GetSaveString(isTemplate, false);
		}
		
		/// <summary>
		/// Builds the layout string: an SCH header, then '#'-separated records. Templates replace
		/// title and symbol with placeholders and leave out drawings, the HID record and alerts.
		/// The default template also leaves out condition sets.
		/// </summary>
		public virtual System.String GetSaveString(bool isTemplate, bool isDefaultTemplate)
		{
			
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			// The header fields are in the order the SCH handler reads them: title, symbol, style,
			// interval, duration, pre-bars.
			sb.Append("SCH;");
			if (isTemplate)
			{
				sb.Append("title;symbol;");
			}
			else
			{
				sb.Append(this.chart.titleString + ";");
				sb.Append(pendingISIN + ";");
			}
			sb.Append(chartStyle + ";");
			sb.Append(panel.dataHandler.r_chartInterval + ";");
			sb.Append(panel.dataHandler.r_duration + ";");
			sb.Append(this.chart.GetPreBarRequirement());
			// AFTER_BARS is always written straight after the header, from defaults rather than
			// commandHash.
			sb.Append("#AFB;" + defaults[AFTER_BARS]);
			ILOG.J2CsMapping.Collections.IIterator i1 = new ILOG.J2CsMapping.Collections.IteratorAdapter(commandHash.Keys.GetEnumerator());
			// Studies and oscillators are gathered into arrays by slot number and written after
			// all other records, in slot order; slot numbers must be below 50. The other keys are
			// written in the Hashtable's own enumeration order.
			System.String[] stud = new System.String[50];
			System.String[] osc = new System.String[50];
			while (i1.HasNext())
			{
				System.String key = (System.String) i1.Next();
				System.String valu = (System.String) commandHash[key];
				if (key.StartsWith("STA"))
				{
					// Only the text before any '|' is kept, and the live study's
					// GetIndicatorSaveString is appended to it.
					if (!(valu.IndexOf('|') == - 1))
					{
						valu = valu.Substring(0, (valu.IndexOf('|')) - (0));
					}
					int i9 = System.Int32.Parse(key.Substring(key.IndexOf(";") + 1));
					
					// Assumes every "STA" key still has a study in its slot; deleting through DEL
					// removes the key first.
					System.String s = this.chart.GetStudy(i9).GetIndicatorSaveString();
					stud[i9] = key + ";" + valu + s;
				}
				else if (key.StartsWith("OSC"))
				{
					if (!(valu.IndexOf('|') == - 1))
					{
						valu = valu.Substring(0, (valu.IndexOf('|')) - (0));
					}
					int i9 = System.Int32.Parse(key.Substring(key.IndexOf(";") + 1));
					
					System.String s = this.chart.GetOscillator(i9).GetIndicatorSaveString();
					osc[i9] = key + ";" + valu + s;
				}
				else if (key.StartsWith("CHS"))
				{
					// CHS writes only the first character of its stored parameters, the style
					// letter, followed by the chart's own style save string.
					sb.Append("#");
					sb.Append(key);
					sb.Append(";");
					sb.Append(valu[0]);
					sb.Append(this.chart.GetChartStyleSaveString());
				}
				else if (key.StartsWith("HID") && isTemplate)
				{
					continue;
				}
				else
				{
					sb.Append("#");
					sb.Append(key);
					sb.Append(";");
					sb.Append(valu);
				}
			}
			for (int i = 0; i < stud.Length; i++)
			{
				if (stud[i] != null)
				{
					sb.Append("#");
					sb.Append(stud[i]);
				}
			}
			for (int i = 0; i < osc.Length; i++)
			{
				if (osc[i] != null)
				{
					sb.Append("#");
					sb.Append(osc[i]);
				}
			}
			
			// Drawings, the cycle, overlays and vertical lines are saved only for full saves whose
			// data handler has a chartInterval other than -1.
			if (!isTemplate && this.chart.GetDataHandler().chartInterval != -1)
			{
				sb.Append(GetDrawObjectSaveStrings());
				sb.Append(GetCycleSaveString());
				sb.Append(GetOverlaySaveString());
				sb.Append(GetVerticalLineSaveString());
			}
			sb.Append(GetCustomColorSaveString());
			sb.Append(GetCustomUIColorsSaveString());
			
			// For templates the scroll position is saved as SCR only when zoomed in and near the
			// right edge. With max 400, visible 100 and value 297: 400 - 100 = 300 is more than
			// 400 / 4 = 100, and 297 + 100 = 397 is not below 397, so "#SCR;100" is written.
			if (isTemplate)
			{
				GUIConnector gui = panel.GetGUIConnector();
				if (gui != null)
				{
					int visAmt = gui.GetScrollbarVisibleAmount();
					int max = gui.GetScrollbarMaximum();
					int val = gui.GetScrollbarValue();
					if (max - visAmt > max / 4)
					{
						if (!(val + visAmt < max - 3))
						{
							sb.Append("#SCR;" + visAmt);
						}
					}
				}
			}
			// Candle patterns are not in commandHash, so they are written here from the price
			// window as CDL;index;scanMethod.
			ILOG.J2CsMapping.Collections.IIterator i2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.chart.priceWindow.candlestickPatterns.GetEnumerator());
			while (i2.HasNext())
			{
				valrinex.prochart.candlesticks.CandlestickPatternMarker m = (valrinex.prochart.candlesticks.CandlestickPatternMarker) i2.Next();
				sb.Append("#CDL;" + m.index + ";" + m.scanMethod);
			}
			// Condition sets come before alerts, so a CDS record is replayed before any ALR that
			// may refer to it.
			if (!isDefaultTemplate)
			{
				IIterator i4 = new IteratorAdapter(this.chart.conditionSets.GetEnumerator());
				while (i4.HasNext())
				{
					sb.Append("#");
					valrinex.prochart.alerts.ConditionSet set = (valrinex.prochart.alerts.ConditionSet) i4.Next();
					sb.Append(set.GetSaveString());
				}
			}
			if (!isTemplate && !isDefaultTemplate)
			{
				IIterator i3 = panel.GetAlerts();
				while (i3.HasNext())
				{
					valrinex.prochart.alerts.Alert a = (valrinex.prochart.alerts.Alert) i3.Next();
					sb.Append("#");
					sb.Append(a.GetSaveString());
				}
			}
			return sb.ToString();
		}
		
		/// <summary>
		/// Only each overlay's isin is written, so a description set through OVL's optional token
		/// is not restored.
		/// </summary>
		private System.String GetOverlaySaveString()
		{
			
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			ILOG.J2CsMapping.Collections.IIterator i1 = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.chart.priceWindow.overlays.GetEnumerator());
			while (i1.HasNext())
			{
				System.String isin = ((Overlay) i1.Next()).isin;
				sb.Append("#OVL;" + isin);
			}
			return sb.ToString();
		}
		
		/// <summary>
		/// Writes foreground then background objects for each window, skipping anything that is not
		/// Saveable.
		/// </summary>
		private System.String GetDrawObjectSaveStrings()
		{
			
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			ILOG.J2CsMapping.Collections.IIterator iter = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.chart.GetChartWindows().GetEnumerator());
			while (iter.HasNext())
			{
				valrinex.prochart.chart.ChartWindow win = (valrinex.prochart.chart.ChartWindow) iter.Next();
				ILOG.J2CsMapping.Collections.IIterator i2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(win.foregroundDrawObjects.GetEnumerator());
				while (i2.HasNext())
				{
					System.Object o = i2.Next();
					if (o is Saveable)
					{
						Saveable f = (Saveable) o;
						sb.Append("#");
						sb.Append(f.GetSaveString());
					}
				}
				i2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(win.backgroundDrawObjects.GetEnumerator());
				while (i2.HasNext())
				{
					System.Object o = i2.Next();
					if (o is Saveable)
					{
						Saveable f = (Saveable) o;
						sb.Append("#");
						sb.Append(f.GetSaveString());
					}
				}
			}
			return sb.ToString();
		}
		
		/// <summary>
		/// Writes at most one cycle record, or an empty string when there is no cycle.
		/// </summary>
		private System.String GetCycleSaveString()
		{
			
			if (this.chart.cycle != null)
				return "#" + this.chart.cycle.GetSaveString();
			else
				return "";
		}
		
		/// <summary>
		/// A vertical line without a commandProcessor is given the panel first, before it builds
		/// its save string.
		/// </summary>
		private System.String GetVerticalLineSaveString()
		{
			System.Text.StringBuilder b = new System.Text.StringBuilder();
			ILOG.J2CsMapping.Collections.IIterator iter = new ILOG.J2CsMapping.Collections.IteratorAdapter(this.chart.verticalLines.GetEnumerator());
			while (iter.HasNext())
			{
				valrinex.prochart.tools.VerticalLine vl = (valrinex.prochart.tools.VerticalLine) iter.Next();
				if (vl.commandProcessor == null)
				{
					vl.SetChartPanel(panel);
				}
				b.Append("#" + vl.GetSaveString());
			}
			return b.ToString();
		}
		
		/// <summary>
		/// Returns the palette slot number when the color matches an entry, otherwise "0x" plus two
		/// hex digits per channel. Color (10, 200, 5) outside the palette gives "0x0ac805": 10 is
		/// "a", padded to "0a".
		/// </summary>
		public virtual System.String GetColorSaveString(net.awt.Color c)
		{
			net.awt.Color[] all = defaultColors;
			for (int i = 0; i < all.Length; i++)
			{
				if (c.Equals(all[i]))
					return ILOG.J2CsMapping.Util.IlNumber.ToString(i);
			}
			// Each channel is padded to two digits so the result always has six hex digits after
			// "0x".
			System.String s = ILOG.J2CsMapping.Util.IlNumber.ToString(c.GetRed(), 16);
			System.String t = ILOG.J2CsMapping.Util.IlNumber.ToString(c.GetGreen(), 16);
			System.String u = ILOG.J2CsMapping.Util.IlNumber.ToString(c.GetBlue(), 16);
			if (s.Length == 1)
				s = "0" + s;
			if (t.Length == 1)
				t = "0" + t;
			if (u.Length == 1)
				u = "0" + u;
			return "0x" + s + t + u;
		}
		
		/// <summary>
		/// Reverses GetColorSaveString. A plain number is read as a slot of the current palette, so
		/// the same save string gives different colors after the palette changes.
		/// </summary>
		public virtual net.awt.Color GetColorFromSaveString(System.String s)
		{
			if (s.StartsWith("0x"))
			{
				s = s.Substring(2);
				return new net.awt.Color(System.Convert.ToInt32(s, 16));
			}
			else
			{
				int i = System.Int32.Parse(s);
				return defaultColors[i];
			}
		}
		
		/// <summary>
		/// Writes the whole palette, oscillator slots included, but only after SetTrendlineColors
		/// has run.
		/// </summary>
		private System.String GetCustomColorSaveString()
		{
			if (!customizedTrendlineColors)
				return "";
			else
			{
				System.Text.StringBuilder b = new System.Text.StringBuilder("#TRC");
				for (int i = 0; i < defaultColors.Length; i++)
				{
					b.Append(";");
					b.Append(GetColorString(defaultColors[i]));
				}
				return b.ToString();
			}
		}
		
		/// <summary>
		/// Always writes hex, never a slot number; null gives "0x000000".
		/// </summary>
		public static System.String GetColorString(net.awt.Color c)
		{
			if (c == null)
				return "0x000000";
			System.String s = ILOG.J2CsMapping.Util.IlNumber.ToString(c.GetRed(), 16);
			System.String t = ILOG.J2CsMapping.Util.IlNumber.ToString(c.GetGreen(), 16);
			System.String u = ILOG.J2CsMapping.Util.IlNumber.ToString(c.GetBlue(), 16);
			if (s.Length == 1)
				s = "0" + s;
			if (t.Length == 1)
				t = "0" + t;
			if (u.Length == 1)
				u = "0" + u;
			return "0x" + s + t + u;
		}
		
		/// <summary>
		/// The file chooser does the export itself; any exception is reported with the same message
		/// the image save uses.
		/// </summary>
		private void  ExportChartData(bool doVol)
		{
			try
			{
				new valrinex.prochart.ui.ExportDataFileChooser(panel, doVol);
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine("problem saving chart image");
			}
		}
		
		/// <summary>
		/// Paints the chart at the size held in its globals, then copies it onto a taller image
		/// whose extra band (EFIBO0, 25 pixels) is filled with the text background and carries the
		/// ticker line.
		/// </summary>
		private void  CopyToClipboard()
		{
			int width = this.chart.GetGlobals().maxX;
			int height = this.chart.GetGlobals().maxY;
			BufferedImage image1 = new BufferedImage(width, height, BufferedImage.TYPE_INT_RGB);
			this.chart.PaintImage(image1, true);
			// The image height is chart height plus EFIBO0, and DrawTickerInfo places its text
			// baseline 5 pixels above the new bottom.
			BufferedImage image = new BufferedImage(width, height + EFIBO0, BufferedImage.TYPE_INT_RGB);
			Graphics g = image.GetGraphics();
			g.SetColor(this.chart.styleConstants.textBackgroundColor);
			g.FillRect(0, 0, width, height + EFIBO0);
			g.DrawImage(image1, 0, 0, panel);
			DrawTickerInfo(g, height + EFIBO0);
			TransferableImage.CopyImageToClipboard(image);
		}
		/// <summary>
		/// Builds the image the same way as CopyToClipboard and opens the mail dialog at the
		/// panel's screen position.
		/// </summary>
		private void  EmailChart()
		{
			int width = this.chart.GetGlobals().maxX;
			int height = this.chart.GetGlobals().maxY;
			BufferedImage image1 = new BufferedImage(width, height, BufferedImage.TYPE_INT_RGB);
			this.chart.PaintImage(image1, true);
			BufferedImage image = new BufferedImage(width, height + EFIBO0, BufferedImage.TYPE_INT_RGB);
			Graphics g = image.GetGraphics();
			g.SetColor(this.chart.styleConstants.textBackgroundColor);
			g.FillRect(0, 0, width, height + EFIBO0);
			g.DrawImage(image1, 0, 0, panel);
			DrawTickerInfo(g, height + EFIBO0);
			valrinex.prochart.ui.MailImageDialog d = new valrinex.prochart.ui.MailImageDialog(image);
			d.SetLocation(panel.GetLocationOnScreen());
			d.SetVisible(true);
		}
		/// <summary>
		/// Unlike the clipboard and e-mail paths, this uses a fixed 800 x 600 chart with the
		/// 25-pixel band added, giving 800 x 625.
		/// </summary>
		private void  SaveChartImage()
		{
			BufferedImage image1 = new BufferedImage(800, 600, BufferedImage.TYPE_INT_RGB);
			this.chart.PaintImage(image1, true);
			BufferedImage image = new BufferedImage(800, 625, BufferedImage.TYPE_INT_RGB);
			Graphics g = image.GetGraphics();
			g.SetColor(this.chart.styleConstants.textBackgroundColor);
			g.FillRect(0, 0, 800, 625);
			g.DrawImage(image1, 0, 0, panel);
			DrawTickerInfo(g, 625);
			valrinex.prochart.mail.ImageDataSource imds = new valrinex.prochart.mail.ImageDataSource(image);
			try
			{
				new valrinex.prochart.ui.SaveImageFileChooser(panel, imds.GetImageBytes());
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine("problem saving chart image");
			}
		}
		
		/// <summary>
		/// Requests landscape color printing; if the panel has no enclosing JFrame a new Frame is
		/// used as the dialog owner. Printing starts only if the user confirms the dialog.
		/// </summary>
		private void  PrintChartImage()
		{
			net.awt.PageAttributes pa = new net.awt.PageAttributes();
			pa.SetOrientationRequested(net.awt.PageAttributes.OrientationRequestedType.LANDSCAPE);
			pa.SetColor(net.awt.PageAttributes.ColorType.COLOR);
			net.swing.JFrame f = GetNearestJFrame(panel);
			net.awt.PrintJob job = new ChartPrintJob(this, panel, this.chart, f != null?f:new net.awt.Frame(), "chart printing", null, pa);
			if (job.ShowDialog())
				job.Print();
		}
		
		/// <summary>
		/// Draws one line along the bottom of an exported image: symbol, interval label and
		/// description, then either the duration or a date span. Nothing is drawn while a user
		/// message is shown.
		/// </summary>
		private void  DrawTickerInfo(Graphics g, int ht)
		{
			
			// The returned image then shows the cleared band without text.
			if (panel.userMessage != null)
				return ;
			int space = 10;
			g.SetColor(this.chart.styleConstants.textColor);
			g.SetFont(this.chart.styleConstants.GetMediumTextFont());
			FontMetrics fm = g.GetFontMetrics();
			System.String isin = panel.dataHandler.GetISIN();
			long requestedInterval = panel.dataHandler.GetRequestedInterval();
			long duration = panel.dataHandler.GetRequestedDuration();
			System.String intervalLabel = Strings.GetString("IntervalLabel");
			System.String durationLabel = Strings.GetString("DurationLabel");
			System.String interval = Strings.GetString("IntervalDescription." + requestedInterval);
			System.String time = Strings.GetString("DurationDescription." + duration);
			System.String showDates = Strings.GetString("ShowDateSpanOnImageOutput");
			System.String fromDate = null;
			System.String toDate = null;
			// The date span is used only when the ShowDateSpanOnImageOutput resource returns
			// something other than its own key.
			if (!showDates.Equals("ShowDateSpanOnImageOutput"))
			{
				ILOG.J2CsMapping.Text.SimpleDateFormat f = ILOG.J2CsMapping.Text.SimpleDateFormat.GetDateTimeInstance();
				try
				{
					int s = this.chart.timeAxis.clippedStartIndex.Value;
					int e = this.chart.timeAxis.clippedEndIndex.Value;
					fromDate = f.Format(this.chart.timeAxis.dateTimeValues[s]);
					// The span ends two entries before the clipped end index.
					toDate = f.Format(this.chart.timeAxis.dateTimeValues[e - 2]);
				}
				catch (System.Exception exc)
				{
					// If the clipped indexes are unset or out of range, the span covers all of
					// dateTimeValues instead.
					fromDate = f.Format(this.chart.timeAxis.dateTimeValues[0]);
					toDate = f.Format(this.chart.timeAxis.dateTimeValues[this.chart.timeAxis.dateTimeValues.Length - 1]);
				}
			}
			// The baseline sits 5 pixels above the given height, and items are laid out left to
			// right from x = 10, separated by a 10-pixel space.
			int y = ht - 5;
			g.DrawString(isin, 10, y);
			int x = 10 + fm.StringWidth(isin) + space;
			g.DrawString(intervalLabel, x, y);
			x += fm.StringWidth(intervalLabel);
			g.DrawString(interval, x, y);
			x += fm.StringWidth(interval) + space;
			// With no date span the duration label and description are drawn; otherwise only the
			// span is drawn.
			if (fromDate == null)
			{
				g.DrawString(durationLabel, x, y);
				x += fm.StringWidth(durationLabel);
				g.DrawString(time, x, y);
			}
			else
			{
				x += fm.StringWidth(time) + space;
				g.DrawString(fromDate + " - " + toDate, x, y);
			}
		}
		
		/// <summary>
		/// Tries the shared '.'-decimal formatter first and then Double.Parse with the library's
		/// number format, both on trimmed input. If both fail it prints a message and returns -1,
		/// so a failed parse can't be told apart from a real "-1".
		/// </summary>
		public static double ParseDouble(System.String ins0)
		{
			// The formatter is built once and kept in the static field for every later call from
			// any instance.
			if (saveFormatter == null)
			{
				ILOG.J2CsMapping.Text.DummyFormat temp_format;
				temp_format = ILOG.J2CsMapping.Text.DummyFormat.GetNumberInstance();
				ILOG.J2CsMapping.Text.DummyFormat df = temp_format;
				df.ApplyPattern("#####.###########");
				System.Globalization.NumberFormatInfo dfs = new System.Globalization.NumberFormatInfo();
				dfs.NumberDecimalSeparator = '.'.ToString();
				df.SetDecimalFormatSymbols(dfs);
				saveFormatter = df;
			}
			double t;
			try
			{
				t = System.Convert.ToDouble(saveFormatter.Parse(ins0.Trim()));
			}
			catch (System.Exception e)
			{
				try
				{
					t = (double) (System.Double.Parse(ins0.Trim(), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat));
				}
				catch (System.Exception ef)
				{
					System.Console.Error.WriteLine("can't parse " + ins0 + " into a double");
					t = - 1;
				}
			}
			return t;
		}
		
		/// <summary>
		/// Only the record of saved commands is reset; the chart itself is not changed.
		/// </summary>
		public virtual void  ClearCommandHash()
		{
			commandHash = new System.Collections.Hashtable();
		}
		
		/// <summary>
		/// Returns null when c has no JFrame among itself and its ancestors.
		/// </summary>
		public static net.swing.JFrame GetNearestJFrame(net.awt.AWTComponent c)
		{
			return (net.swing.JFrame) GetNearestComponent(c, typeof(net.swing.JFrame));
		}
		
		/// <summary>
		/// Checks c itself first and then walks up through GetParent until a component of type cl
		/// is found, returning null when the chain ends.
		/// </summary>
		public static net.awt.AWTComponent GetNearestComponent(net.awt.AWTComponent c, System.Type cl)
		{
			while (c != null && !cl.IsInstanceOfType(c))
			{
				c = c.GetParent();
			}
			return c;
		}
		/// <summary>
		/// Tries the "yyyy MMdd HH:mm" pattern first, then a whole number of milliseconds counted
		/// from DateTime.MinValue ("1000" gives 10,000,000 ticks, one second after MinValue). If
		/// both fail it returns the current time, so a bad date never throws.
		/// </summary>
		private System.Nullable<System.DateTime> ParseDate(System.String ins0)
		{
			
			try
			{
				return new System.Nullable<System.DateTime>(dateParser.Parse(ins0));
			}
			catch (ILOG.J2CsMapping.Util.ParseException e)
			{
				try
				{
					// Multiplying by 10000 turns milliseconds back into ticks, the reverse of the
					// Ticks / 10000 step the draw-object helpers use.
					long ll = System.Int64.Parse(ins0, System.Globalization.NumberStyles.Integer);
					
					return new System.Nullable<System.DateTime>(new System.DateTime(ll * 10000L));
				}
				catch (System.Exception p)
				{
				}
			}
			// Also reached when the pattern fails and the number overflows or doesn't parse.
			return new System.Nullable<System.DateTime>(System.DateTime.Now);
		}
		
		/// <summary>
		/// An enclosing internal frame is preferred: it is restored from an icon, shown, brought
		/// forward and selected, and a veto of the selection is ignored. Only when there is none is
		/// the nearest JFrame de-iconified, shown and brought forward.
		/// </summary>
		public static void  BringNearestFrameToFront(net.awt.AWTComponent c)
		{
			net.swing.JInternalFrame inFrame = (net.swing.JInternalFrame) GetNearestComponent(c, typeof(net.swing.JInternalFrame));
			if (inFrame != null)
			{
				try
				{
					if (inFrame.IsIcon())
					{
						inFrame.SetIcon(false);
					}
					if (!inFrame.IsVisible())
					{
						inFrame.SetVisible(true);
					}
					inFrame.ToFront();
					inFrame.SetSelected(true);
				}
				catch (net.beans.PropertyVetoException e)
				{
				}
			}
			else
			{
				net.swing.JFrame outFrame = (net.swing.JFrame) GetNearestComponent(c, typeof(net.swing.JFrame));
				if (outFrame != null)
				{
					if (outFrame.GetExtendedState() == net.awt.Frame.ICONIFIED)
					{
						outFrame.SetExtendedState(net.awt.Frame.NORMAL);
					}
					if (!outFrame.IsVisible())
					{
						outFrame.SetVisible(true);
					}
					outFrame.ToFront();
				}
			}
		}
		
		/// <summary>
		/// The check is case-sensitive and looks only at the start of the name.
		/// </summary>
		public static System.String GetClassPrefix(System.String studyName)
		{
			if (studyName.StartsWith("Performance"))
				return perfPrefix;
			else
				return classPrefix;
		}
		/// <summary>
		/// Print job that renders the chart into an image and scales it onto the printed page; it
		/// calls back into the outer processor to draw the ticker line.
		/// </summary>
		private class ChartPrintJob:net.awt.PrintJob
		{
			public ChartPrintJob(CommandProcessor enclosingInstance, ChartPanel panel, valrinex.prochart.chart.FinanceChart chart, net.awt.Frame frame, System.String jobtitle, net.awt.JobAttributes jobAttributes, net.awt.PageAttributes pageAttributes):base(frame, jobtitle, jobAttributes, pageAttributes)
			{
				InitBlock(enclosingInstance);
				this.panel = panel;
				this.chart = chart;
			}
			private void  InitBlock(CommandProcessor enclosingInstance)
			{
				this.proc = enclosingInstance;
			}
			private CommandProcessor proc;
			internal ChartPanel panel;
			internal valrinex.prochart.chart.FinanceChart chart;
			/// <summary>
			/// Renders a 1200-pixel-wide image and draws it stretched to the page's visible clip
			/// bounds. Any failure is printed instead of thrown.
			/// </summary>
			public override void  Paint(net.awt.Graphics gr)
			{
				try
				{
					System.Drawing.RectangleF rect = gr.netGraphics.VisibleClipBounds;
					int width = 1200;
					// 1200 * 3 / 4 = 900, less the 25-pixel band gives 875 for the chart, so the
					// final image with the band is 1200 x 900 (4:3).
					int height = width * 3 / 4 - EFIBO0;
					BufferedImage image1 = new BufferedImage(width, height, BufferedImage.TYPE_INT_RGB);
					this.chart.PaintImage(image1, true);
					BufferedImage image = new BufferedImage(width, height + EFIBO0, BufferedImage.TYPE_INT_RGB);
					Graphics g = image.GetGraphics();
					g.SetColor(this.chart.styleConstants.textBackgroundColor);
					g.FillRect(0, 0, width, height + EFIBO0);
					g.DrawImage(image1, 0, 0, panel);
					proc.DrawTickerInfo(g, height + EFIBO0);
					int pgRes = GetPageResolution();
					double scale = (double) pgRes / (double) net.awt.Toolkit.GetDefaultToolkit().GetScreenResolution();
					net.awt.Graphics g1 = GetGraphics();
					int offset = pageAttributes.GetOrigin() == net.awt.PageAttributes.OriginType.PHYSICAL?pgRes:0;
					g1.DrawImage(image, (int) (rect.X), (int) (rect.Y), (int) (rect.Width), (int) (rect.Height), null);
					g1.Dispose();
					// The job is ended after drawing the single page, on the success path only.
					End();
				}
				catch (System.Exception t)
				{
					System.Console.Error.WriteLine("problem saving chart image");
					System.Console.Error.WriteLine(t.StackTrace);
				}
			}
		}
	}
}
