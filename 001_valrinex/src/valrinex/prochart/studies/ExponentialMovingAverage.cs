/*
 * Draws a GetXAverages moving average over windowSize bars of either prices or volumes, optionally
 * shifted by offset bars. It extends Study rather than Oscillator and implements VolumeStudy.
 * doVolume, changed only through SetDoVolume, decides which series GetStudyValues returns, and
 * Calculate reads it on every run.
 */
using System;
using valrinex.prochart.ui;
using net.awt;

namespace valrinex.prochart.studies
{
    public class ExponentialMovingAverage : Study, VolumeStudy
    {
        /// <summary>
        /// Pre-bars are the window plus the offset, e.g. 20 + 2 = 22.
        /// </summary>
        public override int GetPreBars()
        {
            return windowSize + offset;
        }

        protected override internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0], 0);
            // Property defaults: window 20, offset 0, and price type 0.
            AddProperty(propertyNames[0], 20);
            AddProperty(propertyNames[1], 0);
            AddProperty(propertyNames[2], new PriceType(0));
        }

        internal int windowSize = 20;
        internal int offset = 0;
        /// <summary>
        /// Not a registered property, so SetLocalParams leaves it unchanged; it keeps whatever
        /// SetDoVolume last set, false by default.
        /// </summary>
        bool doVolume = false;

        public override void SetLocalParams(String s)
        {
            windowSize = GetIntegerProperty(propertyNames[0]);
            offset = GetIntegerProperty(propertyNames[1]);
            SetPriceType(GetPriceTypeProperty(propertyNames[2]));
        }

        public override void Calculate()
        {
            double[] yVals = Utilities.GetXAverages(GetStudyValues(), windowSize);
            if (offset != 0)
                yVals = Utilities.OffsetArray(yVals, offset);
            SetIndicatorValues(indicatorNames[0], yVals);
        }

        public virtual bool GetDoVolume()
        {
            return doVolume;
        }

        public virtual double[] GetStudyValues()
        {
            if (doVolume)
                return GetVolumes();
            else
                return GetPrices();
            
        }

        public virtual void SetDoVolume(bool vol)
        {
            this.doVolume = vol;
        }
    }
}
