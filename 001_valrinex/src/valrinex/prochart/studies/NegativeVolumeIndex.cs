/*
 * Builds a negative volume index that starts at 100 from un-gapped closes and volumes taken
 * straight from dataHandler; the index moves by the close's percentage change only on bars whose
 * volume is lower than the previous bar's.
 */
using System.Windows.Forms;
using valrinex.prochart.ui;
using net.awt;

namespace valrinex.prochart.studies
{
    public class NegativeVolumeIndex : Oscillator
    {
        public NegativeVolumeIndex()
        {
        }

        protected override internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
        }

        public override void Calculate()
        {
            double[] closes = dataHandler.GetUnGappedPrices();
            double[] vols = dataHandler.GetUnGappedVolumes();
            double[] newVals = new double[closes.Length];
            double currVal = 100.0;
            newVals[0] = currVal;
            // Example: index 100 and a close moving from 50 to 51 on lower volume give 102. Equal
            // or higher volume carries the previous value forward unchanged.
            for (int i = 1; i < closes.Length; i++)
            {
                if (vols[i] < vols[i - 1])
                    currVal = currVal + ((closes[i] - closes[i - 1]) / (closes[i - 1])) * currVal;
                newVals[i] = currVal;
            }

            CalculateAxisHighLow(newVals);
            SetIndicatorValues(indicatorNames[0], newVals);
        }
    }
}
