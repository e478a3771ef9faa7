/*
 * Serves sample price data to a DataHandler. FullUpdate starts a thread that runs RetrieveData,
 * which loads history from the bundled cached_data resource when the built request matches one
 * fixed request and from the web otherwise. StartRealTime starts a tick thread whose Run replays
 * the one_second resource line by line as ticks with random bid and ask. Between ticks, Run serves
 * prepend requests. PrependRequest only records a request; the tick thread claims it through
 * BeginFetch, builds older bars from the prepend_data resource rescaled to the chart axis,
 * prepends them and releases it through EndFetch.
 */
using valrinex.prochart;
using valrinex.prochart.chart;
using valrinex.prochart.data;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Net;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using System;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using net.applet;
using net.lang;
using net.util;

namespace valrinex.prochart.sampledata
{
	public class DataReader : valrinex.prochart.IDataProducer, Runnable
	{
		/// <summary>
		/// Taken from the handler's panel; FetchPrependData reads its axis range.
		/// </summary>
		internal ChartPanel chartPanel;

		internal DataHandler dataHandler;

		/// <summary>
		/// The custom range is kept only while the duration is 200; any other SetDuration clears
		/// it.
		/// </summary>
		internal System.Nullable<DateTime> customStartDate;

		internal System.Nullable<DateTime> customEndDate;

		public Thread updateThread;

		/// <summary>
		/// This flag and prependRequested form a handshake guarded by the instance lock. A request
		/// is accepted only when neither is set, and BeginFetch turns a pending request into a
		/// running fetch.
		/// </summary>
		private bool fetchingData;

		private bool prependRequested;

		/// <summary>
		/// Bar count of the accepted request, read by FetchPrependData.
		/// </summary>
		private int fetchBars;

		internal OHLCV lastVal = null;

		/// <summary>
		/// Sent as the p query parameter.
		/// </summary>
		internal int preBars = 0;

		internal int duration = 10;

		internal string symbol = "GOOG";

		internal string symbolDesc = "Google";

		internal int interval = 20;

		/// <summary>
		/// Run loops while this is non-null, so clearing it ends the tick loop.
		/// </summary>
		internal Thread tickThread = null;

		/// <summary>
		/// Multiplies every parsed open, high, low and close, and sets the upper bound of the
		/// random spread added to simulated bids and asks.
		/// </summary>
		internal double barScaleFactor = 0.12;

		/// <summary>
		/// Milliseconds between simulated ticks, shared by all instances.
		/// </summary>
		public static int SLEEP = 1000;

		/// <summary>
		/// Format of the time field in the sample lines, also used to build the d query value.
		/// </summary>
		private SimpleDateFormat inFormat = new SimpleDateFormat("yyyy-MM-dd HH:mm:ss");

		public DummyFormat saveFormatter = null;

		internal SimpleDateFormat streamingInfoFormat = new SimpleDateFormat("HH:mm:ss");

		internal TextReader tickInputStream = null;

		internal int[] tradeTypes = new int[] { 0, 1, 3 };

		private readonly System.Random random = new System.Random();

		/// <summary>
		/// Count of prepend-resource lines already consumed. It persists across fetches so each
		/// fetch continues where the last one stopped.
		/// </summary>
		internal int lastLineNumber = 0;

		public DataReader()
		{
		}

		public void FullUpdate(DataHandler dataHandler_0)
		{
			Console.Out.WriteLine("full update");
			dataHandler = dataHandler_0;
			chartPanel = dataHandler_0.panel;
			dataHandler_0.SetDecimals(2);
			dataHandler_0.SetPrependBarCount(50);
			// History loads on a separate thread so the caller returns at once.
			Runnable r = new RetrieveDataRunnable(this);
			updateThread = new Thread(new ThreadStart(r.Run));
			updateThread.Start();
		}

		public virtual void SetDuration(int duration_0)
		{
			duration = duration_0;
			// 200 is the custom-range code; any other duration drops a previously set range.
			if (duration_0 != IDataProducer_Constants.CUSTOM)
			{
				customStartDate = default(System.Nullable<DateTime>);
				customEndDate = default(System.Nullable<DateTime>);
			}
		}

		public virtual void SetInterval(int interval_0)
		{
			// Interval 112 is served as 110.
			if (interval_0 == 112)
				interval_0 = 110;
			interval = interval_0;
		}

		public virtual void SetSymbol(string symbol_0)
		{
			symbol = symbol_0;
		}

		public virtual void StartRealTime()
		{
			// Each call starts a new tick thread, and tickThread refers to the newest one.
			tickThread = new Thread(new ThreadStart(this.Run));
			tickThread.Start();
		}

		public virtual void StopRealTime()
		{
			// Abort stops the thread even while it sleeps, and clearing the field also ends the
			// loop condition in Run.
			if (tickThread != null)
				tickThread.Abort();
			tickThread = null;
		}

		public virtual void SetCustomDuration(System.Nullable<DateTime> start, System.Nullable<DateTime> end)
		{
			Console.Out.WriteLine("set start/end to " + start + ", " + end);
			customStartDate = start;
			customEndDate = end;
		}

		public virtual System.Nullable<DateTime>[] GetCustomDuration()
		{
			return new System.Nullable<DateTime>[] { customStartDate, customEndDate };
		}

		/// <summary>
		/// Extracts time series data from http site.
		/// </summary>
		[MethodImpl(MethodImplOptions.Synchronized)]
		private void RetrieveData()
		{
			try
			{
				// The d value is the start date from GetStartDate, formatted with inFormat and
				// URL-encoded; i and p carry the raw interval and pre-bar numbers.
				string location = "http://charts.example/prochartlive/getData.jsp?d=" + ILOG.J2CsMapping.Net.URLEncoding.UrlEncode(inFormat.Format(GetStartDate(duration, interval)), null) + "&i=" + interval + "&p=" + preBars;

				System.Uri url = new System.Uri(location);
				TextReader @in = null;
				String file = "valrinex.prochart.sampledata.cached_data.txt";
				String cmp = "http://charts.example/prochartlive/getData.jsp?d=2006-09-14+09%3A30%3A00&i=0&p=52";
				// Only an exact match on the whole request string selects the bundled cached data;
				// any other request goes to the network.
				if (location == cmp)
					@in = new StreamReader(new BufferedStream(typeof(DataReader).Assembly.GetManifestResourceStream(file), 65536), System.Text.Encoding.Default);
				
				Console.Out.WriteLine("reading...");

				if (@in == null)
					@in = new StreamReader(System.Net.WebRequest.Create(url).GetResponse().GetResponseStream());
				ArrayList data = new ArrayList(); //Data Structure is OHLCVO
				using (@in)
				{
					string nextLine = @in.ReadLine();
					while (nextLine != null)
					{
						// Lines of five characters or fewer are skipped. ParseLine can still return
						// null for a separator or an unparsable line, and that null is added to the
						// list.
						if (nextLine.Length > 5) // sometimes there might have an empty line in the .txt file
							data.Add(ParseLine(nextLine));
						nextLine = @in.ReadLine();
					}
				}
				if (dataHandler != null)
				{
					dataHandler.SetPendingData(data);
				}
			}
			catch (System.Exception e)
			{
				Console.Error.WriteLine(e.StackTrace);
				// Any failure, including a missing resource or a network error, is reported as
				// unavailable data.
				dataHandler.SetDataUnavailableMessage();
			}
		}

		public virtual int GetInterval()
		{
			return interval;
		}

		/// <summary>
		/// The consumer is cast to DataHandler, so any other IDataConsumer implementation causes an
		/// InvalidCastException.
		/// </summary>
		public virtual void FullUpdate(IDataConsumer dh)
		{
			FullUpdate((DataHandler) dh);
		}

		public virtual net.applet.Applet GetApplet()
		{
			return null;
		}

		public virtual int GetDuration()
		{
			return duration;
		}

		public virtual int GetPreBars()
		{
			return preBars;
		}

		public virtual string GetSymbol()
		{
			return symbol;
		}

		public virtual void SetApplet(net.applet.Applet a)
		{
		}

		public virtual void SetPreBars(int preBars_0)
		{
			preBars = preBars_0;
		}

		/// <summary>
		/// The price type is fixed at 0 and cannot be changed.
		/// </summary>
		public virtual int GetPriceType()
		{
			return 0;
		}

		public virtual void SetPriceType(int type)
		{
		}

		public virtual void SetCustomInterval(int interval_0, int multiple)
		{
		}

		/// <summary>
		/// Counts back from a fixed reference time parsed from the literal below, not from the
		/// current time. If parsing throws, the calendar keeps the time GetInstance gave it.
		/// </summary>
		private System.Nullable<DateTime> GetStartDate(int duration_0, int interval_1)
		{
			ILOGCalendar fromDate = ILOGCalendar.GetInstance();
			SimpleDateFormat dformat = new SimpleDateFormat("yyyy-MM-dd, HH:mm:ss");
			try
			{
				System.Nullable<DateTime> testDate = new System.Nullable<DateTime>(dformat.Parse("2006-09-15, 09:30:00"));
				// test date based on data file
				fromDate.SetTime(testDate);
			}
			catch (System.Exception e)
			{
			}
			// Codes below 100 step back that many days, with an extra step whenever the
			// day-of-week field reads Saturday or Sunday. For example, duration 3 moves back three
			// days plus one more for each step that lands on a weekend day.
			if (duration_0 < 100)
			{
				for (int i = 0; i < duration_0; ++i)
				{
					fromDate.Add(ILOGCalendar.DAY_OF_MONTH, -1);
					int day = fromDate.Get(ILOGCalendar.DAY_OF_WEEK);
					while (day == ILOGCalendar.SATURDAY || day == ILOGCalendar.SUNDAY)
					{
						fromDate.Add(ILOGCalendar.DAY_OF_MONTH, -1);
						day = fromDate.Get(ILOGCalendar.DAY_OF_WEEK);
					}
				}
			}
			else
			{
				switch (duration_0)
				{
					// 100 jumps to day one of the reference year, and 101 to 110 and 112 step back
					// by months or years. 111 and unlisted codes leave the reference time
					// unchanged.
					case 100:
						{
							fromDate.Set(ILOGCalendar.DAY_OF_YEAR, 1);
							break;
						}

					case 101:
						{
							Console.Out.WriteLine("one month");
							fromDate.Add(ILOGCalendar.MONTH, -1);
							break;
						}

					case 102:
						{
							fromDate.Add(ILOGCalendar.MONTH, -3);
							break;
						}

					case 103:
						{
							fromDate.Add(ILOGCalendar.MONTH, -6);
							break;
						}

					case 104:
						{
							fromDate.Add(ILOGCalendar.MONTH, -9);
							break;
						}

					case 105:
						{
							fromDate.Add(ILOGCalendar.YEAR, -1);
							break;
						}

					case 106:
						{
							fromDate.Add(ILOGCalendar.YEAR, -2);
							break;
						}

					case 107:
						{
							fromDate.Add(ILOGCalendar.YEAR, -3);
							break;
						}

					case 108:
						{
							fromDate.Add(ILOGCalendar.YEAR, -4);
							break;
						}

					case 109:
						{
							fromDate.Add(ILOGCalendar.YEAR, -5);
							break;
						}

					case 110:
						{
							fromDate.Add(ILOGCalendar.YEAR, -10);
							break;
						}

					case 112:
						{
							fromDate.Add(ILOGCalendar.YEAR, -30);
							break;
						}
				}
			}
			return fromDate.GetTime();
		}

		internal OHLCV ParseLine(string ins0)
		{
			// A lone semicolon line yields null, as does any line that fails to parse, so callers
			// must allow null bars.
			if (ins0.Equals(";"))
			{
				return null;
			}
			StringTokenizer pricing = new StringTokenizer(ins0, "|");
			try
			{
				// Fields are time, open, high, low, close and volume, separated by '|'. Prices are
				// scaled by barScaleFactor but volume is not; for example, a close of 400 becomes
				// 48.
				OHLCV bar = new OHLCV();
				bar.time = new System.Nullable<DateTime>(inFormat.Parse(pricing.NextToken()));
				bar.open = ParseDouble(pricing.NextToken());
				bar.high = ParseDouble(pricing.NextToken());
				bar.low = ParseDouble(pricing.NextToken());
				bar.close = ParseDouble(pricing.NextToken());
				bar.volume = ParseDouble(pricing.NextToken());
				AdjustBarVals(bar);
				return bar;
			}
			catch (System.Exception parseException)
			{
				Console.Out.WriteLine("parse exception");
				Console.Error.WriteLine(parseException.StackTrace);
			}
			return null;
		}

		private void AdjustBarVals(OHLCV bar)
		{
			bar.open = bar.open * barScaleFactor;
			bar.close = bar.close * barScaleFactor;
			bar.high = bar.high * barScaleFactor;
			bar.low = bar.low * barScaleFactor;
		}

		public double ParseDouble(string ins0)
		{
			if (saveFormatter == null)
			{
				// The formatter is built once and reused, with '.' as the decimal separator
				// regardless of culture. If it fails, double.Parse with NumberFormatProvider is
				// tried, and if both fail the result is -1.
				DummyFormat format = DummyFormat.GetNumberInstance();
				(format).ApplyPattern("#####.###########");
				NumberFormatInfo decimalFormatSymbols = new NumberFormatInfo();
				decimalFormatSymbols.NumberDecimalSeparator = ((char) '.').ToString();
				(format).SetDecimalFormatSymbols(decimalFormatSymbols);
				saveFormatter = format;
			}
			try
			{
				return System.Convert.ToDouble(saveFormatter.Parse(ins0.Trim()));
			}
			catch (System.Exception e)
			{
				{
					try
					{
						return double.Parse(ins0.Trim(), NumberFormatProvider.NumberFormat);
					}
					catch (System.Exception f)
					{
						System.Console.Error.WriteLine("can't parse " + ins0 + " into a double");
					}
				}
			}
			return -1;
		}

		public virtual void Run()
		{
			try
			{
				// The resource is opened once per instance, so a restarted tick thread continues
				// from where the previous one stopped reading.
				if (tickInputStream == null)
					tickInputStream = new StreamReader(new BufferedStream(typeof(DataReader).Assembly.GetManifestResourceStream("valrinex.prochart.sampledata.one_second.txt"), 65536), System.Text.Encoding.Default);
				string ins0 = tickInputStream.ReadLine();
				while (tickThread != null)
				{
					// With SLEEP at 100 or more, the wait is split into ten slices with a prepend
					// check after each; for example, SLEEP 1000 gives a check every 100 ms and one
					// tick per second. Below 100 there is one check per tick.
					if (SLEEP < 100)
					{
						Thread.Sleep(SLEEP);
						FetchPrependData();
					}
					else
					{
						for (int i = 0; i < 10; ++i)
						{
							Thread.Sleep(SLEEP / 10);
							FetchPrependData();
						}
					}
					// Once the file runs out no more ticks are sent, but the loop keeps serving
					// prepend requests until it is stopped.
					if (ins0 != null)
					{
						OHLCV curBar = ParseLine(ins0);
						if (curBar == null)
						{
							ins0 = tickInputStream.ReadLine();
							continue;
						}
						int tradeType = tradeTypes[(int) (random.NextDouble() * 3.0)];
						dataHandler.UpdateTick(curBar.time, curBar.low, curBar.high, curBar.close, curBar.volume, true, true, true);
						int sizeAsk = (int) (random.NextDouble() * 100.0);
						int sizeBid = (int) (random.NextDouble() * 100.0);
						// The bid is the low minus a random amount below barScaleFactor and the
						// ask is the high plus one, with random sizes 0 to 99 and the bar close as
						// last.
						dataHandler.UpdateStreamingInfo(streamingInfoFormat.Format(curBar.time), curBar.low - random.NextDouble() * barScaleFactor, sizeAsk, curBar.high + random.NextDouble() * barScaleFactor, sizeBid, curBar.close, 0.0, (int) curBar.volume);
						ins0 = tickInputStream.ReadLine();
					}
				}
			}
			catch (System.Exception e)
			{
			}
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public bool IsFetchingData()
		{
			return fetchingData;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public virtual void PrependRequest(int bars)
		{
			// Ignored while a request is pending or a fetch is running, so repeated requests yield
			// one fetch. These methods share the instance lock with RetrieveData and wait while a
			// full load runs.
			if (prependRequested || fetchingData)
				return;
			prependRequested = true;
			fetchBars = bars;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		private bool BeginFetch()
		{
			// Claims the pending request under the lock, so only one fetch can run at a time.
			if (prependRequested && !fetchingData)
			{
				fetchingData = true;
				prependRequested = false;
				return true;
			}
			return false;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		private bool EndFetch()
		{
			// Clears the running flag so the next request is accepted; returns false if no fetch
			// was running.
			if (fetchingData)
			{
				fetchingData = false;
				return true;
			}
			return false;
		}

		/// <summary>
		/// Adapter that lets FullUpdate run RetrieveData on its own thread.
		/// </summary>
		public sealed class RetrieveDataRunnable : Runnable
		{
			private readonly DataReader outer_DataReader;

			public void Run()
			{
				outer_DataReader.RetrieveData();
			}

			public RetrieveDataRunnable(DataReader dataReader)
			{
				outer_DataReader = dataReader;
			}
		}

		// fetchbars is set from prependrequest, by ChartPanel intiiated prepend events
		/// <summary>
		/// this method generates new bars
		/// </summary>
		private void FetchPrependData()
		{
			// Runs on the tick thread and returns at once unless a request is pending.
			if (!BeginFetch())
				return;
			try
			{
				double oldscaleoffset, oldscalefactor, offsetadjust = (158.5);
				// New bars are mapped into the current range of the window-0 axis: the offset is
				// the axis start and the factor is half its span.
				Axis horizAxis = chartPanel.innerChart.GetAxisFromWindow(0);
				oldscaleoffset = horizAxis.GetAxisStart();
				oldscalefactor = (horizAxis.GetAxisEnd() - horizAxis.GetAxisStart()) / 2.0;
				// One date per requested bar; the loop below fills exactly this many bars.
				System.Nullable<DateTime>[] createdDates = dataHandler.CreateBeforeBarDateTimeValues(fetchBars);
				// generate dates for the new bars
				TextReader @in = null;
				// load data
				try
				{
					ArrayList newbars = new ArrayList();
					if (@in == null)
						@in = new StreamReader(new BufferedStream(typeof(DataReader).Assembly.GetManifestResourceStream("valrinex.prochart.sampledata.prepend_data.txt"), 65536), System.Text.Encoding.Default);
					string ins0 = @in.ReadLine();
					//catch up to last line read in case an eof race condition occured
					int catchUp = 0;
					// Skips lines consumed by earlier fetches so that successive fetches produce
					// different bars.
					while (ins0 != null && catchUp < lastLineNumber)
					{
						ins0 = @in.ReadLine();
						catchUp++;
					}
					while (newbars.Count < createdDates.Length)
					{
						// At end of file the resource is reopened and reading wraps to its start,
						// so the prepend data never runs out.
						if (ins0 == null)
						{
							@in.Close();
							@in = new StreamReader(new BufferedStream(typeof(DataReader).Assembly.GetManifestResourceStream("valrinex.prochart.sampledata.prepend_data.txt"), 65536), System.Text.Encoding.Default);
							lastLineNumber = 1;
							ins0 = @in.ReadLine();
						}
						OHLCV newBar = ParseLine(ins0);
						// Null lines are skipped without using a date, but they still count toward
						// lastLineNumber.
						if (newBar != null)
						{
							// rescale
							newBar.open = newBar.open - offsetadjust;
							// Each price p becomes (p - 158.5) x factor + axis start. For example,
							// with the axis from 40 to 60 the factor is 10, so a scaled price of
							// 160 maps to 55.
							newBar.close = newBar.close - offsetadjust;
							newBar.high = newBar.high - offsetadjust;
							newBar.low = newBar.low - offsetadjust;
							newBar.open = newBar.open * oldscalefactor;
							newBar.close = newBar.close * oldscalefactor;
							newBar.high = newBar.high * oldscalefactor;
							newBar.low = newBar.low * oldscalefactor;
							newBar.open = newBar.open + oldscaleoffset;
							newBar.close = newBar.close + oldscaleoffset;
							newBar.high = newBar.high + oldscaleoffset;
							newBar.low = newBar.low + oldscaleoffset;
							// stamp it with date
							newBar.time = createdDates[newbars.Count];
							newbars.Add(newBar);
						}
						ins0 = @in.ReadLine();
						lastLineNumber++;
					}
					@in.Close();
					// close since we need to dump all data in for infinitely repeating data set
					if (newbars.Count > 0)
					{
						// invoke the DataHandler to handle the new data set
						dataHandler.PrependData(newbars);
					}
				}
				catch (System.Exception e)
				{
					// Any failure drops the whole batch, and the finally block still clears the
					// fetch flag so later requests are served.
					return;
				}
			}
			finally
			{
				// This always runs, so an exception cannot leave fetchingData set and block all
				// later prepend requests.
				EndFetch();
			}
		}
	}
}
