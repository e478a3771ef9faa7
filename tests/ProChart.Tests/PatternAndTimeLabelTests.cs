using System;
using NUnit.Framework;
using ILOG.J2CsMapping.Util;
using valrinex.prochart;
using valrinex.prochart.studies.patterns;

namespace ProChart.Tests
{
    [TestFixture]
    public class PatternAndTimeLabelTests
    {
        [Test]
        public void SpikeTopIsFoundWhereTheBarsHoldOne()
        {
            double[] closes = new double[152];
            for (int i = 0; i < closes.Length; i++)
                closes[i] = 100 + 0.2 * i;
            // The last 20 bars rise and fall again around a spike 10 bars before the end.
            for (int k = 0; k < 20; k++)
                closes[132 + k] = 126.4 + (k < 10 ? 0.5 * k : 0.5 * (20 - k));
            closes[142] += 40;
            ChartPanel panel = ChartFixture.Chart(closes);

            panel.DoCommand("CHP;0;SpikeTop;7;40;0;-1");
            ChartPattern pattern = (ChartPattern)panel.innerChart.GetChartPattern(0);
            pattern.Calculate();

            PatternInfo info = pattern.GetLastPatternInfo();
            Assert.IsNotNull(info);
            Assert.AreEqual(99, info.patternEndIndex);
            Assert.IsTrue(pattern.IsInPatternAt(90)); // the spike, displayed bar 142 - 52
            Assert.IsFalse(pattern.IsInPatternAt(50));
        }

        [Test]
        public void ValueBoxTimeUsesTheDateFormatTheHostPasses()
        {
            TestProducer.Bars = ChartFixture.Bars(new double[60]);
            Properties props = new Properties();
            props.SetProperty("dataProducer", typeof(TestProducer).FullName);
            // The host passes .NET culture patterns; daily bars use the day format.
            props.SetProperty("dayFormat", "M/d/yyyy h:mm tt");
            ChartPanel panel = new ChartPanel(null, props);
            panel.DoCommand("SCH;Test;TEST;C;20;100;52");

            // Bars start on 2 Jan 2023; displayed bar 3 is bar 55, 26 Feb 2023.
            Assert.AreEqual("2/26/2023 12:00 AM", panel.innerChart.priceWindow.GetTimestamp(3));
        }

        [Test]
        public void AfterBarsPastFridaysCloseStartOnMondaysOpen()
        {
            ChartPanel panel = ChartFixture.Chart(new double[60]);
            panel.dataHandler.chartInterval = 3; // five minutes, market hours 09:30 to 16:00
            panel.dataHandler.SetMarketClosedOnWeekends(true);

            // Friday 6 Jan 2023, 15:55: the next bars are Friday 16:00 and then Monday's open.
            DateTime?[] times = panel.dataHandler.CreateAfterBarDateTimeValues(2, new DateTime(2023, 1, 6, 15, 55, 0));
            Assert.AreEqual(new DateTime(2023, 1, 6, 16, 0, 0), times[0]);
            Assert.AreEqual(new DateTime(2023, 1, 9, 9, 30, 0), times[1]);
        }
    }
}
