/*
 * Supplies demo price bars to a chart's data handler. FullUpdate stores the handler and panel and
 * loads history on a background thread, from a bundled file for one fixed request or otherwise
 * from a web service, with every line parsed and scaled by ParseLine. StartRealTime starts a
 * second thread that replays bundled ticks and quotes and, between ticks, serves scroll-back
 * requests left by PrependRequest. Callers and both threads share lock(this) for the load and the
 * prepend flags. FullUpdate must run before StartRealTime, because the tick thread uses the
 * handler and panel it sets.
 */
namespace valrinex.prochart.sampledata {
    using System;
    using System.Collections;
    using System.IO;
    using System.Net;
    using System.Threading;
    using ILOG.J2CsMapping.Collections;
    using ILOG.J2CsMapping.Text;
    using ILOG.J2CsMapping.Util;
    using net.applet;
    using net.lang;
    using DataHandler = valrinex.prochart.DataHandler;
    using Axis = valrinex.prochart.chart.Axis;
    using Calendar = ILOG.J2CsMapping.Util.ILOGCalendar;
    public class DemoDataReader : IDataProducer, Runnable {
        /// <summary>
        /// Tick period in milliseconds. It is static, so every instance shares it. Run sleeps this
        /// long between replayed ticks.
        /// </summary>
        public static int SLEEP = 1000;

        internal ChartPanel chartPanel;

        internal DataHandler dataHandler;

        internal DateTime? customStartDate;

        internal DateTime? customEndDate;

        internal OHLCV lastVal = null;

        /// <summary>
        /// Sent as the p parameter of the history request.
        /// </summary>
        internal int preBars = 0;

        /// <summary>
        /// Passed to GetStartDate. Values under 100 count days back, and larger values pick a span
        /// from its switch.
        /// </summary>
        internal int duration = 10;

        internal String symbol = "GOOG";

        internal String symbolDesc = "Google";

        /// <summary>
        /// Sent as the i parameter of the history request. SetInterval stores 112 as 110.
        /// </summary>
        internal int interval = 20;

        internal Thread tickThread = null;

        /// <summary>
        /// Multiplies every parsed open, high, low and close. It also bounds the random bid and ask
        /// offsets in Run.
        /// </summary>
        internal double barScaleFactor = 0.12;

        private SimpleDateFormat inFormat = new SimpleDateFormat("yyyy-MM-dd HH:mm:ss");

        internal SimpleDateFormat streamingInfoFormat = new SimpleDateFormat("HH:mm:ss");

        /// <summary>
        /// Opened on the first Run and never reset, so a restarted tick thread continues from where
        /// the last one stopped.
        /// </summary>
        internal TextReader tickInputStream = null;

        internal int[] tradeTypes = new int[] {  0, 1, 3 };

        private readonly Random random = new Random();

        /// <summary>
        /// Parser built by ParseDouble on first use and then shared by all instances.
        /// </summary>
        public static DummyFormat saveFormatter = null;

        /// <summary>
        /// Line position in the prepend file, kept between fetches so each scroll-back continues
        /// with the next bars.
        /// </summary>
        internal int lastLineNumber = 0;

        /// <summary>
        /// Set while FetchPrependData runs. It is only read or written under lock(this).
        /// </summary>
        private bool fetchingData;

        /// <summary>
        /// Marks a scroll-back request that is waiting for the tick thread.
        /// </summary>
        private bool prependRequested;

        /// <summary>
        /// Bar count of the pending request.
        /// </summary>
        private int fetchBars;

        public DemoDataReader() {
        }

        /// <summary>
        /// Sets two decimals and a prepend count of 50 on the handler, then loads history on a new
        /// thread so the caller is not blocked. Each call starts another load.
        /// </summary>
        public void FullUpdate(DataHandler dataHandler_0) {
            this.dataHandler = dataHandler_0;
            this.chartPanel = dataHandler_0.panel;
            dataHandler_0.SetDecimals(2);
            dataHandler_0.SetPrependBarCount(50);
            Runnable doLater = new DataRetriever(this);
            Thread t = new Thread(((ThreadStart) (new ThreadStart(doLater.Run))));
            t.Start();
        }

        /// <summary>
        /// Any duration other than 200 clears the custom start and end dates.
        /// </summary>
        public virtual void SetDuration(int duration_0) {
            this.duration = duration_0;
            if (!(duration_0 == valrinex.prochart.IDataProducer_Constants.CUSTOM)) {
                customStartDate = null;
                customEndDate = null;
            }
        }

        public virtual void SetInterval(int interval_0) {
            if (interval_0 == 112) interval_0 = 110;
            interval = interval_0;
        }

        public virtual void SetSymbol(String symbol_0) {
            this.symbol = symbol_0;
        }

        public virtual void StartRealTime() {
            tickThread = new Thread(((ThreadStart) (new ThreadStart(Run))));
            tickThread.Start();
        }

        /// <summary>
        /// The abort ends Run through its catch. The tick reader field is kept for the next start.
        /// </summary>
        public virtual void StopRealTime() {
            if (tickThread != null) tickThread.Abort();
            tickThread = null;
        }

        public virtual void SetCustomDuration(DateTime? start, DateTime? end) {
            Console.Out.WriteLine("set start/end to " + start + ", " + end);
            customStartDate = start;
            customEndDate = end;
        }

        public virtual DateTime?[] GetCustomDuration() {
            return new DateTime?[] { customStartDate, customEndDate };
        }

        /// <summary>
        /// Holds lock(this) for the whole load, so prepend flag calls from other threads wait until
        /// it finishes.
        /// </summary>
        private void RetrieveData() {
            lock (this) {
                TextReader input = null;
                WebResponse response = null;
                try {
                    // The start date, interval and preBars go into the query. The date is
                    // URL-encoded because its format contains a space and colons.
                    String requestString = "http://www.chartdata.example/prochartlive/getDemoData.jsp?d=" + ILOG.J2CsMapping.Net.URLEncoding.UrlEncode(inFormat.Format(GetStartDate(duration, interval)), null) + "&i=" + interval + "&p=" + preBars;
                    Uri requestUrl = new Uri(requestString);
                    String cachedDataFileName = "cached_data.txt";
                    String sampleRequestString = "http://www.chartdata.example/prochartlive/getData.jsp?d=2006-09-14+09%3A30%3A00&i=0&p=52";
                    // Only a request equal to the fixed sample string is served from the bundled
                    // file. Every other request goes to the web service.
                    if (requestString.Equals(sampleRequestString)) input = new StreamReader(GetType().Assembly.GetFile(cachedDataFileName));
                    if (input == null) {
                        response = WebRequest.Create(requestUrl).GetResponse();
                        input = new StreamReader(response.GetResponseStream());
                    }
                    ArrayList data = new ArrayList();
                    String nextLine = input.ReadLine();
                    while (nextLine != null) {
                        // Lines of five characters or fewer, such as a lone ';', are skipped. A
                        // longer line that ParseLine rejects is added as null.
                        if (nextLine.Length > 5) data.Add(ParseLine(nextLine));
                        nextLine = input.ReadLine();
                    }
                    if (dataHandler != null) {
                        dataHandler.SetPendingData(data);
                    }
                } catch (Exception e) {
                    Console.Error.WriteLine(e.StackTrace);
                    dataHandler.SetDataUnavailableMessage();
                } finally {
                    if (input != null) input.Close();
                    if (response != null) response.Close();
                }
            }
        }

        public virtual int GetInterval() {
            return interval;
        }

        public virtual void FullUpdate(IDataConsumer dh) {
            // The consumer must be a DataHandler; any other type throws from the cast.
            FullUpdate(((DataHandler) dh));
        }

        public virtual Applet GetApplet() {
            return null;
        }

        public virtual int GetDuration() {
            return duration;
        }

        public virtual int GetPreBars() {
            return preBars;
        }

        public virtual String GetSymbol() {
            return symbol;
        }

        public virtual void SetApplet(Applet a) {
        }

        public virtual void SetPreBars(int preBars_0) {
            this.preBars = preBars_0;
        }

        public virtual int GetPriceType() {
            return 0;
        }

        public virtual void SetPriceType(int type) {
        }

        public virtual void SetCustomInterval(int interval_0, int multiple) {
        }

        /// <summary>
        /// Starts from a fixed reference moment, not the current time, and moves it back. A parse
        /// failure is ignored and leaves the calendar at its default time.
        /// </summary>
        private static DateTime? GetStartDate(int duration_0, int interval_1) {
            ILOGCalendar cal = ILOGCalendar.GetInstance();
            SimpleDateFormat customFormatter = new SimpleDateFormat("yyyy-MM-dd, HH:mm:ss");
            try {
                    cal.SetTime(((DateTime?) customFormatter.Parse("2006-09-15, 09:30:00")));
            } catch (Exception e) {
            }
            // Example: duration 3 steps the calendar back three days, one per loop pass, each
            // followed by the weekday check.
            if (duration_0 < 100) {
                for (int i = 0; i < duration_0; i++) {
                    cal.Add(Calendar.DATE, -1);
                    int x = cal.Get(Calendar.DAY_OF_WEEK);
                    while (x == Calendar.SATURDAY || x == Calendar.SUNDAY) {
                        cal.Add(Calendar.DATE, -1);
                        x = cal.Get(Calendar.DAY_OF_WEEK);
                    }
                }
            } else {
                // Values 101 to 110 and 112 step back by months or years, and 100 jumps to the
                // first day of the reference year. Any other value leaves the reference moment
                // unchanged.
                switch (duration_0) {
                    case 100:
                        cal.Set(Calendar.DAY_OF_YEAR, 1);
                        break;

                    case 101:
                        Console.Out.WriteLine("one month");
                        cal.Add(Calendar.MONTH, -1);
                        break;

                    case 102:
                        cal.Add(Calendar.MONTH, -3);
                        break;

                    case 103:
                        cal.Add(Calendar.MONTH, -6);
                        break;

                    case 104:
                        cal.Add(Calendar.MONTH, -9);
                        break;

                    case 105:
                        cal.Add(Calendar.YEAR, -1);
                        break;

                    case 106:
                        cal.Add(Calendar.YEAR, -2);
                        break;

                    case 107:
                        cal.Add(Calendar.YEAR, -3);
                        break;

                    case 108:
                        cal.Add(Calendar.YEAR, -4);
                        break;

                    case 109:
                        cal.Add(Calendar.YEAR, -5);
                        break;

                    case 110:
                        cal.Add(Calendar.YEAR, -10);
                        break;

                    case 112:
                        cal.Add(Calendar.YEAR, -30);
                        break;
                }
            }
            return cal.GetTime();
        }

        /// <summary>
        /// Expects pipe-separated fields in the order time, open, high, low, close, volume. Returns
        /// null for a lone ';' or for any line that fails to parse.
        /// </summary>
        internal OHLCV ParseLine(String ins0) {
            OHLCV res;
            if (ins0.Equals(";")) {
                res = null;
            } else {
                StringTokenizer lineTok = new StringTokenizer(ins0, "|");
                try {
                    OHLCV val = new OHLCV();
                    val.time = ((DateTime?) inFormat.Parse(lineTok.NextToken()));
                    val.open = ParseDouble(lineTok.NextToken());
                    val.high = ParseDouble(lineTok.NextToken());
                    val.low = ParseDouble(lineTok.NextToken());
                    val.close = ParseDouble(lineTok.NextToken());
                    val.volume = ParseDouble(lineTok.NextToken());
                    // Example: a close of 500 becomes 60 after scaling by 0.12. Volume is not
                    // scaled.
                    AdjustBarVals(val);
                    res = val;
                } catch (Exception e) {
                    Console.Out.WriteLine("parse exception");
                    Console.Error.WriteLine(e.StackTrace);
                    res = null;
                }
            }
            return res;
        }

        private void AdjustBarVals(OHLCV bar) {
            bar.open = bar.open * barScaleFactor;
            bar.close = bar.close * barScaleFactor;
            bar.high = bar.high * barScaleFactor;
            bar.low = bar.low * barScaleFactor;
        }

        /// <summary>
        /// The shared formatter is built once with '.' as the decimal separator. If it fails,
        /// Double.Parse with NumberFormatProvider is tried, and -1.0 is returned when both fail.
        /// </summary>
        public static double ParseDouble(String ins0) {
            if (saveFormatter == null) {
                DummyFormat format = DummyFormat.GetNumberInstance();
                DummyFormat decimalFormat = format;
                decimalFormat.ApplyPattern("#####.###########");
                System.Globalization.NumberFormatInfo decimalFormatSymbols = new System.Globalization.NumberFormatInfo();
                decimalFormatSymbols.NumberDecimalSeparator = '.'.ToString();
                decimalFormat.SetDecimalFormatSymbols(decimalFormatSymbols);
                saveFormatter = decimalFormat;
            }
            double res;
            try {
                res = Convert.ToDouble(saveFormatter.Parse(ins0.Trim()));
            } catch (Exception) {
                try {
                    res = System.Double.Parse(ins0.Trim(), NumberFormatProvider.NumberFormat);
                } catch (Exception) {
                    Console.Error.WriteLine("can't parse " + ins0 + " into a double");
                    res = -1.0;
                }
            }
            return res;
        }

        /// <summary>
        /// Tick thread body. It replays one_second.txt line by line until StopRealTime clears
        /// tickThread. If FullUpdate has not set the handler and panel, the first use throws and
        /// the silent catch ends the thread.
        /// </summary>
        public virtual void Run() {
            try {
                if (tickInputStream == null) tickInputStream = new StreamReader(GetType().Assembly.GetFile("one_second.txt"));
                String nextTickLine = tickInputStream.ReadLine();
                while (tickThread != null) {
                    if (SLEEP < 100) {
                        Thread.Sleep(SLEEP);
                        // have to sleep first because current time may not have been retrieved yet
                        // second, fetch if needed
                        FetchPrependData();
                    } else {
                        // With the default period of 1000 ms, this checks for a scroll-back
                        // request every 100 ms, ten times per tick.
                        for (int i = 0; i < 10; i++) {
                            Thread.Sleep(SLEEP / 10);
                            FetchPrependData();
                        }
                    }
                    // After the last line, the loop keeps sleeping and serving prepend requests
                    // but sends no more ticks.
                    if (nextTickLine != null) {
                        OHLCV newVal = ParseLine(nextTickLine);
                        if (newVal != null) {
                            int tradeType = tradeTypes[random.Next(3)];
                            // Passes the low, high, close and volume of the replayed line; open is not
                            // sent.
                            dataHandler.UpdateTick(newVal.time, newVal.low, newVal.high, newVal.close, newVal.volume, true, true, true);
                            int bidSize = random.Next(100);
                            int askSize = random.Next(100);
                            // Bid is the low minus a random amount below barScaleFactor, and ask is
                            // the high plus such an amount. Both sizes are random from 0 to 99.
                            dataHandler.UpdateStreamingInfo(streamingInfoFormat.Format(newVal.time), newVal.low - (random.NextDouble()) * barScaleFactor, bidSize, newVal.high + (random.NextDouble()) * barScaleFactor, askSize, newVal.close, 0.0, (int) newVal.volume);
                        }
                        nextTickLine = tickInputStream.ReadLine();
                    }
                }
            } catch (Exception e) {
            }
        }

        public bool IsFetchingData() {
            lock (this) {
                return fetchingData;
            }
        }

        /// <summary>
        /// Records a request only when none is pending or running, so repeated calls while
        /// scrolling are dropped until the current fetch ends.
        /// </summary>
        public virtual void PrependRequest(int bars) {
            lock (this) {
                if (prependRequested || fetchingData) return;
                prependRequested = true;
                fetchBars = bars;
            }
        }

        /// <summary>
        /// Turns a pending request into a running one. Returns false when nothing is pending or a
        /// fetch is already running.
        /// </summary>
        private bool BeginFetch() {
            lock (this) {
                if (!prependRequested || fetchingData) return false; else {
                    fetchingData = true;
                    prependRequested = false;
                    return true;
                }
            }
        }

        /// <summary>
        /// Clears the running flag so PrependRequest accepts the next request.
        /// </summary>
        private bool EndFetch() {
            lock (this) {
                if (!fetchingData) return false; else {
                    fetchingData = false;
                    return true;
                }
            }
        }

        /// <summary>
        /// Runs on the tick thread. Bars are read from prepend_data.txt, moved into the visible
        /// price range of the first chart window, given dates from CreateBeforeBarDateTimeValues,
        /// and prepended.
        /// </summary>
        private void FetchPrependData() {
            if (!BeginFetch()) {
                return;
            }
            try {
                /*
				* simulate the apologies initial approx rate change used heerre, calculate
				* offset and scale factors to place the data roughly in the currently displiyed area
				*/
                Axis yAxis = chartPanel.innerChart.GetAxisFromWindow(0);
                double apologiesInitRate = 158.5;
                double currentStartRate = yAxis.GetAxisStart();
                // Half the axis span. Example: with an axis from 50 to 70 the scale is 10, so a
                // parsed close of 159.0 becomes (159.0 - 158.5) * 10 + 50 = 55.
                double currentScale = (yAxis.GetAxisEnd() - yAxis.GetAxisStart()) / 2.0;
                DateTime?[] datesForNewBars = dataHandler.CreateBeforeBarDateTimeValues(fetchBars);
                TextReader input = null;
                try {
                    ArrayList newData = new ArrayList();
                    if (input == null) input = new StreamReader(GetType().Assembly.GetFile("prepend_data.txt"));
                    String next = input.ReadLine();
                    int currentLineNumber = 0;
                    // Skips the lines used by earlier fetches.
                    while (next != null && currentLineNumber < lastLineNumber) {
                        next = input.ReadLine();
                        currentLineNumber++;
                    }
                    while (newData.Count < datesForNewBars.Length) {
                        // At end of file the file is reopened and reading continues from its first
                        // line, so any number of bars can be supplied.
                        if (next == null) {
                            input.Close();
                            input = new StreamReader(GetType().Assembly.GetFile("prepend_data.txt"));
                            lastLineNumber = 1;
                            next = input.ReadLine();
                        }
                        OHLCV newVal = ParseLine(next);
                        // Null lines are skipped without using a date, so each date gets exactly
                        // one bar.
                        if (newVal != null) {
                            newVal.open = newVal.open - apologiesInitRate;
                            newVal.close = newVal.close - apologiesInitRate;
                            newVal.high = newVal.high - apologiesInitRate;
                            newVal.low = newVal.low - apologiesInitRate;
                            newVal.open = newVal.open * currentScale;
                            newVal.close = newVal.close * currentScale;
                            newVal.high = newVal.high * currentScale;
                            newVal.low = newVal.low * currentScale;
                            newVal.open = newVal.open + currentStartRate;
                            newVal.close = newVal.close + currentStartRate;
                            newVal.high = newVal.high + currentStartRate;
                            newVal.low = newVal.low + currentStartRate;
                            // create new vals with "new" dates tagged on them
                            newVal.time = datesForNewBars[newData.Count];
                            newData.Add(newVal);
                        }
                        next = input.ReadLine();
                        lastLineNumber++;
                    }
                    /*
					* since we have just read bars worth of data, clearly there are more
					* bars that can be fetched
					*/
                    input.Close();
                    if (newData.Count > 0) {
                        dataHandler.PrependData(newData);
                    }
                } catch (Exception e) {
                    return;
                }
            } finally {
                // Runs even after the early return, so a failed fetch does not block later
                // requests.
                EndFetch();
            }
        }

        /// <summary>
        /// Runnable that lets FullUpdate run RetrieveData on its own thread.
        /// </summary>
        public sealed class DataRetriever : Runnable {
            private readonly DemoDataReader reader;

            public DataRetriever(DemoDataReader reader_0) {
                this.reader = reader_0;
            }

            public void Run() {
                reader.RetrieveData();
            }
        }
    }
}
