/*
 * Plots a simple moving average of either the selected price type or volumes, optionally shifted
 * by offset bars. The doVolume switch, set through SetDoVolume, decides which series
 * GetStudyValues hands to Calculate.
 */
using System;
using valrinex.prochart.studies;
using System.Runtime.CompilerServices;

namespace valrinex.prochart.studies {
    public class SimpleMovingAverage : Study, VolumeStudy {
        internal int windowSize = 20;
        internal int offset = 0;
        internal bool getStdDev = false;
        internal double stdDev = 0.0;
        internal bool doVolume = false;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0], 0);
            AddProperty(propertyNames[0], 20);
            AddProperty(propertyNames[1], 0);
            AddProperty(propertyNames[2], new PriceType(PriceType.CLOSE_PRICETYPE));
        }

        public override void SetLocalParams(String s) {
            windowSize = GetIntegerProperty(propertyNames[0]);
            offset = GetIntegerProperty(propertyNames[1]);
            SetPriceType(GetPriceTypeProperty(propertyNames[2]));
        }

        public override int GetPreBars() {
            // The absolute offset is added so that a shift in either direction still has
            // windowSize bars of history.
            return windowSize + Math.Abs(offset);
        }

        /// <summary>
        /// Synchronized locks on the instance, so two threads cannot run Calculate on the same
        /// study at the same time.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public override void Calculate() {
            double[] sAverages = Utilities.GetSAverages(GetStudyValues(), windowSize);
            // A zero offset skips the shift entirely.
            if (offset != 0)
                sAverages = Utilities.OffsetArray(sAverages, offset);

            SetIndicatorValues(indicatorNames[0], sAverages);
        }

        public virtual bool GetDoVolume() {
            return doVolume;
        }

        public virtual double[] GetStudyValues() {
            if (doVolume)
                return GetVolumes();
            else
                return GetPrices();
        }

        public virtual void SetDoVolume(bool vol) {
            doVolume = vol;
        }
    }
}
