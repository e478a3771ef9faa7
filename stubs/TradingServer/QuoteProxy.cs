// Stand-in for the outside stock-quote service that the client fetches through its proxy server
// (Connection.MakeStockQuoteRequest): a small HTTP proxy on 127.0.0.1 that answers a quotes.csv
// request with one line a symbol asked, in the fields its f parameter names, computed from the
// Market's rates, and tunnels a CONNECT (the FIX engine's way through the proxy); any other
// request gets 404.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;
using System.Web;

namespace TradingServer
{
    public class QuoteProxy
    {
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        private readonly Trading _trading;
        private readonly TcpListener _listener;

        public QuoteProxy(Trading trading, string host, int port)
        {
            _trading = trading;
            _listener = new TcpListener(IPAddress.Parse(host), port);
        }

        /// <summary>A port already taken leaves the other sides running without quotes.</summary>
        public void Start()
        {
            try { _listener.Start(); }
            catch (SocketException e) { Console.WriteLine("Quotes: " + e.Message); return; }
            new Thread(() =>
            {
                while (true)
                {
                    TcpClient client;
                    try { client = _listener.AcceptTcpClient(); }
                    catch (Exception) { break; }
                    ThreadPool.QueueUserWorkItem(_ => Serve(client));
                }
            }) { IsBackground = true }.Start();
        }

        public void Stop() { _listener.Stop(); }

        /// <summary>
        /// A proxy request names the whole URL ("GET http://host/path?query HTTP/1.1"); CONNECT
        /// host:port, which the client's FIX engine sends through its proxy, opens a tunnel.
        /// </summary>
        private void Serve(TcpClient client)
        {
            using (client)
            using (NetworkStream stream = client.GetStream())
            {
                try
                {
                    var reader = new StreamReader(stream, Encoding.ASCII);
                    string[] line = (reader.ReadLine() ?? "").Split(' ');
                    while (!string.IsNullOrEmpty(reader.ReadLine())) { }
                    Uri url;
                    if (line.Length == 3 && line[0] == "CONNECT")
                    {
                        Tunnel(stream, line[1]);
                        return;
                    }
                    int status = 404;
                    string body = "Not found";
                    if (line.Length == 3 && Uri.TryCreate(line[1], UriKind.Absolute, out url) && url.AbsolutePath.EndsWith("/quotes.csv"))
                    {
                        var query = HttpUtility.ParseQueryString(url.Query);
                        status = 200;
                        body = Quotes(query["s"] ?? "", query["f"] ?? "sl1");
                    }
                    byte[] bytes = Encoding.ASCII.GetBytes(body);
                    Send(stream, "HTTP/1.1 " + status + (status == 200 ? " OK" : " Not Found") + "\r\nContent-Type: text/csv\r\nContent-Length: "
                        + bytes.Length + "\r\nConnection: close\r\n\r\n");
                    stream.Write(bytes, 0, bytes.Length);
                }
                catch (Exception e) { Console.WriteLine("Proxy: " + e.Message); }
            }
        }

        /// <summary>Passes the bytes both ways between the client and host:port until one side closes.</summary>
        private static void Tunnel(NetworkStream stream, string target)
        {
            int colon = target.LastIndexOf(':');
            using (var server = new TcpClient())
            {
                try { server.Connect(target.Substring(0, colon), int.Parse(target.Substring(colon + 1), Inv)); }
                catch (SocketException)
                {
                    Send(stream, "HTTP/1.0 502 Bad Gateway\r\n\r\n");
                    return;
                }
                Send(stream, "HTTP/1.0 200 Connection established\r\n\r\n");
                NetworkStream other = server.GetStream();
                Task.WaitAny(stream.CopyToAsync(other), other.CopyToAsync(stream));
            }
        }

        private static void Send(NetworkStream stream, string text)
        {
            byte[] bytes = Encoding.ASCII.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }

        /// <summary>
        /// One CSV line a known symbol: s symbol, l1 last (mid), d1/t1 date and time, c1 change and p2
        /// change in percent since p (the previous day's close), o/h/g today's open, high and low,
        /// n name; any other field is N/A.
        /// </summary>
        private string Quotes(string symbols, string fields)
        {
            var text = new StringBuilder();
            DateTime now = DateTime.UtcNow, today = now.Date;
            Market market = _trading.Market;
            foreach (string symbol in symbols.Split(new[] { ',', '"', ' ', '+' }, StringSplitOptions.RemoveEmptyEntries).Where(market.Has))
            {
                int digits = _trading.Data.FindInstrument(symbol).Digits;
                Func<double, string> rate = v => Math.Round(v, digits).ToString("F" + digits, Inv);
                double last = (double)market.Mid(symbol);
                double close = (double)market.MidAt(symbol, today.AddMinutes(-1));
                Bar day = market.History(symbol, today, now, 1440).FirstOrDefault() ?? new Bar { Open = last, High = last, Low = last };
                var values = new List<string>();
                foreach (Match f in Regex.Matches(fields, "[a-z][0-9]?"))
                {
                    switch (f.Value)
                    {
                        case "s": case "n": values.Add("\"" + symbol + "\""); break;
                        case "l1": values.Add(rate(last)); break;
                        case "d1": values.Add("\"" + now.ToString("M/d/yyyy", Inv) + "\""); break;
                        case "t1": values.Add("\"" + now.ToString("h:mmtt", Inv).ToLowerInvariant() + "\""); break;
                        case "c1": values.Add((last >= close ? "+" : "") + rate(last - close)); break;
                        case "o": values.Add(rate(day.Open)); break;
                        case "h": values.Add(rate(Math.Max(day.High, last))); break;
                        case "g": values.Add(rate(Math.Min(day.Low, last))); break;
                        case "p": values.Add(rate(close)); break;
                        case "p2": values.Add("\"" + ((last - close) / close * 100).ToString("+0.00;-0.00", Inv) + "%\""); break;
                        default: values.Add("N/A"); break;
                    }
                }
                text.Append(string.Join(",", values)).Append("\r\n");
            }
            return text.ToString();
        }
    }
}
