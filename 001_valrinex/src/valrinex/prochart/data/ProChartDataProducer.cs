/*
 * Loads price bars for one symbol from a web service and forwards live trades and quotes to a data
 * consumer. FullUpdate stores the consumer and starts a background thread. That thread's Run calls
 * RetrieveData, which builds a query from the symbol, interval code, duration code and pre-bar
 * count, parses one bar per pipe-separated line, hands the list to the consumer and keeps the last
 * bar. While that thread reference is set, UpdateTradeData discards trades, so live ticks are
 * forwarded only after a load has finished. StartRealTime and StopRealTime create, start or stop
 * the listener and tick source that call the update methods back.
 */
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Net;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using System;
using System.Collections;
using System.IO;
using System.Runtime.CompilerServices;
using System.Threading;
using net.lang;

namespace valrinex.prochart.data
{
	public class ProChartDataProducer : valrinex.prochart.IDataProducer, Runnable
	{
		/// <summary>
		/// Receives the parsed bars, streaming info and ticks. FullUpdate sets it, so the update
		/// methods need FullUpdate to have run first.
		/// </summary>
		internal valrinex.prochart.IDataConsumer dataConsumer;

		/// <summary>
		/// Last bar of the most recent completed load.
		/// </summary>
		internal valrinex.prochart.OHLCV lastVal = null;

		/// <summary>
		/// Sent as the p query parameter.
		/// </summary>
		internal int preBars = 20;

		/// <summary>
		/// Duration code. GetDurationString turns it into the d query value, so the default 10
		/// becomes d10.
		/// </summary>
		internal int duration = 10;

		internal string symbol = "GOOG";

		internal string symbolDesc = "Google";

		/// <summary>
		/// Interval code. The default 20 becomes the i value d1, and values below 1 turn on the
		/// session filter in RetrieveData.
		/// </summary>
		internal int interval = 20;

		/// <summary>
		/// True between StartRealTime and StopRealTime; trade and quote updates are dropped while
		/// it is false.
		/// </summary>
		internal bool realtimeActive = false;

		/// <summary>
		/// Set while a load runs and cleared at the end of Run, whether the load succeeds or fails.
		/// UpdateTradeData uses it to hold back trades during a load.
		/// </summary>
		internal Thread dataRetrievalThread = null;

		/// <summary>
		/// Session start (6:30) and close hour (13), used only to drop intraday bars that fall
		/// outside the session.
		/// </summary>
		internal int marketOpenHour = 6;

		internal int marketOpenMinutes = 30;

		internal int marketCloseHour = 13;

		internal int marketCloseMinutes = 0;

		internal int priceType = 3;

		internal ILOGCalendar timeCalendar = ILOGCalendar.GetInstance();

		internal int numberOfLoads = 0;

		internal DummyFormat doubleParser = null;

		internal net.applet.Applet applet = null;

		internal QuoteListener quoteListener = null;

		internal TickHammer tickHammer = null;

		internal TickLaggard tickLaggard = null;

		internal SimpleDateFormat tickTimeFormat = new SimpleDateFormat("HH:mm:ss");

		/// <summary>
		/// Most recent trade price and volume, reused by each bid/ask update so the streaming info
		/// keeps showing the last trade.
		/// </summary>
		internal double last = 0.0;

		internal long lastVolume = 0L;

		public ProChartDataProducer()
		{
		}

		public virtual void FullUpdate(valrinex.prochart.IDataConsumer dataConsumer_0)
		{
			dataConsumer = dataConsumer_0;
			// The load runs off the calling thread. SetDecimals is called right after Start, so it
			// may reach the consumer before or after the pending data.
			dataRetrievalThread = new Thread(new ThreadStart(Run));
			dataRetrievalThread.Start();
			dataConsumer_0.SetDecimals(2);
		}

		public virtual void Run()
		{
			try
			{
				RetrieveData();
			}
			catch (System.Exception e)
			{
				// Any failure in the load, whether network, token or volume parse errors or an
				// empty response, is reported to the consumer as unavailable data instead of
				// propagating.
				Console.Error.WriteLine(e.StackTrace);
				dataConsumer.SetDataUnavailableMessage();
			}
			// Clearing the reference lets UpdateTradeData forward trades again.
			Interlocked.CompareExchange(ref dataRetrievalThread, null, Thread.CurrentThread);
		}

		public void BarCloseUpdate()
		{
		}

		public void TickUpdate()
		{
		}

		public virtual void SetDuration(int duration_0)
		{
			duration = duration_0;
		}

		public virtual void SetInterval(int interval_0)
		{
			interval = interval_0;
		}

		public virtual void SetSymbol(string symbol_0)
		{
			// Switching to a different non-null symbol stops live updates first, so no ticks for
			// the old symbol arrive under the new one; they are not restarted here.
			if (symbol_0 != null && !symbol.Equals(symbol_0))
			{
				if (realtimeActive)
					StopRealTime();
			}
			symbol = symbol_0;
		}

		public virtual int GetPreBars()
		{
			return preBars;
		}

		public virtual void SetPreBars(int preBars_0)
		{
			preBars = preBars_0;
		}

		public virtual void SetApplet(net.applet.Applet a)
		{
			applet = a;
		}

		public virtual net.applet.Applet GetApplet()
		{
			return applet;
		}

		public virtual string GetSymbol()
		{
			return symbol;
		}

		public virtual int GetDuration()
		{
			return duration;
		}

		public virtual int GetInterval()
		{
			return interval;
		}

		public virtual void StartRealTime()
		{
			// The listener is created once and reused. It gets a back-reference so it can call the
			// update methods.
			if (quoteListener == null)
			{
				quoteListener = new QuoteListener();
				quoteListener.dataProducer = this;
			}
			quoteListener.StartListening();
			SubscribeToRealTime(symbol, true);
			realtimeActive = true;
		}

		public virtual void StopRealTime()
		{
			// There is nothing to stop if real time was never started.
			if (quoteListener == null)
				return;
			SubscribeToRealTime(symbol, false);
			realtimeActive = false;
			quoteListener.Finish();
		}

		public virtual void SetPriceType(int type)
		{
			priceType = type;
		}

		public virtual int GetPriceType()
		{
			return priceType;
		}

		/// <summary>
		/// Extracts time series data from http site.
		/// </summary>
		[MethodImpl(MethodImplOptions.Synchronized)]
		private void RetrieveData()
		{
			// The method is synchronized on the instance, so overlapping loads run one after
			// another.
			numberOfLoads++;
			string baseUrl = "http://charts.example/servlet/PriceHistory?";

			// The query sets s to the upper-cased symbol, i to the interval code, d to the
			// duration code and p to the pre-bar count. For example, symbol goog with interval 20,
			// duration 10 and 20 pre-bars gives s=GOOG&i=d1&d=d10&p=20.
			System.Uri url = new System.Uri(baseUrl + "s=" + symbol.ToUpper() + "&i=" + GetIntervalString() + "&d=" + GetDurationString() + "&p=" + GetPreBars());
			Console.Out.WriteLine("url:" + url);
			System.Net.WebRequest urlConn = System.Net.WebRequest.Create(url);
			System.Net.WebResponse urlResp = urlConn.GetResponse();
			TextReader @in = new StreamReader(urlResp.GetResponseStream());
			try
			{

			symbolDesc = @in.ReadLine();

			//first line will be symbol description
			string inputLine = @in.ReadLine();
			ArrayList L = new ArrayList(); //Data Structure is OHLCVO	
			while (inputLine != null)
			{
				StringTokenizer pricing = new StringTokenizer(inputLine, "|");

				OHLCV newVal = new OHLCV();
				// The first field is multiplied by 10000 to form DateTime ticks, which are 100 ns
				// each, so it is read as milliseconds from DateTime's year-one origin; for
				// example, 5 becomes 50000 ticks.
				long year = long.Parse(pricing.NextToken(), System.Globalization.NumberStyles.Integer);
				newVal.time = new System.Nullable<DateTime>(new DateTime(year * 10000L));

				newVal.open = ParseDouble(pricing.NextToken());

				newVal.high = ParseDouble(pricing.NextToken());

				newVal.low = ParseDouble(pricing.NextToken());

				newVal.close = ParseDouble(pricing.NextToken());

				// Volume uses plain double.Parse, so unlike the prices a malformed volume throws
				// and ends the whole load.
				newVal.volume = double.Parse(pricing.NextToken(), NumberFormatProvider.NumberFormat);

				bool append = true;
				// Only interval codes below 1 are filtered, such as 0, which GetIntervalString
				// maps to m1. With the default session a bar at 6:15 is dropped, bars at 6:30 and
				// 13:45 are kept, and a bar at 14:00 is dropped.
				if (interval < 1 && timeCalendar != null)
				{
					// eliminate out of bound data
					timeCalendar.SetTime(newVal.time);
					if (timeCalendar.Get(ILOGCalendar.HOUR_OF_DAY) < marketOpenHour)
						append = false;
					else if (timeCalendar.Get(ILOGCalendar.HOUR_OF_DAY) == marketOpenHour && timeCalendar.Get(ILOGCalendar.MINUTE) < marketOpenMinutes)
						append = false;
					else if (timeCalendar.Get(ILOGCalendar.HOUR_OF_DAY) > marketCloseHour)
						append = false;
				}
				if (append)
					L.Add(newVal);

				inputLine = @in.ReadLine();
			}
			if (dataConsumer != null && !dataConsumer.IsOverlayData())
			{
				// Overlay consumers skip this step. Otherwise the last bar's close seeds the
				// streaming display, with zeros for the other values. An empty list throws here,
				// and Run reports that as unavailable data.
				dataConsumer.SetStreamingTickData(symbolDesc, ((valrinex.prochart.OHLCV) L[L.Count - 1]).close, 0.0, 0.0, 0.0);
			}
			if (dataConsumer != null)
			{
				dataConsumer.SetPendingData(L);
			}
			lastVal = (OHLCV) L[L.Count - 1];
			}
			finally
			{
				@in.Close();
				urlResp.Close();
			}
		}

		/// <summary>
		/// The parser is created on first use and reused. Any value it cannot parse becomes 0.0
		/// instead of failing the load.
		/// </summary>
		private double ParseDouble(string ins0)
		{
			if (doubleParser == null)
			{
				doubleParser = DummyFormat.GetInstance();
				doubleParser.SetMaximumFractionDigits(2);
			}
			try
			{
				System.Object obj = doubleParser.Parse(ins0);
				return System.Convert.ToDouble(obj);
			}
			catch (System.Exception)
			{
				return 0.0;
			}
		}

		/// <summary>
		/// returns a string that stands for the interval needed for database access
		/// </summary>
		internal string GetIntervalString()
		{
			// Unlisted interval codes, including 20, fall back to d1. Codes 0 to 6 and 10 to 13
			// select m values.
			string result = "d1";
			switch (interval)
			{
				case 20:
					break;

				case 21:
					result = "w1";
					break;

				case 22:
					result = "M1";
					break;

				case 23:
					result = "M3";
					break;

				case 24:
					result = "Y1";
					break;

				case 0:
					result = "m1";
					break;

				case 1:
					result = "m2";
					break;

				case 2:
					result = "m3";
					break;

				case 3:
					result = "m5";
					break;

				case 4:
					result = "m10";
					break;

				case 5:
					result = "m15";
					break;

				case 6:
					result = "m30";
					break;

				case 10:
					result = "m60";
					break;

				case 11:
					result = "m120";
					break;

				case 12:
					result = "m180";
					break;

				case 13:
					result = "m240";
					break;
			}
			return result;
		}

		/// <summary>
		/// returns a string that stands for the duration needed for database access
		/// </summary>
		internal string GetDurationString()
		{
			// Codes below 100 map to d values and codes from 100 map to Y or M values. Unlisted
			// codes fall back to d10, the same as the default duration 10.
			switch (duration)
			{
				case 1:
					return "d1";

				case 2:
					return "d2";

				case 3:
					return "d3";

				case 4:
					return "d4";

				case 5:
					return "d5";

				case 6:
					return "d6";

				case 7:
					return "d7";

				case 8:
					return "d8";

				case 9:
					return "d9";

				case 10:
					return "d10";

				case 15:
					return "d15";

				case 20:
					return "d20";

				case 100:
					return "Y1";

				case 101:
					return "M1";

				case 30:
					return "d30";

				case 60:
					return "d60";

				case 102:
					return "M3";

				case 103:
					return "M6";

				case 104:
					return "M9";

				case 105:
					return "M12";

				case 106:
					return "M24";

				case 107:
					return "M36";

				case 108:
					return "M48";

				case 109:
					return "M60";

				case 110:
					return "M120";

				case 111:
					return "M240";

				case 112:
					return "M360";
			}
			return "d10";
		}

		public void SubscribeToRealTime(string symbol_0, bool subscribe)
		{
			// Subscribing creates a fresh TickLaggard tied to this producer; unsubscribing stops
			// the current one, if there is one.
			if (subscribe)
				tickLaggard = new TickLaggard(this);
			else if (tickLaggard != null)
				tickLaggard.Stop();
		}

		public void UpdateTradeData(System.Nullable<DateTime> time, double price, int size, long volume, double change)
		{
			// Trades are ignored unless real time is on and no load is running, so the consumer is
			// not fed ticks before its history arrives.
			if (!realtimeActive)
				return;

			if (dataRetrievalThread != null)
				return;
			last = price;
			dataConsumer.UpdateTick(time, last, size);
			lastVolume = volume;
			// The trade price and size fill both the bid and ask slots, followed by the last
			// price, the change and the volume cast to int.
			dataConsumer.UpdateStreamingInfo(tickTimeFormat.Format(time), price, size, price, size, last, change, (int) volume);
		}

		public void UpdateBidAskData(System.Nullable<DateTime> time, double bid, int bidSize, double ask, int askSize)
		{
			if (!realtimeActive)
				return;
			// Quotes are forwarded even during a load, reusing the last trade price and volume
			// with zero change.
			dataConsumer.UpdateStreamingInfo(tickTimeFormat.Format(time), bid, bidSize, ask, askSize, last, 0.0, (int) lastVolume);
		}

		/// <summary>
		/// This producer does not support custom ranges, custom intervals or prepending; these
		/// members return null or do nothing.
		/// </summary>
		public virtual System.Nullable<DateTime>[] GetCustomDuration()
		{
			return null;
		}

		public virtual void SetCustomDuration(System.Nullable<DateTime> start, System.Nullable<DateTime> end)
		{
		}

		public virtual void SetCustomInterval(int interval_0, int multiple)
		{
		}

		public virtual void PrependRequest(int bars)
		{
		}
	}
}
