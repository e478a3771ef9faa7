/*
 * Computes one moving-average line over either the selected price series or the volumes, depending
 * on a volume flag, by handing that series and the window size to Utilities.GetDEMA and then
 * optionally shifting the result sideways. SetLocalParams copies the window, shift and price type
 * from the property set into fields, so it has to run before Calculate for edited properties to
 * take effect.
 */
using System;
using System.Runtime.CompilerServices;
using net.awt;
using valrinex.prochart;


namespace valrinex.prochart.studies
{
    /*
     * 
     *   double-exponential MA: DEMA = EMA + (EMA - EMA of EMA)
     */

    public class DEMA : Study, VolumeStudy
    {
        internal int windowSize = 20;
        internal int offset = 0;
        internal bool getStdDev = false;
        internal double stdDev = 0;
        internal bool doVolume = false;

        override protected internal void InitializeIndicators()
        {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0], 6);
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
            // Requests twice the window plus the size of the shift in either direction: a window
            // of 10 with offset -3 asks for 23 earlier bars.
            return windowSize * 2 + Math.Abs(offset);
        }

        /// <summary>
        /// Synchronized locks on the instance, so two threads cannot compute and store values for
        /// the same study at the same time.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        override public void Calculate()
        {
            double[] vals = Utilities.GetDEMA(GetStudyValues(), windowSize);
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
     * DEMA
     */
}
