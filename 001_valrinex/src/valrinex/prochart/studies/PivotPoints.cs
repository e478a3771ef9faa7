/*
 * Computes daily pivot levels from the previous trading session and draws them as flat lines.
 * Calculate finds the session window, either local midnight to midnight or a 5 p.m. New York
 * session when marketOpensAtFive is set. It takes the high, the low and the last close inside that
 * window and derives the pivot P, the supports S1 and S2 and the resistances R1 and R2. Short
 * arrays starting at the session are swapped in only while Draw paints; full-length arrays stay on
 * the indicators otherwise. Results are cached by interval, duration and symbol.
 */
using System;
using net.awt;
using valrinex.prochart;
using valrinex.prochart.chart;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using ILOG.J2CsMapping.Util.Logging;

namespace valrinex.prochart.studies
{
	/// <summary> Chaos Pivot Point
	/// 
	/// A projection of when a number of stocks will reverse at high / low values.
	/// Each point is symmetrical from the reference point, by having a value above and a
	/// value below the reference point.  R1 is the first projection at which a stock will
	/// rise to and return. R2 is the second projection, and if the stock continues to climb,
	/// the upper confidence band is R2.
	/// 
	/// The same relationship can be given for the low confidence band and
	/// the low projections. S1 is the first projection.  S2 is the second projection.
	/// 
	/// </summary>
	public class PivotPoints:Study
	{
		/// <summary>
		/// Field codes passed to ILOGCalendar Get, Set and Add.
		/// </summary>
		private const int CalendarMonth = 2;
		private const int CalendarDate = 5;
		private const int CalendarDayOfWeek = 7;
		private const int CalendarHour = 10;
		private const int CalendarHourOfDay = 11;
		private const int CalendarMinute = 12;
		private const int CalendarSecond = 13;
		private const int CalendarMillisecond = 14;
		private const int CalendarMarch = 2;
		private const int CalendarNovember = 10;
		private const int CalendarSunday = 1;
		
		/// <summary>
		/// The P, S1, S2, R1 and R2 levels from the session's first bar through the after-bars,
		/// each array holding one constant; Draw paints these.
		/// </summary>
		internal System.Double[] pVals = null;

		/// <summary>
		/// The all-prefixed arrays repeat the same levels over every bar plus the after-bars and
		/// stay on the indicators between draws.
		/// </summary>
		internal System.Double[] allPVals = null;

		internal System.Double[] s1Vals;

		internal System.Double[] s2Vals;

		internal System.Double[] r1Vals;

		internal System.Double[] r2Vals;

		internal System.Double[] allS1Vals;

		internal System.Double[] allS2Vals;

		internal System.Double[] allR1Vals;

		internal System.Double[] allR2Vals;

		/// <summary>
		/// After-bar count seen on the last Draw; a change requests recalculation.
		/// </summary>
		private int priorAfterBars = 0;

		internal int startDrawIndex = 0;
		
		/// <summary>
		/// Bar index for each entry of the short arrays, counting up from the session's first bar.
		/// </summary>
		internal System.Int32[] xIndexes = null;
		
		/// <summary>
		/// Together with lastDuration and lastSymbol, this is the key Calculate compares in order
		/// to skip work.
		/// </summary>
		internal int lastInterval = -1;
		
		internal int lastDuration = -1;
		
		internal System.String lastSymbol = "";
		
		internal DummyFormat nf = null;
		
		/// <summary>
		/// Static, so it applies to every instance: when true, the session runs from 17:00 to 17:00
		/// New York time instead of local midnight to midnight.
		/// </summary>
		public static bool marketOpensAtFive = false;

		/// <summary>
		/// Indicators are added in the order S1, S2, R1, R2, P, which Calculate and Draw rely on
		/// when they assign arrays by position.
		/// </summary>
		protected internal override void  InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 1);
			GetIndicator(indicatorNames[0]).lineWidth = 2;
			AddIndicator(indicatorNames[1], 2);
			GetIndicator(indicatorNames[1]).lineWidth = 2;
			AddIndicator(indicatorNames[2], 3);
			GetIndicator(indicatorNames[2]).lineWidth = 2;
			AddIndicator(indicatorNames[3], 4);
			GetIndicator(indicatorNames[3]).lineWidth = 2;
			AddIndicator(indicatorNames[4], 5);
			GetIndicator(indicatorNames[4]).lineWidth = 2;
		}
		public override void  SetLocalParams(System.String s)
		{
			// does nothing
		}
		
		public override int GetPreBars()
		{
			// Only for requests with a duration of at most 1, it returns a per-hour bar count
			// times the market hours, counted inclusively; with hours 9 to 16, durationInHours is
			// 8 and interval code 1 gives 480.
			if (!(dataHandler.GetRequestedDuration() > 1))
			{
				int requestedInterval = dataHandler.GetRequestedInterval();
				ILOGCalendar closeTime = ILOGCalendar.GetInstance();
				closeTime.SetTime(dataHandler.marketCloseTime);
				int closeHr = closeTime.Get(CalendarHourOfDay);
				ILOGCalendar openTime = ILOGCalendar.GetInstance();
				openTime.SetTime(dataHandler.marketOpenTime);
				int openHr = openTime.Get(CalendarHourOfDay);
				int durationInHours = closeHr - openHr + 1;
				switch (requestedInterval)
				{
					
					case 0:
					 return (120 * durationInHours);
					
					case 1:
					 return (60 * durationInHours);
					
					case 3:
					 return (24 * durationInHours);
					
					case 4:
					 return (12 * durationInHours);
					
					case 6:
					 return (4 * durationInHours);
					
					case 10:
					 return 24;
					
					default: 
						break;
					
				}
			}
			return 0;
		}

		
		/// <param name="now">
		/// </param>
		/// <returns> true is daylight save time is in effect in New York
		/// </returns>
		private bool isNycDaylightSavingTime(System.Nullable<System.DateTime> now)
		{
			System.TimeZone curTimeZone = System.TimeZone.CurrentTimeZone;
			
			long unDstMillisInCurrentTz = (long) curTimeZone.GetUtcOffset(now.Value).TotalMilliseconds;
			
			long unDstMillisInNycTz = getNycOffset();
			
			
			// Milliseconds since the DateTime epoch, moved from local time to UTC and then to
			// UTC-5; a local offset of +1 hour subtracts 3,600,000 and then adds -18,000,000.
			long millisInNycTz = now.Value.Ticks / TimeSpan.TicksPerMillisecond - unDstMillisInCurrentTz + unDstMillisInNycTz;
			
			
			System.Nullable<System.DateTime> nowInNYC = new System.Nullable<System.DateTime>(new System.DateTime(millisInNycTz * TimeSpan.TicksPerMillisecond));
			
			ILOGCalendar cal = ILOGCalendar.GetInstance();
			cal.SetTime(nowInNYC);
			
			int mon = cal.Get(CalendarMonth);
			
			if (mon < CalendarMarch || mon > CalendarNovember)
			{
				return false;
			}
			
			if (mon > CalendarMarch && mon < CalendarNovember)
			{
				return true;
			}
			
			if (mon == CalendarMarch)
			{
				
				ILOGCalendar startCal = ILOGCalendar.GetInstance();
				startCal.SetTime(nowInNYC);
				startCal.Set(CalendarMonth, CalendarMarch);
				startCal.Set(CalendarDate, 1);
				
				while (startCal.Get(CalendarDayOfWeek) != CalendarSunday)
				{
					startCal.Add(CalendarDate, 1);
				}
				
				startCal.Add(CalendarDate, 1);
				while (startCal.Get(CalendarDayOfWeek) != CalendarSunday)
				{
					startCal.Add(CalendarDate, 1);
				}
				// set time to 2 in morning
				startCal.Set(CalendarHourOfDay, 2);
				startCal.Set(CalendarMinute, 0);
				startCal.Set(CalendarSecond, 0);
				
				// The time counts as daylight saving at or after the switch moment built above.
				System.Nullable<System.DateTime> now2 = cal.GetTime();
				System.Nullable<System.DateTime> start = startCal.GetTime();
				
				if (now2.HasValue && start.HasValue && now2.GetValueOrDefault() >= start.GetValueOrDefault())
				{
					return true;
				}
				else
				{
					return false;
				}
			}
			
			if (mon == CalendarNovember)
			{
				
				ILOGCalendar endCal = ILOGCalendar.GetInstance();
				endCal.SetTime(nowInNYC);
				endCal.Set(CalendarMonth, CalendarNovember);
				endCal.Set(CalendarDate, 1);
				
				while (endCal.Get(CalendarDayOfWeek) != CalendarSunday)
				{
					endCal.Add(CalendarDate, 1);
				}
				
				// set time to 2 in morning
				endCal.Set(CalendarHourOfDay, 2);
				endCal.Set(CalendarMinute, 0);
				endCal.Set(CalendarSecond, 0);
				
				System.Nullable<System.DateTime> now2 = cal.GetTime();
				System.Nullable<System.DateTime> end = endCal.GetTime();
				
				if (now2.HasValue && end.HasValue && now2.GetValueOrDefault() < end.GetValueOrDefault())
				{
					return true;
				}
				else
				{
					return false;
				}
			}
			// Falls back to whether the machine's own zone observes daylight saving right now,
			// ignoring the argument.
			return System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(System.DateTime.Now);
		}
		
		private long getNycOffset()
		{
			// A fixed -18,000,000 ms with no daylight saving; callers add the extra hour
			// themselves.
			return -5L * 3600L * 1000L;
		}
		
		public override void  Calculate()
		{
			
			if (lastInterval == dataHandler.GetRequestedInterval() && lastDuration == dataHandler.GetRequestedDuration() && lastSymbol.Equals(dataHandler.GetISIN()))
			{
				return ;
			}
			// The key is stored before any data is checked; a run that finds no bar below clears
			// it so a later call with the same request tries again.
			lastInterval = dataHandler.GetRequestedInterval();
			lastDuration = dataHandler.GetRequestedDuration();
			lastSymbol = dataHandler.GetISIN();
			
			double[] closePrices = dataHandler.GetClosePrices();
			double[] highs = dataHandler.GetHighs();
			double[] lows = dataHandler.GetLows();
			System.Nullable<System.DateTime>[] times = dataHandler.GetDateTimeValues();
			System.Nullable<System.DateTime> toCal = new System.Nullable<System.DateTime>();
			System.Nullable<System.DateTime> fromCal = new System.Nullable<System.DateTime>();
			ILOGCalendar cal = ILOGCalendar.GetInstance();
			// New York session: the window ends at the latest 17:00 already passed there. At 10:30
			// on a Tuesday, toCal is Monday 17:00 and fromCal is Sunday 17:00, and fromCal moves
			// an hour earlier when it falls in daylight saving.
			if (marketOpensAtFive)
			{
				long millisInNycTz;
				
				// 	get millis in gmt of local now
				System.Nullable<System.DateTime> nowLocal = new System.Nullable<System.DateTime>(System.DateTime.Now); // local machine time
				System.TimeZone localTimeZone = System.TimeZone.CurrentTimeZone;
				long unDstMillisInLocalTz = (long) localTimeZone.GetUtcOffset(nowLocal.Value).TotalMilliseconds;
				long unDstMillisInNycTz = getNycOffset();
				millisInNycTz = nowLocal.Value.Ticks/TimeSpan.TicksPerMillisecond
					- unDstMillisInLocalTz
					+ unDstMillisInNycTz;
				
				if (isNycDaylightSavingTime(nowLocal))
				{
					millisInNycTz += 3600000; // 1 hour dst setting
				}
				cal.SetTime(new System.Nullable<System.DateTime>(new System.DateTime(millisInNycTz*TimeSpan.TicksPerMillisecond)));
				if (cal.Get(CalendarHourOfDay) < 17)
				{
					cal.Add(CalendarDate, - 1);
				}
				cal.Set(CalendarMinute, 0);
				cal.Set(CalendarHourOfDay, 17);
				cal.Set(CalendarSecond, 0);
				cal.Set(CalendarMillisecond, 0);
				
				toCal = cal.GetTime();
				
				cal.Add(CalendarDate, - 1);
				
				fromCal = cal.GetTime();
				if (isNycDaylightSavingTime(new System.Nullable<System.DateTime>(new System.DateTime(fromCal.Value.Ticks + (unDstMillisInLocalTz - unDstMillisInNycTz) * TimeSpan.TicksPerMillisecond))))
				{
					cal.Add(CalendarHour, - 1); // 1 hour dst setting
					fromCal = cal.GetTime();
				}
			}
			else
			{
				
				// Today at midnight
				cal.SetTime(System.DateTime.Now); // time on local machine
				cal.Set(CalendarMinute, 0);
				cal.Set(CalendarHourOfDay, 0);
				cal.Set(CalendarSecond, 0);
				cal.Set(CalendarMillisecond, 0);
				toCal = cal.GetTime();
				
				// Yesterday at midnight
				cal.Add(CalendarDate, - 1);
				fromCal = cal.GetTime();
			}
			double max = System.Double.MinValue;
			double min = System.Double.MaxValue;
			double close = 0;
			int fromIndex = - 1;
			// Looks for bars in [fromCal, toCal), moving fromCal back a day each pass while it is
			// not before times[0]. toCal stays put, so the window widens until a bar falls in it,
			// as over a weekend. The high and low span every bar found, and close is the last one
			// in array order.
			while (fromIndex == - 1 && !DateUtil.Before(fromCal, times[0]))
			{
				for (int i = 0; i < times.Length; i++)
				{
					if (!DateUtil.Before(times[i], fromCal))
					{
						if (DateUtil.Before(times[i], toCal))
						{
							if (fromIndex == - 1)fromIndex = i;
							max = System.Math.Max(max, highs[i]);
							min = System.Math.Min(min, lows[i]);
							close = closePrices[i];
						}
					}
				}
				cal.Add(CalendarDate, - 1);
				fromCal = cal.GetTime();
			}
			// No bar fell in any window, so the arrays from the previous run stay in place.
			if (fromIndex == - 1)
			{
				lastInterval = - 1;
				return ;
			}
			
			// Moves fromIndex back by the number of bars GetTrimmedLows drops, never below 0: with
			// 500 lows, 400 trimmed and fromIndex 450, it becomes 350.
			fromIndex = System.Math.Max(0, fromIndex - (dataHandler.GetLows().Length - dataHandler.GetTrimmedLows().Length));
			
			// For high 110, low 100 and close 105: P is 105, R1 110, R2 115, S1 100 and S2 95. R1
			// and S1 mirror the low and the high about P; R2 and S2 sit a full range away from it.
			double p = (max + min + close) / 3;
			double r1 = (p - min) + p;
			double r2 = p + max - min;
			double s1 = (p - max) + p;
			double s2 = p - (max - min);
			int afterBars = dataHandler.GetAfterBars().Length;
			// Bars from fromIndex to the end including after-bars, at least 1: 400 closes, 20
			// after-bars and fromIndex 350 give 70.
			int arraySize = System.Math.Max(1, closePrices.Length + afterBars - fromIndex);
			s1Vals = new double[arraySize];
			xIndexes = new int[arraySize];
			for (int i = 0; i < s1Vals.Length; i++)
			{
				s1Vals[i] = s1;
				xIndexes[i] = fromIndex + i;
			}
			pVals = new double[arraySize];
			for (int i = 0; i < s1Vals.Length; i++)
			{
				pVals[i] = p;
				xIndexes[i] = fromIndex + i;
			}
			s2Vals = new double[arraySize];
			for (int i = 0; i < s2Vals.Length; i++)
			{
				s2Vals[i] = s2;
			}
			r1Vals = new double[arraySize];
			for (int i = 0; i < r1Vals.Length; i++)
			{
				r1Vals[i] = r1;
			}
			r2Vals = new double[arraySize];
			for (int i = 0; i < r2Vals.Length; i++)
			{
				r2Vals[i] = r2;
			}
			
			int priceValsSize = closePrices.Length + afterBars;
			allPVals = new double[priceValsSize];
			allS1Vals = new double[priceValsSize];
			allS2Vals = new double[priceValsSize];
			allR1Vals = new double[priceValsSize];
			allR2Vals = new double[priceValsSize];
			for (int i = 0; i < priceValsSize; i++)
			{
				allPVals[i] = p;
				allS1Vals[i] = s1;
				allS2Vals[i] = s2;
				allR1Vals[i] = r1;
				allR2Vals[i] = r2;
			}
			// Leaves each indicator holding the full-length array for its level, paired with
			// xIndexes, by the positions set in InitializeIndicators.
			for (int i = 0; i < indicators.Count; i++)
			{
				Indicator ind = (Indicator) indicators[i];
				ind.displayIndexValues = xIndexes;
				if (i == 0)
				{
					ind.displayValues = allS1Vals;
				}
				else if (i == 1)
				{
					ind.displayValues = allS2Vals;
				}
				else if (i == 2)
				{
					ind.displayValues = allR1Vals;
				}
				else if (i == 3)
				{
					ind.displayValues = allR2Vals;
				}
				else if (i == 4)
				{
					ind.displayValues = allPVals;
				}
			}
		}
		
		/// <summary>
		/// Recalculates when needed, paints each level from its short array with its value as a
		/// label near the right edge, and then puts the full-length arrays back.
		/// </summary>
		public override void  Draw(Graphics g, bool pctChange)
		{
			if (nf == null)
			{
				nf = DummyFormat.GetInstance(Strings.locale);
			}
			nf.SetMaximumFractionDigits(dataHandler.decimals);
			nf.SetMinimumFractionDigits(dataHandler.decimals);
			g.SetFont(styleConstants.GetSmallTextFont());
			FontMetrics fm = g.GetFontMetrics();
			GeometryTransform t = GetTransform();
			try
			{
				int newAfterBars = dataHandler.GetAfterBars().Length;
				if (newAfterBars != priorAfterBars)
				{
					needsRecalc = true;
					priorAfterBars = newAfterBars;
				}
				// Calculate's cache check still applies, so a changed after-bar count alone does
				// not rebuild the arrays while interval, duration and symbol match.
				if (needsRecalc)
					Calculate();
				needsRecalc = false;
				for (int i = 0; i < indicators.Count; i++)
				{
					Indicator ind = (Indicator) indicators[i];
					ind.displayIndexValues = xIndexes;
					if (i == 0)
					{
						ind.displayValues = s1Vals;
					}
					else if (i == 1)
					{
						ind.displayValues = s2Vals;
					}
					else if (i == 2)
					{
						ind.displayValues = r1Vals;
					}
					else if (i == 3)
					{
						ind.displayValues = r2Vals;
					}
					else if (i == 4)
					{
						ind.displayValues = pVals;
					}
					ind.Draw(g, t);
					// x is the axis bar count, one past the last bar; y is flipped against maxY,
					// and the label ends 15 pixels left of that point.
					Point rightPoint = t.Point(((DateTimeAxis) this.xAxis).dateTimeValues.Length, ind.displayValues[0]);
					rightPoint.y = yAxis.GetGlobals().maxY - rightPoint.y;
					System.String yValStr = ((DummyFormat) yAxis.GetLabelFormat()).Format(ind.displayValues[0]);
					int stringLen = fm.StringWidth(yValStr);
					g.SetColor(ind.color);
					g.DrawString(yValStr, rightPoint.x - (stringLen + 15), rightPoint.y - 2);
				}
				// Restores the full-length arrays, the same state Calculate leaves.
				for (int i = 0; i < indicators.Count; i++)
				{
					Indicator ind = (Indicator) indicators[i];
					ind.displayIndexValues = xIndexes;
					if (i == 0)
					{
						ind.displayValues = allS1Vals;
					}
					else if (i == 1)
					{
						ind.displayValues = allS2Vals;
					}
					else if (i == 2)
					{
						ind.displayValues = allR1Vals;
					}
					else if (i == 3)
					{
						ind.displayValues = allR2Vals;
					}
					else if (i == 4)
					{
						ind.displayValues = allPVals;
					}
				}
			}
			catch (System.Exception e)
			{
				// Any failure ends this draw, and only the stack trace goes to standard error.
				System.Console.Error.WriteLine(e.StackTrace);
			}
		}
	}
}
