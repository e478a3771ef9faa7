using System;
using System.Collections;
using ILOG.J2CsMapping.Util;
using valrinex.prochart;

namespace ProChart.Tests
{
    /// <summary>
    /// Data producer the chart creates by name from its "dataProducer" property, as the host
    /// program's own producer is; it answers every full update with the bars in Bars.
    /// </summary>
    public class TestProducer : IDataProducer
    {
        public static ArrayList Bars = new ArrayList();
        private string symbol;
        private int interval, duration, preBars, priceType;

        public void SetApplet(net.applet.Applet a) { }
        public net.applet.Applet GetApplet() { return null; }
        public void SetSymbol(string s) { symbol = s; }
        public string GetSymbol() { return symbol; }
        public void SetInterval(int i) { interval = i; }
        public int GetInterval() { return interval; }
        public void SetCustomInterval(int i, int multiple) { interval = i; }
        public void SetDuration(int d) { duration = d; }
        public int GetDuration() { return duration; }
        public void SetCustomDuration(DateTime? start, DateTime? end) { }
        public DateTime?[] GetCustomDuration() { return null; }
        public void FullUpdate(IDataConsumer dh) { dh.SetPendingData(new ArrayList(Bars)); }
        public void PrependRequest(int bars) { }
        public void StartRealTime() { }
        public void StopRealTime() { }
        public void SetPreBars(int p) { preBars = p; }
        public int GetPreBars() { return preBars; }
        public void SetPriceType(int type) { priceType = type; }
        public int GetPriceType() { return priceType; }
    }

    internal static class ChartFixture
    {
        /// <summary>Daily bars from 2 Jan 2023 whose closes are the given values (open = close, high = close + 1, low = close - 1).</summary>
        public static ArrayList Bars(double[] closes)
        {
            ArrayList bars = new ArrayList();
            DateTime t = new DateTime(2023, 1, 2);
            foreach (double c in closes)
            {
                OHLCV bar = new OHLCV();
                bar.time = t;
                bar.open = c;
                bar.high = c + 1;
                bar.low = c - 1;
                bar.close = c;
                bar.volume = 1000;
                bars.Add(bar);
                t = t.AddDays(1);
            }
            return bars;
        }

        /// <summary>A chart panel that loads the bars through TestProducer after the SCH command.</summary>
        public static ChartPanel Chart(double[] closes)
        {
            TestProducer.Bars = Bars(closes);
            Properties props = new Properties();
            props.SetProperty("dataProducer", typeof(TestProducer).FullName);
            ChartPanel panel = new ChartPanel(null, props);
            panel.SetSize(800, 600);
            panel.DoCommand("SCH;Test;TEST;C;20;100;52");
            return panel;
        }
    }
}
