/*
 * Turns a candlestick pattern marker into a 0/1 series: ValueAtIndex gives 1.0 where the marker
 * reports the bar as in pattern and 0.0 elsewhere, and the marker's note serves as the name.
 */
using System;
using CandlestickPatternMarker = valrinex.prochart.candlesticks.CandlestickPatternMarker;
namespace valrinex.prochart.alerts
{
	public class MeasurableCandlestickPattern:Measurable
	{
		public CandlestickPatternMarker candlePattern;
		
		public MeasurableCandlestickPattern(CandlestickPatternMarker pattern)
		{
			candlePattern = pattern;
		}
		
		public virtual double ValueAtIndex(int index)
		{
			if (candlePattern.InPattern(index))
				return 1.0;
			else
				return 0.0;
		}
		public System.String GetPatternName()
		{
			return candlePattern.note;
		}
	}
}
