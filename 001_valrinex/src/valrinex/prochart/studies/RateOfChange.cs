/*
 * Computes rate of change in percent, comparing each price of the selected price type with the
 * price length bars earlier.
 */
using System;
using valrinex.prochart.ui;
using net.awt;

namespace valrinex.prochart.studies
{
    public class RateOfChange : Oscillator
    {
        public RateOfChange()
        {
        }

        protected override internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 14);
            AddProperty(propertyNames[1], new PriceType(0));
        }

        internal int length = 14;

        public override void SetLocalParams(String s)
        {
            length = GetIntegerProperty(propertyNames[0]);
            SetPriceType(GetPriceTypeProperty(propertyNames[1]));
        }

        public override void Calculate()
        {
            double[] pVals = GetPrices();
            double[] yVals = new double[pVals.Length];

            // Bars before length stay zero. Example with length 14: a price of 110 against 100
            // fourteen bars earlier gives (1.1 - 1) × 100 = 10.
            for (int i = length; i < pVals.Length; i++)
            {
                try
                {
                    yVals[i] = ((pVals[i] / pVals[i - length] - 1) * 100);
                }
                catch (Exception)
                {
                    // Any exception from the calculation leaves 0 for that bar.
                    yVals[i] = (0);
                }
            }
            SetIndicatorValues(indicatorNames[0], yVals);
            CalculateAxisHighLow(yVals);
        }

    }
}
