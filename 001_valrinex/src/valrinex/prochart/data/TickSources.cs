/*
 * Feeds trade updates into a ProChartDataProducer through UpdateTradeData from three sources.
 * TickLaggard and TickHammer each start their own thread in the constructor. They invent prices
 * within half a unit of the producer's last close until Stop clears their running flag.
 * TickLaggard paces its ticks and advances a simulated clock, while TickHammer loops without
 * pausing and stamps each tick with the current time. QuoteListener opens a socket, subscribes
 * symbols, and on a reader thread parses each incoming text line into time, price, size, volume
 * and change.
 */
using System;
using System.IO;
using net.lang;
using net.awt;
using net.io;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using valrinex.prochart.io;
using Thread = System.Threading.Thread;
using ThreadStart = System.Threading.ThreadStart;

namespace valrinex.prochart.data
{
    public class TickLaggard:Runnable
    {
        private volatile bool running = true;
        internal bool firstTime = true;

        internal TickLaggard(ProChartDataProducer dp)
        {
            dataProducer = dp;
            Thread aThread = new Thread(new ThreadStart(Run));
            aThread.Start();
        }

        public virtual void  Run()
        {
            // The first tick waits 10 seconds and later ones 1 second.
            firstTime = true;
            while (running)
            {
                try
                {
                    if (firstTime)
                    {
                        Thread.Sleep(10000);
                    }
                    else
                    {
                        Thread.Sleep(1000);
                    }
                }
                catch (Exception /*e*/)
                {
                }
                // The simulated clock starts from the producer's last value, so lastVal must be
                // set before the first tick is built. Dividing and multiplying the ticks by 10000
                // drops anything below a whole millisecond.
                if (lastTime == null)
                    lastTime = new DateTime(dataProducer.lastVal.time.Value.Ticks / 10000 * 10000);
                DateTime? curTime = new DateTime(lastTime.Value.Ticks / 10000 * 10000);
                // The first tick jumps 3,000,000 ms, 50 minutes, past the seed time; each later
                // tick adds 1000 ms, one simulated second.
                if (firstTime)
                {
                    curTime = new DateTime((curTime.Value.Ticks/10000 + 3000000) * 10000);
                    firstTime = false;
                }
                else
                    curTime = new DateTime((curTime.Value.Ticks/10000 + 1000) * 10000);

                lastTime = curTime;
                // Price is the last close plus a random offset in [-0.5, 0.5); size and volume are
                // fixed at 100 and change at 0.
                if (dataProducer.lastVal != null)
                    dataProducer.UpdateTradeData(curTime, dataProducer.lastVal.close + (new Random().NextDouble() - 0.5), 100, 100, 0);
            }
        }
        internal DateTime? lastTime = null;
        internal ProChartDataProducer dataProducer = null;

        public void  Stop()
        {
            running = false;
        }
    }

    public class TickHammer:Runnable
    {
        private volatile bool running = true;
        private Random random = new Random();

        internal TickHammer(ProChartDataProducer dp)
        {
            dataProducer = dp;
            Thread aThread = new Thread(new ThreadStart(Run));
            aThread.Start();
        }

        /// <summary>
        /// Has no sleep, so ticks come as fast as UpdateTradeData returns.
        /// </summary>
        public virtual void  Run()
        {
            while (running)
            {
                DateTime? curTime = System.DateTime.Now;
                if (dataProducer.lastVal != null)
                    dataProducer.UpdateTradeData(curTime, dataProducer.lastVal.close + (random.NextDouble() - 0.5), 100, 100, 0);
            }
        }
        internal ProChartDataProducer dataProducer = null;

        public void  Stop()
        {
            running = false;
        }
    }

    public class QuoteListener: Runnable
    {
        /// <summary>
        /// client, ins0 and xout are set together by Init and released through Finish;
        /// StartListening calls Init again when client is null.
        /// </summary>
        internal Socket client = null;
        internal TextReader ins0 = null;
        internal TextWriter xout = null;
        internal Thread readThread = null;
        internal ProChartDataProducer dataProducer = null;
        internal SimpleDateFormat dateParser = new SimpleDateFormat("HH:mm:ss");

        /// <summary>
        /// Stand-alone entry that connects and sends one subscription.
        /// </summary>
        public static void Main(string[] args)
        {
            QuoteListener client = new QuoteListener();
            client.Init();

            client.SubscribeSymbol("GOOG");
        }

        /// <summary>
        /// <tt>init</tt> opens a socket to the server.
        /// </summary>
        public void Init()
        {
            try
            {
                {
                    System.Console.Out.WriteLine("trying to open");
                    client = new Socket("quotes.example",10257);
                    ins0 = new StreamReader(client.GetInputStream());
                    xout = client.GetOutputStream();
                    System.Console.Out.WriteLine("opened");
                    return;
                }
            }
            catch (System.IO.IOException e)
            {
                System.Console.Error.WriteLine("problem creating socket at server:" + e.Message);
            }
        }

        /// <summary>
        /// Reads one line at a time until the stream ends or StopListening or Finish clears
        /// readThread. A read error ends the loop as the end of stream does; Finish is then called
        /// unless readThread was already cleared. A malformed line is skipped.
        /// </summary>
        public virtual void  Run()
        {
            String s = null;

            while (readThread != null)
            {
                try
                {
                    s = ins0.ReadLine();
                    if (s == null)
                        break;
                    NotifyListeners(s);
                }
                catch (System.IO.IOException /*e*/)
                {
                    break;
                }
                catch (System.FormatException /*e*/)
                {
                }
                catch (System.ArgumentOutOfRangeException /*e*/)
                {
                }
                catch (System.OverflowException /*e*/)
                {
                }
            }
            if (readThread != null)
            {
                try
                {
                    Finish();
                }
                catch (System.IO.IOException /*e*/)
                {
                }
            }
        }

        public void NotifyListeners(String s)
        {
            // Heartbeat lines containing "ping" carry no trade.
            if (!s.IndexOf("ping").Equals(-1))
            {
                return;
            }
            int idx = s.IndexOf("symbol:") + 7;
            int next = s.IndexOf(",", idx);

            // Each value is the text between its key and the next comma, so every field read must
            // be followed by a comma; for example "size:200," gives 200.
            idx = s.IndexOf("time:") + 5;
            next = s.IndexOf(",", idx);
            DateTime? time = null;
            {
                try
                {
                    // A time that cannot be parsed falls back to the local current time, so the
                    // tick is still passed on.
                    time = System.DateTime.Parse(s.Substring(idx, (next - idx)));
                }
                catch (System.Exception /*e*/)
                {
                    time = System.DateTime.Now;
                    System.Console.Out.WriteLine("gagged on date format in streaming data");
                }
            }

            idx = s.IndexOf("price:") + 6;
            next = s.IndexOf(",", idx);
            double latestPrice = Double.Parse(s.Substring(idx, (next - idx)), NumberFormatProvider.NumberFormat);

            idx = s.IndexOf("yClosePrice:") + 12;
            next = s.IndexOf(",", idx);
            double yClose = Double.Parse(s.Substring(idx, (next - idx)), NumberFormatProvider.NumberFormat);

            idx = s.IndexOf("size:") + 5;
            next = s.IndexOf(",", idx);
            int size = int.Parse(s.Substring(idx, (next - idx)));

            idx = s.IndexOf("volume:") + 7;
            next = s.IndexOf(",", idx);
            long volume = Int64.Parse(s.Substring(idx, (next - idx)), System.Globalization.NumberStyles.Integer);

            // Change is a fraction of the prior close: price 105 against 100 gives 0.05. A prior
            // close of zero yields infinity or NaN, since this is floating-point division.
            double change = (latestPrice - yClose) / yClose;

            if (dataProducer != null)
            {
                dataProducer.UpdateTradeData(time, latestPrice, size, volume, change);
            }
        }
        public virtual void  Finalize()
        {
            Finish();
        }

        public void SubscribeSymbol(String s)
        {
            xout.WriteLine("s:" + s.ToUpper());
            xout.Flush();
        }

        public void UnsubscribeSymbol(String s)
        {
            xout.WriteLine("u:" + s.ToUpper());
            xout.Flush();
        }

        public void StopListening()
        {
            readThread = null;
            Finish();
        }

        /// <summary>
        /// Init must have opened ins0 before Run reads from it.
        /// </summary>
        public void StartListening()
        {
            if (client == null)
                Init();
            readThread = new Thread(new ThreadStart(Run));
            readThread.Start();
        }

        /// <summary>
        /// Sends "exit", stops the read loop by clearing readThread, and closes both streams. It
        /// then clears client so the next StartListening reconnects.
        /// </summary>
        public void Finish()
        {
            xout.WriteLine("exit");
            readThread = null;
            xout.Flush();
            xout.Close();
            try
            {
                ins0.Close();
            }
            catch (System.IO.IOException e)
            {
                System.Console.Error.WriteLine("exception closing socket server:" + e.Message);
            }
            client = null;
        }

    }
}
