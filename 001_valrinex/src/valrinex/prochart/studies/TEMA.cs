/*
 * Computes one moving-average line over either the selected price series or the volumes, depending
 * on a volume flag, by passing that series and the window size to Utilities.GetTEMA and optionally
 * shifting the result by offset bars. SetLocalParams copies the window, shift and price type from
 * the properties, so it must run before Calculate for edits to reach the fields.
 */
using System;
using System.Runtime.CompilerServices;
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    /*
     * 
     *   triple-exponential MA:  TEMA = 3[EMA - EMA(EMA)] + EMA(EMA(EMA))
     */

    public class TEMA : Study, VolumeStudy
    {
        internal int windowSize = 20;
        internal int offset = 0;
        internal bool getStdDev = false;
        internal double stdDev = 0;
        internal bool doVolume = false;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0], 4);
            // The window property defaults to 10 while the field starts at 20, so the field keeps
            // 20 until SetLocalParams reads the property.
            AddProperty(propertyNames[0], 10);
            AddProperty(propertyNames[1], 0);
            AddProperty(propertyNames[2], new PriceType(0));
        }

        public override void SetLocalParams(string s)
        {
            windowSize = GetIntegerProperty(propertyNames[0]);
            offset = GetIntegerProperty(propertyNames[1]);
            SetPriceType(GetPriceTypeProperty(propertyNames[2]));
        }

        public override int GetPreBars()
        {
            // Three times the window plus the size of the shift: a window of 10 with offset 2 asks
            // for 32 earlier bars.
            return windowSize * 3 + Math.Abs(offset);
        }
        /// <summary>
        /// Synchronized locks on the instance while the values are computed and stored.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        override public void Calculate()
        {
            double[] vals = Utilities.GetTEMA(GetStudyValues(), windowSize);
            if (offset != 0)
                vals = Utilities.OffsetArray(vals, offset);

            SetIndicatorValues(indicatorNames[0], vals);
        }

        public virtual bool GetDoVolume()
        {
            return doVolume;
        }

        public virtual double[] GetStudyValues()
        {
            // doVolume is changed only through SetDoVolume and is not among the properties read in
            // SetLocalParams.
            if (doVolume)
                return GetVolumes();
            else
                return GetPrices();
        }

        public virtual void SetDoVolume(bool vol)
        {
            doVolume = vol;
        }
    }
    /*
     * TEMA     
     */
}
