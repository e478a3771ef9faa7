/*
 * Tests the popup menu that a right-click on a trend line opens, and the dialog behind its
 * Configure item. One test calls each item's protected OnDrawItem through reflection with a single
 * shared Graphics on a bitmap, and it passes if no item throws. The other builds a chart through
 * the host control, fed by a test data producer, and opens the tool dialog on a trend line made by
 * hand. On the form's Shown event it picks a width and clicks Done, so the dialog closes by itself
 * and SetVisible returns before the line's width is checked.
 */
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using NUnit.Framework;
using valrinex.prochart;
using valrinex.prochart.chart;
using valrinex.prochart.ui;

namespace ProChart.Tests
{
    /// <summary>The menu that a right-click on a trend line opens.</summary>
    [TestFixture, Apartment(System.Threading.ApartmentState.STA)]
    public class TrendlineMenuTests
    {
        [Test]
        public void TrendLineMenuDrawsEachItemWithThePopupsGraphics()
        {
            ChartPanel panel = ChartFixture.Chart(new double[] { 100, 101, 102 });
            // OnDrawItem is protected, so it is reached through reflection.
            MethodInfo draw = typeof(MenuItem).GetMethod("OnDrawItem", BindingFlags.NonPublic | BindingFlags.Instance);
            // The popup draws all its items with one Graphics, as Mono's menu does.
            using (Bitmap b = new Bitmap(200, 200))
            using (Graphics g = Graphics.FromImage(b))
                foreach (MenuItem item in panel.contextMenu.trendlinePopupMenu.netMenu.MenuItems)
                    draw.Invoke(item, new object[] { new DrawItemEventArgs(g, SystemFonts.MenuFont, new Rectangle(0, item.Index * 20, 200, 20), item.Index, DrawItemState.None) });
        }

        [Test]
        public void ConfigureItemSetsTheTrendLinesWidth()
        {
            TestProducer.Bars = ChartFixture.Bars(new double[] { 100, 101, 102 });
            ILOG.J2CsMapping.Util.Properties props = new ILOG.J2CsMapping.Util.Properties();
            props.SetProperty("dataProducer", typeof(TestProducer).FullName);
            // The host's chart control, which loads the chart's UI strings.
            ChartPanel panel = new valrinex.prochart.control.ChartApplicationPanel(props).GetChartPanel();
            panel.DoCommand("SCH;Test;TEST;C;20;100;52");
            valrinex.prochart.tools.Trendline line = new valrinex.prochart.tools.Trendline(new Datum(63808214400000, 100, null), new Datum(63808387200000, 102, null), 2, net.awt.Color.red, panel, 1);
            // As the menu's Configure item builds it.
            ToolConfigurationDialog dialog = new ToolConfigurationDialog(line, panel);
            dialog.netForm.Shown += (s, e) =>
            {
                ((net.swing.JComboBox)dialog.valueComponents[Strings.GetString("Trendline.lineWidth")]).SetSelectedIndex(2);
                dialog.doneButton.netButton.PerformClick();
            };
            dialog.SetVisible(true);
            Assert.AreEqual(3, line.lineWidth);
        }
    }
}
