/*
 * Turns a chart pattern into a 0/1 series, giving 1.0 at bars inside the pattern and 0.0
 * elsewhere. The emerging flag is only stored and returned, and ValueAtIndex does not read it.
 */
using System;
using valrinex.prochart.studies.patterns;
namespace valrinex.prochart.alerts
{
	public class MeasurableChartPattern:Measurable
	{
		private bool emerging; 
		
		internal ChartPattern chartPattern;
		
		public MeasurableChartPattern(ChartPattern pattern)
		{
			chartPattern = pattern;
		}
		
		public void  SetEmerging(bool b)
		{
			emerging = b;
		}
		public bool MeasuresEmerging()
		{
			return emerging;
		}
		
		public virtual double ValueAtIndex(int index)
		{
			if (chartPattern.IsInPatternAt(index))
				return 1.0;
			else
				return 0.0;
		}
		
		public System.String GetPatternName()
		{
			return chartPattern.GetName();
		}
		public ChartPattern GetPattern()
		{
			return chartPattern;
		}
	}
}
