/*
 * Recognises a spike top in the trimmed highs: a seven-point shape whose middle point p4 lies far
 * from every other point. PassesRules measures against the inherited range max1 - min1. Each other
 * point must differ from p4 by more than minHeight of that range, and the trend into the shape
 * must rise.
 */
using System;
using System.Collections;
using valrinex.prochart.algorithms;
using valrinex.prochart.chart;
using net.awt;

namespace valrinex.prochart.studies.patterns
{
	public class SpikeTop : ChartPattern {
		protected internal override void InitializeIndicators()
		{
			SetDefaultName(defaultName);
			Indicator indicator = new Indicator(this, indicatorNames[0]);
			indicator.colorIndex = 2;
			AddIndicator(indicator);
			indicator.SetLineWidth(2);	
			AddProperty(propertyNames[0], new System.Nullable<int>(7));
			AddProperty(propertyNames[1], new System.Nullable<int>(40));
			AddProperty(propertyNames[4], new CompleteDataset(1));
		}
		protected internal override double[] GetZigZagPrices()
		{
			return dataHandler.GetTrimmedHighs();
		}
		public override void SetLocalParams(string s)
		{
			templateRanking = spikeTopRanks;
			base.SetLocalParams(s);
			// Assigned after the base call, so this 0.5 overrides any value set there.
			minHeight = 0.5;
		}
		protected internal override bool PassesRules(ArrayList pips)
		{
			bool passed = true;
			
			double totalHeight = max1 - min1;

			ChartPattern.PIP p1 = GetPIP(0, pips);
			ChartPattern.PIP p2 = GetPIP(1, pips);
			ChartPattern.PIP p3 = GetPIP(2, pips);
			ChartPattern.PIP p4 = GetPIP(3, pips);
			ChartPattern.PIP p5 = GetPIP(4, pips);
			ChartPattern.PIP p6 = GetPIP(5, pips);
			ChartPattern.PIP p7 = GetPIP(6, pips);


			// With a range of 20 and minHeight 0.5, every non-null point must lie more than 10
			// away from p4.
			if (Spike(p1, p4, minHeight, totalHeight) &&
				Spike(p2, p4, minHeight, totalHeight) &&
				Spike(p3, p4, minHeight, totalHeight))
				passed = true;
			else
				return false;

			if (Spike(p5, p4, minHeight, totalHeight) &&
				Spike(p6, p4, minHeight, totalHeight) &&
				Spike(p7, p4, minHeight, totalHeight))
				passed = true;
			else
				return false;

			// The trend threshold is 5% of the range, which is 1 for a range of 20.
			if (IsRisingTrend(pips, 1, 0.05 * totalHeight))
				passed = true;
			else
				return false;

			return passed;
		}
		private bool Spike(ChartPattern.PIP p1, ChartPattern.PIP p2, double pct, double totalHeight)
		{
			// A missing point counts as passing.
			if (p1 == null)
				return true;
			return Math.Abs(p2.price-p1.price) > pct * totalHeight;
		}
		/// <summary>
		/// Holds one weight per point, lowest on p4 at 1 and rising to 5.5 at the ends.
		/// </summary>
		internal double[] spikeTopRanks = { 
			5.5, 4.5, 3.5, 1  , 3.5, 4.5, 5.5,
		};
	}
}
