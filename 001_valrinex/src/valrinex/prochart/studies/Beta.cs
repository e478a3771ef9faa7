/*
 * Computes, for each bar, the regression slope of the chart symbol's returns against a market
 * index's returns over a rolling window, and can turn that slope into one of two alpha figures
 * instead. Calculate keeps a second DataHandler for the index in step with the chart's own handler
 * (pre-bars, interval, duration), reads its ungapped prices and hands them to GetBetaValues.
 * GetBetaValues builds return series for both symbols, optionally smooths them, and calls
 * BetaValue for each bar; BetaValue copies the window and DoBeta takes the least-squares slope.
 * The flags isBeta2, isAlpha and isAlphaJensen choose the variant, and riskFreeRateOfReturn only
 * affects the Jensen branch.
 */
using System;
using System.Text;
using valrinex.prochart.studies;
using net.awt;

namespace valrinex.prochart.studies {
    public class Beta : Oscillator {
        /// <summary>
        /// Created by CreateDataHandler on the first Calculate and reused after that; its request
        /// settings are copied from dataHandler on every Calculate.
        /// </summary>
        internal DataHandler indexDataHandler = null;
        internal int barLength = 21;
        internal int returnPeriod = 1;
        internal int smaLength = 5;
        /// <summary>
        /// When set, both return series are smoothed with a simple average of smaLength bars before
        /// the slopes are taken.
        /// </summary>
        internal bool isBeta2 = false;
        internal bool isAlpha = false;
        internal bool isAlphaJensen = false;
        internal double riskFreeRateOfReturn = 0.03;

        protected internal override void InitializeIndicators() {
            AddIndicator(indicatorNames[0]);
            SetDefaultName(defaultName);
            // SetLocalParams reads property 0 as barLength, 1 as returnPeriod and 2 as the
            // risk-free rate; the defaults here match the field initializers.
            AddProperty(propertyNames[0], 21);
            AddProperty(propertyNames[1], 1);
            AddProperty(propertyNames[2], 0.03);
        }

        public override void SetLocalParams(String s) {
            barLength = GetIntegerProperty(propertyNames[0]);
            returnPeriod = GetIntegerProperty(propertyNames[1]);
            riskFreeRateOfReturn = GetDoubleProperty(propertyNames[2]);
        }


        public override void Calculate() {
            isValidForTickInterval = false;

            if (indexDataHandler == null)
                CreateDataHandler();

            // The comparison has to run before the settings are copied below, because after
            // copying they would always match. If any setting differs, the index handler's cached
            // data is cleared so the index series is reloaded for the same range as the chart.
            bool changedParams = false;
            if ((indexDataHandler.requiredPreBars != dataHandler.requiredPreBars) ||
                (indexDataHandler.GetRequestedDuration() != dataHandler.GetRequestedDuration()) ||
                (indexDataHandler.GetRequestedInterval() != dataHandler.GetRequestedInterval()))
                changedParams = true;

            indexDataHandler.requiredPreBars = dataHandler.requiredPreBars;
            indexDataHandler.SetRequestedInterval(dataHandler.GetRequestedInterval());
            indexDataHandler.SetRequestedDuration(dataHandler.GetRequestedDuration());
            if (changedParams) {
                indexDataHandler.ClearCurrentData();
            }

            double[] prices = indexDataHandler.GetUnGappedPrices();

            double[] betaVals = null;

            betaVals = GetBetaValues(prices);
            SetIndicatorValues(indicatorNames[0], betaVals);
            CalculateAxisHighLow(betaVals);
        }

        protected internal double[] GetBetaValues(double[] indexPrices) {
            double[] prices = dataHandler.GetUnGappedPrices();
            // Each entry is a simple return over returnPeriod bars: prices 100 then 102 with
            // returnPeriod 1 give 0.02. Entries before returnPeriod stay 0.
            double[] indexReturns = new double[indexPrices.Length];
            int j = returnPeriod;
            for (; j < indexPrices.Length; j++) {
                indexReturns[j] = (indexPrices[j] - indexPrices[j - returnPeriod]) / indexPrices[j - returnPeriod];
            }
            double[] returns = new double[prices.Length];

            int k = returnPeriod;
            for (; k < returns.Length; k++) {
                returns[k] = (prices[k] - prices[k - returnPeriod]) / prices[k - returnPeriod];
            }

            if (isBeta2) {
                returns = Utilities.GetSAverages(returns, smaLength);
                indexReturns = Utilities.GetSAverages(indexReturns, smaLength);
            }
            double[] betas = new double[prices.Length];
            // Starts at barLength so the window ending at j1, which covers j1 - (barLength - 1)
            // through j1, never starts before index 1.
            for (int j1 = barLength; j1 < betas.Length; j1++) {
                betas[j1] = BetaValue(returns, indexReturns, j1, barLength, 0.0);
                // DoBeta reports zero variance in the index returns as negative infinity; such
                // bars are shown as a beta of 1.
                if (betas[j1] == double.NegativeInfinity)
                    betas[j1] = 1.0;

            }
            if (isAlpha) 
            {
                double[] alphaResult = new double[prices.Length];
                for (int m = barLength; m < betas.Length; m++) {
                    double sumIndexReturns = 0.0;
                    double sumReturns = 0.0;
                    for (int n = 0; n < barLength; n++) {
                        sumIndexReturns = sumIndexReturns + indexReturns[m - n];
                        sumReturns = sumReturns + returns[m - n];
                    }
                    // Average per-bar excess of the symbol's return over beta times the index
                    // return, in percent. Example: sumReturns 0.05, beta 1.2, sumIndexReturns 0.03
                    // and barLength 21 give 100 * (0.05 - 0.036) / 21, about 0.067.
                    alphaResult[m] = 100.0 * (sumReturns - betas[m] * sumIndexReturns) / barLength;
                }
                return alphaResult;

            } else if (isAlphaJensen) {

                double[] alphaResult = new double[prices.Length];
                for (int m = barLength; m < betas.Length; m++) {
                    double sumIndexReturns = 0.0;
                    double sumReturns = 0.0;
                    for (int n = 0; n < barLength; n++) {
                        sumIndexReturns = sumIndexReturns + indexReturns[m - n];
                        sumReturns = sumReturns + returns[m - n];
                    }
                    // Scaled by 10 rather than averaged over the window; the risk-free rate enters
                    // once for each bar of the window, e.g. 0.03 * 21 = 0.63 with the defaults.
                    alphaResult[m] = 10.0 * (sumReturns - (riskFreeRateOfReturn * barLength + (sumIndexReturns - riskFreeRateOfReturn * barLength) * betas[m]));
                }
                return alphaResult;
            } else 
                return betas;
        }

        /// <summary>
        /// Copies the windowSize values ending at index into new arrays and passes the index window
        /// first, so DoBeta regresses the symbol's returns (Y) on the index returns (X). The
        /// parameters named prices and indexPrices hold return series here, and targetB reaches
        /// DoBeta as an offset that DoBeta does not read.
        /// </summary>
        protected internal double BetaValue(double[] prices, double[] indexPrices, int index, int windowSize, double targetB) {
            if (windowSize == 0)
                return 0.0;
            double[] x = new double[windowSize];
            double[] y = new double[windowSize];
            for (int i = index - (windowSize - 1), j = 0; i <= index; i++, j++) {
                y[j] = indexPrices[i];
                x[j] = prices[i];
            }
            return DoBeta(y, x, targetB);
        }

        private double DoBeta(double[] X, double[] Y, double offset) {
            double x = 0, y = 0, x2 = 0, xy = 0, n;
            n = Y.Length;
            for (int i = 0; i < Y.Length; i++) {
                x += X[i];
                y += Y[i];
                x2 += X[i] * X[i];
                xy += X[i] * Y[i];
            }
            // Three cases return early: a zero sum of X and fewer than two points both give 0, and
            // zero variance gives negative infinity, which the caller maps to 1.
            if (x == 0.0)
                return 0.0;
            if (n < 2) {
                return 0.0;
            }
            double denominator = n * x2 - x * x;
            if (denominator == 0.0) {
                return double.NegativeInfinity;
            }
            // Ordinary least-squares slope. Example: X = 0.01, 0.02, 0.03 and Y = 0.02, 0.04, 0.06
            // give n*xy - x*y = 0.0084 - 0.0072 = 0.0012 over a denominator of 0.0042 - 0.0036 =
            // 0.0006, a slope of 2.
            return (n * xy - x * y) / denominator;
        }

        public override int GetPreBars() {
            // The first beta needs barLength returns, and each return reaches returnPeriod bars
            // back.
            return barLength + returnPeriod;
        }

        internal void CreateDataHandler() {
            indexDataHandler = new DataHandler(dataHandler.panel, dataHandler, true);
            string marketSymbol = Strings.GetString("Beta.totalMarketSymbol");
            // If the looked-up text starts with "Beta", as its key does, SPX is used as the index
            // symbol.
            if (marketSymbol.StartsWith("Beta")) marketSymbol = "SPX";
            indexDataHandler.SetRequestedISIN(marketSymbol);
            // The data is built synchronously so that Calculate can read the index prices as soon
            // as this returns.
            indexDataHandler.DoSynchronousDataBuild();
        }
    }
}
