/*
 * Reads the data handler's trimmed highs at a bar index; any failure, such as an index past the
 * array, yields Double.MinValue instead of throwing.
 */
using System;
using DataHandler = valrinex.prochart.DataHandler;
namespace valrinex.prochart.alerts
{
	public class MeasurableHigh:MeasurablePrice
	{
		public MeasurableHigh(DataHandler dataHandler):base(dataHandler)
		{
		}
		
		public override double ValueAtIndex(int index)
		{
			try
			{
				return dataHandler.GetTrimmedHighs()[index];
			}
			catch (System.Exception)
			{
				return System.Double.MinValue;
			}
		}
	}
}
