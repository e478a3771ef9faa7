/*
 * Draws five horizontal levels over a chosen bar range of the price window: the highest high, the
 * lowest low, their midpoint, and a quarter line halfway between the midpoint and each extreme.
 * Paint previews them from anchorBar and latestBar using GetHigh and GetLow. BuildTrendlines then
 * turns the anchors, high, low and doubleShift into five Trendline objects. Configuration and
 * saving go through base-class helpers keyed by the QuadrantLines prefix.
 */
using System;
using System.Collections;
using ILOG.J2CsMapping.NamingConvention;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Collections;
using net.awt;
using net.awt.events;
using valrinex.prochart.chart;
namespace valrinex.prochart.tools
{
	/// <summary> This class draws horizontal line segments splitting the range
	/// between the highest high and the lowest low of the chosen bars into four
	/// quadrants.  The start and stop bars are chosen with the mouse.
	/// </summary>
	
	public class QuadrantLines:TironeLevels
	{
		/// <summary>
		/// Both are -1 until Paint or the loading constructor sets them.
		/// </summary>
		internal double high = - 1;
		internal double low = - 1;
		
		/// <summary>
		/// Constructor
		/// </summary>
		
		public QuadrantLines():base()
		{
			descriptionString = Strings.GetString("QuadrantLines.defaultDescription");
		}
		
		/// <summary> Loading constructor</summary>
		/// <param name="anchorOne">The start anchor</param>
		/// <param name="anchorTwo">The stop anchor</param>
		/// <param name="color">the color
		/// </param>
		public QuadrantLines(Datum anchorOne, Datum anchorTwo, Color color, double high, bool extendRight,
							 bool useLabels):base()
		{
			this.anchorOne = anchorOne;
			this.anchorTwo = anchorTwo;
			this.color = color;
			this.high = high;
			// anchorOne's y is taken as the midpoint, so the shift is a quarter of the span and low
			// mirrors high around it. For example, high 120 with the anchor at 110 gives
			// doubleShift 5 and low 100.
			this.doubleShift = (high - anchorOne.GetY()) / 2.0;
			this.low = high - (doubleShift * 4.0);
			this.extendRight = extendRight;
			this.useLabels = useLabels;
		}
		
		public override void  Paint(Graphics g)
		{
			top = chart.GetGlobals().maxY;
			transform = panel.GetWindowTransform(PRICE_WINDOW);
			g = chart.GetClippedWindow(g, PRICE_WINDOW);
			
			// startBar is the smaller bar clamped to 0, and endBar is the larger.
			if (anchorBar < latestBar)
			{
				startBar = System.Math.Max(anchorBar, 0);
				endBar = latestBar;
			}
			else
			{
				startBar = System.Math.Max(latestBar, 0);
				endBar = anchorBar;
			}
			endBar = System.Math.Max(latestBar, anchorBar);
			
			high = GetHigh(startBar, endBar);
			low = GetLow(startBar, endBar);
			midVal = ((high + low) / 2.0);
			start = transform.TopDownPoint(top, startBar, midVal);
			end = transform.TopDownPoint(top, endBar, midVal);
			g.SetColor(panel.xorColor);
			g.DrawLine(start.x, start.y, end.x, end.y);
			if (isMoving)
			{
				ChartPanel.DrawMarker(g, start);
				ChartPanel.DrawMarker(g, end);
			}
			//first shift the outside set
			doubleShift = ((high - midVal) / 2.0);
			Point test = transform.TopDownPoint(top, startBar, midVal + doubleShift);
			// The pixel offset is measured once at startBar and doubled for the high and low
			// lines, so all five lines stay evenly spaced.
			intShift = start.y - test.y;
			g.SetColor(panel.xorColor);
			g.DrawLine(start.x, start.y + intShift, end.x, end.y + intShift);
			g.DrawLine(start.x, start.y - intShift, end.x, end.y - intShift);
			g.DrawLine(start.x, start.y + (intShift * 2), end.x, end.y + (intShift * 2));
			g.DrawLine(start.x, start.y - (intShift * 2), end.x, end.y - (intShift * 2));
			if (isMoving)
			{
				Point p = new Point(start.x, start.y + intShift);
				Point mock = new Point(start.x, start.y - intShift);
				ChartPanel.DrawMarker(g, p);
				ChartPanel.DrawMarker(g, mock);
				p = new Point(end.x, end.y + intShift);
				mock = new Point(end.x, end.y - intShift);
				ChartPanel.DrawMarker(g, p);
				ChartPanel.DrawMarker(g, mock);
			}
		}
		
		/// <summary> Method to build the quadrant lines: the mid line, the two
		/// quarter lines and the high and low lines.
		/// </summary>
		protected internal override void  BuildTrendlines()
		{
			// Missing anchors come from startBar and endBar at midVal. The mid line has density 0
			// and lineStyle 3, and the other four use density 10.
			trendlines = new ArrayList();
			if (anchorOne == null)
			{
				anchorOne = chart.DatumAtIndex(startBar);
				anchorOne.SetY(midVal);
			}
			if (anchorTwo == null)
			{
				anchorTwo = chart.DatumAtIndex(endBar);
				anchorTwo.SetY(midVal);
			}
			int density = 10;
			// mid value first
			Trendline t = new Trendline(anchorOne, anchorTwo, 0, color, panel, 0);
			t.extendRight = extendRight;
			t.extendLeft = false;
			t.useLabel = useLabels;
			t.lineWidth = lineWidth;
			t.lineStyle = Trendline.DOT;
			trendlines.Add(t);
			
			// Quarter lines sit doubleShift above and below the anchors' y. The high and low lines
			// use the stored prices directly, so they stay flat even when the anchors differ in
			// price.
			Datum d1 = (Datum) anchorOne.Clone();
			Datum d2 = (Datum) anchorTwo.Clone();
			d1.SetY(anchorOne.GetY() + doubleShift);
			d2.SetY(anchorTwo.GetY() + doubleShift);
			t = new Trendline(d1, d2, density, color, panel, 0);
			t.extendRight = extendRight;
			t.extendLeft = false;
			t.useLabel = useLabels;
			t.lineWidth = lineWidth;
			trendlines.Add(t);
			
			d1 = (Datum) anchorOne.Clone();
			d2 = (Datum) anchorTwo.Clone();
			d1.SetY(anchorOne.GetY() - doubleShift);
			d2.SetY(anchorTwo.GetY() - doubleShift);
			t = new Trendline(d1, d2, density, color, panel, 0);
			t.extendRight = extendRight;
			t.extendLeft = false;
			t.useLabel = useLabels;
			t.lineWidth = lineWidth;
			trendlines.Add(t);
			// high and low lines
			
			d1 = (Datum) anchorOne.Clone();
			d2 = (Datum) anchorTwo.Clone();
			d1.SetY(high);
			d2.SetY(high);
			t = new Trendline(d1, d2, density, color, panel, 0);
			t.extendRight = extendRight;
			t.extendLeft = false;
			t.useLabel = useLabels;
			t.lineWidth = lineWidth;
			trendlines.Add(t);
			
			d1 = (Datum) anchorOne.Clone();
			d2 = (Datum) anchorTwo.Clone();
			d1.SetY(low);
			d2.SetY(low);
			t = new Trendline(d1, d2, density, color, panel, 0);
			t.extendRight = extendRight;
			t.extendLeft = false;
			t.useLabel = useLabels;
			t.lineWidth = lineWidth;
			trendlines.Add(t);
		}
		
		/// <summary> Method to update this configuration</summary>
		/// <param name="tc">the new configuration
		/// </param>
		public override void  UpdateConfiguration(ToolConfiguration tc)
		{
			_updateConfiguration("QuadrantLines", tc);
		}
		
		/// <summary> Gets the configuration used in assigning tool properties.</summary>
		/// <returns> ToolConfiguration
		/// </returns>
		/// <seealso cref="valrinex.prochart.chart.studies.Configurable.GetConfiguration">
		/// </seealso>
		public override ToolConfiguration GetConfiguration()
		{
			return _getConfiguration("QuadrantLines");
		}
		
		/// <summary> Method to get the string used to save this object</summary>
		/// <returns> String
		/// </returns>
		public override string GetSaveString()
		{
			// doubleShift is swapped for high during the call, so the base save routine writes the
			// high into its shift field, matching the loading constructor's high parameter. The
			// quarter offset is restored afterwards.
			double tempShift = doubleShift;
			doubleShift = high;
			string saveString = _getSaveString("QUA;");
			doubleShift = tempShift;
			return saveString;
		}
	}
}
