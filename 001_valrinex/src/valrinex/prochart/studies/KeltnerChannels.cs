/*
 * Builds Keltner channels: the middle line is a simple average of the typical price, and the upper
 * and lower bands sit a multiple of the exponentially averaged true range above and below it.
 * SetLocalParams copies the three properties into fields, and Calculate then uses those fields;
 * closes, highs and lows are indexed together, so they must be the same length.
 */
using System;
using valrinex.prochart.chart;
using net.awt;
using ILOG.J2CsMapping.Util.Logging;

namespace valrinex.prochart.studies
{
	public class KeltnerChannels:Study
	{
		internal double shiftValue = 2.0d;
		internal int atrLength = 10;
		internal int smaLength = 10;
		
		protected internal override void  InitializeIndicators()
		{
			SetDefaultName(defaultName);
			AddIndicator(indicatorNames[0], 4);
			AddIndicator(indicatorNames[1], 4);
			AddIndicator(indicatorNames[2], 4);
			AddProperty(propertyNames[0], 10);
			AddProperty(propertyNames[1], 10);
			AddProperty(propertyNames[2], 2.0);
		}
		public override void  SetLocalParams(System.String s)
		{
			atrLength = GetIntegerProperty(propertyNames[0]);
			smaLength = GetIntegerProperty(propertyNames[1]);
			shiftValue = GetDoubleProperty(propertyNames[2]);
		}
		
		public override void  Calculate()
		{
			double[] closes = GetPrices();
			double[] highs = GetHighs();
			double[] lows = GetLows();
			double[] avgs = new double[closes.Length];
			for (int i = 0; i < avgs.Length; i++)
			{
				// Typical price per bar; for high 12, low 9 and close 10.5 it is 10.5.
				avgs[i] = (closes[i] + highs[i] + lows[i]) / 3;
			}
			double[] simpleAvgs = Utilities.GetSAverages(avgs, smaLength);
			double[] trueRanges = Utilities.TrueRange(Utilities.TrueHighs(closes, highs), Utilities.TrueLows(closes, lows));
			double[] xAvgsTrueRanges = Utilities.GetXAverages(trueRanges, atrLength);
			double[] upper = new double[xAvgsTrueRanges.Length];
			double[] lower = new double[xAvgsTrueRanges.Length];
			for (int i = 0; i < xAvgsTrueRanges.Length; i++)
			{
				// With a middle of 100, an averaged true range of 1.5 and a shift of 2, the bands
				// are 103 and 97.
				upper[i] = simpleAvgs[i] + xAvgsTrueRanges[i] * shiftValue;
				lower[i] = simpleAvgs[i] - xAvgsTrueRanges[i] * shiftValue;
			}
			SetIndicatorValues(indicatorNames[0], upper);
			SetIndicatorValues(indicatorNames[1], simpleAvgs);
			SetIndicatorValues(indicatorNames[2], lower);
		}
		
		public override int GetPreBars()
		{
			// Needs history for the longer of the two averaging windows.
			return System.Math.Max(smaLength, atrLength);
		}
	}
}
