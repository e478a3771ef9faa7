/*
 * Holds one security's price bars and turns them into the arrays, Datum lists and timestamps the
 * chart draws from. Bars arrive through SetPendingData or PrependData as a list whose first
 * requiredPreBars entries come before the displayed range. RefreshChartData then moves that list
 * into currentMarketData under dataLock through TransferPendingData, and sizes the scrollbar.
 * Every change to currentMarketData must be followed by ClearExtractData, because the Get*
 * accessors build their arrays lazily and cache them. Overlay handlers line their bars up with the
 * primary handler's bar times and key their tick updates off its list. Live ticks go through
 * UpdateTick, which adds blank or new bars using the same calendar stepping that also drives
 * GetIndexForTime and the before-bar times.
 */
using System;
using System.Collections;
namespace valrinex.prochart {

	using FinanceChart = valrinex.prochart.chart.FinanceChart;
	using Datum = valrinex.prochart.chart.Datum;
	using Globals = valrinex.prochart.chart.Globals;
	using ProChartDataProducer = valrinex.prochart.data.ProChartDataProducer;
	using Collection = System.Collections.ICollection;
	using Collections = ILOG.J2CsMapping.Collections.Collections;
	using IIterator = ILOG.J2CsMapping.Collections.IIterator;
	using IteratorAdapter = ILOG.J2CsMapping.Collections.IteratorAdapter;
	using SimpleDateFormat = ILOG.J2CsMapping.Text.SimpleDateFormat;
	using DummyFormat = ILOG.J2CsMapping.Text.DummyFormat;
	using DateUtil = ILOG.J2CsMapping.Util.DateUtil;
	using ILOGCalendar = ILOG.J2CsMapping.Util.ILOGCalendar;
	using IlNumber = ILOG.J2CsMapping.Util.IlNumber;

	/// <summary> Handler for consuming market data. The resonsibility of the data consumer
	/// is to encapsulate data as an OHLCV[], initialize the chart, and then pass
	/// this data on to the method SetPendingData. The consumer also passes to SetPendingData
	/// a flag indicating whether it is an overlay stock.
	/// 
	/// </summary>
	public class DataHandler:IDataConsumer {

		/// <summary>
		/// Millisecond lengths of a minute, an hour and a day, which
		/// GetCurrentIntervalInMilliseconds returns for its 0, 10 and 20 cases.
		/// </summary>
		internal const long VAL_MINUTE = 60000;
		internal const long VAL_HOUR = 3600000;
		internal const long VAL_DAY = 86400000;

        /// <summary>
        /// Every request for symbol, interval, duration, pre-bars and realtime goes through this
        /// producer; the constructor always leaves it non-null.
        /// </summary>
        internal IDataProducer dataReader;  // see IDataProducer
        /// <summary>
        /// intervalSeconds and intervalYearRatio are filled together by GetIntervalSeconds and
        /// reused while GetDateMultiplier keeps returning the same pair; lastDateMultiplier holds
        /// that pair, and while it is null the first call computes both values.
        /// </summary>
        private long intervalSeconds; // cached interval length
        private float intervalYearRatio; // cached ratio of the interval length to the length of a year
        private int[] lastDateMultiplier; // the date multiplier the cached values were derived from
		/// <summary>
		/// The calendar-stepping methods parse these HHmm strings for the session bounds, not the
		/// DateTime fields; SetMarketOpenTime and SetMarketCloseTime rewrite them so both forms
		/// stay in step.
		/// </summary>
		internal System.String openTime = "0930"; // daily market open time - default.
		internal System.String closeTime = "1600";// daily market close time - default.
		/// <summary>
		/// SetPendingData sets these to the bar at index requiredPreBars and to the last bar;
		/// UpdateTick and TransferPendingData move them as bars are added, and the tick-chart
		/// stepping starts from them.
		/// </summary>
		internal System.Nullable<System.DateTime> startDataTime = null; // start time of data set
		internal System.Nullable<System.DateTime> endDataTime = null;   // end time of data set
		internal System.Nullable<System.DateTime> marketOpenTime = null;
		internal System.Nullable<System.DateTime> marketCloseTime = null; // time of market close (as a date object)
		/// <summary>
		/// When true, the calendar-stepping methods push any step that lands on a Saturday or
		/// Sunday further along in the direction of travel.
		/// </summary>
		internal bool marketClosedOnWeekends = false; // identifies if the market is closed on weekends

		// chart parameters
        public int chartInterval = 20;     // daily
		/// <summary>
		/// Counts the bars after the pre-bar padding. RefreshChartData sets it to
		/// currentMarketData.Count minus requiredPreBars, UpdateTick raises it by one for each
		/// added bar, and overlays copy it from the primary. The trimmed accessors return exactly
		/// this many trailing values.
		/// </summary>
		public int displayCount = 0;		// number of viewable items
		internal int status = 0;           // status, see: PChartConstants
		public int decimals = 4;           // number of decimal places to use when printing ohlcv vals
		public bool isOverlayData = false; // is this data for an overlay chart
		public bool realtimeActive = false;// is this chart being updated with realtime data?
		/// <summary>
		/// When false, UpdateTick redraws only when a tick has laid down a new bar.
		/// </summary>
		public bool redrawAfterEveryTick = true; // default to true to get smooth updating on realtime launches
		/// <summary>
		/// currentMarketData is the live bar list that every accessor reads; pendingMarketData
		/// holds a newly delivered list until TransferPendingData swaps it in or merges it. Both
		/// are changed under dataLock.
		/// </summary>
		internal System.Collections.ArrayList currentMarketData = null;
		internal System.Collections.ArrayList pendingMarketData = null;
        public ChartPanel panel=null;  // containing panel
        public FinanceChart chart=null; // containing chart (applies to FinanceCharts and OverlayFinanceCharts)
		internal System.String ISIN = null;           // currentMarket data ISIN
		public System.String streamingInfoTitle = ""; // Should show daily open, close, high, low OR bid, offer
		/// <summary>
		/// Set only by the overlay constructor; overlays read its currentMarketData, displayCount
		/// and interval settings to line up their own bars.
		/// </summary>
		internal DataHandler primaryDataHandler = null;

		// for overlay beta
		public bool forBetaCalculations = false; // should we align the times where both exist

		// parameters for nextgen data retocol
		internal System.String r_isin = null;           // requested ISIN
		/// <summary>
		/// The r_ values are what was last asked of the producer. TransferPendingData copies
		/// r_chartInterval into chartInterval and r_isin into ISIN once data for them is in place,
		/// and RebuildData compares each pair to decide whether realtime must be restarted.
		/// </summary>
		internal int r_chartInterval = 20;  // requested time in minutes, default is PChartConstants.DAILY
		internal int r_duration = 105;   // requested duration (see ProChart.setRequestedDuration)
		/// <summary>
		/// When customIntervalMultiple is not -1, GetDateMultiplier and GetIndexForTime read these
		/// two values before their interval switch; SetRequestedInterval resets the multiple to -1.
		/// </summary>
		internal int customInterval = - 1; // requested interval (see ProChart.setRequestedInterval)
		internal int customIntervalMultiple = - 1; // requested interval multiple (see ProChart.setRequestedInterval)
		/// <summary>
		/// SetPendingData reads the first displayed bar at this index, so every delivered list must
		/// be longer than this value.
		/// </summary>
		public int requiredPreBars = 52; // how many info points before the displayCount? - default to at least 52

		// these vars used by the applet
		internal bool prependMode = false; // are we using request.prepend
		/// <summary>
		/// At most one of these two is non-zero, because each setter zeroes the other, and
		/// GetPrependBarCount prefers the absolute count.
		/// </summary>
		internal int prependBarCount = 0; // number of bars to prepend, absolute
		internal int prependBarPercent = 0; // number of bars to prepend, as a percentage of the total screen
		/// <summary>
		/// Held around every change to currentMarketData. SetDataUnavailableMessage and
		/// RebuildAndTransferData release it only when isLocked reports it held.
		/// </summary>
		public DataLock dataLock = new DataLock(); // lock - used when both reading and writing to the vector
		/// <summary>
		/// RebuildData sets this while a producer request is outstanding, so a second rebuild
		/// returns at once. SetPendingData and SetDataUnavailableMessage clear it, and
		/// DoSynchronousDataBuild waits for that to happen.
		/// </summary>
		public bool dataRebuildInProcess = false; // lock to prevent multiple data rebuilds at once
		/// <summary>
		/// Created by RebuildData and StartWaitingForDataPainter, and stopped once data or the
		/// data-unavailable message arrives.
		/// </summary>
		internal WaitingForDataPainter waitingForDataPainter = null; // the object that paints the waiting for data message

		// parsed series
		internal System.Nullable<System.DateTime>[] dateTimeValues = null; // no nulls are allowed-
		/// <summary>
		/// The untrimmed arrays have one entry per bar of currentMarketData and are built lazily by
		/// the Get* accessors; ClearExtractData nulls them all so that the next call rebuilds them
		/// from the current list.
		/// </summary>
		internal double[] prices = null; // close prices NaN where price is empty
		internal double[] highs = null;
		internal double[] lows = null;
		internal double[] opens = null;
		internal double[] volumes = null; // trade volumes, OHLCV is likley to be a pointer to the OHLCV data in the datareaders vector so must clone before adding to volumes
		/// <summary>
		/// The trimmed arrays hold only the last displayCount entries, which drops the pre-bars.
		/// </summary>
		internal OHLCV[] trimmedBars = null;
		internal System.Nullable<System.DateTime>[] trimmedDateTimeValues = null;
		internal double[] trimmedClosePrices = null;
		internal double[] trimmedHighs = null;
		internal double[] trimmedLows = null;
		internal double[] trimmedOpens = null;
		internal double[] trimmedVolumes = null; // trade volumes, OHLCV is likley to be a pointer to the OHLCV data in the datareaders vector so must clone before adding to volumes

		/// <summary>
		/// The unGapped arrays leave out every entry equal to NegativeInfinity, the value
		/// UpdateTick writes into blank bars for missed intervals, so they can be shorter than
		/// currentMarketData.
		/// </summary>
		internal double[] unGappedPrices = null; // close prices NaN where price is empty
		internal System.Nullable<System.DateTime>[] unGappedTimestamps = null;
		internal double[] unGappedLows = null;
		internal double[] unGappedHighs = null;
		internal double[] unGappedVolumes = null;
		internal double[] unGappedOpens = null;


		/// <summary> This constructor is used to create a DataHandler of an overlay chart. 
		/// 
		/// </summary>
        public DataHandler(ChartPanel c, DataHandler primaryDataHandler_0, bool forBetaCalculations_1)
            : this(c) {
            // Copying the primary's interval, duration and pre-bar count means the producer is
            // asked for a matching series, which GetAlignedDataVector then lines up bar for bar
            // with the primary's.
            this.primaryDataHandler = primaryDataHandler_0;
            this.isOverlayData = true;
            this.forBetaCalculations = forBetaCalculations_1;      // initially aligned based on times
            this.SetRequestedInterval(primaryDataHandler_0.chartInterval);
            this.SetRequestedDuration(primaryDataHandler_0.r_duration);
            this.SetPreBars(primaryDataHandler_0.GetPreBars());
		}
		

		/// <summary> DataHandler parameterized constructor
		/// 
		/// </summary>
		/// <param name="panel">
		/// </param>
        public DataHandler(ChartPanel panel_0) {
            this.panel = panel_0;
            this.chart = panel_0.innerChart;
            /*
            *  The variable "dataProducer" is set optionally as a parameter
            *  of the ChartPanel. If "dataProducer" is not set, the default
            *  data producer is used for the data connection.
            */
            System.String dataProducer = null;
            // The producer class is chosen by the dataProducer parameter, read from the applet
            // when there is one and otherwise from paras.
            if (panel_0 != null) {
                if (panel_0.applet != null)         // applet based versions only
                    dataProducer = panel_0.applet.GetParameter("dataProducer");
                else if (panel_0.paras != null)     // javascript or java-based versions only
                    dataProducer = panel_0.paras.GetProperty("dataProducer");
            }
            // If reflection cannot resolve or instantiate the name, the failure is only logged and
            // dataReader stays null, so the default producer below is created.
            if ((System.Object) dataProducer != null) {
                System.Type my_class;
                try {
                    my_class = ILOG.J2CsMapping.Reflect.Helper.GetNativeType(dataProducer);
                    dataReader = (IDataProducer) System.Activator.CreateInstance(my_class);
                } catch (System.Exception cnfe) {
                    PChart.Info("bad dataProducer class name");
                    PChart.Log(cnfe);
                }
            }

            if (dataReader == null) {
                dataReader = (IDataProducer) new ProChartDataProducer();
            }

            if (panel_0 != null)
                dataReader.SetApplet(panel_0.applet);

            // Turns the default 0930 and 1600 strings into DateTime values; a parse failure is
            // ignored and leaves marketOpenTime and marketCloseTime null.
            SimpleDateFormat format = new SimpleDateFormat("HHmm");
            try {
                marketOpenTime = format.Parse(openTime);
                marketCloseTime = format.Parse(closeTime);
            } catch (System.Exception e) {
            }
        }
		/// <summary> Sets the FinanceChart
		/// 
		/// </summary>
		/// <param name="chart">
		/// </param>
        public void SetChart(FinanceChart chart_0) {
            this.chart = chart_0;
        }

		/// <summary> Set the requested ISIN.
		/// 
		/// </summary>
		/// <param name="s">The requested ISIN.
		/// </param>
		public void  SetRequestedISIN(System.String s) {
			r_isin = s;
			// Passed to the producer at once; the ISIN field for the loaded data changes only when
			// TransferPendingData runs for the new data.
			dataReader.SetSymbol(r_isin);
		}

		/// <summary> Returns the requested ISIN.
		/// 
		/// </summary>
		/// <returns> The requested ISIN.
		/// </returns>
		public System.String GetRequestedISIN() {
			return r_isin;
		}

		/// <summary> Returns the ISIN.  Need both methods here for reflection with javascript methods
		/// 
		/// </summary>
		/// <returns> the ISIN
		/// </returns>
		public System.String GetISIN() {
			// Returns the requested ISIN, the same value as GetRequestedISIN, not the ISIN field
			// of the loaded data.
			return r_isin;
		}

		/// <summary> Set the requested interval.
		/// 
		/// </summary>
		/// <param name="i">The requested interval.
		/// </param>
		public void  SetRequestedInterval(int i) {
			r_chartInterval = i;
			customIntervalMultiple = - 1; // reset this if we are going through this if-route
			dataReader.SetInterval(i);
		}

		/// <summary> Returns the requested interval.
		/// 
		/// </summary>
		/// <returns> The requested interval.
		/// </returns>
		public int GetRequestedInterval() {
			return r_chartInterval;
		}

		/// <summary> Set the requested duration.
		/// 
		/// </summary>
		/// <param name="i">The requested duration.
		/// </param>
		public void  SetRequestedDuration(int i) {
			r_duration = i;
			dataReader.SetDuration(i);
		}

		/// <summary> Returns the requested duration.
		/// 
		/// </summary>
		/// <returns> The requested duration.
		/// </returns>
		public int GetRequestedDuration() {
			return r_duration;
		}

		/// <summary> Set the custom interval and customIntervalMultiple.
		/// 
		/// </summary>
		/// <param name="i">The custom interval.
		/// </param>
		/// <param name="multiple">The customIntervalMultiple.
		/// </param>
		public void  SetCustomInterval(int customInterval_0, int multiple) {
			// A multiple other than -1 makes GetDateMultiplier take this path ahead of its switch;
			// a customInterval of -1 there selects calendar field 13.
			this.customInterval = customInterval_0;
			this.customIntervalMultiple = multiple;
			dataReader.SetCustomInterval(customInterval_0, multiple);
		}

		/// <summary> Set the market open time.
		/// 
		/// </summary>
		/// <param name="d">The market open time.
		/// </param>
		public virtual void  SetMarketOpenTime(System.Nullable<System.DateTime> d) {
			marketOpenTime = d;

            SimpleDateFormat format = new SimpleDateFormat("HHmm");
			// Keeps the HHmm string in step, because the bar-time methods parse openTime and never
			// read marketOpenTime.
			openTime = format.Format(d);
		}

		/// <summary> Set the market close time.
		/// 
		/// </summary>
		/// <param name="d">The market close time.
		/// </param>
		public virtual void  SetMarketCloseTime(System.Nullable<System.DateTime> d) {
			marketCloseTime = d;

            SimpleDateFormat format = new SimpleDateFormat("HHmm");
			closeTime = format.Format(d);
		}

		/// <summary> Sets whether the market is closed on weekends and holidays.
		/// 
		/// </summary>
		/// 
		/// <param name="isClosed">
		/// </param>
		public void  SetMarketClosedOnWeekends(bool isClosed) {
			marketClosedOnWeekends = isClosed;
		}

		/// <summary> Gets whether the market is closed on weekends and holidays.
		/// 
		/// </summary>
		public bool GetMarketClosedOnWeekends() {
			return marketClosedOnWeekends;
		}

		/// <summary> Set the number of decimals for the individual OHLC & V values.
		/// 
		/// </summary>
		/// <param name="d">Set to desired value, default 4
		/// </param>
		public virtual void  SetDecimals(int d) {
			decimals = d;
		}

		/// <summary> Sets the status of this DataHandler for handling an 'Error' or 'NoData' condition
		/// 
		/// </summary>
		/// <param name="s">
		/// </param>
		public virtual void  SetStatus(int status_0) {
			status = status_0;
		}

		/// <summary> Minimum number of extra bars to include in the data stream
		/// 
		/// </summary>
		/// <param name="pb">number of bars to pad with
		/// </param>
		public void  SetPreBars(int pb) {
			// For example SetPreBars(30) stores 52, while SetPreBars(60) stores 60.
			requiredPreBars = Math.Max(52, pb); // requiredPreBars cannot be less than 52
		}

		/// <summary> Returns the number of bars to pad with
		/// 
		/// </summary>
		public int GetPreBars() {
			return requiredPreBars;
		}

		/// <summary> Returns the number of bars to prefix to the data vector
		/// 
		/// </summary>
		public int GetPrependBarCount() {
			// For example, a percentage of 25 with a scrollbar visible amount of 80 gives 80 * 25
			// / 100 = 20 bars. Integer division rounds down, and without a GUI connector a
			// percentage yields 0.
			if (prependBarCount != 0)
				return prependBarCount;
			else if (prependBarPercent != 0 && panel.GetGUIConnector() != null)
				return panel.GetGUIConnector().GetScrollbarVisibleAmount() * prependBarPercent / 100;
			else
				return 0;
		}

		/// <summary> Sets the number of bars to prepend
		/// 
		/// </summary>
		/// <param name="prependBarCount">sets the prependBarCount
		/// </param>
		public void  SetPrependBarCount(int prependBarCount_0) {
			this.prependBarCount = prependBarCount_0;
			this.prependBarPercent = 0;
		}

		/// <summary> Returns the number of bars to prepend as a percentage of the total amount in the viewport
		/// 
		/// </summary>
		public int GetPrependBarPercent() {
			return prependBarPercent;
		}

		/// <summary> Sets the number of bars to prepend as a percentage of the total amount in the viewport
		/// 
		/// </summary>
		/// <param name="prependBarCount">sets the prependBarPercent
		/// </param>
		public void  SetPrependBarPercent(int prependBarPercent_0) {
			this.prependBarPercent = prependBarPercent_0;
			this.prependBarCount = 0;
		}

		// this can be overridden in the data producers
		public void  PrependRequest() {
			// Asks the producer for more history only when the computed count is positive.
			int prependBars = GetPrependBarCount();
			if (prependBars > 0) 
				dataReader.PrependRequest(prependBars);
		}

		/// <summary> Prepends to the array of OHLCV 
		/// 
		/// </summary>
		/// <param name="priceVector">
		/// </param>
        public void PrependData(System.Collections.ArrayList dataVector) {
            // Builds one list with the new, older bars first and the current bars after them, so
            // SetPendingData sees the whole extended series. prependMode makes RefreshChartData
            // drop currentMarketData instead of merging, and the finally block resets the flag
            // even when SetPendingData throws.
            System.Collections.ArrayList cloneAndPrependVector = new System.Collections.ArrayList();
            Collections.AddAll((Collection)dataVector, (IList)cloneAndPrependVector);
            Collections.AddAll((Collection) currentMarketData, (IList) cloneAndPrependVector);
            try {
                prependMode = true;
                SetPendingData(cloneAndPrependVector);
            } finally {
                prependMode = false;
            }
        }

		/// <summary> Sets the vector of OHLCVs into the pending state
		/// 
		/// </summary>
		/// <param name="priceVector">
		/// </param>
        public virtual void SetPendingData(System.Collections.ArrayList dataVector) {
            // Any failure below, including a list no longer than requiredPreBars so that the index
            // read throws, lands in the catch and shows the data-unavailable message.
            if (waitingForDataPainter != null)
                waitingForDataPainter.Stop();
            chart.ClearPatternDisplayValues();
            try {
                if (isOverlayData) {
                    // Overlays are lined up with the primary's bar times and only parked as
                    // pending, for TransferPendingData to move in later; the primary moves its
                    // data in at once through RefreshChartData.
                    dataVector = GetAlignedDataVector(dataVector);
                }
                // The first displayed bar comes right after the pre-bars, so the bar at index
                // requiredPreBars marks the start of the visible data.
                startDataTime = ((OHLCV) dataVector[requiredPreBars]).time;
                endDataTime = ((OHLCV) dataVector[dataVector.Count - 1]).time;
                pendingMarketData = dataVector;
                if (panel != null && !isOverlayData) {
                    RefreshChartData();
                }
                // Ends the rebuild lockout that RebuildData set.
                dataRebuildInProcess = false;
                if (panel != null) {
                    panel.userMessage = null;
                    panel.RedrawChart();
                }
            } catch (System.Exception e) {
                SetDataUnavailableMessage();
                PChart.Info("error in ProChart DataHandler");
            }
            // For the primary, the GUI refresh that RebuildData started is closed here whether or
            // not the data could be used.
            if (!isOverlayData && panel.GetGUIConnector() != null)
                panel.GetGUIConnector().FinishDataRefresh();
        }

		/// <summary> Returns the value of the displayCount field.
		/// 
		/// </summary>
		/// <returns> The displayCount.
		/// </returns>
		public int GetDisplayCount() {
			return displayCount;
		}

		/// <summary> Updates a tick into the public chart data structures
		/// 
		/// </summary>
		/// <param name="up">The time that we want the tick to be used at
		/// </param>
		/// <param name="tick">The tick
		/// </param>
		/// <param name="ts">The tick time
		/// @throws ProChartException if there is a problem performing the update
		/// </param>
        public virtual void UpdateTick(System.Nullable<System.DateTime> tickTime, double val, double volume) {
            // A single trade value serves as the bid, offer and trade price, with all three tick
            // flags set.
            this.UpdateTick(tickTime, val, val, val, volume, true, true, true);
        }

		/// <summary> Updates a tick into the public chart data structures
		/// 
		/// </summary>
		/// <param name="up">The time that we want the tick to be used at
		/// </param>
		/// <param name="tick">The tick
		/// </param>
		/// <param name="ts">The tick time
		/// @throws ProChartException if there is a problem performing the update
		/// </param>
        public void UpdateTick(System.Nullable<System.DateTime> tickTime, double bidVal, double offerVal, double val, double volume, bool bidTick, bool offerTick, bool tradeTick) {
            // Ticks that arrive before the first data transfer are dropped, and nothing at all is
            // done while panel.actionThread is set.
            if (currentMarketData == null)         // too soon to be dispatched updates?
                return;
            if (panel.actionThread == null) {
                bool redrawWholeThing = false;

                // The tick-chart branch releases the lock itself before returning; the release
                // after the try block runs only on the interval-chart path, after normal
                // completion or a caught exception.
                dataLock.GetLock("updateTick");
                bool chartTypeAdjusted = false;
                int displayCountAdjustment = 0; // display adjustment needed to keep after bars from changing size
                try {
                    if (chartInterval == -1) // tick chart: just move/update the current window and return 
                    {
                        // move window, last item should be dropped
                        OHLCV lastOHLCV = (OHLCV) currentMarketData[currentMarketData.Count - 1];
                        // The new tick bar opens at the previous close and keeps the previous high
                        // and low unless a bid or offer tick replaces them. It is then widened to
                        // include val.
                        OHLCV newOHLCV = new OHLCV();
                        newOHLCV.open = lastOHLCV.close;
                        newOHLCV.close = lastOHLCV.close;
                        newOHLCV.high = lastOHLCV.high;
                        newOHLCV.low = lastOHLCV.low;
                        if (bidTick)
                            newOHLCV.low = bidVal;
                        if (offerTick)
                            newOHLCV.high = offerVal;
                        if (tradeTick)
                            newOHLCV.close = val;
                        newOHLCV.high = Math.Max(newOHLCV.high, val);
                        newOHLCV.low = Math.Min(newOHLCV.low, val);
                        newOHLCV.bidTick = bidTick;
                        newOHLCV.offerTick = offerTick;
                        newOHLCV.tradeTick = tradeTick;
                        newOHLCV.volume = volume;
                        newOHLCV.time = tickTime;
                        currentMarketData.Add(newOHLCV);
                        // remove list value
                        Collections.RemoveAt(currentMarketData, 0);
                        // Removing the first bar shifts every index, so the cached arrays, the
                        // study values and the axis times are all thrown away.
                        this.ClearExtractData();
                        this.chart.ClearStudyDisplayValues();
                        this.chart.timeAxis.RebuildDateTimeInformation();

                        dataLock.ReleaseLock();
                        panel.RedrawChart();
                        return;
                    }

                    // updateTime is the time the next bar is due; if the axis has none yet, it is
                    // rebuilt once and read again.
                    System.Nullable<System.DateTime> updateTime = chart.GetNextTickTime();
                    if (!updateTime.HasValue) {
                        if (panel.debug)
                            PChart.Info("null update time");
                        chart.timeAxis.RebuildDateTimeInformation();
                        updateTime = chart.GetNextTickTime();
                    }
                    if (panel.debug) PChart.Info(r_isin + ", val:" + val + ", vol:" + volume + ", update at:" + updateTime + ", tick time:" + tickTime);
                    // Overlays use a different updateTime, namely the last time in the primaryData, the overlayData will at most have one bar added or updated
                    // So this difference in alignment just is not valid, and will break the update flow, just revert to the old update approach
                    bool checkTime = false;
                    if (isOverlayData) {
                        if (currentMarketData.Count > 0 && currentMarketData.Count < primaryDataHandler.currentMarketData.Count) {  // whenever there is a complete overlay history, fallback to standard alignment
                            // While the overlay list is shorter than the primary's, the overlay
                            // takes the primary's second-last bar time as its update time, so each
                            // tick can add at most one bar to catch up. Once the lengths match,
                            // checkTime stays false and only the last bar's values change.
                            checkTime = true;
                            System.Collections.ArrayList primaryData = primaryDataHandler.currentMarketData;
                            updateTime = ((OHLCV) primaryData[primaryData.Count - 2]).time; // use the second last bar as the updateTime, the primary data will always have one bar more than overlay
                        }
                    } else {
                        // For the primary, a tick at or after the due time opens a new bar; an
                        // earlier tick only updates the last bar through UpdateCloseValues.
                        if (updateTime.HasValue && !DateUtil.Before(new System.Nullable<System.DateTime>(tickTime.Value), new System.Nullable<System.DateTime>(updateTime.Value))) {
                            checkTime = true;
                        }
                    }

                    // check to see if tick is being dispatched at the previous chart 
                    // update time (reset the after bars chartwise and
                    // scrollwise)
                    if (checkTime) {
                        endDataTime = updateTime;
                        redrawWholeThing = true;

                        // The new bar starts flat at val with zero volume; UpdateCloseValues below
                        // then adds the tick volume to it, since it is now the last bar.
                        OHLCV updateBarOHLCV = new OHLCV();
                        updateBarOHLCV.low = updateBarOHLCV.high = updateBarOHLCV.close = updateBarOHLCV.open = val;
                        updateBarOHLCV.volume = 0;
                        updateBarOHLCV.time = tickTime;

                        // check to see if ticks have caused bars to be missed
                        // and the afterbars to shrink
                        System.Nullable<System.DateTime> blankTimestamp = this.CreateAfterBarDateTimeValues(1, updateTime)[0];
                        System.Nullable<System.DateTime> prevBlankTimestamp = updateTime;
                        while (blankTimestamp.Value.Ticks / 10000 <= tickTime.Value.Ticks / 10000) // add in any blanks or missed values into the cache
                        {
                            OHLCV blankOHLCV = new OHLCV();
                            blankOHLCV.low = blankOHLCV.high = blankOHLCV.close = blankOHLCV.open = System.Double.NegativeInfinity;
                            blankOHLCV.time = prevBlankTimestamp;
                            currentMarketData.Add(blankOHLCV);
                            prevBlankTimestamp = blankTimestamp;
                            blankTimestamp = this.CreateAfterBarDateTimeValues(1, prevBlankTimestamp)[0];
                            displayCount++;
                            displayCountAdjustment++;
                        }
                        endDataTime = tickTime;
                        currentMarketData.Add(updateBarOHLCV);
                        displayCount++;
                        displayCountAdjustment++;

                        this.ClearExtractData();
                        this.chart.timeAxis.RebuildDateTimeInformation();
                        this.chart.ClearPatternDisplayValues();
                        // For chart types below 8, the clipped window moves with the added bars:
                        // its start moves right by that many, and so does its end, but never past
                        // displayCount plus the after-bar count.
                        if (this.chart.GetChartType() < FinanceChart.POINT_FIGURE) {
                            chartTypeAdjusted = true;
                            if (this.chart.timeAxis.clippedEndIndex != null) { // this needs to be jumped down, else there are no afterbars
                                  this.chart.timeAxis.clippedEndIndex = new System.Nullable<int>(Math.Min(displayCount + panel.commandProcessor.GetAfterBars(), this.chart.timeAxis.clippedEndIndex.Value + displayCountAdjustment));
                            }
                            if (this.chart.timeAxis.clippedStartIndex != null) { // this needs to be shifted up for the new bar that was just laid down
                                  this.chart.timeAxis.clippedStartIndex = new System.Nullable<int>(this.chart.timeAxis.clippedStartIndex.Value + displayCountAdjustment);
                            }
                            // this is triggering a fallback to the non stylus snapping
                            panel.snapperTransform = null; // kill the snap
                        }
                    } // done with the update

                    // Runs for every tick, whether or not a bar was added, so the last bar always
                    // holds the latest price and the volume gathered so far.
                    UpdateCloseValues(val, volume);
                } catch (System.Exception e) {
                    System.Console.Error.WriteLine(e.StackTrace);
                    PChart.Info("updateTick problem");
                    PChart.Log(e);
                }

                dataLock.ReleaseLock();
                // make sure that the scrollbar is resized as appropriate
                if (chartTypeAdjusted) {
                    GUIConnector guiConnector = panel.GetGUIConnector();
                    if (guiConnector != null) {
                        int max = guiConnector.GetScrollbarMaximum();
                        int value = guiConnector.GetScrollbarValue();
                        int blockSize = guiConnector.GetScrollbarVisibleAmount();
                        // The maximum, the value and the end all move by the number of added bars,
                        // so the thumb keeps its size and stays over the same bars relative to the
                        // newest. For example, max 300, value 220, visible 80 and two added bars
                        // give (302, 222, 302).
                        guiConnector.ConfigureScrollbar(max + displayCountAdjustment, value + displayCountAdjustment, value + blockSize + displayCountAdjustment);
                    }
                }

                if (redrawWholeThing || redrawAfterEveryTick)
                    panel.RedrawChart();
                // CheckAlerts is told whether a new bar was laid down.
                panel.CheckAlerts(redrawWholeThing);
            }
        }

        /// <summary>
        /// Writes the tick into the last bar and into whichever cached arrays already exist rather
        /// than throwing them away, so a tick that adds no bar needs no array rebuild. The close
        /// becomes val, volume is added on, and high and low widen to include val.
        /// </summary>
        private void UpdateCloseValues(double val, double vol) {
            if (currentMarketData == null)         // will not be null if this is an overlay chart
                return;
            OHLCV ohlcv = (OHLCV) currentMarketData[currentMarketData.Count - 1];
            ohlcv.close = val;
            ohlcv.volume += vol;
            ohlcv.high = Math.Max(val, ohlcv.high);
            ohlcv.low = Math.Min(val, ohlcv.low);

            if (trimmedClosePrices != null)
                trimmedClosePrices[trimmedClosePrices.Length - 1] = val;
            if (unGappedPrices != null)
                unGappedPrices[unGappedPrices.Length - 1] = val;
            if (prices != null)
                prices[prices.Length - 1] = val;

            if (trimmedVolumes != null)
                trimmedVolumes[trimmedVolumes.Length - 1] += vol;
            if (unGappedVolumes != null)
                unGappedVolumes[unGappedVolumes.Length - 1] += vol;
            if (volumes != null)
                volumes[volumes.Length - 1] += vol;

            // these might or might not need to be updated
            if (unGappedHighs != null) {
                int lastHigh = unGappedHighs.Length - 1;
                unGappedHighs[lastHigh] = Math.Max(val, unGappedHighs[lastHigh]);
            }
            if (unGappedLows != null) {
                int lastLow = unGappedLows.Length - 1;
                unGappedLows[lastLow] = Math.Min(val, unGappedLows[lastLow]);
            }
            if (trimmedHighs != null) {
                int lastTrimmedHigh = trimmedHighs.Length - 1;
                trimmedHighs[lastTrimmedHigh] = Math.Max(trimmedHighs[lastTrimmedHigh], val);
            }
            if (trimmedLows != null) {
                int lastTrimmedLows = trimmedLows.Length - 1;
                trimmedLows[lastTrimmedLows] = Math.Min(trimmedLows[lastTrimmedLows], val);
            }
            chart.ClearStudyDisplayValues();
        }

		/// <summary> Refresh the chart data giving options to either the overlay or
		/// simple finance chart
		/// 
		/// </summary>
        private void RefreshChartData() {
            // Runs only for the primary handler, from SetPendingData. Under the lock it moves the
            // pending data in and recomputes displayCount and the axis times. It then sizes the
            // scrollbar and applies the decimals setting to the axis labels.
            chart.ClearStudyDisplayValues();
            dataLock.GetLock("refreshChartData");
            try {
                // In prepend mode the pending list already holds the current bars, so clearing
                // currentMarketData makes TransferPendingData swap the list in instead of merging
                // it.
                if (prependMode)
                    currentMarketData = null;
                TransferPendingData();

                // For example, 157 bars with 52 pre-bars give a displayCount of 105.
                displayCount = currentMarketData.Count - requiredPreBars;
                chart.timeAxis.RebuildDateTimeInformation();

                if (chart.GetChartType() >= FinanceChart.POINT_FIGURE) // configure the pf, it's too expensive to calculate it if it isn't going to be used
                    chart.nonTimeWindow.pf.Calculate();
            } finally {
                dataLock.ReleaseLock();
            }

            if (panel != null)  // panel may be null, if this DataHandler is that of an overlay chart
            {
                GUIConnector guiconnector = panel.GetGUIConnector();
                if (panel != null)  // panel may be null, e.g. if the data consumer is an overlay chart
                {
                    // totalBars counts the displayed bars plus the empty after bars to the right;
                    // 105 bars and 20 after bars give 125 scrollbar positions.
                    int totalBars = displayCount + panel.commandProcessor.GetAfterBars();
                    if (chart.GetChartType() >= FinanceChart.POINT_FIGURE) // use the entire dataset for non timeseries charts
                    {
                        totalBars = chart.timeAxis.dateTimeValues.Length; // changed to allow the generation work to be set by the time axes, based on how many counts were actually cut
                    }
                    // start at the right hand side of the dataset
                    if (guiconnector != null) // if in the applet, configure the scrollbars so lhs at highest index
                    {
                        // The old scrollbar value and visible amount are kept as they were and
                        // only the maximum grows to totalBars; fewer than 20 bars are shown whole.
                        if (prependMode) {
                            // this code will show all the new data and preserve the analysis window behaviour
                            int visibleAmount = guiconnector.GetScrollbarVisibleAmount();
                            int oldscrollbarValue = guiconnector.GetScrollbarValue();
                            panel.configuringScrollbar = true;
                            if (totalBars < 20) {
                                guiconnector.ConfigureScrollbar(totalBars, 0, totalBars);
                            } else {
                                guiconnector.ConfigureScrollbar(totalBars, oldscrollbarValue, oldscrollbarValue + visibleAmount);
                            }
                            panel.configuringScrollbar = false;
                            panel.SetTimeAxisBounds(oldscrollbarValue, oldscrollbarValue + visibleAmount);
                        } else {
                            // this code will not show the new data and preserve whatever analysis
                            // window one had previously
                            int visibleAmount = guiconnector.GetScrollbarVisibleAmount();
                            int scrollbarValue = guiconnector.GetScrollbarValue();
                            int scrollbarMax = guiconnector.GetScrollbarMaximum();
                            int endVal = scrollbarValue + visibleAmount;
                            if (visibleAmount > totalBars) // watch out for cases where there is not enough data to patch this up. Such as when one moves from a daily chart to a min
                            {
                                visibleAmount = totalBars;
                            }

                            // The number of bars to the right of the view is kept from the old
                            // scrollbar. Example: max 300, value 200 and visible 80 give endVal
                            // 280 and preBarCount 20, so 400 new bars put newValue at 400 - 20 -
                            // 80 = 300. With only 90 bars the result would be -10, so preBarCount
                            // drops to 10 and newValue becomes 0.
                            int preBarCount = scrollbarMax - endVal;
                            if (totalBars - preBarCount - visibleAmount < 0) {
                                preBarCount = preBarCount + (totalBars - preBarCount - visibleAmount); // remove the overflow to keep as much history as possible in the windo
                            }
                            int newValue = totalBars - preBarCount - visibleAmount;

                            panel.configuringScrollbar = true;
                            // Fewer than 20 positions are always shown whole, starting from 0.
                            if (totalBars < 20) {
                                guiconnector.ConfigureScrollbar(totalBars, 0, totalBars);
                            } else {
                                guiconnector.ConfigureScrollbar(totalBars, newValue, newValue + visibleAmount);
                            }
                            panel.configuringScrollbar = false;
                            panel.SetTimeAxisBounds(newValue, newValue + visibleAmount);
                        }
                    }
                }
            }
            // Axis labels show exactly decimals fraction digits; for example 4 gives 12.3400.
            DummyFormat df = DummyFormat.GetInstance(Strings.locale);
            df.SetMaximumFractionDigits(decimals);
            df.SetMinimumFractionDigits(decimals);
            chart.SetLabelFormat(df);
        }

		/// <summary> Executed after the completion of a (daily) bar. Not much functionality in this method, must be extended 
		/// to do anything.
		/// </summary>
		public virtual void  BarCloseUpdate() {
		}

        // Retrieve the market data vector from the DataReader. Rebuild data if necessary.
        private void RebuildAndTransferData() {
            // A producer query is made only when the handler holds no bars; TransferPendingData
            // then runs in every case and takes in whatever pending list is present.
            if (currentMarketData == null) {
                try {
                    RebuildData();
                } catch (System.Exception e) {
                    // If this  fails, something is wrong and we should give up.
                    if (dataLock.isLocked)
                        dataLock.ReleaseLock();
                    dataRebuildInProcess = false;
                    SetDataUnavailableMessage();
                }
            }
            TransferPendingData();
        }

		/// <summary> Rebuild the general data structure of the DataReader, for example, this will trigger a new query of the true data stream 
		/// </summary>
        internal void RebuildData() {
            // Clears the current bars, asks the producer for a full update with the pre-bar count,
            // and turns realtime back on afterwards if it had to stop it. Realtime is stopped only
            // when the loaded ISIN or interval differs from the requested one. The rebuild flag is
            // cleared by SetPendingData or SetDataUnavailableMessage, never here.
            if (dataRebuildInProcess) // lockOut protocol
                return;
            dataRebuildInProcess = true;
            bool realtimeWasActive = false;
            if (realtimeActive && ((this.ISIN != null && !this.ISIN.Equals(r_isin)) || this.chartInterval != r_chartInterval)) {
                StopRealTime();
                realtimeWasActive = true;
            }

            ClearCurrentData();

            dataReader.SetPreBars(requiredPreBars);
            if (panel != null)
                panel.userMessage = Strings.GetString("ChartPanel.reloadingDataMessage");
            waitingForDataPainter = new WaitingForDataPainter(panel);
            // For the primary only, StartDataRefresh here is paired with FinishDataRefresh in
            // SetPendingData, in the catch below or in SetDataUnavailableMessage.
            if (!isOverlayData && panel.GetGUIConnector() != null) {
                panel.GetGUIConnector().StartDataRefresh();
            }
            try {
                if (panel != null)
                    panel.userMessage = null;
                // On failure the waiting painter is stopped and the GUI refresh is ended before
                // the exception goes on to the caller; RebuildAndTransferData catches it and shows
                // the data-unavailable message.
                dataReader.FullUpdate(this);
            } catch (System.Exception e) {
                System.Console.Error.WriteLine(e.StackTrace);
                waitingForDataPainter.Stop();
                if (!isOverlayData && panel.GetGUIConnector() != null)
                    panel.GetGUIConnector().FinishDataRefresh();
                throw e;
            }
            if (realtimeWasActive) {
                StartRealTime();
            }
            // Records the requested ISIN as loaded, so a later RebuildData restarts realtime only
            // when the request changes again.
            this.ISIN = r_isin;
        }

		/// <summary> This is a hook that can be used to expand on the message that is presented to the user 
		/// when data cannot be provided. Presently this message is presented as a char array, overridden here
        /// for JS users
		/// </summary>
		public virtual void  SetDataUnavailableMessage() {
            // Clearing currentMarketData makes the next accessor call try RebuildAndTransferData
            // again. In headless mode only the lock and rebuild flag are reset as well; otherwise
            // the painter, refresh state, lock and rebuild flag are all reset before the message
            // is drawn.
            currentMarketData = null;
            if (panel != null) {
                if (panel.isHeadless) {
                    if (dataLock.isLocked)
                        dataLock.ReleaseLock();
                    dataRebuildInProcess = false;
                    return;
                }
                if (waitingForDataPainter != null)
                    waitingForDataPainter.Stop();

                if (!isOverlayData && panel.GetGUIConnector() != null) {
                    panel.GetGUIConnector().FinishDataRefresh();
                }
                this.chart.GetGlobals().SetImage(null);
                if (dataLock.isLocked)
                    dataLock.ReleaseLock();
                dataRebuildInProcess = false;
                panel.userMessage = Strings.GetString("DataHandler.dataUnavailableMessage");
                panel.RedrawChart();
            }
		}

		/// <summary> Returns whether this data is for an overlay chart
		/// 
		/// </summary>
		public virtual bool IsOverlayData() {
			return isOverlayData;
		}

		/// <summary> Updates the streaming information shown at the top of the bar
		/// 
		/// </summary>
		/// <param name="s">Should show daily open OR bid
		/// </param>
		/// <param name="high">Should show daily high OR ask
		/// </param>
		/// <param name="low">Should show daily low OR lasttrade
		/// </param>
		/// <param name="last">Should show daily close OR lastsize
		/// </param>
		/// <param name="low">This is the bid low
		/// </param>
		/// <param name="high">This is the ask size
		/// </param>
        public virtual void UpdateStreamingInfo(System.String s, double bid, int bidsize, double ask, int asksize, double last, double d, int volume) {
			// The values are passed on in a different order from the one received: last comes
			// right after s, and the bid and ask pairs follow.
			if (isOverlayData)          // overlay charts don't have streaming info in the standard place, look somewhere for this info in the OverlayFinancePanel
				return;
			if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().UpdateStreamingInfo(s, last, bid, bidsize, ask, asksize, d, volume);
		}

		/// <summary> Updates the streaming information shown at the top of the bar
		/// 
		/// </summary>
		public virtual void SetStreamingTickData(string s, double last, double change, double bid, double ask) {
			if (isOverlayData)          // overlay charts don't have streaming info in the standard place, look somewhere for this info in the OverlayFinancePanel
				return;
			// The title is also kept in streamingInfoTitle, even when there is no GUI connector to
			// show it.
			this.streamingInfoTitle = s;
			if (panel.GetGUIConnector() != null)
				panel.GetGUIConnector().SetStreamingInfo(s, last, change, bid, ask);
		}

		/// <summary> Clear all cached data.
		/// 
		/// </summary>
		public void  ClearCurrentData() {
			currentMarketData = null; // OHLCV
			ClearExtractData(); // arrays of price, high, low etc (these tend to be caches)
			// Overlays skip this step; only the primary handler clears the study values for the
			// whole chart.
			if (!isOverlayData)          // When the currentMarketdata is cleared, make sure to remove all of the overlay chart data too 
			{
				this.chart.ClearStudyDisplayValues();
			}
		}

        // The time periods for chart cannot be updated while stuff which chart needs are being recalculated, so cache these
        // till the next call to transfer pending data.
        internal void ClearExtractData() {
            // Must follow any change to currentMarketData, since each lazy accessor returns its
            // cached array while that array is non-null and would otherwise serve values for the
            // old list.
            prices = null; // close prices NaN where price is empty
            unGappedPrices = null; // close prices NaN where price is empty
            unGappedHighs = null;
            unGappedLows = null;
            unGappedOpens = null;
            unGappedVolumes = null;
            unGappedTimestamps = null;
            trimmedClosePrices = null;
            trimmedOpens = null;
            trimmedHighs = null;
            trimmedLows = null;
            trimmedVolumes = null;
            trimmedDateTimeValues = null;
            trimmedBars = null;
            highs = null;
            lows = null;
            opens = null;
            volumes = null;
            dateTimeValues = null; // no nulls are allowed-
        }

		/// <summary> Manage the pending versus the active chart data
		/// 
		/// </summary>
		internal void  TransferPendingData() {
			// testing for cases where there is no pendingmarketdata!
			if (currentMarketData == null && pendingMarketData == null && !isOverlayData)
				// transfer from and overlay chart
				SetDataUnavailableMessage();
			else {
				// On the first delivery, or after a prepend, the pending list simply becomes the
				// current one.
				if (currentMarketData == null && pendingMarketData != null) {
					currentMarketData = pendingMarketData;
					pendingMarketData = null;
				} else if (currentMarketData != null && pendingMarketData != null) {
					// allow for small gaps and overlaps that might occurr b/w the current end and the pending
					// start, doing this should give a smooth transition b/w the two data sets.
					// remove the last entry in currentMarketData and put pending's last in it's place
					IIterator pendingData = new IteratorAdapter(pendingMarketData.GetEnumerator());
					pendingData.Next(); // skip first one
					while (pendingData.HasNext()) {
						OHLCV pending = (OHLCV) currentMarketData[currentMarketData.Count - 1];
						OHLCV next = (OHLCV) pendingData.Next();
						if (pending.time.Value.Ticks / 10000 == next.time.Value.Ticks / 10000) {
							currentMarketData[currentMarketData.Count - 1] = next;
						} else if (pending.time.Value.Ticks / 10000 < next.time.Value.Ticks / 10000) // jump
						{
							// this is something that cam happen in streaming, lets make sure we catch any missing times in the data
							// eg these are blank OHLCV containers - drop them
							Collections.RemoveAt(currentMarketData, 0);
							currentMarketData.Add(next);

							// After the oldest bar is dropped, startDataTime moves to the first
							// bar later than the old start, so the first displayed bar moves along
							// with the window.
							long startTime = startDataTime.Value.Ticks / 10000;
							int j = 0;
							while (((OHLCV) currentMarketData[j]).time.Value.Ticks / 10000 <= startTime) {
								j++;
							}
							startDataTime = ((OHLCV) currentMarketData[j]).time;
						}
					}
				}

				// The pending list is always cleared, the caches are thrown away, and the loaded
				// interval and ISIN take the requested values, even when nothing was merged.
				pendingMarketData = null;
				ClearExtractData();

				this.chartInterval = this.r_chartInterval;
				this.ISIN = r_isin;
			}
		}

		/// <summary> Returns the vector of data contained in the FinanceChart.  This vector contains (OHLCV)
		/// objects.  These are passed to the extending FinanceChart Panels so that the Datum values can be
		/// extracted.
		/// 
		/// </summary>
		/// <returns> The price data vector.
		/// </returns>
		internal System.Collections.ArrayList GetPriceDataVector() {
			try {
				System.Collections.ArrayList ds = new System.Collections.ArrayList();

				if (currentMarketData == null) // can happen if this overlay chart has out of sync data
					RebuildAndTransferData();

				// Skips the first Count - displayCount bars, which are the pre-bars, and turns
				// each remaining bar into a Datum stamped in milliseconds (DateTime ticks /
				// 10000). Any exception, including a failed rebuild that leaves currentMarketData
				// null, makes the method return null.
				IIterator i = new IteratorAdapter(currentMarketData.GetEnumerator());
				int counter = 0;
				int limitF = currentMarketData.Count - displayCount;
				while (i.HasNext()) {
					OHLCV ohlcv = (OHLCV) i.Next();
					if (counter >= limitF) {
						Datum dat = new Datum(ohlcv.time.Value.Ticks / 10000, ohlcv.high, ohlcv.low, ohlcv.open, ohlcv.close);
						ds.Add(dat);
					}
					counter++;
				}
				return ds;
			} catch (System.Exception e) {
				return null;
			}
		}

		/// <summary> Returns the vector of volume data contained in the FinanceChart.
		/// 
		/// </summary>
		/// <returns> The volume data vector.
		/// </returns>
		internal System.Collections.ArrayList GetVolumeDataVector() {
			System.Collections.ArrayList ds = new System.Collections.ArrayList();

			if (currentMarketData == null) // can happen if this overlay chart has out of sync data
				RebuildAndTransferData();

			IIterator i = new IteratorAdapter(currentMarketData.GetEnumerator());
			int counter = 0;
			int limitF = currentMarketData.Count - displayCount;
			while (i.HasNext()) {
				OHLCV ohlcv = (OHLCV) i.Next();
				if (counter >= limitF) {
					// Unlike the price list, this method has no catch, so a failure reaches the
					// caller.
					Datum dat = new Datum((long) ohlcv.time.Value.Ticks / 10000, ohlcv.volume, (Globals) null);
					ds.Add(dat);
				}
				counter++;
			}
			return ds;
		}

		/// <summary>
		/// Returns the array of dates that have been loaded, any null values 
		/// will be replaced by values that align with the dates before and after.
		/// </summary>
		/// <returns></returns>
		public System.Nullable<System.DateTime>[] GetDateTimeValues() {
			if (currentMarketData == null) // can happen if this overlay chart has out of sync data
				RebuildAndTransferData();
			// The array is allocated once and refilled on every call. Its length stays what the
			// list had when it was allocated, which is why ClearExtractData must null it whenever
			// the list changes size.
			if (dateTimeValues == null)
				dateTimeValues = new System.Nullable<System.DateTime>[currentMarketData.Count];

			for (int i = 0; i < dateTimeValues.Length; i++) {
				dateTimeValues[i] = ((OHLCV) currentMarketData[i]).time;
			}
			return dateTimeValues;
		}

		/// <summary> Returns array of after bar times
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>		
		public System.Nullable<System.DateTime>[] GetAfterBars() {
			// After-bar times continue from endDataTime, one step per slot, for as many slots as
			// the command processor reserves on the right.
			int afterBars = panel.commandProcessor.GetAfterBars();
			return CreateAfterBarDateTimeValues(afterBars, endDataTime);
		}

		/// <summary> Returns the size of the marketdata vector
		/// 
		/// </summary>
		/// <returns> int
		/// </returns>		
		public int GetCurrentMarketDataSize() {
			if (currentMarketData == null)
				return 0;
			else
				return currentMarketData.Count;
		}

		/// <summary> Returns the array of prices used to draw the main line graph.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetClosePrices() {
			if (currentMarketData == null) // can happen if this overlay chart has out of sync data
				RebuildAndTransferData();

			// Same allocate-once, refill-every-call pattern as GetDateTimeValues; the same pattern
			// holds for the high, low, open and volume arrays below.
			if (prices == null)
				prices = new double[currentMarketData.Count];
			for (int i = 0; i < prices.Length; i++) {
				prices[i] = ((OHLCV) currentMarketData[i]).close;
			}
			return prices;
		}

		/// <summary> Returns the array of high values.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetHighs() {
			if (currentMarketData == null) // can happen if this overlay chart has out of sync data
				RebuildAndTransferData();

			if (highs == null)
				highs = new double[currentMarketData.Count];
			for (int i = 0; i < highs.Length; i++) {
				highs[i] = ((OHLCV) currentMarketData[i]).high;
			}
			return highs;
		}

		/// <summary> Returns the array of low values.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetLows() {
			if (currentMarketData == null) // can happen if this overlay chart has out of sync data
				RebuildAndTransferData();

			if (lows == null)
				lows = new double[currentMarketData.Count];
			for (int i = 0; i < lows.Length; i++) {
				lows[i] = ((OHLCV) currentMarketData[i]).low;
			}
			return lows;
		}

		/// <summary> Returns the array of open values.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetOpens() {
			if (currentMarketData == null) // can happen if this overlay chart has out of sync data
				RebuildAndTransferData();

			if (opens == null)
				opens = new double[currentMarketData.Count];
			for (int i = 0; i < opens.Length; i++) {
				opens[i] = ((OHLCV) currentMarketData[i]).open;
			}
			return opens;
		}

		/// <summary> Returns the array of volume values.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetVolumes() {
			if (currentMarketData == null) // can happen if this overlay chart has out of sync data
				RebuildAndTransferData();

			if (volumes == null)
				volumes = new double[currentMarketData.Count];
			for (int i = 0; i < volumes.Length; i++) {
				volumes[i] = ((OHLCV) currentMarketData[i]).volume;
			}

			return volumes;
		}

        // Trims off the data, and creates a new array structure of the requested size that is returned to the user
        private double[] TrimArray(double[] ins0, int size) {
            if (ins0 == null) {
                return null;
            } else {
                double[] trimmedArray = new double[size];
                // Copies the last size values; a size larger than the input length makes
                // Array.Copy throw. For example, 157 closes trimmed to 105 start at index 52.
                System.Array.Copy(ins0, ins0.Length - size, trimmedArray, 0, size);
                return trimmedArray;
            }
        }

		/// <summary> Returns the array of ohlcvs trimmed to the displayed size - used for preload data
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public OHLCV[] GetTrimmedBars() {
			// Copies the last displayCount entries of the bar list and keeps them until
			// ClearExtractData runs.
			if (trimmedBars == null) {
				trimmedBars = new OHLCV[displayCount];
				object[] toArray = Collections.ToArray((Collection)currentMarketData);
				System.Array.Copy(toArray, toArray.Length - displayCount, trimmedBars, 0, displayCount);
			}
			return trimmedBars;
		}

		/// <summary> Returns the array of timestamps trimmed to the displayed size - used for preload data
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public System.Nullable<System.DateTime>[] GetTrimmedDateTimeValues() {
			if (trimmedDateTimeValues == null) {
				trimmedDateTimeValues = new System.Nullable<System.DateTime>[displayCount];
				// Takes the last displayCount timestamps, the same window as GetTrimmedBars.
				System.Array.Copy(GetDateTimeValues(), GetDateTimeValues().Length - displayCount, trimmedDateTimeValues, 0, displayCount);
			}
			return trimmedDateTimeValues;
		}

		/// <summary> Returns the array of trimmed prices used to draw the main line graph.
		/// The dataset is trimmed to size and cashed so is more efficient for the
		/// user than GetPrices, which is not.  Note: Use this method after the panel is
		/// laid out most often, as the panel must first determine how many
		/// values can be displayed when setting the displayCount field.
		/// 
		/// </summary>
		/// <returns> The data of length displayCount.
		/// </returns>
		public double[] GetTrimmedClosePrices() {
			// Built once and then kept; UpdateCloseValues writes each tick straight into its last
			// entry. The trimmed getters below work the same way.
			if (trimmedClosePrices == null)
				trimmedClosePrices = TrimArray(GetClosePrices(), displayCount);
			return trimmedClosePrices;
		}

		/// <summary> Returns the array of trimmed highs used to draw the main line graph.
		/// The dataset is trimmed to size and cached so is more efficient for the
		/// user than GetPrices, which is not.  Note: Use this method after the panel is
		/// laid out most often, as the panel must first determine how many
		/// values can be displayed when setting the displayCount field.
		/// 
		/// </summary>
		/// <returns> The data of length displayCount.
		/// </returns>
		public double[] GetTrimmedHighs() {
			if (trimmedHighs == null)
				trimmedHighs = TrimArray(GetHighs(), displayCount);
			return trimmedHighs;
		}

		/// <summary> Returns the array of trimmed lows used to draw the main line graph.
		/// The dataset is trimmed to size and cached so is more efficient for the
		/// user than GetPrices, which is not.  Note: Use this method after the panel is
		/// laid out most often, as the panel must first determine how many
		/// values can be displayed when setting the displayCount field.
		/// 
		/// </summary>
		/// <returns> The data of length displayCount.
		/// </returns>
		public double[] GetTrimmedLows() {
			if (trimmedLows == null)
				trimmedLows = TrimArray(GetLows(), displayCount);
			return trimmedLows;
		}

		/// <summary> Returns the array of trimmed open values used to draw the main line graph.
		/// The dataset is trimmed to size and cached so is more efficient for the
		/// user than GetPrices, which is not.  Note: Use this method after the panel is
		/// laid out most often, as the panel must first determine how many
		/// values can be displayed when setting the displayCount field.
		/// 
		/// </summary>
		/// <returns> The data of length displayCount.
		/// </returns>
		public double[] GetTrimmedOpens() {
			if (trimmedOpens == null)
				trimmedOpens = TrimArray(GetOpens(), displayCount);
			return trimmedOpens;
		}

		/// <summary> Returns the array of trimmed volume vals.
		/// The dataset is trimmed to size and cached so is more efficient for the
		/// user than GetPrices, which is not.  Note: Use this method after the panel is
		/// laid out most often, as the panel must first determine how many
		/// values can be displayed when setting the displayCount field.
		/// 
		/// </summary>
		/// <returns> The data of length displayCount.
		/// </returns>
		public double[] GetTrimmedVolumes() {
			if (trimmedVolumes == null)
				trimmedVolumes = TrimArray(GetVolumes(), displayCount);
			return trimmedVolumes;
		}

		/// <summary> Returns the array of prices used to draw the main line graph.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetUnGappedPrices() {
			if (unGappedPrices == null) {
				// Only NegativeInfinity, the value UpdateTick writes into blank bars, is left out;
				// NaN and any other value pass through.
				double[] prices = GetClosePrices(); // which can be trimmed or unrimmed
				System.Collections.ArrayList newPrices = new System.Collections.ArrayList();
			
				for (int i = 0; i < prices.Length; i++) {
					double price = prices[i];
					if (price != System.Double.NegativeInfinity)
						newPrices.Add(price);
				}
				unGappedPrices = new double[newPrices.Count];
				for (int i = 0; i < unGappedPrices.Length; i++) {
					unGappedPrices[i] = (double)newPrices[i];
				}
			}
			return unGappedPrices;
		}

		/// <summary> Returns the array of dates that have timestamps, being open bars
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public System.Nullable<System.DateTime>[] GetUnGappedTimestamps() {
			if (unGappedTimestamps == null) {
				// A timestamp is kept when the close at the same index is not NegativeInfinity, so
				// these timestamps line up with GetUnGappedPrices.
				double[] prices = GetClosePrices();
				System.Nullable<System.DateTime>[] timestamps = GetDateTimeValues();
				System.Collections.ArrayList newPrices = new System.Collections.ArrayList();
                for (int i = 0; i < prices.Length; i++) {
                    double price = prices[i];
                    if (price != System.Double.NegativeInfinity)
                        newPrices.Add(timestamps[i]);
                }
                unGappedTimestamps = new System.Nullable<System.DateTime>[newPrices.Count];
                for (int i = 0; i < unGappedTimestamps.Length; i++) {
                    unGappedTimestamps[i] = (System.Nullable<System.DateTime>)newPrices[i];
                }
            }
			return unGappedTimestamps;
		}

		/// <summary> Returns the array of lows without the gaps.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetUnGappedLows() {
			if (unGappedLows == null) {
				double[] lows = GetLows();
				System.Collections.ArrayList newPrices = new System.Collections.ArrayList();
				for (int i = 0; i < lows.Length; i++) {
					double price = lows[i];
					if (price != System.Double.NegativeInfinity)
						newPrices.Add(price);
				}
				unGappedLows = new double[newPrices.Count];
				for (int i = 0; i < unGappedLows.Length; i++) {
					unGappedLows[i] = (double)newPrices[i];
				}
			}
			return unGappedLows;
		}

		/// <summary> Returns the array of highs without the gaps.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetUnGappedHighs() {
			if (unGappedHighs == null) {
				double[] highs = GetHighs();
				System.Collections.ArrayList newPrices = new System.Collections.ArrayList();
				for (int i = 0; i < highs.Length; i++) {
					double price = highs[i];
					if (price != System.Double.NegativeInfinity)
						newPrices.Add(price);
				}
				unGappedHighs = new double[newPrices.Count];
				for (int i = 0; i < unGappedHighs.Length; i++) {
					unGappedHighs[i] = (double)newPrices[i];
				}
			}
			return unGappedHighs;
		}

		/// <summary> Returns the array of volumes without the gaps.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetUnGappedVolumes() {
			if (unGappedVolumes == null) {
				double[] volumes = GetVolumes();
				System.Collections.ArrayList newPrices = new System.Collections.ArrayList();
				for (int i = 0; i < volumes.Length; i++) {
					// Volumes are filtered on their own values, not on the close.
					double price = volumes[i];
					if (price != System.Double.NegativeInfinity)
						newPrices.Add(price);
				}
				unGappedVolumes = new double[newPrices.Count];
				for (int i = 0; i < unGappedVolumes.Length; i++) {
					unGappedVolumes[i] = (double)newPrices[i];
				}
			}
			return unGappedVolumes;
		}

		/// <summary> Returns the array of opens without the gaps.
		/// 
		/// </summary>
		/// <returns> The data array.
		/// </returns>
		public double[] GetUnGappedOpens() {
			if (unGappedOpens == null) {
				double[] opens = GetOpens();
				System.Collections.ArrayList newPrices = new System.Collections.ArrayList();
				for (int i = 0; i < opens.Length; i++) {
					double price = opens[i];
					if (price != System.Double.NegativeInfinity)
						newPrices.Add(price);
				}
				unGappedOpens = new double[newPrices.Count];
				for (int i = 0; i < unGappedOpens.Length; i++) {
					unGappedOpens[i] = (double)newPrices[i];
				}
			}
			return unGappedOpens;
		}

		/// <summary> Get the index of the relative time b/w start and the indexed point
		/// for this stock.
		/// 
		/// </summary>
		public int GetIndexForTime(System.Nullable<System.DateTime> time) {
			// Returns the offset of time in bars from the first displayed bar, so startDataTime
			// gives 0 and earlier times give negative results; -1 means there is no data.
			if (currentMarketData == null)
				return - 1;

			OHLCV firstOHLCV = (OHLCV) currentMarketData[0];
			OHLCV lastOHLCV = (OHLCV) currentMarketData[currentMarketData.Count - 1];

			// Within the loaded range the list is walked from the first displayed bar: forward
			// while time is later, and backward from the last pre-bar while time is earlier. With
			// 52 pre-bars, a time equal to the bar at index 55, or falling between the bars at 54
			// and 55, gives 3.
			if (time.Value.Ticks / 10000 >= firstOHLCV.time.Value.Ticks / 10000 && time.Value.Ticks / 10000 <= lastOHLCV.time.Value.Ticks / 10000) {
				int i = 0;
				if (DateUtil.Before(new System.Nullable<System.DateTime>(time.Value), new System.Nullable<System.DateTime>(startDataTime.Value))) {
					int j = requiredPreBars - 1;
					i = -1;
					System.Nullable<System.DateTime> tstamp = ((OHLCV) currentMarketData[j]).time;
					while (DateUtil.Before(new System.Nullable<System.DateTime>(time.Value), new System.Nullable<System.DateTime>(tstamp.Value))) {
						j--;
						tstamp = ((OHLCV) currentMarketData[j]).time;
						i--;
					}
				} else {
					int j = requiredPreBars;
					System.Nullable<System.DateTime> tstamp = ((OHLCV) currentMarketData[j]).time;
					while (DateUtil.After(new System.Nullable<System.DateTime>(time.Value), new System.Nullable<System.DateTime>(tstamp.Value))) {
						j++;
						tstamp = ((OHLCV) currentMarketData[j]).time;
						i++;
					}
				}
				return i;
			} else {
				// A time after the last bar is looked up among the axis timestamps, which also
				// cover the after bars. The result is the first index in that array whose time is
				// not earlier than time.
				if (time.Value.Ticks / 10000 > lastOHLCV.time.Value.Ticks / 10000) {
					System.Nullable<System.DateTime>[] allTimestamps = this.chart.timeAxis.dateTimeValues;
					if (allTimestamps != null) {
						for (int i = 0; i < allTimestamps.Length; i++) {
							if (DateUtil.After(new System.Nullable<System.DateTime>(time.Value), new System.Nullable<System.DateTime>(allTimestamps[i].Value)))
								continue;
							return i;
						}
					}
				}

				// Otherwise the count is estimated by stepping a calendar one interval at a time
				// from startDataTime. dWeek is the calendar field passed to Add and dMultiplier is
				// the step; for example, the five-minute case steps field 12 by 5.
				int dWeek = 12;
				int dMultiplier = 1;
				if (customIntervalMultiple != - 1) {
					if (customInterval == - 1)
						dWeek = 13;
					else
						chartInterval = customInterval;
					dMultiplier = customIntervalMultiple;
				} else {
					switch (chartInterval) {

						case 0: // one minute
							break;
						case 1: // two minutes
							dMultiplier = 2;
							break;
						case 2: // three minutes
							dMultiplier = 3;
							break;
						case 3: // five minutes
							dMultiplier = 5;
							break;
						case 4: // ten minutes
							dMultiplier = 10;
							break;
						case 5: // fifteen minutes
							dMultiplier = 15;
							break;
						case 6: // thirty minutes
							dMultiplier = 30;
							break;
						case 10: // one hour
							dWeek = 11;
							dMultiplier = 1;
							break;
						case 11: // two hours
							dWeek = 11;
							dMultiplier = 2;
							break;
						case 12: // three hours
							dWeek = 11;
							dMultiplier = 3;
							break;
						case 13: // four hours
							dWeek = 11;
							dMultiplier = 4;
							break;
						case 14: // eight hours
							dWeek = 11;
							dMultiplier = 8;
							break;
						case 15: // twelve hours
							dWeek = 11;
							dMultiplier = 12;
							break;
						case 20: // daily
							dWeek = 5;
							dMultiplier = 1;
							break;
						case 21: // weekly
							dWeek = 5;
							dMultiplier = 7;
							break;
						case 22: // monthly
							dWeek = 2;
							dMultiplier = 1;
							break;
						case 23: // quarterly
							dWeek = 2;
							dMultiplier = 3;
							break;
						case 24: // yearly
							dWeek = 1;
							dMultiplier = 1;
							break;
					}
				}

				// take the live marketData, and create the day function, these are what we base the values on (we need to find the bar prior to this one, ie #2)
				SimpleDateFormat ydma = new SimpleDateFormat("HHmm");
				System.Nullable<System.DateTime> closeDate = null;
				try {
					closeDate = ydma.Parse(closeTime);
				} catch (System.Exception e) {
				}
				// Only the hour and minute of the parsed open and close strings are used, as
				// session bounds.
				ILOGCalendar refcalender = ILOGCalendar.GetInstance();
				refcalender.SetTime(closeDate);

				int closeHour = refcalender.Get(ILOGCalendar.HOUR_OF_DAY);
				int closeMin = refcalender.Get(ILOGCalendar.MINUTE);
				System.Nullable<System.DateTime> openDate = null;
				try {
					openDate = ydma.Parse(openTime);
				} catch (System.Exception e) {
				}
				refcalender.SetTime(openDate);
				int openHour = refcalender.Get(ILOGCalendar.HOUR_OF_DAY);
				int openMin = refcalender.Get(ILOGCalendar.MINUTE);

                int ittcounter = 0;
                // The 10000-step cap bounds the loop for times far from the data, so this path
                // returns at most 9999 and at least -10001.
                int ittcounterLimit = 10000;

				refcalender.SetTime(startDataTime);

				// Forward steps skip weekend days when the market closes on weekends and the
				// interval code is below 22. For intraday codes below 20, a step past the close
				// moves to the next day's open. Example: five-minute bars from 15:50 with close
				// 1600 step to 15:55 and 16:00, then 16:05 becomes 09:30 the next day.
				if (time.Value.Ticks / 10000 > refcalender.GetTime().Value.Ticks / 10000) {
                    while ((time.Value.Ticks / 10000 > refcalender.GetTime().Value.Ticks / 10000) && ittcounter < ittcounterLimit) {
						refcalender.Add(dWeek, dMultiplier);

						if (chartInterval < 22 && marketClosedOnWeekends) {
							while (refcalender.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SUNDAY || refcalender.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SATURDAY)
								refcalender.Add(ILOGCalendar.DAY_OF_MONTH, 1);
						}

						if (chartInterval < 20) {
							int newHour = refcalender.Get(ILOGCalendar.HOUR_OF_DAY);
							int newMin = refcalender.Get(ILOGCalendar.MINUTE);

							if (newHour > closeHour || (newHour == closeHour && newMin > closeMin)) {
								refcalender.Add(ILOGCalendar.DAY_OF_MONTH, 1);
								refcalender.Set(ILOGCalendar.HOUR_OF_DAY, openHour);
								refcalender.Set(ILOGCalendar.MINUTE, openMin);
							}
						}
						ittcounter++;
					}
				} else {
                    // The backward walk checks for weekends and the session bounds before each
                    // step back, not after it, and counts downward.
                    while ((time.Value.Ticks / 10000 < refcalender.GetTime().Value.Ticks / 10000) && ittcounter > -ittcounterLimit) {
						if (chartInterval < 22 && marketClosedOnWeekends)
							while (refcalender.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SUNDAY || refcalender.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SATURDAY)
								refcalender.Add(ILOGCalendar.DAY_OF_MONTH, - 1);

						if (chartInterval < 20) {
							int newHour = refcalender.Get(ILOGCalendar.HOUR_OF_DAY);
							int newMin = refcalender.Get(ILOGCalendar.MINUTE);

							if (newHour < openHour || (newHour == openHour && newMin < openMin)) {
								refcalender.Add(ILOGCalendar.DAY_OF_MONTH, - 1);
								refcalender.Set(ILOGCalendar.HOUR_OF_DAY, closeHour);
								refcalender.Set(ILOGCalendar.MINUTE, closeMin);
							}
						}
						refcalender.Add(dWeek, - dMultiplier);
						ittcounter--;
					}
				}
				// The result is one less than the number of steps taken: a forward walk that needs
				// n steps to reach or pass time returns n - 1.
				return ittcounter - 1;
			}
		}

		// Returns the calendar multiplier and calendar field for the current interval.
        protected internal int[] GetDateMultiplier() {
            // Returns {multiplier, calendar field} for one bar step; the field is 12 unless a case
            // changes it. For example, daily (20) gives {1, 5} and weekly (21) gives {7, 5}.
            int dateWeek = 12;
            int multiplier = 1;

            // have hit a custom interval or a button
            if (customIntervalMultiple != -1) {
                if (customInterval == -1)
                    dateWeek = 13;
                else
                    chartInterval = customInterval;
                multiplier = customIntervalMultiple;
            } else
            switch (chartInterval) {
                case 0: break; // one minute
                case 1: multiplier = 2; break; // two minutes
                case 2: multiplier = 3; break; // three minutes
                case 3: multiplier = 5; break; // five minutes
                case 4: multiplier = 10; break; // ten minutes
                case 5: multiplier = 15; break; // fifteen minutes
                case 6: multiplier = 30; break; // thirty minutes
                case 10: dateWeek = 11; multiplier = 1; break; // one hour
                case 11: dateWeek = 11; multiplier = 2; break; // two hours
                case 12: dateWeek = 11; multiplier = 3; break; // three hours
                case 13: dateWeek = 11; multiplier = 4; break; // four hours
                case 14: dateWeek = 11; multiplier = 8; break; // eight hours
                case 15: dateWeek = 11; multiplier = 12; break; // twelve hours
                case 20: dateWeek = 5; multiplier = 1; break; // daily
                case 21: dateWeek = 5; multiplier = 7; break; // weekly
                case 22: dateWeek = 2; multiplier = 1; break; // monthly
                case 23: dateWeek = 2; multiplier = 3; break; // quarterly
                case 24: dateWeek = 1; multiplier = 1; break; // yearly
            }

            int[] newResult = new int[2];
            newResult[0] = multiplier;
            newResult[1] = dateWeek;
            return newResult;
        }

        /// <summary>
        /// The interval is measured rather than looked up. The calendar adds one step to the first
        /// bar's time, and the millisecond difference is multiplied by 1000; the year ratio divides
        /// that by the same measure for a one-year step. Daily bars in a non-leap year give
        /// 86400000000 / 31536000000000, about 0.00274, and monthly values depend on the month of
        /// the first bar. Both values are recomputed only when the step pair changes.
        /// </summary>
        public long GetIntervalSeconds() {
            int[] dateMultiplier = GetDateMultiplier();
            if (lastDateMultiplier == null || dateMultiplier[0] != lastDateMultiplier[0] || dateMultiplier[1] != lastDateMultiplier[1]) {
                int multiplier = dateMultiplier[0];
                int dateWeek = dateMultiplier[1];

                // derive the interval time # by getting the timestamp extension width and the 
                System.Nullable<System.DateTime> refdate = GetDateTimeValues()[0];
                ILOGCalendar localCalendar = ILOGCalendar.GetInstance();
                localCalendar.SetTime(refdate);
                localCalendar.Add(dateWeek, multiplier);
                intervalSeconds = 1000 * (localCalendar.GetTime().Value.Ticks / 10000 - refdate.Value.Ticks / 10000);

                // now get the size of a year
                localCalendar.SetTime(refdate);
                localCalendar.Add(ILOGCalendar.YEAR, 1);
                long yearSize = 1000 * (localCalendar.GetTime().Value.Ticks / 10000 - refdate.Value.Ticks / 10000);
                intervalYearRatio = (float)intervalSeconds / (float)yearSize;

                // cache this
                lastDateMultiplier = dateMultiplier;
            }
            return intervalSeconds;
        }
        public float GetIntervalYearRatio() {
            GetIntervalSeconds(); // make sure that values are up - to - date
            return intervalYearRatio;
        }

        // Create date time stamps for this bar given the last or the first time stamps
        public System.Nullable<System.DateTime>[] CreateAfterBarDateTimeValues(int howMany,
                        System.Nullable<System.DateTime> previousDate) {
            // Produces howMany times after previousDate, each one step later than the one before.
            // Tick charts (-1) use one-second steps from endDataTime and ignore previousDate.
            if (chartInterval == -1) {
                return GetTickAfterBarDateTimeValues(howMany);
            } else {
                int[] dateMultiplier = GetDateMultiplier();
                int multiplier = dateMultiplier[0];
                int dateWeek = dateMultiplier[1];

                // take the live marketData, and create the day function, these are what we base the values on (we need to find the bar prior to this one, ie #2)
                SimpleDateFormat ydma = new SimpleDateFormat("HHmm");
                System.Nullable<System.DateTime> closeDate = null;
                try {
                    closeDate = ydma.Parse(closeTime);
                } catch (System.Exception e) {
                }

                ILOGCalendar localCalendar = ILOGCalendar.GetInstance();
                // Only the hour and minute of the parsed HHmm strings are read.
                localCalendar.SetTime(closeDate);
                int closeHour = localCalendar.Get(ILOGCalendar.HOUR_OF_DAY);
                int closeMin = localCalendar.Get(ILOGCalendar.MINUTE);
                System.Nullable<System.DateTime> openDate = null;
                try {
                    openDate = ydma.Parse(openTime);
                } catch (System.Exception e) {
                }

                localCalendar.SetTime(openDate);
                int openHour = localCalendar.Get(ILOGCalendar.HOUR_OF_DAY);
                int openMin = localCalendar.Get(ILOGCalendar.MINUTE);

                localCalendar.SetTime(previousDate);

                System.Nullable<System.DateTime>[] timeStamps = new System.Nullable<System.DateTime>[howMany];

                // get the timestamp, take it +2 and see away
                for (int i = 0; i < howMany; i++) {
                    // Each step adds the interval, then moves a weekend landing forward day by day
                    // when the market closes on weekends, then, for intraday codes only, moves a
                    // time past the close to the next day's open. Example: five-minute bars after
                    // 15:55 with close 1600 give 16:00, then 09:30 the next day, then 09:35.
                    localCalendar.Add(dateWeek, multiplier);

                    if (marketClosedOnWeekends)
                        while (localCalendar.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SUNDAY || localCalendar.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SATURDAY)
                            localCalendar.Add(ILOGCalendar.DAY_OF_MONTH, 1);

                    if (chartInterval < 20) {
                        int newHour = localCalendar.Get(ILOGCalendar.HOUR_OF_DAY);
                        int newMin = localCalendar.Get(ILOGCalendar.MINUTE);

                        if (newHour > closeHour || (newHour == closeHour && newMin > closeMin)) {
                            localCalendar.Add(ILOGCalendar.DAY_OF_MONTH, 1);
                            if (marketClosedOnWeekends)
                                while (localCalendar.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SUNDAY || localCalendar.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SATURDAY)
                                    localCalendar.Add(ILOGCalendar.DAY_OF_MONTH, 1);
                            localCalendar.Set(ILOGCalendar.HOUR_OF_DAY, openHour);
                            localCalendar.Set(ILOGCalendar.MINUTE, openMin);
                        }
                    }
                    timeStamps[i] = localCalendar.GetTime();
                }
                return timeStamps;
            }
        }

        /// <summary>
        /// Fills the array from its end backward, starting one step before the first loaded bar, so
        /// the result is in ascending order and its last entry is the bar just before the data.
        /// </summary>
        public System.Nullable<System.DateTime>[] CreateBeforeBarDateTimeValues(int howMany) {
            if (chartInterval == -1) {
                return GetTickBeforeBarDateTimeValues(howMany);
            } else {
                int[] dateMultiplier = GetDateMultiplier();
                int multiplier = dateMultiplier[0];
                int dateWeek = dateMultiplier[1];

                // take the live marketData, and create the day function, these are what we base the values on (we need to find the bar prior to this one, ie #2)
                SimpleDateFormat ydma = new SimpleDateFormat("HHmm");
                System.Nullable<System.DateTime> closeDate = null;
                try {
                    closeDate = ydma.Parse(closeTime);
                } catch (System.Exception e) {
                }

                ILOGCalendar localCalendar = ILOGCalendar.GetInstance();
                localCalendar.SetTime(closeDate);
                int closeHour = localCalendar.Get(ILOGCalendar.HOUR_OF_DAY);
                int closeMin = localCalendar.Get(ILOGCalendar.MINUTE);
                System.Nullable<System.DateTime> openDate = null;
                try {
                    openDate = ydma.Parse(openTime);
                } catch (System.Exception e) {
                }

                localCalendar.SetTime(openDate);
                int openHour = localCalendar.Get(ILOGCalendar.HOUR_OF_DAY);
                int openMin = localCalendar.Get(ILOGCalendar.MINUTE);

                System.Nullable<System.DateTime> previousTime = GetDateTimeValues()[0];
                localCalendar.SetTime(previousTime);

                System.Nullable<System.DateTime>[] timeStamps = new System.Nullable<System.DateTime>[howMany];

                // get the timestamp, take it +2 and see away
                for (int i = howMany - 1; i >= 0; i--) {
                    localCalendar.Add(dateWeek, -multiplier);

                    if (marketClosedOnWeekends)
                        while (localCalendar.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SUNDAY || localCalendar.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SATURDAY)
                            localCalendar.Add(ILOGCalendar.DAY_OF_MONTH, -1);

                    if (chartInterval < 20) {
                        int newHour = localCalendar.Get(ILOGCalendar.HOUR_OF_DAY);
                        int newMin = localCalendar.Get(ILOGCalendar.MINUTE);

                        // A time before the open moves to the previous trading day's close and
                        // then one more step back. With open 0930, close 1600 and five-minute
                        // bars, a first bar at 09:30 is preceded by 15:55 of the day before.
                        if (newHour < openHour || (newHour == openHour && newMin < openMin)) {
                            localCalendar.Add(ILOGCalendar.DAY_OF_MONTH, -1);
                            if (marketClosedOnWeekends)
                                while (localCalendar.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SUNDAY || localCalendar.Get(ILOGCalendar.DAY_OF_WEEK) == ILOGCalendar.SATURDAY)
                                    localCalendar.Add(ILOGCalendar.DAY_OF_MONTH, -1);
                            localCalendar.Set(ILOGCalendar.HOUR_OF_DAY, closeHour);
                            localCalendar.Set(ILOGCalendar.MINUTE, closeMin);
                            localCalendar.Add(dateWeek, -multiplier);
                        }
                    }
                    timeStamps[i] = localCalendar.GetTime();
                }
                return timeStamps;
            }
        }

        // Assuming that each tick is 1000mS, create the new dates
        private System.Nullable<System.DateTime>[] GetTickAfterBarDateTimeValues(int howMany) {
            // Works in milliseconds (ticks / 10000) and converts back by multiplying by 10000, so
            // any sub-millisecond part of endDataTime is dropped.
            long mSec = endDataTime.Value.Ticks / 10000;
            System.Nullable<System.DateTime>[] timeStamps = new System.Nullable<System.DateTime>[howMany];
            for (int i = 0; i < timeStamps.Length; i++) {
                mSec += 1000;
                timeStamps[i] = new System.Nullable<System.DateTime>(new System.DateTime(mSec * 10000));
            }
            return timeStamps;
        }

        // Assume that each tick is 1000mS, create the new dates
        private System.Nullable<System.DateTime>[] GetTickBeforeBarDateTimeValues(int howMany) {
            // Fills the array backward, so the earliest time comes first and the last entry is one
            // second before startDataTime.
            long mSec = startDataTime.Value.Ticks / 10000;
            System.Nullable<System.DateTime>[] timeStamps = new System.Nullable<System.DateTime>[howMany];
            for (int i = timeStamps.Length - 1; i >= 0; i--) {
                mSec -= 1000;
                timeStamps[i] = new System.Nullable<System.DateTime>(new System.DateTime(mSec * 10000));
            }
            return timeStamps;
        }

		/// <summary> HTML5 interaction: check for updates based on current bounds
		/// 
		/// </summary>
		/// <param name="dat">the data anchor, may not be needed\
		/// </param>
		public void  AdjustAnchor(Datum dat) {
		}

		/// <summary> Returns the current interval
		/// 
		/// </summary>
		public long GetCurrentIntervalInMilliseconds() {
			// Each interval code maps to a fixed length; code 22 returns 30 days, 23 returns 90
			// days and 24 returns 365 days of milliseconds. Tick charts (-1) and unlisted codes
			// return -1.
			switch (chartInterval) {
				case 0:
					return DataHandler.VAL_MINUTE;
				case 1:
					return 120000;
				case 2:
					return 180000;
				case 3:
					return 300000;
				case 4:
					return 600000;
				case 5:
					return 900000;
				case 6:
					return 1800000;
				case 10:
					return DataHandler.VAL_HOUR;
				case 11:
					return 7200000;
				case 12:
					return 10800000;
				case 13:
					return 14400000;
				case 14:
					return 28800000;
				case 15:
					return 43200000;
				case 20:
					return DataHandler.VAL_DAY;
				case 21:
					return 604800000;
				case 22:
					return 2592000000L;
				case 23:
					return 7776000000L;
				case 24:
					return 31536000000L;
			}
			return - 1;
		}

		/// <summary> Set the query price type on the data reader.
		/// 
		/// </summary>
		/// <param name="type">The requested price type.
		/// </param>
		public void  SetPriceType(int type) {
			dataReader.SetPriceType(type);
		}

		/// <summary> Get the query price type on the data reader.
		/// 
		/// </summary>
		/// <returns> The requested price type.
		/// </returns>
		public int GetPriceType() {
			return dataReader.GetPriceType();
		}

		/// <summary> Purpose: data alignment (filling and trimming) for overlayed charts should be
		/// It uses dates to fill gaps, where possible, however, this is not possible when new stocks
		/// come on board the graphed list.  In such a caes, the dates will not match up with the other
		/// stocks dates.  The algorithm accepts a flag from the OverlayFinancePanel and fills the
		/// array according to the timemarkers used in the original (first) chart.  Gaps between the
		/// original and projected times are filled in with the most recent data values.
		/// 
		/// NOTE: if the charts are not of the same type (e.g., dailies, intradays, weeklies), then
		/// the track of data will not be clear.  It is as displayed.
		/// 
		/// </summary>
		/// <param name="v">Raw datapoints vector
		/// </param>
		/// <returns>Filled and aligned dataset
		/// </returns>
		private System.Collections.ArrayList GetAlignedDataVector(System.Collections.ArrayList v) {

			// housekeeping on bounds.
			displayCount = primaryDataHandler.displayCount;
			// The primary's bar list is the timeline: the result always has one bar per primary
			// bar, carrying the primary's time. displayCount is copied so that both series trim to
			// the same window.
			System.Collections.ArrayList myDataValues = primaryDataHandler.currentMarketData;

			OHLCV fOHLCV = (OHLCV) v[0];
			OHLCV mfOHLCV = (OHLCV) myDataValues[0];

			OHLCV lOHLCV = (OHLCV) v[v.Count - 1];
			OHLCV mlOHLCV = (OHLCV) myDataValues[myDataValues.Count - 1];

			// A list that already matches the primary in length and in its first and last times is
			// used as it is.
			if (v.Count == myDataValues.Count) {
				if (fOHLCV.time.Equals(mfOHLCV.time) && lOHLCV.time.Equals(mlOHLCV.time)) {
					return v;
				}
			}

			// Each aligned bar starts as a copy of the primary's time and OHLC; the volume is not
			// copied.
			OHLCV[] X = new OHLCV[myDataValues.Count];
			for (int i = 0; i < X.Length; i++) {
				OHLCV intersectionOHLCV = new OHLCV();
				OHLCV myOHLCV = (OHLCV) myDataValues[i];
				intersectionOHLCV.time = myOHLCV.time;
				intersectionOHLCV.close = myOHLCV.close;
				intersectionOHLCV.open = myOHLCV.open;
				intersectionOHLCV.high = myOHLCV.high;
				intersectionOHLCV.low = myOHLCV.low;
				X[i] = intersectionOHLCV;
			}
			for (int i = 0; i < X.Length; i++) {
				// Each slot then takes the close of the matched overlay bar as a flat bar, with
				// open, high, low and close all equal. When no match is found, which happens only
				// in beta mode, the slot keeps the primary's own prices.
				OHLCV bohlcv = GetMyOHLCVAtDate(X[i], v);

				// fill in the timestamps that remain need to be filled in
				if (bohlcv != null) {
					X[i].close = bohlcv.close;
					X[i].high = bohlcv.close;
					X[i].low = bohlcv.close;
					X[i].open = bohlcv.close;
				}
			}

			// create the vector that we will return
			System.Collections.ArrayList alignedVector = new System.Collections.ArrayList();
			for (int i = 0; i < X.Length; i++) {
				alignedVector.Add(X[i]);
			}
			return alignedVector;
		}

		/// <summary> This method returns the OHLCV for the timestamp in the 'timestamp' parameter. If
		/// the ohlcv return value is null, this indicates that the chart does not have data for
		/// that time marker.
		/// 
		/// </summary>
		/// <param name="timestamp">target timestamp
		/// </param>
		/// <returns> target ohlcv, null if not found
		/// </returns>
		public OHLCV GetOHLCVForDate(System.Nullable<System.DateTime> timestamp) {
			// Searches this handler's own bars with the same matching rule as overlay alignment,
			// so the result depends on forBetaCalculations.
			OHLCV compareVal = new OHLCV();
			compareVal.time = timestamp;
			if (currentMarketData != null)
				return GetMyOHLCVAtDate(compareVal, currentMarketData); // my captive data values
			else
				return null;
		}

		/// <summary> This is used for overlay case, using a beta calculationMethod which does not
		/// require exact (e.g., to the second) time alignment, but rather finds the most
		/// recent bar.
		/// </summary>
		/// <param name="compareVal">an OHLCV which contains the target Date
		/// </param>
		/// <param name="myDataValues">Search Vector.
		/// </param>
		/// <returns> the location in the Vector of the target OHLCV
		/// </returns>
		private OHLCV GetMyOHLCVAtDate(OHLCV compareVal, System.Collections.ArrayList myDataValues) {
			// Beta mode needs an exact millisecond match and otherwise returns null. The default
			// mode returns the latest bar not after the target: with bars at 10:00, 10:05 and
			// 10:10, a target of 10:07 gives the 10:05 bar. A target before the first bar gives
			// the first bar, and one after the last gives the last.
			if (forBetaCalculations) {
				IIterator myDataValuesIt = new IteratorAdapter(myDataValues.GetEnumerator());
				while (myDataValuesIt.HasNext()) {
					OHLCV myOHLCV = (OHLCV) myDataValuesIt.Next();
					if (myOHLCV.time.Value.Ticks / 10000 == compareVal.time.Value.Ticks / 10000)
						return myOHLCV;
				}
				return null;
			} else {
				OHLCV firstOHLCV = (OHLCV) myDataValues[0];
				IIterator myDataValuesIt = new IteratorAdapter(myDataValues.GetEnumerator());
				while (myDataValuesIt.HasNext()) {
					OHLCV myOHLCV = (OHLCV) myDataValuesIt.Next();
					if (myOHLCV.time.Value.Ticks / 10000 > compareVal.time.Value.Ticks / 10000)
						return firstOHLCV;
					firstOHLCV = myOHLCV;
				}
				return (firstOHLCV);
			}

		}

		/// <summary> Rebuild the data synchronously, this is an overlay method designed for Beta, LRS and LRA
		/// to syncronize their data segments and avoid the race condition for updates and such
		/// </summary>
		public void  DoSynchronousDataBuild() {
			// Holds the lock through the whole rebuild. RebuildData returns at once if a rebuild
			// is already running, and the sleep loop then waits until dataRebuildInProcess is
			// cleared before the transfer. Failures are written to standard error and the lock is
			// still released.
			dataLock.GetLock("doSynchronousDataBuild");
			try {
				RebuildData();
				while (dataRebuildInProcess) {
					System.Threading.Thread.Sleep(10);
				}
				TransferPendingData();
			} catch (System.Exception e) {
				System.Console.Error.WriteLine("bad syncronous data build");
			}
			dataLock.ReleaseLock();
		}

		/// <summary> Updates the data with tick data.
		/// 
		/// </summary>
		public void  StartRealTime() {
			// Starts the producer stream; for the primary handler it also starts the handler of
			// every overlay in the price window.
			dataReader.StartRealTime();
			realtimeActive = true;
			if (!isOverlayData) {
				System.Collections.ArrayList overlays = this.chart.priceWindow.overlays;
				if (overlays != null) {
					IIterator it = new IteratorAdapter(overlays.GetEnumerator());
					while (it.HasNext()) {
						Overlay overlay = (Overlay) it.Next();
						overlay.dataHandler.StartRealTime();
					}
				}
			}
		}
		
		/// <summary>
        /// Stops the real time updates, also for the overlay charts.
		/// </summary>
		public void StopRealTime() {
            // Clears the chart's tickBar before stopping; for the primary the overlays are stopped
            // too, which RebuildData relies on when the symbol or interval changes.
            if (this.chart != null)
                this.chart.tickBar = null;
            dataReader.StopRealTime();
            realtimeActive = false;
            if (!isOverlayData) {
                // make sure to stop all of the overlay chart update threads too
                System.Collections.ArrayList overlays = this.chart.priceWindow.overlays;
                if (overlays != null) {
                    IIterator it = new IteratorAdapter(overlays.GetEnumerator());
                    while (it.HasNext()) {
                        Overlay overlay = (Overlay) it.Next();
                        overlay.dataHandler.StopRealTime();
                    }
                }
            }
		}

		/// <summary> Returns the marketOpenTime.
		/// 
		/// </summary>
		/// <returns> the marketOpenTime.
		/// </returns>
		public System.Nullable<System.DateTime> GetMarketOpenTime() {
			return marketOpenTime;
		}

		/// <summary> Returns the marketCloseTime.
		/// 
		/// </summary>
		/// <returns> the marketCloseTime.
		/// </returns>
		public System.Nullable<System.DateTime> GetMarketCloseTime() {
			return marketCloseTime;
		}

		/// <summary> Provide external access to the data reader for DataProducers implemented within the PChart.
		/// used by the HTML5 java-appplet-based pchart.
		/// 
		/// </summary>
		public IDataProducer GetDataReader() {
			return dataReader;
		}

		/// <summary> Returns a clone of this.currentMarketData
		/// 
		/// </summary>
		/// <returns> this.currentMarketData
		/// </returns>
		public System.Collections.ArrayList CopyCurrentMarketData() {
			try {
				// Returns a shallow copy of the list, so the bar objects are shared; when there is
				// no data, the resulting exception is caught and null is returned.
				return (System.Collections.ArrayList) currentMarketData.Clone();
			} catch (System.Exception e) {
				return null;
			}
		}

		/// <summary> Inserts (or replaces) ohlcv within the dataset
		/// 
		/// </summary>
		/// <param name="ohlc">
		/// </param>
		public void  RepairOHLCV(OHLCV ohlcv) {
			// Replaces the first stored bar whose time is not earlier than the given bar's, so a
			// bar with a matching time overwrites it and one falling between two bars replaces the
			// later one. A time after every stored bar makes the index read throw, the inner catch
			// swallows it, and nothing changes. The lock is released and the chart redrawn in
			// every case.
			if (currentMarketData == null) // check status
				return;
			dataLock.GetLock("repairOHLCV");
			try {
				try {
					int i = 0;
					OHLCV tOHLCV = (OHLCV) currentMarketData[i];
					while (DateUtil.After(new System.Nullable<System.DateTime>(ohlcv.time.Value), new System.Nullable<System.DateTime>(tOHLCV.time.Value))) {
						i++;
						tOHLCV = (OHLCV) currentMarketData[i];
					}
					if (i < currentMarketData.Count) {
						currentMarketData[i] = ohlcv;
					}
					ClearExtractData();
					this.chart.ClearStudyDisplayValues();
				} catch (System.Exception e) {
				}
			} finally {
				dataLock.ReleaseLock();
				panel.RedrawChart();
			}
		}

		/// <summary> Prepends a full dataset
		/// 
		/// </summary>
		/// <param name="values">
		/// 
		/// </param>
        public void PrependOHLCV(System.Collections.ArrayList values) {
            if (waitingForDataPainter != null) {
                waitingForDataPainter.Stop();
                waitingForDataPainter = null;
            }
            dataLock.GetLock("prependOHLCV");
            try {
                // Inserting from the last value to the first at index 0 keeps the given order: [a,
                // b, c] ends up as a, b, c ahead of the existing bars. displayCount and
                // startDataTime are left unchanged here.
                for (int i = values.Count; i > 0; i--) {
                    currentMarketData.Insert(0, values[i - 1]);
                }
                ClearExtractData();
                this.chart.ClearStudyDisplayValues();
            } finally {
                dataLock.ReleaseLock();
                panel.RedrawChart();
            }
        }

		/// <summary> to be overridden by real - time data streaming classes when the streaming hits the end of the track
		/// of available data
		/// </summary>
		public void  ExpandAfterBars() {
			// Raises the after-bar count by the prepend bar count and rebuilds the axis times, so
			// the extra empty slots appear on the right.
			int prependBarCount = GetPrependBarCount();
			// bump up the after bars
			int afterBars = panel.commandProcessor.GetAfterBars();

			// set the after bars
			panel.commandProcessor.SetDefault(7, IlNumber.ToString(afterBars + prependBarCount));
			panel.innerChart.timeAxis.RebuildDateTimeInformation();
		}

		/// <summary> Starts the waiting for data painter delegated as a background
		/// </summary>
		public void  StartWaitingForDataPainter() {
            // conditions where an ajax call for data is fired, and the waiting for data object ought not to be resurrected
			if (waitingForDataPainter == null) {
				// A painter is created when none exists or the existing one has no thread; a
				// painter whose thread is set is left alone.
				waitingForDataPainter = new WaitingForDataPainter(panel);
			} else {
				if (waitingForDataPainter.myThread == null) {
					waitingForDataPainter = new WaitingForDataPainter(panel);
				}
			}
		}
	}
}
