/*
 * Estimates a cycle phase for each bar by correlating the last length prices with one full sine
 * period and one full cosine period of length bars. It plots the sine of that phase together with
 * a trigger line that leads it by a quarter of pi. Calculate works on ungapped prices, then passes
 * both series through ReGapStudyArray and TrimArray to the display count and sets them on the
 * indicators directly. No axis range is calculated here.
 */
using System;
using valrinex.prochart.studies;
using System.Runtime.CompilerServices;

namespace valrinex.prochart.studies {
    public class MESA : Oscillator {
        internal int length = 25;

        protected internal override void InitializeIndicators() {
            SetDefaultName(defaultName);
            AddIndicator(indicatorNames[0]);
            AddIndicator(indicatorNames[1], 17);
            AddProperty(propertyNames[0], 25);
            AddProperty(propertyNames[1], new PriceType(PriceType.CLOSE_PRICETYPE));
        }

        public override void SetLocalParams(String s) {
            length = GetIntegerProperty(propertyNames[0]);
            SetPriceType(GetPriceTypeProperty(propertyNames[1]));
        }

        public override void Calculate() {
            double[] prices = dataHandler.GetUnGappedPrices();
            double[] reals = new double[prices.Length];
            double[] imags = new double[prices.Length];
            int j = length;
            for (; j < prices.Length; j++) {
                // Bars before length stay 0, because each sum reaches length - 1 bars back.
                reals[j] = RealPart(prices, j);
                imags[j] = ImagPart(prices, j);
            }
            double[] sinWaves = new double[prices.Length];
            double[] triggers = new double[prices.Length];
            for (int i = length; i < imags.Length; i++) {
                double tanVal;
                if (imags[i] == 0.0)
                    tanVal = Math.PI / 2;
                // The phase comes from the ratio of the two sums, shifted by pi/2, and by a
                // further pi when the cosine sum is negative, so the angle can cover the full
                // circle.
                else
                    tanVal = Math.Atan(reals[i] / imags[i]) + Math.PI / 2;
                if (imags[i] < 0) {
                    tanVal = tanVal + Math.PI;
                }
                // Subtracts full turns until the angle is at or below the constant.
                while (tanVal > 4.71238898038469)
                    tanVal = tanVal - Math.PI * 2;
                sinWaves[i] = Math.Sin(tanVal);
                // The trigger is the same wave leading by pi/4.
                triggers[i] = Math.Sin(tanVal + Math.PI / 4);
            }
            sinWaves = ReGapStudyArray(sinWaves);
            sinWaves = TrimArray(sinWaves, dataHandler.GetDisplayCount());
            triggers = ReGapStudyArray(triggers);
            triggers = TrimArray(triggers, dataHandler.GetDisplayCount());
            GetIndicator(indicatorNames[0]).SetValues(sinWaves);
            GetIndicator(indicatorNames[1]).SetValues(triggers);
        }

        double RealPart(double[] prices, int where) {
            double realVal = 0;
            int i = where - length;
            int k = 0;
            // k = 0 weights the current bar, and k counts backwards through prices[where - k] with
            // weight sin(2*pi*k/length). With length 4, the weights for the current bar and the
            // three before it are 0, 1, 0, -1.
            for (; k < length; i++, k++) {
                realVal = realVal + Math.Sin(2 * Math.PI * k / length)
                    * prices[where - k];
            }
            return realVal;
        }

        double ImagPart(double[] prices, int where) {
            double val = 0;
            int i = where - length;
            int k = 0;
            // Same backward walk with cosine weights; with length 4 they are 1, 0, -1, 0.
            for (; k < length; i++, k++) {
                val = val + Math.Cos(2 * Math.PI * k / length)
                    * prices[where - k];
            }
            return val;
        }

        public override object[] GetPropertyValues() {
            // Reports only length; the price type is not included.
            object[] result = new object[1];
            result[0] = length;
            return result;
        }

        public override int GetPreBars() {
            return length;
        }
    }
}
