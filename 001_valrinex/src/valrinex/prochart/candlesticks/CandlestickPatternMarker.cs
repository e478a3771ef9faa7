/*
 * Marks the bars where a named candlestick pattern occurs. locations holds bar indexes, and DoDraw
 * paints a translucent box from each bar's high to its low and keeps the boxes for Contains hit
 * tests. InPattern answers per-bar queries from the inPattern array. NeedsRecalc compares the data
 * handler's duration, interval, symbol and display count with the values stored on its last call
 * to decide whether Calculate runs before drawing.
 */
using System;
using ArrayList = System.Collections.ArrayList;
using Collections = ILOG.J2CsMapping.Collections.Collections;
using ILOG.J2CsMapping.Collections;
using DummyFormat = ILOG.J2CsMapping.Text.DummyFormat;
using Point = net.awt.Point;
using Rectangle = net.awt.Rectangle;
using Annotation = valrinex.prochart.Annotation;
namespace valrinex.prochart.candlesticks
{
	
	public class CandlestickPatternMarker:Annotation
	{
		private const int NONE = 0;
		private const int ONE_BAR = 1;
		private const int ALL = 2;
		
		
		
		
		public System.String scanMethod;
		internal ArrayList boundingRectangles = new ArrayList();
		internal ArrayList locations = new ArrayList();
		public System.String note = "haha";
		public net.awt.Color color = new net.awt.Color(0, 0, 255, 50);
		private int[] inPattern = null;
		public int index = 0;
		internal char[] upperCase = new char[]{'A', 'B', 'C', 'D', 'E', 'F', 'G', 'H', 'I', 'J', 'K', 'L', 'M', 'N', 'O', 'P', 'Q', 'R', 'S', 'T', 'U', 'V', 'W', 'X', 'Y', 'Z'};
		internal ILOG.J2CsMapping.Text.DummyFormat format = null;
		
		//need to be able to calculate pattern if requisite data not shown
		private int candlestickLookback = 0;
		internal int priorDuration = - 1;
		internal int priorInterval = - 1;
		internal int priorDisplayCount = - 1;
		internal System.String priorSymbol = null;
		
		
		/// <summary>
		/// The display name comes from the string table under scanMethod plus Name. When no entry
		/// exists the key comes back unchanged, and a name is built from the method name: drop the
		/// 3 leading and 4 trailing characters, put a space before the first occurrence of each
		/// capital letter, and add Candle Pattern. Example: abcMorningStar becomes MorningStar,
		/// then Morning Star Candle Pattern. A capital letter used twice gets a space only before
		/// its first use.
		/// </summary>
		public CandlestickPatternMarker(ChartPanel p, System.String scanMethod_0):base(0, 0, p)
		{
			scanMethod = scanMethod_0;
			note = Strings.GetString(scanMethod_0 + "Name");
			if (note.Equals(scanMethod_0 + "Name"))
			{
				note = note.Substring(3);
				note = note.Substring(0, (note.Length - 4) - (0));
				for (int i = 0; i < upperCase.Length; i++)
				{
					if (!(note.IndexOf(upperCase[i]) == - 1))
					{
						int loc = note.IndexOf(upperCase[i]);
						System.String newString = note.Substring(0, loc - (0)) + " " + note.Substring(loc);
						note = newString;
					}
				}
				note = note.Trim() + " Candle Pattern";
			}
		}
		
		/// <summary>
		/// Two markers are equal when they share index and note; the constant hash code below keeps
		/// equal markers in the same hash bucket.
		/// </summary>
		public  override bool Equals(System.Object ins0)
		{
			if ((ins0 is valrinex.prochart.candlesticks.CandlestickPatternMarker) && (((valrinex.prochart.candlesticks.CandlestickPatternMarker) ins0).index == index) && ((valrinex.prochart.candlesticks.CandlestickPatternMarker) ins0).note.Equals(note))
				return true;
			else
				return false;
		}
		
		public  override bool Contains(Point p)
		{
			IIterator i = new IteratorAdapter(boundingRectangles.GetEnumerator());
			while (i.HasNext())
			{
				Rectangle r = (Rectangle) i.Next();
				if (r.Contains(p))
					return true;
			}
			return false;
		}
		
		
		/// <summary>
		/// inPattern is offset by the lookback, so the slot read is bar index minus
		/// candlestickLookback; a missing array or an index outside it reports false instead of
		/// throwing.
		/// </summary>
		public bool InPattern(int index_0)
		{
			try
			{
				return !(inPattern[index_0 - candlestickLookback] == 0);
			}
			catch (System.Exception)
			{
				return false;
			}
		}
		
		public void  AddLocation(int where)
		{
			Collections.Add(locations, (System.Int32) where);
		}
		
		
		protected internal override void  DoDraw(net.awt.Graphics2D g)
		{
			if (format == null)
			{
				format = DummyFormat.GetInstance();
				format.SetMaximumFractionDigits(2);
			}
			// NeedsRecalc also records the current data settings, so a later redraw with unchanged
			// data gets NONE and skips Calculate.
			if (NeedsRecalc() > ONE_BAR)
				Calculate();
			// Rectangles are rebuilt on every draw so that Contains always tests the boxes last
			// painted.
			Collections.Clear(boundingRectangles);
			valrinex.prochart.chart.GeometryTransform transform = GetTransform();
			IIterator i = new IteratorAdapter(locations.GetEnumerator());
			int height = m_chart.GetHeight();
			double[] highs = m_chart.dataHandler.GetTrimmedHighs();
			double[] lows = m_chart.dataHandler.GetTrimmedLows();
			int preBars = m_chart.dataHandler.GetPreBars();
			int barWidth = ((valrinex.prochart.chart.PriceWindow) m_chart.innerChart.GetPriceWindow()).priceDataRepresentation.spacePerBar;
			// Bars narrower than 2 pixels still get a box at least 2 pixels wide plus padding.
			if (barWidth < 2)
				barWidth = 2;
			while (i.HasNext())
			{
				// A location that fails, for example one past the end of the arrays, is skipped
				// and the rest still draw.
				try
				{
					int where = ((System.Nullable<int>) i.Next()).Value;
					where -= preBars;
					if (where >= 0)
					{
						double value = highs[where];
						net.awt.Point p = transform.TopDownPoint(height, where, value);
						value = lows[where];
						net.awt.Point p2 = transform.TopDownPoint(height, where, value);
						// Pads 2 pixels left and right and 3 pixels above and below, then shifts
						// left by half a bar to centre the box on it. Example: barWidth 10, a high
						// point at (100, 50) and a low point at y 80 give x 98, y 47, width 14 and
						// height 36, and x then becomes 93.
						Rectangle r = new Rectangle(p.x - 2, p.y - 3, barWidth + 4, p2.y - p.y + 6);
						r.x -= barWidth / 2;
						g.SetColor(color);
						g.Fill(r);
						// The black outline is drawn only when bars are wider than 6 pixels.
						if (barWidth > 6)
						{
							g.SetColor(net.awt.Color.black);
							g.Draw(r);
						}
						Collections.Add(boundingRectangles, r);
					}
				}
				catch (System.Exception)
				{
				}
			}
		}
		
		protected internal override System.String GenerateDescription()
		{
			return this.note;
		}
		
		public override long GetID()
		{
			return 0;
		}
		
		public override int GetHashCode()
		{
			return 0;
		}
		
		public  override void  LaunchConfigurationDialog()
		{
			System.Console.Out.WriteLine("launch a dialog here to see more information, if you'd like");
		}
		
		public  override void  Highlight(net.awt.Graphics g)
		{
		}
		
		public void  Calculate()
		{
		}
		
		/// <summary>
		/// Returns ALL and stores the new values when any of the four settings differs from the
		/// last call. The starting values of -1 and null make the first call return ALL. ONE_BAR is
		/// never returned here.
		/// </summary>
		public int NeedsRecalc()
		{
			DataHandler d = m_chart.dataHandler;
			if (priorDuration == d.GetRequestedDuration() && priorInterval == d.GetRequestedInterval() && d.GetISIN().Equals(priorSymbol) && d.GetDisplayCount() == priorDisplayCount)			{
				return NONE;
			}
			priorDuration = d.GetRequestedDuration();
			priorInterval = d.GetRequestedInterval();
			priorSymbol = d.GetISIN();
			priorDisplayCount = d.GetDisplayCount();
			return ALL;
		}
	}
}
