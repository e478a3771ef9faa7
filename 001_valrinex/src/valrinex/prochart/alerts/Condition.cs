/*
 * Defines one alert test that compares two Measurable values on the last or prior bar using
 * greater/less relations or a crossing, or checks whether a chart or candlestick pattern is
 * present on the current bar. A condition is built either from a chart window and a selected line,
 * or from saved text that is resolved back to live chart objects and a window. GetSaveString and
 * the string constructor share one text format. MatchesConditionAtIndex caches its result in
 * matchStatus, which GetStatus and Alert read.
 */
namespace valrinex.prochart.alerts
{
	using System;
	using valrinex.prochart.chart;
	using Datum = valrinex.prochart.chart.Datum;
	using DataHandler = valrinex.prochart.DataHandler;
	using valrinex.prochart.studies;
	using Study = valrinex.prochart.studies.Study;
	using MetaIndicator = valrinex.prochart.studies.MetaIndicator;
	using valrinex.prochart.studies.patterns;
	using ChartPattern = valrinex.prochart.studies.patterns.ChartPattern;
	using valrinex.prochart.tools;
	using Trendline = valrinex.prochart.tools.Trendline;
	using ILOG.J2CsMapping;
	using ILOG.J2CsMapping.Collections;
	using ILOG.J2CsMapping.Util;
	using ILOG.J2CsMapping.Text;

	public class Condition
	{
		/// <summary>
		/// Values for comparisonType; GetRelationshipString and the switch in
		/// _matchesConditionAtIndex cover the same set, and an unlisted value never matches.
		/// </summary>
		public const int GT = 0;
		public const int GTE = 1;
		public const int LTE = 2;
		public const int LT = 3;
		public const int CROSSING = 4;

		/// <summary>
		/// Values for comparisonBar: PRIOR_BAR shifts the evaluated index back by one, except for
		/// CROSSING, which always looks at index - 1 and index.
		/// </summary>
		public const int LAST_BAR = 0;
		public const int PRIOR_BAR = 1;

		public ChartWindow chartWindow;
		/// <summary>
		/// Values of the two sides from the last evaluation that matched; a failing check leaves
		/// them unchanged.
		/// </summary>
		public double measurement1, measurement2;
		public Measurable measurable1 = null;
		public Measurable measurable2 = null;
		public object modifiedLine = null;

		public int ID = 0;
		internal Alert alertOwner = null;
		public int comparisonType = GTE;
		public int comparisonBar = LAST_BAR;
		/// <summary>
		/// Needed by the string constructor and GetStatus; the chart-window constructor leaves it
		/// null until SetChartPanel is called, and GetStatus then returns the cached matchStatus.
		/// </summary>
		private ChartPanel chartPanel = null;
		/// <summary>
		/// Result of the latest MatchesConditionAtIndex call.
		/// </summary>
		internal bool matchStatus = false;

		/// <summary>
		/// The left side follows the window kind: a price window gives price, a volume window gives
		/// volume, and any other window gives the first indicator of its first study. If that
		/// lookup throws, measurable1 stays null and every later match returns false.
		/// </summary>
		public Condition(ChartWindow chartWindow, Measurable selectedLine)
		{
			this.chartWindow = chartWindow;
			this.measurable2 = selectedLine;
			if (chartWindow is valrinex.prochart.chart.PriceWindow)
			{
				measurable1 = new MeasurablePrice(chartWindow.GetDataHandler());
			}
			else if (chartWindow is valrinex.prochart.chart.VolumeWindow)
			{
				measurable1 = new MeasurableVolume(chartWindow.GetDataHandler());
			}
			else
			{
				try
				{
					measurable1 = (Indicator)((Study)chartWindow.studies[0]).GetIndicators()[0];
				}
				catch (System.Exception)
				{
				}
			}
		}

		internal Condition(ChartPanel chartPanel, string definitionString)
		{
			// Must be set before MeasurableForString runs, because that method reaches data and
			// chart objects through chartPanel.
			this.chartPanel = chartPanel;
			StringTokenizer mainTk = new StringTokenizer(definitionString, "@");
			string a = mainTk.NextToken();
			StringTokenizer configTk = new StringTokenizer(a, ";");
			comparisonType = int.Parse(configTk.NextToken());
			comparisonBar = int.Parse(configTk.NextToken());

			measurable1 = MeasurableForString(mainTk.NextToken());
			measurable2 = MeasurableForString(mainTk.NextToken());

			// Window choice runs by priority: price on either side, or a pattern on the right,
			// picks the price window. Otherwise it is the first window holding measurable1's
			// study, then measurable2's study, then one holding a trendline side. Each search
			// stops once chartWindow is set, so an earlier choice is never replaced; if nothing
			// matches it stays null.
			if (measurable1 is MeasurablePrice || measurable2 is MeasurablePrice)
				chartWindow = chartPanel.innerChart.GetPriceWindow();

			if (measurable2 is MeasurableChartPattern || measurable2 is MeasurableCandlestickPattern)
				chartWindow = chartPanel.innerChart.GetPriceWindow();
			else
			{
				if (measurable1 is Indicator)
				{
					Study s = ((Indicator)measurable1).GetParentStudy();
					for (IIterator ch = new IteratorAdapter(chartPanel.innerChart.GetChartWindows().GetEnumerator()); ch.HasNext() && chartWindow == null; )
					{
						ChartWindow cw = (ChartWindow)ch.Next();
						if (cw.studies.Contains(s))
							chartWindow = cw;
					}
				}
				if (chartWindow == null && measurable2 is Indicator)
				{
					Study s = ((Indicator)measurable2).GetParentStudy();
					for (IIterator ch = new IteratorAdapter(chartPanel.innerChart.GetChartWindows().GetEnumerator()); ch.HasNext() && chartWindow == null; )
					{
						ChartWindow cw = (ChartWindow)ch.Next();
						if (cw.studies.Contains(s))
							chartWindow = cw;
					}
				}
				// Only tried when measurable1 is a Trendline, but either side being among a
				// window's foreground objects selects that window.
				if (chartWindow == null && measurable1 is Trendline)
				{
					for (IIterator ch = new IteratorAdapter(chartPanel.innerChart.GetChartWindows().GetEnumerator()); ch.HasNext() && chartWindow == null; )
					{
						ChartWindow cw = (ChartWindow)ch.Next();
						if (cw.foregroundDrawObjects.Contains(measurable1) || cw.foregroundDrawObjects.Contains(measurable2))
							chartWindow = cw;
					}
				}
			}
		}

		/// <summary>
		/// Gives a condition built from a chart window the panel that GetStatus needs.
		/// </summary>
		public void SetChartPanel(ChartPanel cp)
		{
			chartPanel = cp;
		}

		public string GetSaveString()
		{
			System.Text.StringBuilder bigStringBuff = new System.Text.StringBuilder("^" + comparisonType + ";" + comparisonBar + ";");
			bigStringBuff.Append(StringForMeasurable(measurable1));
			bigStringBuff.Append(StringForMeasurable(measurable2));
			return bigStringBuff.ToString();
		}

		/// <summary>
		/// Encodes one side as '@' plus a type letter and ';'-separated fields, always ending in
		/// ';'. Indicators are stored as study reproducible name, '|', indicator name, with '_'
		/// before the name marking a MetaIndicator. Chart objects are stored by the values
		/// MeasurableForString uses to find them again.
		/// </summary>
		private string StringForMeasurable(Measurable m)
		{
			System.Text.StringBuilder mainBuff = new System.Text.StringBuilder("@");
			if (m is Indicator)
			{
				mainBuff.Append("I;");
				Indicator ind = (Indicator)m;
				if (ind is MetaIndicator)
					mainBuff.Append(ind.GetParentStudy().GetReproducibleName() + "|_" + ind.GetName());
				else mainBuff.Append(ind.GetParentStudy().GetReproducibleName() + "|" + ind.GetName());
			}
			else if (m is MeasurableOpen)
			{
				// Open, High and Low are tested ahead of the general price case, so an object
				// matching both writes its own letter.
				mainBuff.Append("O");
			}
			else if (m is MeasurableHigh)
			{
				mainBuff.Append("H");
			}
			else if (m is MeasurableLow)
			{
				mainBuff.Append("L");
			}
			else if (m is MeasurableVolume)
			{
				mainBuff.Append("M");
			}
			else if (m is MeasurablePrice)
			{
				mainBuff.Append("P");
			}
			else if (m is Trendline)
			{
				Trendline t = (Trendline)m;
				// Equal anchor Y values mean a horizontal line, which is saved only by its level;
				// any other trendline saves the first anchor's date to the minute plus both anchor
				// levels.
				if (t.anchorOne.GetY() == t.anchorTwo.GetY())
				{
					mainBuff.Append("V;");
					mainBuff.Append(CommandProcessor.saveFormatter.Format(t.anchorOne.GetY()));
				}
				else
				{
					mainBuff.Append("T;");
					SimpleDateFormat sdf = new SimpleDateFormat("yyyy MMdd HH:mm");
					// Anchor X is treated as milliseconds on the DateTime tick scale, so
					// multiplying by 10000 gives ticks; the "T" branch of MeasurableForString
					// compares against Ticks / 10000.
					string ds = sdf.Format(new System.DateTime((long) (t.anchorOne.GetX()) * 10000L));
					mainBuff.Append(ds);
					mainBuff.Append(";");
					mainBuff.Append(CommandProcessor.saveFormatter.Format(t.anchorOne.GetY()));
					mainBuff.Append(";");
					mainBuff.Append(CommandProcessor.saveFormatter.Format(t.anchorTwo.GetY()));
				}
			}
			else if (m is FixedVerticalLine)
			{
				mainBuff.Append("F;");
				FixedVerticalLine v = (FixedVerticalLine)m;
				SimpleDateFormat sdf = new SimpleDateFormat("yyyy MMdd HH:mm");
				// The vertical line is saved by its anchor date in the same minute-precision
				// format that the "F" branch parses.
				string ds = sdf.Format(v.anchor);
				mainBuff.Append(ds);
			}
			else if (m is MeasurableDate)
			{
				mainBuff.Append("D");
			}
			else if (m is MeasurableCurrentBar)
			{
				mainBuff.Append("B");
			}
			else if (m is MeasurableCandlestickPattern)
			{
				mainBuff.Append("S;");
				valrinex.prochart.candlesticks.CandlestickPatternMarker ptm = ((MeasurableCandlestickPattern)m).candlePattern;
				// Candlestick patterns are identified by their scanMethod text.
				mainBuff.Append(ptm.scanMethod);
			}
			else if (m is MeasurableChartPattern)
			{
				mainBuff.Append("C;");
				ChartPattern pm = ((MeasurableChartPattern)m).chartPattern;
				mainBuff.Append(pm.GetReproducibleName());
				// The trailing flag is 1 when the pattern measures emerging formations;
				// MeasurableForString reads it back into SetEmerging.
				if (((MeasurableChartPattern)m).MeasuresEmerging())
					mainBuff.Append(";1");
				else mainBuff.Append(";0");
			}
			mainBuff.Append(";");
			return mainBuff.ToString();
		}

		/// <summary>
		/// Decodes one '@' section into a live object on chartPanel's chart. P, D, B, M, O, H and L
		/// create new measurables, while the other codes search existing patterns, lines or studies
		/// for an exact match. A code or search that finds nothing logs the text and returns null;
		/// date or number parse errors in F, V and T return null without logging.
		/// </summary>
		private Measurable MeasurableForString(string str)
		{
			StringTokenizer configTk = new StringTokenizer(str, ";");
			string a = configTk.NextToken();
			if (a.Equals("P")) return new MeasurablePrice(chartPanel.dataHandler);
				else if (a.Equals("D")) return new MeasurableDate(chartPanel.dataHandler);
				else if (a.Equals("B")) return new MeasurableCurrentBar();
				else if (a.Equals("M")) return new MeasurableVolume(chartPanel.dataHandler);
				else if (a.Equals("O")) return new MeasurableOpen(chartPanel.dataHandler);
				else if (a.Equals("H")) return new MeasurableHigh(chartPanel.dataHandler);
				else if (a.Equals("L")) return new MeasurableLow(chartPanel.dataHandler);
				else if (a.Equals("C"))
			{
				string p = configTk.NextToken();
				// Chart patterns are looked up only among the price window's patterns, by
				// reproducible name.
				for (IIterator ch = new IteratorAdapter(chartPanel.innerChart.priceWindow.patterns.GetEnumerator()); ch.HasNext(); )
				{
					ChartPattern cp = (ChartPattern)ch.Next();
					if (cp.GetReproducibleName().Equals(p))
					{
						MeasurableChartPattern mcp = new MeasurableChartPattern(cp);
						if (configTk.NextToken().Equals("1"))
							mcp.SetEmerging(true);
						else mcp.SetEmerging(false);
						return mcp;
					}
				}
			}
			else if (a.Equals("S"))
			{
				string p = configTk.NextToken();
				for (IIterator ch = new IteratorAdapter(chartPanel.innerChart.priceWindow.candlestickPatterns.GetEnumerator()); ch.HasNext(); )
				{
					valrinex.prochart.candlesticks.CandlestickPatternMarker cp = (valrinex.prochart.candlesticks.CandlestickPatternMarker)ch.Next();
					if (cp.scanMethod.Equals(p)) return new MeasurableCandlestickPattern(cp);
				}
			}
			else if (a.Equals("F"))
			{
				try
				{
					SimpleDateFormat sdf = new SimpleDateFormat("yyyy MMdd HH:mm");
					System.DateTime? pdt2 = sdf.Parse(configTk.NextToken());
					for (IIterator ch = new IteratorAdapter(chartPanel.innerChart.verticalLines.GetEnumerator()); ch.HasNext(); )
					{
						object o = ch.Next();
						if (o is FixedVerticalLine)
						{
							if (((FixedVerticalLine)o).anchor.Equals(pdt2))
							{
								FixedVerticalLine fvl = (FixedVerticalLine)o;
								// The vertical line here, and the trendlines in the V and T
								// branches, are tied back to this condition as they are resolved.
								fvl.conditionOwner = this;
								return fvl;
							}
						}
					}
				}
				catch (ParseException)
				{
					return null;
				}
			}
			else if (a.Equals("V"))
			{
				try
				{
					double y = System.Convert.ToDouble(CommandProcessor.saveFormatter.Parse(configTk.NextToken()));
					for (IIterator ch = GetForegroundDrawObjects(); ch.HasNext(); )
					{
						object o = ch.Next();
						if (o is Trendline)
						{
							Trendline t = (Trendline)o;
							// Only horizontal lines qualify, and the level must equal the parsed
							// value exactly.
							if (t.anchorOne.GetY() == t.anchorTwo.GetY())
								if (t.anchorOne.GetY() == y)
								{
									t.AddCheckedCondition(this);
									return (Measurable)o;
								}
						}
					}
				}
				catch (ParseException)
				{
					return null;
				}
			}
			else if (a.Equals("T"))
			{
				try
				{
					SimpleDateFormat sdf = new SimpleDateFormat("yyyy MMdd HH:mm");
					System.DateTime? pdt2 = sdf.Parse(configTk.NextToken());
					double y1 = System.Convert.ToDouble(CommandProcessor.saveFormatter.Parse(configTk.NextToken()));
					double y2 = System.Convert.ToDouble(CommandProcessor.saveFormatter.Parse(configTk.NextToken()));
					for (IIterator ch = GetForegroundDrawObjects(); ch.HasNext(); )
					{
						object o = ch.Next();
						if (o is Trendline)
						{
							Trendline t = (Trendline)o;
							if (t.anchorOne.GetY() == y1 && t.anchorTwo.GetY() == y2)
								if ((long) (t.anchorOne.GetX()) == pdt2.Value.Ticks / 10000L)
								{
									t.AddCheckedCondition(this);
									return (Measurable)o;
								}
						}
					}
				}
				catch (ParseException)
				{
					return null;
				}
			}
			else if (a.Equals("I"))
			{
				bool isMeta = false;
				a = configTk.NextToken();
				// Splits at the first '|': "A|B|C" gives study "A" and indicator "B|C".
				string studyName = a.Substring(0, a.IndexOf("|"));
				string indicatorName = a.Substring(a.IndexOf("|") + 1);
				if (indicatorName.StartsWith("_"))
				{
					isMeta = true;
					indicatorName = indicatorName.Substring(1);
				}

				// Price-window studies are searched first, and there the '_' flag must agree with
				// whether the indicator is a MetaIndicator.
				for (IIterator it1 = new IteratorAdapter(chartPanel.innerChart.GetPriceWindow().studies.GetEnumerator()); it1.HasNext(); )
				{
					Study s = (Study)it1.Next();
					if (studyName.Equals(s.GetReproducibleName()))
					{
						for (IIterator it2 = new IteratorAdapter(s.GetIndicators().GetEnumerator()); it2.HasNext(); )
						{
							Indicator i = (Indicator)it2.Next();
							if (isMeta && i is MetaIndicator || !isMeta && !(i is MetaIndicator))
							{
								if (indicatorName.Equals(i.GetName()))
									return i;
							}
						}
					}
				}

				// Then each window's first study is searched by name alone, without the
				// MetaIndicator check.
				for (IIterator it3 = new IteratorAdapter(chartPanel.innerChart.GetChartWindows().GetEnumerator()); it3.HasNext(); )
				{
					ChartWindow cw = (ChartWindow)it3.Next();
					if (cw.studies.Count == 0) continue;
					Study s = (Study)cw.studies[0];
					if (studyName.Equals(s.GetReproducibleName()))
					{
						for (IIterator it4 = new IteratorAdapter(s.GetIndicators().GetEnumerator()); it4.HasNext(); )
						{
							Indicator i = (Indicator)it4.Next();
							if (indicatorName.Equals(i.GetName()))
								return i;
						}
					}
				}
			}
			PChart.Info("unable to initialize a condition with this string:" + str);
			return null;
		}

		/// <summary>
		/// Flattens every window's foreground draw objects into one list in window order, so the V
		/// and T lookups scan all windows and take the first match.
		/// </summary>
		private IIterator GetForegroundDrawObjects()
		{
			System.Collections.ArrayList aal = new System.Collections.ArrayList();
			for (IIterator it = new IteratorAdapter(chartPanel.innerChart.GetChartWindows().GetEnumerator()); it.HasNext(); )
			{
				ChartWindow cw = (ChartWindow)it.Next();
				for (IIterator it2 = new IteratorAdapter(cw.foregroundDrawObjects.GetEnumerator()); it2.HasNext(); )
					ILOG.J2CsMapping.Collections.Collections.Add(aal, it2.Next());
			}
			return new IteratorAdapter(aal.GetEnumerator());
		}

		/// <summary>
		/// Evaluates at index and stores the result in matchStatus, which GetStatus returns when no
		/// panel is set.
		/// </summary>
		public bool MatchesConditionAtIndex(int index)
		{
			matchStatus = _matchesConditionAtIndex(index);
			return matchStatus;
		}

		/// <summary>
		/// Pattern conditions (current bar on the left, pattern on the right) succeed when the
		/// pattern's value is above zero and ignore comparisonType. All other conditions read both
		/// sides at index or index - 1, fail on BAD_MEASUREMENT, and apply the relation. An
		/// exception is printed and counted as no match.
		/// </summary>
		private bool _matchesConditionAtIndex(int index)
		{
			if (measurable1 == null || measurable2 == null)
			{
				PChart.Info("missing measurable");
				return false;
			}
			try
			{

				if (measurable1 is MeasurableCurrentBar)
				{
					if (measurable2 is MeasurableChartPattern || measurable2 is MeasurableCandlestickPattern)
					{
						if (comparisonBar == PRIOR_BAR)
						{
							return measurable2.ValueAtIndex(index - 1) > 0;
						}
						return measurable2.ValueAtIndex(index) > 0;
					}
				}
				double meas1 = 0;
				double meas2 = 0;
				if (comparisonBar == PRIOR_BAR)
				{
					meas1 = measurable1.ValueAtIndex(index - 1);
					meas2 = measurable2.ValueAtIndex(index - 1);
				}
				else
				{
					meas1 = measurable1.ValueAtIndex(index);
					meas2 = measurable2.ValueAtIndex(index);
				}

				if (meas1 == Measurable_Constants.BAD_MEASUREMENT ||
					meas2 == Measurable_Constants.BAD_MEASUREMENT) return false;

				if (measurable1 != null && measurable2 != null)
				{
					bool cond = false;
					switch (comparisonType)
					{
						case GTE:
							cond = meas1 >= meas2;
							break;
						case GT:
							cond = meas1 > meas2;
							break;
						case LTE:
							cond = meas1 <= meas2;
							break;
						case LT:
							cond = meas1 < meas2;
							break;
						case CROSSING:
							{
								// A cross needs the sides in strict opposite order on the two
								// bars: a=9, c=10 followed by b=11, d=10 is an upward cross, while
								// ending equal (b = d) is not. comparisonBar does not shift this
								// window, though the meas1 and meas2 checked above still follow
								// it.
								double a = measurable1.ValueAtIndex(index - 1);
								double b = measurable1.ValueAtIndex(index);
								double c = measurable2.ValueAtIndex(index - 1);
								double d = measurable2.ValueAtIndex(index);
								if (a == Measurable_Constants.BAD_MEASUREMENT ||
									b == Measurable_Constants.BAD_MEASUREMENT ||
									c == Measurable_Constants.BAD_MEASUREMENT ||
									d == Measurable_Constants.BAD_MEASUREMENT)
									cond = false;
								else if (a < c && b > d) cond = true;
								else if (a > c && b < d) cond = true;
							}
							break;

					}
					// Only a match overwrites measurement1 and measurement2.
					if (cond)
					{
						this.measurement1 = meas1;
						this.measurement2 = meas2;
					}
					return cond;
				}
			}
			catch (System.Exception e)
			{
				System.Console.Error.WriteLine(e.StackTrace);
			}
			return false;
		}

		/// <summary>
		/// With a panel, re-evaluates on the last bar, whose index is the count of trimmed close
		/// prices minus one (100 closes gives index 99); without a panel, returns the last result.
		/// </summary>
		public bool GetStatus()
		{
			if (chartPanel != null)
				matchStatus = MatchesConditionAtIndex(chartPanel.dataHandler.GetTrimmedClosePrices().Length - 1);
			return matchStatus;
		}

		public override string ToString()
		{
			// IDs are zero-based, so ID 0 shows as "Condition 1".
			return "Condition " + (ID + 1);
		}

		public string GetRelationshipString()
		{
			// Pattern conditions show a localized phrase in place of an operator.
			if (measurable1 is MeasurableCurrentBar)
			{
				return Strings.GetString("Condition.currentBarIsIn");
			}
			switch (comparisonType)
			{
				case GTE:
					return ">=";
				case GT:
					return ">";
				case LTE:
					return "<=";
				case LT:
					return "<";
				case CROSSING:
					return "><";
			}
			// Unknown comparison types give an empty string.
			return "";
		}

		/// <summary>
		/// True when either side is one of the study's indicators, compared by reference. For an
		/// Oscillator it is also true when a trendline side sits in the window whose first study is
		/// that oscillator.
		/// </summary>
		public bool IsAssociatedWithStudy(Study s)
		{
			if (s == null) return false;
			for (IIterator it = new IteratorAdapter(s.GetIndicators().GetEnumerator()); it.HasNext(); )
			{
				object o = it.Next();
				if (measurable1 == o || measurable2 == o) return true;
			}
			if (s is valrinex.prochart.studies.Oscillator)
			{
				int window = GetStudyWindow((valrinex.prochart.studies.Oscillator)s);
				if (measurable1 is Trendline)
				{
					int w = ((Trendline)measurable1).window;
					if (w == window) return true;
				}
				if (measurable2 is Trendline)
				{
					int w = ((Trendline)measurable2).window;
					if (w == window) return true;
				}
			}
			return false;
		}

		public bool IsAssociatedWithChartPattern(ChartPattern p)
		{
			if (p == null)
				return false;
			// Patterns are checked only on measurable2, the side that both constructors and the
			// matcher use for patterns.
			if (measurable2 is MeasurableChartPattern)
			{
				if (((MeasurableChartPattern)measurable2).chartPattern == p) return true;
			}
			return false;
		}

		public bool IsAssociatedWithCandlePattern(valrinex.prochart.candlesticks.CandlestickPatternMarker p)
		{
			if (p == null)
				return false;
			if (measurable2 is MeasurableCandlestickPattern)
			{
				if (((MeasurableCandlestickPattern)measurable2).candlePattern == p) return true;
			}
			return false;
		}

		/// <summary>
		/// Returns the ID of the first window whose first study is o by reference, or -1 when no
		/// window shows it.
		/// </summary>
		private int GetStudyWindow(valrinex.prochart.studies.Oscillator o)
		{
			for (IIterator it = new IteratorAdapter(chartPanel.innerChart.GetChartWindows().GetEnumerator()); it.HasNext(); )
			{
				ChartWindow cw = (ChartWindow)it.Next();
				if (cw.studies.Count > 0)
					if (cw.studies[0] == o)
						return cw.GetWindowID();
			}
			return -1;
		}

		public Alert GetAlert()
		{
			return alertOwner;
		}


	}
}
