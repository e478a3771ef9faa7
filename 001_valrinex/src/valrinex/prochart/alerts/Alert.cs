/*
 * Runs an alert built from a named ConditionSet: CheckConditionsAtIndex evaluates every condition
 * at a bar and fires DoAlert only on the step from waiting to triggered. DoAlert records the last
 * price, then either hands off to a callback class named in the localized strings or shows a
 * dialog. It finally draws a marker chosen by signalType. Settings and the set's name are saved to
 * and restored from ';'-separated text.
 */
namespace valrinex.prochart.alerts
{
	using System.Collections;
	using valrinex.prochart.chart;
	using Datum = valrinex.prochart.chart.Datum;
	using DataHandler = valrinex.prochart.DataHandler;
	using valrinex.prochart.tools;
	using UpDownMarker = valrinex.prochart.tools.UpDownMarker;
	using VisualAlert = valrinex.prochart.ui.VisualAlert;
	using ILOG.J2CsMapping.Reflect;
	using ILOG.J2CsMapping.Collections;
	using ILOG.J2CsMapping.Util;
	using ILOG.J2CsMapping.Text;
	using net;
	using net.awt;
	using net.swing;

	public class Alert
	{
		/// <summary>
		/// Values for status; priorStatus keeps the previous check's value, so firing happens only
		/// on the transition.
		/// </summary>
		public const int WAITING = 0;
		public const int TRIGGERED = 1;

		/// <summary>
		/// Values for checkSchedule; AT_BAR_CLOSE places the marker at the second-to-last bar date.
		/// </summary>
		public const int REALTIME = 0;
		public const int AT_BAR_CLOSE = 1;

		/// <summary>
		/// Values for signalType, which choose the marker DoAlert draws.
		/// </summary>
		public const int ENTER_LONG = 0;
		public const int ENTER_SHORT = 1;
		public const int EXIT_GAINS = 2;
		public const int EXIT_LOSSES = 3;
		public const int UNDEFINED = 4;

		internal int alertID = 0;
		public bool active = true;
		public int status = WAITING;
		int priorStatus = WAITING;
		public int checkSchedule = REALTIME;
		public int signalType = UNDEFINED;
		internal ConditionSet conditions = null;
		public ChartPanel chartPanel = null;
		public double triggerPrice = 0;
		internal VisualAlert visualAlert = null;

		public Alert(ChartPanel chartPanel)
		{
			this.chartPanel = chartPanel;
		}

		public void SetConditions(ConditionSet cs)
		{
			conditions = cs;
		}

		/// <summary>
		/// Every condition is evaluated even after one fails, so each one's matchStatus stays
		/// current, and an empty set counts as all true. DoAlert runs only when the previous check
		/// was WAITING: checks returning true, true, false, true fire on the first and fourth.
		/// </summary>
		public void CheckConditionsAtIndex(int index)
		{
			bool isTrue = true;
			for (IIterator it = new IteratorAdapter(conditions.conditions.GetEnumerator()); it.HasNext(); )
			{
				Condition c = (Condition) it.Next();
				if (!c.MatchesConditionAtIndex(index))
					isTrue = false;
			}
			if (isTrue)
			{
				status = TRIGGERED;
				if (priorStatus == WAITING)
					DoAlert();
			}
			else
			{
				status = WAITING;
			}
			priorStatus = status;
		}


		public void DoAlert()
		{
			triggerPrice = chartPanel.innerChart.LastPrice();
			// Because status is set back to WAITING, priorStatus also ends up WAITING, so the next
			// check that still crosses fires again.
			bool isCross = false;
			for (IIterator it = conditions.GetConditions(); it.HasNext(); )
				if (((Condition) it.Next()).comparisonType == Condition.CROSSING)
					isCross = true;

			//If this was a crossing alert, make sure we reset it.
			if (isCross) status = WAITING;			
			
			bool useAlternativeCallback = false;
			string alertCallback = Strings.GetString("AlertCallbackClassName");
			// A lookup that comes back equal to its key counts as no callback configured. Once a
			// callback is configured, the dialog is never shown, even if creating the callback
			// fails. On success, DoAlert returns before any marker is drawn.
			if (!alertCallback.Equals("AlertCallbackClassName")) 
			{
				useAlternativeCallback = true;
				string arg1 = Strings.GetString ("AlertCallbackArg1");
				string arg2 = Strings.GetString ("AlertCallbackArg2");
				try
				{
					System.Type callbackClass = ILOG.J2CsMapping.Reflect.Helper.GetNativeType(alertCallback);					
					// The named type must have a public parameterless constructor and implement
					// AlertCallback; otherwise creation or the cast throws and only a message is
					// printed.
					AlertCallback a = (AlertCallback) System.Activator.CreateInstance(callbackClass);
					a.SetAlert(this);
					a.SetArg1(arg1);
					a.SetArg2(arg2);
					a.Alert();
					return;
				}
				catch (System.Exception)
				{
					System.Console.Error.WriteLine("Alert! - couldn't create instance of alertCallback");
				}
			}
			
			if (!chartPanel.isHeadless && !useAlternativeCallback) 
			{
				ShowVisualAlert();
			}

			// AT_BAR_CLOSE needs at least two dates, since it uses the one before the last.
			System.DateTime? [] dts = chartPanel.dataHandler.GetDateTimeValues();
			System.DateTime? last = dts[dts.Length - 1];
			if (checkSchedule == AT_BAR_CLOSE)
				last = dts[dts.Length - 2];
			// Markers sit one twentieth of the visible price axis away from the bar: an axis from
			// 100 to 120 gives an offset of 1, so a long marker goes 1 below the last low and a
			// short marker 1 above the last high.
			double axisSpan = chartPanel.innerChart.GetPriceAxis().GetAxisEnd() - chartPanel.innerChart.GetPriceAxis().GetAxisStart();
			switch (signalType)
			{
				case ENTER_LONG:
					double[] lows1 = chartPanel.dataHandler.GetLows();
					double lowValue1 = lows1[lows1.Length - 1];
					// The date becomes Ticks / 10000, the same millisecond scale Condition uses
					// for trendline anchors.
					Datum point1 = new Datum((double) (last.Value.Ticks / 10000L), lowValue1 - (axisSpan / 20), chartPanel.innerChart.GetGlobals());
					UpDownMarker upMarker1 = new UpDownMarker(point1, true, 1, chartPanel);
					chartPanel.innerChart.AddForegroundDrawObject(upMarker1, 1);
					break;
				case ENTER_SHORT:
					double[] highs1 = chartPanel.dataHandler.GetHighs();
					double highValue1 = highs1[highs1.Length - 1];
					Datum point2 = new Datum((double) (last.Value.Ticks / 10000L), highValue1 + (axisSpan / 20), chartPanel.innerChart.GetGlobals());
					UpDownMarker downMarker2 = new UpDownMarker(point2, false, 1, chartPanel);
					chartPanel.innerChart.AddForegroundDrawObject(downMarker2, 1);
					break;
				case EXIT_GAINS:
					double[] lows2 = chartPanel.dataHandler.GetLows();
					double lowValue2 = lows2[lows2.Length - 1];
					Datum point3 = new Datum((double) (last.Value.Ticks / 10000L), lowValue2 - (axisSpan / 20), chartPanel.innerChart.GetGlobals());
					UpDownMarker upMarker3 = new UpDownMarker(point3, true, 1, chartPanel);
					chartPanel.innerChart.AddForegroundDrawObject(upMarker3, 1);
					break;
				case EXIT_LOSSES:
					double[] highs2 = chartPanel.dataHandler.GetHighs();
					double highValue2 = highs2[highs2.Length - 1];
					Datum point4 = new Datum((double) (last.Value.Ticks / 10000L), highValue2 + (axisSpan / 20), chartPanel.innerChart.GetGlobals());
					UpDownMarker downMarker4 = new UpDownMarker(point4, false, 1, chartPanel);
					chartPanel.innerChart.AddForegroundDrawObject(downMarker4, 1);
					break;
				// Without a signal type, a text marker is drawn below the last low.
				case UNDEFINED:
					double[] lows3 = chartPanel.dataHandler.GetLows();
					double lowValue3 = lows3[lows3.Length - 1];
					Datum point5 = new Datum((double) (last.Value.Ticks / 10000L), lowValue3 - (axisSpan / 20), chartPanel.innerChart.GetGlobals());
					TextMarker t = new TextMarker(point5, 3, "Alert Condition", chartPanel, 1);
					chartPanel.innerChart.AddForegroundDrawObject(t, 1);
					break;
				default:
					break;
			}
			chartPanel.Repaint();
		}

		public ConditionSet GetConditions()
		{
			return conditions;
		}

		public void ClearConditions()
		{
			conditions.Clear();
		}

		public int GetConditionCount()
		{
			if (conditions == null) return 0;
			return conditions.conditions.Count;
		}

		public ArrayList GetConditionList()
		{
			return conditions.conditions;
		}

		public int GetID()
		{
			return alertID;
		}

		public void SetID(int id)
		{
			alertID = id;
		}

		public string GetStatusString()
		{
			switch (status)
			{
					
				case WAITING:
					return "Waiting";					
				case TRIGGERED:
					return "Triggered";					
				default:
					return "Unknown";
			}
		}

		public override string ToString()
		{
			string s = base.ToString();
			s = s + "status:" + status +				
				", signalType:" + signalType +				
				", checkSchedule:" + checkSchedule +				
				", active:" + active;
			return s;
		}

		public string GetSaveString()
		{
			// Writes "ALR;active;checkSchedule;signalType;" followed by the ConditionSet name,
			// e.g. "ALR;1;0;4;" plus the name.
			System.Text.StringBuilder bigStringBuff = new System.Text.StringBuilder("ALR;");
			if (active)
				bigStringBuff.Append("1;");
			else bigStringBuff.Append("0;");
			bigStringBuff.Append(checkSchedule + ";");
			bigStringBuff.Append(signalType + ";");
			bigStringBuff.Append(conditions.GetName());
			return bigStringBuff.ToString();
		}

		/// <summary>
		/// Reads the fields in the order GetSaveString writes them, using only the text before any
		/// '^'; the ConditionSet is looked up on the chart by its name.
		/// </summary>
		public void InitializeFromSaveString(string defs)
		{
			StringTokenizer mainTk = new StringTokenizer(defs, "^");

			//alert config string
			string a = mainTk.NextToken();
			StringTokenizer configTk = new StringTokenizer(a, ";");
			//doesn't need to be saved, just needs to get skipped here
			configTk.NextToken();
			active = configTk.NextToken().Equals("1");
			checkSchedule = int.Parse(configTk.NextToken());
			signalType = int.Parse(configTk.NextToken());
			conditions = chartPanel.innerChart.GetConditionSet(configTk.NextToken());
		}

		private void ShowVisualAlert()
		{
			SwingUtilities.InvokeLater(new ShowVisualAlertRunnable(this), chartPanel.netControl);
		}

		public void ClearVisualAlert()
		{
			// Lets the next alert create a fresh dialog instead of reusing this one.
			visualAlert = null;
		}

		/// <summary>
		/// Queued through SwingUtilities.InvokeLater by ShowVisualAlert. An existing dialog is
		/// re-pointed to this alert; otherwise the visible status table is refreshed and a new
		/// VisualAlert is created under the nearest JFrame ancestor, which may be null.
		/// </summary>
		public sealed class ShowVisualAlertRunnable : net.lang.Runnable
		{
			public void Run()
			{
				if (enclosingInstance.visualAlert != null)
				{
					enclosingInstance.visualAlert.SetAlert(enclosingInstance);
				}
				else
				{
					if (enclosingInstance.chartPanel.alertsStatus != null && enclosingInstance.chartPanel.alertsStatus.IsVisible())
						enclosingInstance.chartPanel.alertsStatus.UpdateTable();
					AWTComponent par = enclosingInstance.chartPanel.GetParent();
					while (par != null && !(par is JFrame))
						par = par.GetParent();
					enclosingInstance.visualAlert = new VisualAlert((JFrame) par, enclosingInstance);
				}
				enclosingInstance.visualAlert.SetVisible(true);
			}
			public ShowVisualAlertRunnable(Alert enclosingInstance)
			{
				this.enclosingInstance = enclosingInstance;
			}
			private readonly Alert enclosingInstance;
		}
	}
}
