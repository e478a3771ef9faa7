using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using NUnit.Framework;
using valrinex.prochart;

namespace ProChart.Tests
{
    /// <summary>The menu that a right-click on a trend line opens.</summary>
    [TestFixture]
    public class TrendlineMenuTests
    {
        [Test]
        public void TrendLineMenuDrawsEachItemWithThePopupsGraphics()
        {
            ChartPanel panel = ChartFixture.Chart(new double[] { 100, 101, 102 });
            MethodInfo draw = typeof(MenuItem).GetMethod("OnDrawItem", BindingFlags.NonPublic | BindingFlags.Instance);
            // The popup draws all its items with one Graphics, as Mono's menu does.
            using (Bitmap b = new Bitmap(200, 200))
            using (Graphics g = Graphics.FromImage(b))
                foreach (MenuItem item in panel.contextMenu.trendlinePopupMenu.netMenu.MenuItems)
                    draw.Invoke(item, new object[] { new DrawItemEventArgs(g, SystemFonts.MenuFont, new Rectangle(0, item.Index * 20, 200, 20), item.Index, DrawItemState.None) });
        }
    }
}
