/*
 * Stores one point of a series: an x value, open, high, low and close, a separate y, an axis label
 * and the globals of its graph. Every numeric field starts at NegativeInfinity, the value the
 * chart code treats as missing. GetY falls back to close while y is unset. When x is a time,
 * GetTimestamp and ToString read it as milliseconds and turn it into DateTime ticks.
 */
using System;

namespace valrinex.prochart.chart
{
	/// <summary> Each datum contains all of the information
	/// for one X value.
	/// 
	/// </summary>
	/// <seealso cref="Dataset">Dataset
	/// 
	/// </seealso>
	[Serializable]
	public class Datum : ICloneable
	{
		public const string DISCONTINUITY = "D";

		/// <summary>Data values are doubles </summary>
		public const double DEFAULT = System.Double.NegativeInfinity;
		
		/// <summary> X value for this datum</summary>
		internal double x = System.Double.NegativeInfinity;
		
		/// <summary>Values which are used for stock-type graphs</summary>
        internal double open = System.Double.NegativeInfinity;
        /// <summary>
        /// All price fields default to NegativeInfinity, so an unset value reads as a gap.
        /// </summary>
        internal double high = System.Double.NegativeInfinity;
        internal double low = System.Double.NegativeInfinity;
        internal double close = System.Double.NegativeInfinity;
		internal double y = System.Double.NegativeInfinity;
		
		/// <summary>the text to put under the tick mark on axis</summary>
		internal String label;
		internal Globals globals;
		
		/// <summary> default constructor</summary>
		public Datum()
		{
		}
		
        /// <summary>
        /// Constructs a new Datum representing 'time' as the x; close is the y.
        /// </summary>
        /// <param name="time">the time value for this datum; specifically, x = time</param>
        /// <param name="high">the high value for y</param>
        /// <param name="low">the low value for y</param>
        /// <param name="open">the open value for y</param>
        /// <param name="close">the close value for y</param>
        public Datum(double time, double high, double low, double open, double close)
        {
            this.x = time;
            this.high = high;
            this.low = low;
            this.open = open;
            this.close = close;
            // Y stays unset here, so GetY returns the close, also after SetClose, until SetY
            // changes it.
        }


		/// <summary>Constructs a new Datum representing 'x' as the x. Open, high,
		/// low, and close are all set to y.
		/// 
		/// </summary>
		/// <param name="x">the x value for this datum</param>
		/// <param name="y">the y value for this datum</param>
		/// <param name="globals">the globals of the graph</param>
		public Datum(double x, double y, Globals globals)
		{
			this.x = x;
			this.open = y;
			this.close = y;
			this.y = y;
			this.high = y;
			this.low = y;
			// Unlike the OHLC constructor, this one keeps a globals reference.
			this.globals = globals;
		}		
		
		public virtual System.Object Clone()
		{
			try
			{
				// Shallow copy; the clone shares the same globals object.
				return MemberwiseClone();
			}
			catch (System.Exception)
			{
				return null;
			}
		}
		
		/// <summary> Returns the X value of this datum
		/// 
		/// </summary>
		/// <returns> X value of this datum
		/// 
		/// </returns>
		public double GetX()
		{
			return x;
		}

        public System.Nullable<System.DateTime> GetTimestamp()
        {
            // X is truncated to whole milliseconds, then multiplied by 10,000 ticks per
            // millisecond; e.g. x = 1500.7 gives 1500 * 10,000 = 15,000,000 ticks, which is 1.5
            // seconds after DateTime's zero tick. X must give a tick count within DateTime's
            // range, or the DateTime constructor throws.
            return new System.Nullable<System.DateTime>(new System.DateTime((long)x * TimeSpan.TicksPerMillisecond));
        }
		
		/// <summary> Returns the opening value of this datum
		/// 
		/// </summary>
		/// <returns> opening value of this datum
		/// 
		/// </returns>
		public double GetOpen()
		{
			return open;
		}
		
		/// <summary> Returns the high value of this datum
		/// 
		/// </summary>
		/// <returns> high value of this datum
		/// 
		/// </returns>
		public double GetHigh()
		{
			return high;
		}
		
		/// <summary> Returns the low value of this datum
		/// 
		/// </summary>
		/// <returns> low value of this datum
		/// 
		/// </returns>
		public double GetLow()
		{
			return low;
		}
		
		/// <summary> Returns the closing value of this datum
		/// 
		/// </summary>
		/// <returns> closing value of this datum
		/// 
		/// </returns>
		public double GetClose()
		{
			return close;
		}
		
        public void SetY(double y)
        {
            // Setting y does not change close, and setting close later does not change y.
            this.y = y;
        }
		
		/// <summary> Returns the Y value of this datum
		/// 
		/// </summary>
		/// <returns> Y value of this datum
		/// 
		/// </returns>
		public double GetY()
		{
			// While y is unset, the close stands in as the plotted value.
			if (y != System.Double.NegativeInfinity)
				return y;
			else
				return close;
		}
		
		/// <summary> Sets the string label for this datum.
		/// 
		/// </summary>
		/// <param name="s">a label for this datum
		/// 
		/// </param>
		public void  SetLabel(String s)
		{
			label = s;
		}
		
		/// <summary> Returns the label for this datum.
		/// 
		/// </summary>
		/// <returns> label for this datum
		/// 
		/// </returns>
		public String GetLabel()
		{
			return label;
		}
		
		/// <summary> Set the x value of this datum.
		/// 
		/// </summary>
		/// <param name="d">x value
		/// 
		/// </param>
		public void  SetX(double d)
		{
			x = d;
		}
		
		/// <summary> Set the opening y value of this datum.
		/// 
		/// </summary>
		/// <param name="open">y value
		/// 
		/// </param>
		public void SetOpen(double open)
		{
			this.open = open;
		}

		/// <summary> Set the high y value of this datum.
		/// 
		/// </summary>
		/// <param name="high">y value
		/// 
		/// </param>
		public void SetHigh(double high)
		{
			this.high = high;
		}
		
		/// <summary> Set the low y value of this datum.
		/// 
		/// </summary>
		/// <param name="low">y value
		/// 
		/// </param>
		public void  SetLow(double low)
		{
			this.low = low;
		}
		
		/// <summary> Set the closing y value of this datum.
		/// 
		/// </summary>
		/// <param name="close">y value
		/// 
		/// </param>
		public void  SetClose(double close)
		{
			// Does not update y, so a Datum whose y has been set keeps returning that y from GetY.
			this.close = close;
		}
		
		/// <summary> String representation of this object.
		/// 
		/// </summary>
		/// <returns> string representation of this object
		/// 
		/// </returns>
		public override String ToString()
		{
            // Uses the same millisecond-to-tick conversion as GetTimestamp.
            // An x outside DateTime's range is shown as the raw number.
            object when = (x >= 0 && x < DateTime.MaxValue.Ticks / TimeSpan.TicksPerMillisecond) ? (object)new System.DateTime((long)x * TimeSpan.TicksPerMillisecond) : x;
            return (when + ", close:" + close + ", open:" + open + ", high:" + high + ", low:" + low);
		}
	}
}
