// Stand-in for the trading venue's servers, written from the client's calls. It runs the web side
// (WebServer), the FIX side (FixServer) and the stock-quote proxy (QuoteProxy) on 127.0.0.1 only,
// at the ports of its settings file (TradingServer.exe.config), over one shared state (Trading)
// built from its data file; the rates move by a seeded random walk (Market). Start it with
// "mono TradingServer.exe" and stop it with Enter or Ctrl+C.
using System;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Threading;

namespace TradingServer
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            var settings = ConfigurationManager.AppSettings;
            string host = settings["Host"] ?? "127.0.0.1";
            int httpPort = int.Parse(settings["HttpPort"], CultureInfo.InvariantCulture);
            int fixPort = int.Parse(settings["FixPort"], CultureInfo.InvariantCulture);
            int tick = int.Parse(settings["TickMilliseconds"] ?? "1000", CultureInfo.InvariantCulture);

            ServerData data = ServerData.Load(Path.Combine(dir, settings["DataFile"]));
            var market = new Market(data);
            var trading = new Trading(data, market);
            var web = new WebServer(trading, host, httpPort, Path.Combine(dir, settings["FeedFile"]));
            web.Start();
            var fix = new FixServer(trading, web.BaseUrl, host, fixPort, settings["CompId"], dir);
            fix.Start();
            var quotes = new QuoteProxy(trading, host, int.Parse(settings["ProxyPort"], CultureInfo.InvariantCulture));
            quotes.Start();
            var timer = new Timer(_ =>
            {
                try
                {
                    trading.Tick();
                    fix.PublishRates();
                }
                catch (Exception e) { Console.WriteLine("Tick: " + e); }
            }, null, tick, tick);

            Console.WriteLine("Trading server: web side at " + web.BaseUrl + "/webservice/request, FIX side at " + host + ":" + fixPort
                + " (comp ID " + settings["CompId"] + "), stock-quote proxy at " + host + ":" + settings["ProxyPort"]);
            var stop = new ManualResetEvent(false);
            Console.CancelKeyPress += (s, e) => { e.Cancel = true; stop.Set(); };
            new Thread(() => { if (Console.In.ReadLine() != null) stop.Set(); }) { IsBackground = true }.Start();
            stop.WaitOne();
            timer.Dispose();
            fix.Stop();
            web.Stop();
            quotes.Stop();
            return 0;
        }
    }
}
