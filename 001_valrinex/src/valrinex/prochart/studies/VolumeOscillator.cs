/*
 * Subtracts a slow simple average of volume from a fast one, bar by bar, and plots the difference
 * as a single line. SetLocalParams copies both lengths from the properties, Calculate builds both
 * averages from the same volume series, and GetName shows the two lengths in the label.
 */
using System;
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     * VolumeOscillator
     */
    public class VolumeOscillator : Oscillator
    {
        internal int fastLength = 14;
        internal int slowLength = 21;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddProperty(propertyNames[0], 14);
            AddProperty(propertyNames[1], 21);
        }

        public override void SetLocalParams(string s)
        {
            fastLength = GetIntegerProperty(propertyNames[0]);
            slowLength = GetIntegerProperty(propertyNames[1]);
        }

        override public void Calculate()
        {
            double[] vols = GetVolumes();
            double[] fastVolAvgs = Utilities.GetSAverages(vols, fastLength);
            double[] slowVolAvgs = Utilities.GetSAverages(vols, slowLength);
            double[] vals = new double[fastVolAvgs.Length];

            for (int i = 0; i < fastVolAvgs.Length; i++)
            {
                // A fast average of 1200 against a slow one of 1000 gives +200, meaning recent
                // volume is running above the longer-term level.
                vals[i] = (fastVolAvgs[i] - slowVolAvgs[i]);
            }
            SetIndicatorValues(indicatorNames[0], vals);
            CalculateAxisHighLow(vals);
        }

        public override int GetPreBars()
        {
            // Takes the larger of the two lengths, so enough history is loaded even if the fast
            // setting is made longer than the slow one.
            return Math.Max(slowLength, fastLength);
        }

        public override String GetName()
        {
            return (defaultName + " " + fastLength +
                ", " + slowLength);
        }
    }
    /*
     * VolumeOscillator
     */

}
