/*
 * Tests the commands a host's menus send. Studies added with -1 take their default parameters, and
 * the trend line tool turns two click pairs into one trendline.
 */
using System.Windows.Forms;
using NUnit.Framework;
using valrinex.prochart;
using valrinex.prochart.studies;

namespace ProChart.Tests
{
    /// <summary>The commands that the host's chart menus send: a study with its defaults, a drawing tool.</summary>
    [TestFixture]
    public class MenuCommandTests
    {
        private static double[] Closes(int n)
        {
            double[] v = new double[n];
            for (int i = 0; i < n; i++)
                v[i] = 100 + i % 7;
            return v;
        }

        [Test]
        public void StudiesAddedFromTheMenuTakeTheirDefaultParameters()
        {
            ChartPanel panel = ChartFixture.Chart(Closes(152));
            panel.DoCommand("STA;0;SimpleMovingAverage;-1");
            panel.DoCommand("OSC;1;RSI;-1");
            Study sma = panel.innerChart.GetStudy(0);
            // With defaults, the moving average needs 20 pre-bars and RSI needs 11.
            Assert.AreEqual(20, sma.GetPreBars());
            Assert.AreEqual(11, panel.innerChart.GetOscillator(1).GetPreBars());
            sma.Calculate();
            // The last bar takes the mean of the last 20 closes.
            double mean = 0;
            // Bars 132 to 151 are the last 20 of 152. The display starts at bar 52, so displayed
            // index 99 is bar 151.
            for (int i = 132; i < 152; i++)
                mean += (100 + i % 7) / 20.0;
            Assert.AreEqual(mean, ((Indicator)sma.GetIndicators()[0]).displayValues[99], 1e-9);
        }

        [Test]
        public void TrendLineToolDrawsALineBetweenTwoClicks()
        {
            ChartPanel panel = ChartFixture.Chart(Closes(152));
            panel.innerChart.PaintImage(new net.awt.image.BufferedImage(800, 600, 1), false);
            panel.DoCommand("TRA");
            // The first press and release sets the start anchor. The second pair, after the move,
            // ends the line, giving exactly one drawing object.
            panel.MousePressed(Mouse(200, 300));
            panel.MouseReleased(Mouse(200, 300));
            panel.MouseMoved(Mouse(500, 200));
            panel.MousePressed(Mouse(500, 200));
            panel.MouseReleased(Mouse(500, 200));
            Assert.AreEqual(1, panel.innerChart.priceWindow.foregroundDrawObjects.Count);
            Assert.IsInstanceOf<valrinex.prochart.tools.Trendline>(panel.innerChart.priceWindow.foregroundDrawObjects[0]);
        }

        private static net.awt.events.MouseEvent Mouse(int x, int y)
        {
            return new net.awt.events.MouseEvent(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
        }
    }
}
