/*
 * Tests that send host command strings to chart panels from ChartFixture.Chart, then read the
 * chart type, data handler, studies, condition sets, Kagi columns and drawing objects to check
 * that each command took effect. Two tests carry state from one chart to another through a
 * template string or a save string.
 */
using NUnit.Framework;
using valrinex.prochart;
using valrinex.prochart.studies;

namespace ProChart.Tests
{
    [TestFixture]
    public class CommandTests
    {
        /// <summary>
        /// Closes cycle through 100 to 106 by i % 7.
        /// </summary>
        private static double[] Closes()
        {
            double[] v = new double[152];
            for (int i = 0; i < v.Length; i++)
                v[i] = 100 + (i % 7);
            return v;
        }

        [Test]
        public void HostStartCommandSetsChartTypeIntervalAndAddsTheStudy()
        {
            ChartPanel panel = ChartFixture.Chart(Closes());
            // The form the chart host sends: title, symbol, style, interval, duration, pre-bars.
            panel.DoCommand("SCH;EUR/USD;EURUSD;L;5;3;20#BCL;1#STA;0;SimpleMovingAverage;10;0;0");

            Assert.AreEqual(3, panel.innerChart.GetChartType()); // L: line chart
            Assert.AreEqual(5, panel.dataHandler.GetRequestedInterval());
            Assert.AreEqual(5, panel.dataHandler.chartInterval);
            Assert.AreEqual(100, panel.dataHandler.GetDisplayCount());
            Study sma = panel.innerChart.GetStudy(0);
            Assert.IsInstanceOf<SimpleMovingAverage>(sma);
            // The first property name is the study's period, which is also the number of pre-bars
            // it reports.
            Assert.AreEqual(10, sma.GetIntegerProperty(sma.GetPropertySet().GetPropertyNames()[0]));
            Assert.AreEqual(10, sma.GetPreBars());
        }

        [Test]
        public void TemplateStringRestoresStudiesAndTheirStyleOnAnotherChart()
        {
            ChartPanel first = ChartFixture.Chart(Closes());
            first.DoCommand("CHS;B#STA;0;SimpleMovingAverage;12;0;0#OSC;1;RSI;9;0;0");
            ((Indicator)first.innerChart.GetStudy(0).GetIndicators()[0]).SetLineWidth(3);
            string template = first.GetTemplateString();
            StringAssert.StartsWith("SCH;title;symbol;B;", template);

            ChartPanel second = ChartFixture.Chart(Closes());
            // ApplyTemplate merges the template with the second chart's own start command. The
            // last assert checks that the result reproduces the same template.
            second.DoCommand(PChart.ApplyTemplate(template, "SCH;Other;OTHER;C;20;100;52"));

            Assert.AreEqual(2, second.innerChart.GetChartType()); // B: bar chart
            Study sma = second.innerChart.GetStudy(0);
            Assert.AreEqual(12, sma.GetIntegerProperty(sma.GetPropertySet().GetPropertyNames()[0]));
            Assert.AreEqual(3, ((Indicator)sma.GetIndicators()[0]).GetLineWidth());
            Assert.IsInstanceOf<RSI>(second.innerChart.GetOscillator(1));
            Assert.AreEqual(template, second.GetTemplateString());
        }

        [Test]
        public void SavedVolumeConditionIsRestoredOnAnotherChart()
        {
            ChartPanel first = ChartFixture.Chart(Closes());
            valrinex.prochart.alerts.ConditionSet set = new valrinex.prochart.alerts.ConditionSet();
            set.InitializeFromSaveString(first, "CDS;Volume;" + first.commandProcessor.GetColorSaveString(net.awt.Color.blue) + ";");
            // A condition made on the volume window compares the volume with the close.
            set.AddCondition(new valrinex.prochart.alerts.Condition(first.innerChart.volumeWindow, new valrinex.prochart.alerts.MeasurablePrice(first.dataHandler)));
            first.innerChart.conditionSets.Add(set);

            ChartPanel second = ChartFixture.Chart(Closes());
            // The whole save string of the first chart is run as commands on the second chart.
            second.DoCommand(first.GetSaveString());

            Assert.AreEqual(1, second.innerChart.conditionSets.Count);
            valrinex.prochart.alerts.ConditionSet restored = (valrinex.prochart.alerts.ConditionSet)second.innerChart.conditionSets[0];
            Assert.AreEqual("Volume", restored.GetName());
            // GetConditions returns an iterator, so Next yields the first condition.
            Assert.IsInstanceOf<valrinex.prochart.alerts.MeasurableVolume>(((valrinex.prochart.alerts.Condition)restored.GetConditions().Next()).measurable1);
        }

        [Test]
        public void KagiLineReversesOnARiseOfOneReversalAboveTheLow()
        {
            double[] closes = new double[152];
            for (int i = 0; i < closes.Length; i++)
                closes[i] = 97;
            // Displayed bars start at 52: a fall to 96, then a rise to 99, which is more than
            // the reversal of 2 above the low of 96.
            closes[52] = 100;
            closes[53] = 96;
            closes[54] = 99;
            ChartPanel panel = ChartFixture.Chart(closes);
            panel.DoCommand("CHS;K;0;2");
            // The Kagi calculator is the non-time window's pf object. Calculate rebuilds its
            // columns from the bars.
            valrinex.prochart.chart.Kagi kagi = (valrinex.prochart.chart.Kagi)panel.innerChart.nonTimeWindow.pf;
            kagi.Calculate();

            // After 99 the closes return to 97, a fall of exactly 2. It adds no third column, so a
            // reversal needs strictly more than the amount.
            CollectionAssert.AreEqual(new double?[] { 100, 96 }, kagi.columnStarts);
            CollectionAssert.AreEqual(new double?[] { 96, 99 }, kagi.columnEnds);
        }

        [Test]
        public void SavedQuadrantLinesAreRestoredWithQuarterLinesHalfwayToHighAndLow()
        {
            ChartPanel panel = ChartFixture.Chart(Closes());
            // Anchors at the midpoint 104, high 108.
            panel.DoCommand("QUA;2023 0301 00:00;104;2023 0315 00:00;104;108;0;0;" + panel.commandProcessor.GetColorSaveString(net.awt.Color.blue) + ";");
            valrinex.prochart.tools.QuadrantLines q = (valrinex.prochart.tools.QuadrantLines)panel.innerChart.priceWindow.foregroundDrawObjects[0];
            // Builds the lines from the saved anchors before their levels are read.
            q.BuildTrendlines();
            double[] levels = new double[q.trendlines.Count];
            for (int i = 0; i < levels.Length; i++)
                levels[i] = ((valrinex.prochart.tools.Trendline)q.trendlines[i]).anchorOne.GetY();
            CollectionAssert.AreEqual(new double[] { 104, 106, 102, 108, 100 }, levels);
        }
    }
}
