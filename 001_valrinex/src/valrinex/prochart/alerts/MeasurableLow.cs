/*
 * Reads the data handler's trimmed lows at a bar index; any failure, such as an index past the
 * array, yields Double.MinValue instead of throwing.
 */
using System;
using DataHandler = valrinex.prochart.DataHandler;
namespace valrinex.prochart.alerts
{
	public class MeasurableLow:MeasurablePrice
	{
		public MeasurableLow(DataHandler dataHandler):base(dataHandler)
		{
		}
		
		public override double ValueAtIndex(int index)
		{
			try
			{
				return dataHandler.GetTrimmedLows()[index];
			}
			catch (System.Exception)
			{
				return System.Double.MinValue;
			}
		}
	}
}
