using System;
using NUnit.Framework;
using valrinex.prochart;
using valrinex.prochart.studies;

namespace ProChart.Tests
{
    [TestFixture]
    public class StudyTests
    {
        private static double[] Ramp(int n, double start, double step)
        {
            double[] v = new double[n];
            for (int i = 0; i < n; i++)
                v[i] = start + i * step;
            return v;
        }

        [Test]
        public void MovingAverageIsComputedOverTheBarsAndThePriceAxisCoversIt()
        {
            ChartPanel panel = ChartFixture.Chart(Ramp(152, 100, 1));
            panel.DoCommand("STA;0;SimpleMovingAverage;5;0;0");
            Study sma = panel.innerChart.GetStudy(0);
            Assert.IsInstanceOf<SimpleMovingAverage>(sma);

            Assert.AreEqual(100, panel.dataHandler.GetDisplayCount());
            sma.Calculate();
            Indicator line = (Indicator)sma.GetIndicators()[0];
            // Last bar: closes 247..251, mean 249; first displayed bar (index 52): closes 148..152, mean 150.
            Assert.AreEqual(249.0, line.displayValues[99], 1e-9);
            Assert.AreEqual(150.0, line.displayValues[0], 1e-9);
            Assert.AreEqual(249.0, line.GetMaxValue(null, null), 1e-9);

            // Drawing scales the price axis over the displayed closes (152..251) and the study.
            panel.innerChart.PaintImage(new net.awt.image.BufferedImage(800, 600, 1), false);
            valrinex.prochart.chart.Axis y = panel.innerChart.priceWindow.yAxis;
            Assert.LessOrEqual(y.GetAxisStart(), 150.0);
            Assert.GreaterOrEqual(y.GetAxisEnd(), 251.0);
        }

        [Test]
        public void RsiOfARisingSeriesStaysAtTheTopOfItsAxis()
        {
            ChartPanel panel = ChartFixture.Chart(Ramp(152, 100, 1));
            panel.DoCommand("OSC;1;RSI;14");
            Oscillator rsi = panel.innerChart.GetOscillator(1);
            Assert.IsInstanceOf<RSI>(rsi);
            panel.innerChart.PaintImage(new net.awt.image.BufferedImage(800, 600, 1), false);
            // RSI runs from 0 to 1: a rising series keeps it at 1, and the axis always shows the 0.3 guide line.
            Assert.AreEqual(1.0, rsi.GetAxisHigh(), 1e-9);
            Assert.AreEqual(0.24, rsi.GetAxisLow(), 1e-9);
        }

        [Test]
        public void LarryWilliamsUsesTheBarsHighsAndLows()
        {
            ChartPanel panel = ChartFixture.Chart(Ramp(152, 100, 1));
            panel.DoCommand("OSC;1;LarryWilliams;10");
            Oscillator lw = panel.innerChart.GetOscillator(1);
            lw.Calculate();
            // Rising closes, high = close + 1, low = close - 1: over 11 bars the high is 1 above
            // the close and the range is 12, so every bar gives -100 / 12.
            Assert.AreEqual(-100.0 / 12, ((Indicator)lw.GetIndicators()[0]).displayValues[99], 1e-9);
        }

        [Test]
        public void MoneyFlowIndexWeighsEachBarsOwnFlow()
        {
            double[] closes = new double[152];
            for (int i = 0; i < closes.Length; i++)
                closes[i] = i % 2 == 0 ? 110 : 100;
            ChartPanel panel = ChartFixture.Chart(closes);
            panel.DoCommand("OSC;1;MoneyFlowIndex;14");
            Oscillator mfi = panel.innerChart.GetOscillator(1);
            mfi.Calculate();
            // Last bar falls to 100: 7 rises at 110 and 8 falls at 100 give 100 - 100 / (1 + 770 / 800).
            Assert.AreEqual(100 - 100 / (1 + 770.0 / 800), ((Indicator)mfi.GetIndicators()[0]).displayValues[99], 1e-9);
        }

        [Test]
        public void TripleExponentialMetaIndicatorShowsTheTripleAverage()
        {
            double[] closes = new double[152];
            for (int i = 0; i < closes.Length; i++)
                closes[i] = 100 + i % 7;
            ChartPanel panel = ChartFixture.Chart(closes);
            panel.DoCommand("STA;0;SimpleMovingAverage;5;0;0");
            Study sma = panel.innerChart.GetStudy(0);
            sma.Calculate();
            MetaIndicator meta = new MetaIndicator(sma, MetaIndicator.TMA);
            meta.maLength = 10;
            meta.Calculate();
            double[] parent = ((Indicator)sma.GetIndicators()[0]).displayValues;
            Assert.AreEqual(Utilities.GetTEMA(parent, 10)[99], meta.displayValues[99], 1e-9);
        }

        [Test]
        public void ZigZagDollarOfASteadyRiseIsOneStraightLine()
        {
            ChartPanel panel = ChartFixture.Chart(Ramp(152, 100, 1));
            panel.DoCommand("STA;0;ZigZagDollar;1;0");
            Study zz = panel.innerChart.GetStudy(0);
            zz.Calculate();
            // Displayed closes 152..251 rise without a reversal: the line runs from 152 to 251.
            Assert.AreEqual(204.0, ((Indicator)zz.GetIndicators()[0]).displayValues[52], 1e-9);
        }

        [Test]
        public void RSquaredOfAStraightLineIsOne()
        {
            ChartPanel panel = ChartFixture.Chart(Ramp(152, 1.1, 0.0003));
            panel.DoCommand("OSC;1;RSquared;14");
            Oscillator r2 = panel.innerChart.GetOscillator(1);
            r2.Calculate();
            double[] v = ((Indicator)r2.GetIndicators()[0]).displayValues;
            for (int i = 0; i < v.Length; i++) Assert.AreEqual(1.0, v[i], 1e-6, "bar " + i);
        }

        [Test]
        public void VidyaFollowsARisingPriceWithALag()
        {
            ChartPanel panel = ChartFixture.Chart(Ramp(152, 100, 1));
            panel.DoCommand("STA;0;VIDYA;14;20;0");
            Study vidya = panel.innerChart.GetStudy(0);
            vidya.Calculate();
            // Smoothing 2/21 on a rise of 1 a bar settles 9.5 below the close of 251.
            Assert.AreEqual(241.5, ((Indicator)vidya.GetIndicators()[0]).displayValues[99], 0.01);
        }

        [Test]
        public void RepulseWeighsThePeriodsLowestLowAndHighestHigh()
        {
            double[] closes = new double[152];
            for (int i = 0; i < closes.Length; i++)
                closes[i] = i % 2 == 0 ? 100 : 110;
            ChartPanel panel = ChartFixture.Chart(closes);
            panel.DoCommand("OSC;1;Repulse;5");
            Oscillator repulse = panel.innerChart.GetOscillator(1);
            repulse.Calculate();
            // Over 5 periods the lowest low is 99 and the highest high 111, so bull less bear
            // pressure of a bar closing at c is 100 (4c - 420) / c: 2000 / 110 on the last bar,
            // -20 on the one before (each bar's own low and high would give 0). Their 25-bar
            // average settles at (13 x last + 12 x previous) / 25.
            Assert.AreEqual((13 * 2000.0 / 110 - 12 * 20) / 25, ((Indicator)repulse.GetIndicators()[0]).displayValues[99], 1e-3);
        }

        [Test]
        public void PercentageChangePointsLeaveTheCallersValuesAsTheyAre()
        {
            ChartPanel panel = ChartFixture.Chart(Ramp(152, 100, 1));
            panel.innerChart.PaintImage(new net.awt.image.BufferedImage(800, 600, 1), false);
            valrinex.prochart.chart.GeometryTransform t = panel.innerChart.priceWindow.GetGeometryTransform();
            t.SetPercentageChangeTransform(true);
            t.SetPercentageChangeBaseValue(100);
            double[] x = { 10, 20 };
            double[] y = { 110, 120 };
            net.awt.Point[] first = t.PointList(x, y);
            // A redraw passes the same values again and gets the same points.
            Assert.AreEqual(first[1].y, t.PointList(x, y)[1].y);
            CollectionAssert.AreEqual(new double[] { 110, 120 }, y);
        }

        [Test]
        public void PivotPointsSeeNewYorkSummerTimeInJuly()
        {
            System.Reflection.MethodInfo dst = typeof(PivotPoints).GetMethod("isNycDaylightSavingTime",
                System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            Assert.IsTrue((bool)dst.Invoke(new PivotPoints(), new object[] { new DateTime(2023, 7, 14, 12, 0, 0) }));
            Assert.IsFalse((bool)dst.Invoke(new PivotPoints(), new object[] { new DateTime(2023, 1, 13, 12, 0, 0) }));
        }
    }
}
