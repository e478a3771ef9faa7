/*
 * Tests that run the chart control inside a real, shown WinForms form, with TestProducer named as
 * its data producer. StartChart rebuilds the application panel and form before every test and
 * sends the start command; CloseChart closes the form afterwards. Most tests then reach into the
 * panel's inner chart, data handler and transforms to check zoom, the order overlay, Renko boxes,
 * CSV export, condition save strings, the data lock and the drawing tools. Several tests paint the
 * panel into a bitmap, find lines by pixel colour and map pixel rows back to prices through the
 * price window's transform.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using ILOG.J2CsMapping.Util;
using NUnit.Framework;
using obmelor.client.app.charting.prochart.orders.core;
using valrinex.prochart;
using valrinex.prochart.control;

namespace ProChart.Tests
{
    /// <summary>Update kinds of the host's order callback, by the names the overlay reports.</summary>
    public enum OrderUpdate { Cancel, Execution, Modify, ConfirmRedisplay }

    /// <summary>
    /// WinForms forms and the modal save dialog in the export test need a single-threaded
    /// apartment, so the whole fixture runs on an STA thread.
    /// </summary>
    [TestFixture, Apartment(System.Threading.ApartmentState.STA)]
    public class ChartControlTests
    {
        /// <summary>
        /// Both fields are rebuilt by StartChart before every test, so no chart state carries over
        /// from one test to the next.
        /// </summary>
        private Form form;
        private ChartApplicationPanel app;

        /// <summary>
        /// Closes cycle through 100 to 109 by i % 10. For example, bar 151 has close 101, so its
        /// high is 102 and its low is 100; the CSV test relies on those values.
        /// </summary>
        private static double[] Closes(int n)
        {
            double[] v = new double[n];
            for (int i = 0; i < n; i++)
                v[i] = 100 + i % 10;
            return v;
        }

        /// <summary>The chart control in a shown form, started with the command the host sends.</summary>
        [SetUp]
        public void StartChart()
        {
            // The producer the panel creates from the property reads this static list, so the bars
            // must be set before the panel is built and started.
            TestProducer.Bars = ChartFixture.Bars(Closes(152));
            Properties props = new Properties();
            props.SetProperty("dataProducer", typeof(TestProducer).FullName);
            app = new ChartApplicationPanel(props);
            app.SetVolumeVisible(false);
            app.Dock = DockStyle.Fill;
            form = new Form();
            form.ClientSize = new Size(800, 600);
            form.Controls.Add(app);
            form.Show();
            // Commands are separated by '#'. The SCH fields follow the order title, symbol, style,
            // interval, duration, pre-bars.
            app.DoCommand("SCH;title;EUR/USD;C;20;1;20#BCL;1#TCK;1#");
            // Pumps pending window messages so that layout and painting have run before any test
            // reads the chart.
            Application.DoEvents();
        }

        [TearDown]
        public void CloseChart()
        {
            form.Close();
        }

        private int BarsShown()
        {
            // The difference between the clipped end and start indices is the number of displayed
            // bars; .Value throws if either index is unset.
            valrinex.prochart.chart.DateTimeAxis time = app.GetChartPanel().innerChart.timeAxis;
            return time.clippedEndIndex.Value - time.clippedStartIndex.Value;
        }

        [Test]
        public void StartCommandShowsTheProducersBarsAndZoomChangesHowManyAreShown()
        {
            // 152 matches the Closes(152) bars loaded in StartChart. Zooming in must show fewer
            // bars, and zooming back out must show more again.
            Assert.AreEqual(152, app.GetTotalBars());
            int shown = BarsShown();
            app.ZoomIn();
            int zoomed = BarsShown();
            Assert.Less(zoomed, shown);
            app.ZoomOut();
            Assert.Greater(BarsShown(), zoomed);
        }

        /// <summary>The chart as its panel paints it.</summary>
        private static Bitmap Paint(ChartPanel panel)
        {
            // Paints through the Graphics2D wrapper around a GDI+ Graphics on a bitmap of the
            // panel's size. The caller owns the returned bitmap.
            Bitmap shot = new Bitmap(panel.GetSize().width, panel.GetSize().height);
            using (Graphics g = Graphics.FromImage(shot))
                panel.Paint(new net.awt.Graphics2D(g));
            return shot;
        }

        /// <summary>The row where most pixels have the given colour, that is, a horizontal line.</summary>
        private static int LineRow(Bitmap shot, Color color)
        {
            // Counts exact ARGB matches on every row. Because the comparison is strict, a tie
            // keeps the earlier row. The assert needs more than half the width: for an 800-pixel
            // width, that means at least 401 matching pixels.
            int best = -1, bestCount = 0;
            for (int y = 0; y < shot.Height; y++)
            {
                int count = 0;
                for (int x = 0; x < shot.Width; x++)
                    if (shot.GetPixel(x, y).ToArgb() == color.ToArgb())
                        count++;
                if (count > bestCount)
                {
                    best = y;
                    bestCount = count;
                }
            }
            Assert.Greater(bestCount, shot.Width / 2, "no line drawn");
            return best;
        }

        private static double PriceAt(ChartPanel panel, int row)
        {
            // The transform measures y upward from the bottom, so the top-down row is flipped with
            // maxY - row before YValue turns it into a price.
            return panel.innerChart.priceWindow.GetGeometryTransform().YValue(panel.innerChart.GetGlobals().maxY - row);
        }

        private static net.awt.events.MouseEvent Mouse(int x, int y)
        {
            // A single left-button press at (x, y), wrapped in the chart's own mouse event type.
            return new net.awt.events.MouseEvent(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
        }

        [Test]
        public void OrderIsDrawnAtItsRateAndADragOfItsLineIsReportedAsAModify()
        {
            ChartPanel panel = app.GetChartPanel();
            List<OrderUpdate> reports = new List<OrderUpdate>();
            // The callback records only the update kinds, in the order they arrive, so the test
            // can check that order.
            Action<AbstractOrder, OrderUpdate> callback = delegate(AbstractOrder o, OrderUpdate u) { reports.Add(u); };
            ProchartOrderContainer container = new ProchartOrderContainer(panel, callback);
            // Adding the container as an annotation of the price window makes the window paint its
            // orders with the chart.
            panel.innerChart.priceWindow.annotations.Add(container);
            SimpleOrder order = new SimpleOrder(container, null, 104.5, OrderInfo_Constants.BuySell.BuyString, 1);
            order.SignificantDigits = 4;
            container.AddOrder(order);
            panel.RedrawChart();

            // The buy order's line is drawn in the up colour. 104.5 lies inside the bars' 99 to
            // 110 range, so the line is on screen.
            int row = LineRow(Paint(panel), panel.styleConstants.upColor.netColor);
            // The price gap between two adjacent rows is used as the tolerance, so the checks
            // allow one pixel of rounding.
            double pricePerPixel = Math.Abs(PriceAt(panel, row + 1) - PriceAt(panel, row));
            Assert.AreEqual(104.5, PriceAt(panel, row), pricePerPixel);

            int x = panel.GetSize().width / 2;
            // The press lands on the line, and the drag moves it 40 rows up. A smaller row means a
            // higher price.
            panel.MousePressed(Mouse(x, row));
            panel.MouseDragged(Mouse(x, row - 40));
            panel.MouseReleased(Mouse(x, row - 40));
            // Exactly two reports are expected, ConfirmRedisplay first and then Modify; any extra
            // or reordered report fails.
            CollectionAssert.AreEqual(new OrderUpdate[] { OrderUpdate.ConfirmRedisplay, OrderUpdate.Modify }, reports);
            Assert.AreEqual(PriceAt(panel, row - 40), order.GetPrimaryRate(), pricePerPixel);
            // After the drag, the repainted line must sit within one row of where the mouse was
            // released.
            Assert.AreEqual(row - 40, LineRow(Paint(panel), panel.styleConstants.upColor.netColor), 1);
        }

        [Test]
        public void RenkoDownBoxIsDrawnOverItsOwnPriceSpan()
        {
            // The Renko chart is built from its own bars through ChartFixture, not from the form's
            // chart.
            double[] closes = new double[152];
            for (int i = 0; i < closes.Length; i++)
                closes[i] = 97.5;
            // Displayed bars start at 52: a fall from 100 to 97.5 adds one down box, 98 to 100.
            closes[52] = 100;
            ChartPanel panel = ChartFixture.Chart(closes);
            panel.DoCommand("CHS;R;0;2");
            panel.RedrawChart();

            Bitmap shot = Paint(panel);
            // The only box fills the plot width, so the rows that are black across most of the
            // width are the box.
            int top = -1, bottom = -1;
            // Top is the first row, and bottom the last, in which more than half of the pixels are
            // black.
            for (int y = 0; y < shot.Height; y++)
            {
                int count = 0;
                for (int x = 0; x < shot.Width; x++)
                    if (shot.GetPixel(x, y).ToArgb() == Color.Black.ToArgb())
                        count++;
                if (count > shot.Width / 2)
                {
                    if (top < 0) top = y;
                    bottom = y;
                }
            }
            Assert.GreaterOrEqual(top, 0, "no box drawn");
            // The box is drawn in the non-time window, so its own transform, not the price
            // window's, maps the rows back to prices.
            valrinex.prochart.chart.Transform xfm = panel.innerChart.nonTimeWindow.GetGeometryTransform();
            int maxY = panel.innerChart.GetGlobals().maxY;
            double pricePerPixel = Math.Abs(xfm.YValue(maxY - top) - xfm.YValue(maxY - top - 1));
            // Two pixels of tolerance allow for the box's edge rows.
            Assert.AreEqual(100, xfm.YValue(maxY - top), 2 * pricePerPixel);
            Assert.AreEqual(98, xfm.YValue(maxY - bottom), 2 * pricePerPixel);
        }

        [Test]
        public void ExportDataAsCsvWritesTheBarsToTheChosenFile()
        {
            // The GUID in "N" format makes the folder name unique, so earlier runs cannot leave a
            // file in the way.
            string dir = Path.Combine(Path.GetTempPath(), "chartcsv" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            string cwd = Environment.CurrentDirectory;
            // The current directory is switched so the dialog's default folder is the temporary
            // one. The finally block restores it.
            Environment.CurrentDirectory = dir;
            // Accepts the save dialog, which opens in the current folder with the default name.
            Timer accept = new Timer();
            accept.Interval = 200;
            // A WinForms timer ticks on the UI thread. It still fires while ExportDataAsCSV blocks
            // in the modal dialog's message loop.
            accept.Tick += delegate
            {
                foreach (Form f in Application.OpenForms)
                    foreach (Control c in f.Controls)
                        if (f != form && c is Button && c.Text == "Save")
                        {
                            accept.Stop();
                            ((Button)c).PerformClick();
                            return;
                        }
            };
            try
            {
                accept.Start();
                app.ExportDataAsCSV();
            }
            finally
            {
                accept.Stop();
                Environment.CurrentDirectory = cwd;
            }
            string[] lines = File.ReadAllLines(Path.Combine(dir, "chartdata.csv"));
            // The folder is deleted before the asserts, so a failed assert still removes it.
            Directory.Delete(dir, true);
            // 152 lines means one line per bar and no header line.
            Assert.AreEqual(152, lines.Length);
            // Time, open, high, low, close and volume of the last bar (close 101).
            string[] last = lines[151].Trim('"').Split(new string[] { "\",\"" }, StringSplitOptions.None);
            CollectionAssert.AreEqual(new string[] { "101", "102", "100", "101" }, new string[] { last[1], last[2], last[3], last[4] });
            Assert.AreEqual(6, last.Length);
        }

        [Test]
        public void SavedConditionsOnOpenHighAndLowComeBackFromTheirSaveString()
        {
            ChartPanel panel = app.GetChartPanel();
            // High > close, low < close and open >= close, as the conditions write themselves.
            app.DoCommand("CDS;Bar;0;^0;0;@H;@P;;^3;0;@L;@P;;^1;0;@O;@P;;");
            valrinex.prochart.alerts.ConditionSet set = (valrinex.prochart.alerts.ConditionSet)panel.innerChart.conditionSets[0];
            // Every fixture bar has open equal to close, high at close + 1 and low at close - 1,
            // so all three conditions hold on the last trimmed index.
            Assert.IsTrue(set.MatchesConditionAtIndex(panel.dataHandler.GetTrimmedClosePrices().Length - 1));
            // The set must write back exactly the string it was read from.
            Assert.AreEqual("CDS;Bar;0;^0;0;@H;@P;;^3;0;@L;@P;;^1;0;@O;@P;;", set.GetSaveString());
        }

        [Test]
        public void DataLockReadsAsLockedWhileEitherOfTwoThreadsHoldsIt()
        {
            DataLock dataLock = app.GetChartPanel().dataHandler.dataLock;
            // Counts the times the lock reads as unlocked while the counting thread holds it.
            // Interlocked keeps the count exact because both threads increment it.
            int unmarked = 0;
            System.Threading.ThreadStart takeTurns = delegate
            {
                for (int i = 0; i < 1000000; i++)
                {
                    dataLock.GetLock("test");
                    if (!dataLock.IsLocked())
                        System.Threading.Interlocked.Increment(ref unmarked);
                    dataLock.ReleaseLock();
                }
            };
            System.Threading.Thread other = new System.Threading.Thread(takeTurns);
            // The second thread and this one run the same million take-and-release loop at the
            // same time. Join waits until both have finished.
            other.Start();
            takeTurns();
            other.Join();
            Assert.AreEqual(0, unmarked);
        }

        [Test]
        public void TargetLinesStartAtTheThirdPressInThePriceWindow()
        {
            ChartPanel panel = app.GetChartPanel();
            // With snapping off, an anchor takes the clicked point itself rather than a snapped
            // value.
            panel.SetSnapStyle(ChartPanel.SNAP_NONE);
            panel.DoCommand("TGT");
            int x = panel.innerChart.GetLeftEdge() + 100, y = panel.innerChart.GetWindowTopEdge(1) + 60;
            panel.MousePressed(Mouse(x, y));
            panel.MousePressed(Mouse(x + 50, y + 40));
            panel.MousePressed(Mouse(x + 100, y + 120));
            valrinex.prochart.tools.Trendline first = (valrinex.prochart.tools.Trendline)panel.innerChart.priceWindow.foregroundDrawObjects[0];
            Assert.AreEqual("Target 1", first.descriptionString);
            // The first target line must start at the price of the third press, within 1e-9.
            Assert.AreEqual(panel.DatumForPoint(new net.awt.Point(x + 100, y + 120), 1).GetY(), first.anchorOne.GetY(), 1e-9);
        }

        [Test]
        public void ConfiguringAGannFanAfterAZoomKeepsItsAngles()
        {
            ChartPanel panel = app.GetChartPanel();
            panel.DoCommand("GFA");
            int x = panel.innerChart.GetRightEdge() - 200;
            panel.MousePressed(Mouse(x, panel.innerChart.GetWindowTopEdge(1) + 150));
            valrinex.prochart.tools.GannFan fan = (valrinex.prochart.tools.GannFan)panel.innerChart.priceWindow.foregroundDrawObjects[0];
            panel.ZoomIn(3);
            // Painting after the zoom lays the chart out at its new scale before the fan rebuilds
            // its lines from its own configuration.
            Paint(panel);
            fan.UpdateConfiguration(fan.GetConfiguration());
            valrinex.prochart.chart.GeometryTransform t = panel.GetWindowTransform(1);
            int h = panel.GetSize().height;
            for (int i = 0; i < fan.trendlines.Count; i++)
            {
                valrinex.prochart.tools.Trendline line = (valrinex.prochart.tools.Trendline)fan.trendlines[i];
                net.awt.Point a = t.TopDownPoint(h, panel.innerChart.GetIndexForTime(line.anchorOne.GetTimestamp()), line.anchorOne.GetY());
                net.awt.Point b = t.TopDownPoint(h, panel.innerChart.GetIndexForTime(line.anchorTwo.GetTimestamp()), line.anchorTwo.GetY());
                // Screen y grows downward, so a.y - b.y is the rise. Each line's pixel slope must
                // be within 5% of its angle entry.
                Assert.AreEqual(valrinex.prochart.tools.GannFan.angles[i], (double)(a.y - b.y) / (b.x - a.x), 0.05 * valrinex.prochart.tools.GannFan.angles[i], "line " + i);
            }
        }
    }
}
