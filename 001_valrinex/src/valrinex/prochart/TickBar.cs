/*
 * Gathers incoming ticks into the bar that is still forming. The constructor seeds it from the
 * chart's last loaded bar, Update folds each tick in, and MakeBar closes the bar into an OHLCV and
 * starts the next one.
 */
using System;
using valrinex.prochart.chart;
using ILOG.J2CsMapping.Text;
namespace valrinex.prochart
{
	
	public class TickBar
	{
		public int chartType = 2;
		public double high = System.Double.MinValue;
		public double low = System.Double.MaxValue;
		public double open = - 1;
		public double close = 0;
		public double volume = 0;
		
		internal System.Nullable<System.DateTime> lastObs = new System.Nullable<System.DateTime>();
		internal DummyFormat numberFormat = DummyFormat.GetInstance(Strings.locale);
		internal bool hasUpdated = false;
		public TickBar(FinanceChart chart)
		{
			chartType = chart.GetChartType();
			// Every series is indexed by the length of the opens array, so each series must be at
			// least that long; with no loaded bars the defaults stay and the first tick sets the open.
			if (chart.timeAxis.dataHandler.GetOpens().Length > 0)
			{
				open = chart.timeAxis.dataHandler.GetOpens()[chart.timeAxis.dataHandler.GetOpens().Length - 1];
				high = chart.timeAxis.dataHandler.GetHighs()[chart.timeAxis.dataHandler.GetOpens().Length - 1];
				low = chart.timeAxis.dataHandler.GetLows()[chart.timeAxis.dataHandler.GetOpens().Length - 1];
				close = chart.timeAxis.dataHandler.GetClosePrices()[chart.timeAxis.dataHandler.GetOpens().Length - 1];
				volume = chart.timeAxis.dataHandler.GetVolumes()[chart.timeAxis.dataHandler.GetOpens().Length - 1];
			}
			numberFormat.SetMaximumFractionDigits(2);
		}
		
		protected internal void  Update(System.Nullable<System.DateTime> d, double val, double vol)
		{
			// An open of -1 marks a bar with no open yet, and only such a bar takes the tick's
			// value as its open.
			if (open == - 1)
			{
				open = val;
			}
			
			lastObs = d;
			
			close = val;
			
			low = System.Math.Min(low, val);
			high = System.Math.Max(high, val);
			//IF THIS FEED IS VOLUME NOT *INC* WITH EACH TICK THEN THIS IS WRONG
			volume += vol;
			hasUpdated = true;
		}
		
		public void  Draw(net.awt.Graphics g)
		{
		}
		
		internal OHLCV MakeBar(System.Nullable<System.DateTime> time)
		{
			OHLCV newBar = new OHLCV();
			newBar.time = time;
			newBar.open = open;
			newBar.close = close;
			newBar.high = high;
			newBar.low = low;
			newBar.volume = volume;

            double val = newBar.close;
            // The next bar starts flat at the previous close with zero volume; for example, a bar
            // of 10/12/9/11 leaves open, high, low and close all at 11.
            low = high = close = open = val;
			volume = 0;
			return newBar;
		}
		
		internal Datum PriceDataFromCurrentValues()
		{
			// The timestamp is DateTime.Now in milliseconds, because Ticks counts 100-nanosecond
			// units.
			return new Datum((double) (System.DateTime.Now.Ticks / 10000), high, low, open, close);
		}
		
		internal Datum VolumeDataFromCurrentValues()
		{
			return new Datum((double) (System.DateTime.Now.Ticks / 10000), volume, (Globals) null);
		}
	}
}
