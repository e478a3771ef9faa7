/*
 * Computes a force index: each bar's price change times its volume, smoothed with GetXAverages
 * over length bars and divided by one million.
 */
using System;
using valrinex.prochart.ui;
using valrinex.prochart;
using net.awt;

namespace valrinex.prochart.studies
{
	public class ForceIndex : Oscillator
	{
        public ForceIndex()
        {
        }

        protected override internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 2);
        }

        internal int length = 2;

        public override void SetLocalParams(String s)
        {
            length = GetIntegerProperty(propertyNames[0]);
        }

        public override void Calculate()
		{
            isValidForTickInterval = false;
			double[] prices = GetPrices();
			double[] vols = GetVolumes();
			double[] forceIndex = new double[prices.Length];
			// Bar 0 has no previous price and stays zero. Example: a move from 20 to 21 on 500000
			// volume gives a raw force of 500000.
			for (int i=1; i < prices.Length; i++)
			{
				forceIndex[i] = (prices[i] - prices[i-1])*vols[i];
			}
			forceIndex = Utilities.GetXAverages(forceIndex, length);
			for (int i=0; i < forceIndex.Length; i++) 
			{
				// Dividing by one million keeps the values small on the axis, so 2500000 becomes
				// 2.5.
				forceIndex[i] = forceIndex[i]/1000000;
			}
			CalculateAxisHighLow(forceIndex);
            SetIndicatorValues(indicatorNames[0], forceIndex);
		}
	}
}
