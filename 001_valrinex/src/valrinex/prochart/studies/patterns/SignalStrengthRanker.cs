/*
 * Scores how many classic buy or sell confirmations fire at one bar. The constructor builds six
 * studies on the parent pattern's data handler and calculates each once. BuyStrengthAtIndex and
 * SellStrengthAtIndex then compare each indicator at index against index-1 to detect crossings,
 * adding one point per crossing. Any exception during scoring is written to standard error and
 * scored as 0.
 */
using System;

namespace valrinex.prochart.studies.patterns
{
	internal class SignalStrengthRanker
	{
		internal ChartPattern parentPattern;

		internal Study sma21;
		internal Study sma55;
		internal Study macd;
		internal Study rsi;
		internal Study slowStochastic;
		internal Study dmi;

		internal SignalStrengthRanker(ChartPattern pattern)
		{
			this.parentPattern = pattern;
			CreateStudies();
		}

		/// <summary>
		/// The two moving averages differ only in their first parameter, 21 or 55; the other
		/// studies all take "-1".
		/// </summary>
		private void CreateStudies()
		{
			sma21 = new SimpleMovingAverage();
			sma21.SetDataHandler(parentPattern.GetDataHandler());
			sma21.SetParams("21;0;0");
			sma21.Calculate();

			sma55 = new SimpleMovingAverage();
			sma55.SetDataHandler(parentPattern.GetDataHandler());
			sma55.SetParams("55;0;0");
			sma55.Calculate();

			macd = new MACD();
			macd.SetDataHandler(parentPattern.GetDataHandler());
			macd.SetParams("-1");
			macd.Calculate();

			rsi = new RSI();
			rsi.SetDataHandler(parentPattern.GetDataHandler());
			rsi.SetParams("-1");
			rsi.Calculate();

			dmi = new DMI();
			dmi.SetDataHandler(parentPattern.GetDataHandler());
			dmi.SetParams("-1");
			dmi.Calculate();

			slowStochastic = new SlowStochastic();
			slowStochastic.SetDataHandler(parentPattern.GetDataHandler());
			slowStochastic.SetParams("-1");
			slowStochastic.Calculate();
		}

		/// <summary>
		/// A point needs a strict crossing between index-1 and index, so equal values do not count.
		/// At index 0, raw[index-1] throws and the catch returns 0.
		/// </summary>
		public int BuyStrengthAtIndex(int index)
		{
			try
			{
				int strength = 0;

				double[] raw = parentPattern.GetDataHandler().GetTrimmedClosePrices();

				// Adds a point each when the close moves from below to above the 21-bar and the
				// 55-bar average.
				Indicator ind = (Indicator) sma21.GetIndicators()[0];

				if (raw[index] > ind.ValueAtIndex(index) && raw[index-1] < ind.ValueAtIndex(index-1))
					strength++;
				
				ind = (Indicator) sma55.GetIndicators()[0];
				if (raw[index] > ind.ValueAtIndex(index) && raw[index-1] < ind.ValueAtIndex(index-1))
					strength++;

				// Adds a point when the third MACD indicator crosses upward through zero.
				ind = ((Indicator) macd.GetIndicators()[2]);
				if (ind.ValueAtIndex(index-1) < 0 && ind.ValueAtIndex(index) > 0)
					strength++;

				// The three RSI levels are checked separately, so a rise from 0.15 to 0.35 scores
				// three points and a rise from 0.28 to 0.32 scores one.
				ind = ((Indicator) rsi.GetIndicators()[0]);
				if (ind.ValueAtIndex(index) > 0.3 && ind.ValueAtIndex(index-1) < 0.3)
					strength++;
				if (ind.ValueAtIndex(index) > 0.25 && ind.ValueAtIndex(index-1) < 0.25)
					strength++;
				if (ind.ValueAtIndex(index) > 0.2 && ind.ValueAtIndex(index-1) < 0.2)
					strength++;

				// A +DI cross above -DI adds a point, and a cross below removes one.
				Indicator pdi = (Indicator) dmi.GetIndicators()[0];
				Indicator mdi = (Indicator) dmi.GetIndicators()[1];
				
				double pdiIndex = pdi.ValueAtIndex(index-1);
				double pdiIndex1 = pdi.ValueAtIndex(index);
				double mdiIndex = mdi.ValueAtIndex(index-1);
				double mdiIndex1 = mdi.ValueAtIndex(index);
				
				// Indicadores + DI 
				if (pdiIndex < mdiIndex && pdiIndex1 > mdiIndex1)
					strength++;
				
				// Indicadores - DI 
				if (pdiIndex > mdiIndex && pdiIndex1 < mdiIndex1)
					strength--;

				// The clamp stops the DMI penalty from taking the score below zero, e.g. 0 - 1
				// becomes 0; the stochastic points added after it are never reduced.
				strength = Math.Max(0, strength);

				ind = ((Indicator) slowStochastic.GetIndicators()[0]);
				Indicator ind2 = ((Indicator) slowStochastic.GetIndicators()[1]);
				
				// For each level where both stochastic lines lie below it, a cross of the lines in
				// either direction adds a point. Lines at 0.22 that cross therefore score 2, at
				// levels 0.25 and 0.3.
				double[] xs = new double[]{ 0.2, 0.25, 0.3 };
				for (int i=0; i<xs.Length; i++)
					if (ind.ValueAtIndex(index) < xs[i] && ind2.ValueAtIndex(index) < xs[i]) 
					{
						if (ind.ValueAtIndex(index) > ind2.ValueAtIndex(index))
						{
							if (ind.ValueAtIndex(index-1) < ind2.ValueAtIndex(index-1))
								strength++;
						}
						else
						{
							if (ind.ValueAtIndex(index-1) > ind2.ValueAtIndex(index-1))
								strength++;
						}
					}

				return strength;
			}
			catch (Exception e3)
			{
				// Only the stack trace is written, so callers see a failure as a score of zero.
				Console.Error.WriteLine(e3.StackTrace);
				return 0;
			}
		}

		/// <summary>
		/// Mirrors BuyStrengthAtIndex with downward crossings for the closes, MACD and DMI, and the
		/// same index rules.
		/// </summary>
		public int SellStrengthAtIndex(int index)
		{
			try
			{
				int strength = 0;
                
				double[] raw = parentPattern.GetDataHandler().GetTrimmedClosePrices();

				Indicator ind = ((Indicator) sma21.GetIndicators()[0]);   
				if (raw[index] < ind.ValueAtIndex(index) && raw[index-1] > ind.ValueAtIndex(index-1))
					strength++;
				
				ind = ((Indicator) sma55.GetIndicators()[0]);
				if (raw[index] < ind.ValueAtIndex(index) && raw[index-1] > ind.ValueAtIndex(index-1))
					strength++;

				ind = (Indicator) macd.GetIndicators()[2];
				if (ind.ValueAtIndex(index-1) > 0 && ind.ValueAtIndex(index) < 0)
					strength++;

				ind = (Indicator) rsi.GetIndicators()[0];
				// As in the buy score, these count RSI rising through 0.7, 0.75 and 0.8, one point
				// per level passed.
				if (ind.ValueAtIndex(index) > 0.7 && ind.ValueAtIndex(index-1) < 0.7)
					strength++;
				
				if (ind.ValueAtIndex(index) > 0.75 && ind.ValueAtIndex(index-1) < 0.75)
					strength++;
				
				if (ind.ValueAtIndex(index) > 0.8 && ind.ValueAtIndex(index-1) < 0.8)
					strength++;

				Indicator pdi = (Indicator) dmi.GetIndicators()[0];
				Indicator mdi = (Indicator) dmi.GetIndicators()[1];
				
				double pdiIndex = pdi.ValueAtIndex(index-1);
				double pdiIndex1 = pdi.ValueAtIndex(index);
				double mdiIndex = mdi.ValueAtIndex(index-1);
				double mdiIndex1 = mdi.ValueAtIndex(index);
				
				// Adds a point when +DI drops below -DI and removes one on the opposite cross; the
				// result is then clamped at zero.
				if (pdiIndex > mdiIndex && pdiIndex1 < mdiIndex1)
					strength++;
				
				if (pdiIndex < mdiIndex && pdiIndex1 > mdiIndex1)
					strength--;

				strength = Math.Max(0, strength);

				ind = ((Indicator) slowStochastic.GetIndicators()[0]);
				Indicator ind2 = ((Indicator) slowStochastic.GetIndicators()[1]);
				
				// Uses levels 0.8, 0.75 and 0.7, with both lines above each one. A cross in either
				// direction scores, so lines at 0.77 that cross score 2.
				double[] xs = new double[]{ 0.8, 0.75, 0.7 };
				for (int i=0; i<xs.Length; i++)
					if (ind.ValueAtIndex(index) > xs[i] && ind2.ValueAtIndex(index) > xs[i]) 
					{
						if (ind.ValueAtIndex(index) > ind2.ValueAtIndex(index))
						{
							if (ind.ValueAtIndex(index-1) < ind2.ValueAtIndex(index-1))
								strength++;
						}
						else
						{
							if (ind.ValueAtIndex(index-1) > ind2.ValueAtIndex(index-1))
								strength++;
						}
					}

				return strength;
			}
			catch (Exception e3)
			{
				Console.Error.WriteLine(e3.StackTrace);
				return 0;
			}
		}
	}
}
