/*
 * One price bar with open, high, low, close, volume and tick-type flags. ToString formats prices
 * with at most four fraction digits, leaves volume unformatted and shows nothing for a null time.
 */
using System;
using ILOG.J2CsMapping.Text;
namespace valrinex.prochart
{
	
	public class OHLCV
	{
		public System.Nullable<System.DateTime> time;
		public double open;
		public double high;
		public double low;
		public double close;
		public double volume;
		public bool bidTick = false;
		public bool offerTick = false;
		public bool tradeTick = false;
		
		public override string ToString()
		{
			DummyFormat df = DummyFormat.GetInstance();
			df.SetMaximumFractionDigits(4);
			return time + " o:" + df.Format(open) + " h:" + df.Format(high) + " l:" + df.Format(low) + " c:" + df.Format(close) + " v:" + volume;
		}
	}
}
