/*
 * Reads the data handler's trimmed opens at a bar index; any failure, such as an index past the
 * array, yields Double.MinValue instead of throwing.
 */
using System;
using DataHandler = valrinex.prochart.DataHandler;
namespace valrinex.prochart.alerts
{
	public class MeasurableOpen:MeasurablePrice
	{
		public MeasurableOpen(DataHandler dataHandler):base(dataHandler)
		{
		}
		
		public override double ValueAtIndex(int index)
		{
			try
			{
				return dataHandler.GetTrimmedOpens()[index];
			}
			catch (System.Exception)
			{
				return System.Double.MinValue;
			}
		}
	}
}
