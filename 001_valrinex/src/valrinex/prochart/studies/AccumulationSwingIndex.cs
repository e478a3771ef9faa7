/*
 * Keeps a running sum of a swing value per bar, built from the current bar's high, low, open and
 * close and from the previous bar's close and open, and scaled by a limit-move parameter.
 * Calculate reads that parameter again from the property set, so a value stored there takes effect
 * even if SetLocalParams has not run.
 */
using System;
using net.awt;
using valrinex.prochart;

namespace valrinex.prochart.studies
{
    public class AccumulationSwingIndex : Oscillator
    {
        internal double limitMove = 3.0;

        override protected internal void InitializeIndicators()
        {
            AddIndicator(new Indicator(this, indicatorNames[0]));
            GetPropertySet().AddParameter(propertyNames[0], 3.0);
            SetDefaultName(defaultName);
        }

        public override void SetLocalParams(String str)
        {
            limitMove = GetDoubleProperty(propertyNames[0]);
        }

        override public void Calculate()
        {
            isValidForTickInterval = false;
            // The nullable cast accepts a boxed double or null, and null leaves the field as it
            // was.
            double? lp = (double?)GetProperty(propertyNames[0]);
            if (lp.HasValue)
            {
                limitMove = lp.Value;
            }
            double[] closes = GetPrices();
            double[] opens = GetOpens();
            double[] lows = GetLows();
            double[] highs = GetHighs();

            double[] k = new double[closes.Length];

            {
                for (int i = 1; i < closes.Length; i++)
                {
                    int prev = i - 1;
                    int current = i;

                    double a = Math.Abs(highs[current] - closes[prev]);
                    double b = Math.Abs(lows[current] - closes[prev]);
                    double c = Math.Abs(highs[current] - lows[current]);
                    double d = Math.Abs(closes[prev] - opens[prev]);
                    double r;
                    double tr = Math.Max(a, b);
                    // r depends on which is largest: a (high to prior close), b (low to prior
                    // close) or c (the bar's range). With high 12, low 10, prior close 11 and
                    // prior open 10.5, a is 1, b is 1, c is 2 and d is 0.5. So c wins and r = 2 +
                    // 0.125 = 2.125.
                    if (a >= Math.Max(b, c))
                    {
                        r = a - b / 2 + d / 4;
                    }
                    else if (b >= Math.Max(a, c))
                    {
                        r = b - a / 2 + d / 4;
                    }
                    else
                    {
                        r = c + d / 4.0;
                    }
                    // A zero r leaves this bar's swing at 0.
                    if (r != 0.0)
                    {
                        // tr is the larger of a and b. Dividing by limitMove scales every swing,
                        // so a larger limit gives smaller values.
                        k[current] = 50 * ((closes[current] - closes[prev] +
                            0.5 * (closes[current] - opens[current]) + 0.25
                            * (closes[prev] - opens[prev])) / r)
                            * tr / limitMove;
                    }
                }
            }

            double[] vals = new double[k.Length];

            for (int i = 1; i < k.Length; i++)
            {
                // Bar 0 contributes 0, so the running sum starts at zero.
                vals[i] = vals[i - 1] + k[i];
            }
            SetIndicatorValues(indicatorNames[0], vals);
            CalculateAxisHighLow(vals);
        }

    }
}
