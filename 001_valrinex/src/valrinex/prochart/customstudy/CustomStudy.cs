/*
 * Defines a user-scripted study built on Oscillator. It keeps the script text, user notes and a
 * flag for whether it plots in the price window. It offers the script helpers that read the data
 * handler's ungapped timestamps to find calendar fields and session open or close bars. Setting a
 * new script forces a recalculation, and clearing display values also empties the cached utility
 * studies. Script messages go to a console window created on first use, and saved studies are
 * rebuilt by adding indicators from their saved property strings.
 */
using System;
using System.Collections;
using valrinex.prochart;
using valrinex.prochart.command;
using valrinex.prochart.studies;
using valrinex.prochart.studies.strategies;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using ILOG.J2CsMapping.Util.Logging;

namespace valrinex.prochart.customstudy
{
	public class CustomStudy:Oscillator
	{
		internal System.String notes = "";
		private bool testedOK = false;
		private bool debug = true;
		private bool isPriceStudy = true;
		internal int priorDuration = - 1;
		internal int priorInterval = - 1;
		internal int priorDisplayCount = - 1;
		internal System.String priorSymbol = null;
		public System.String script = "function calc(){\n}"; // default, empty
		/// <summary>
		/// Utility studies keyed for reuse; emptied whenever display values are cleared.
		/// </summary>
		private System.Collections.Hashtable studies = new System.Collections.Hashtable();
		
		// console
		internal net.swing.JFrame messageFrame = null;
		internal net.swing.JTextArea messageArea = null;
		internal net.swing.JScrollPane messageScrollPane = null;
		
		
		//--------------
		// LIFECYCLE
		//--------------
		public CustomStudy(ChartPanel chartPanel):base()
		{
			// A null panel is accepted and leaves the data handler and style constants unset until
			// SetChartPanel is called.
			if (chartPanel != null)
			{
				SetDataHandler(chartPanel.dataHandler);
				styleConstants = chartPanel.styleConstants;
			}
		}
		
		
		/// <summary>
		/// Assigns the data handler field directly rather than through SetDataHandler as the
		/// constructor does; the panel must not be null.
		/// </summary>
		public void  SetChartPanel(ChartPanel chartPanel)
		{
			dataHandler = chartPanel.dataHandler;
			styleConstants = chartPanel.styleConstants;
		}
		
		//--------------
		// RETURN INDICATOR LOCATION (PRICE WINDOW OR LOWER)
		//--------------
		public bool IsPriceStudy()
		{
			return isPriceStudy;
		}
		
		// set true if user wants indicator to show up in the price window
		public void  SetIsPriceStudy(bool upperStudy)
		{
			isPriceStudy = upperStudy;
		}
		
		public System.String GetNotes()
		{
			return notes;
		}
		
		public void  SetNotes(System.String notes_0)
		{
			notes = notes_0;
		}
		
		protected internal override void  AddIndicator(System.String name)
		{
			base.AddIndicator(name);
		}
		
		//only for use when building from a saved string
		public void  AddSavedIndicator(System.String indicatorName, System.String indicatorProperties)
		{
			Indicator ind = new Indicator(this, indicatorName);
			ind.SetPropertiesFromSaveString(indicatorProperties);
			AddIndicator(ind);
		}
		
		//only for use when building from a saved string
		public void  AddSavedIndicator(System.String indicatorName, System.String lineValue, System.String indicatorProperties)
		{
			// The line's level is parsed from lineValue with the library's number format; text
			// that is not a number throws before any indicator is added.
			Indicator ind = new HorizontalLine(this, indicatorName, System.Double.Parse(lineValue, ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat), null);
			ind.SetPropertiesFromSaveString(indicatorProperties);
			AddIndicator(ind);
		}
		
		public override void  AddProperty(System.String name, System.Object value)
		{
			base.AddProperty(name, value);
		}
		
		/// <summary>
		/// Starts a fresh default property set and drops any custom set.
		/// </summary>
		public void  ClearProperties()
		{
			defaultPropertySet = new PropertySet();
			customPropertySet = null;
		}
		
		public override System.String ToString()
		{
			return GetDefaultName();
		}
		
		//--------------
		// SAVE & RESTORE
		//--------------
		public System.String GetSaveString()
		{
			// Writes only the opening tag; the script, notes and indicators are not included.
			return "<CUSTOMSTUDY>\n";
		}
		
		public  override void  SetParamString(System.String ins0)
		{
		}
		
		//--------------
		// CALCULATE
		//--------------
		public  override void  Calculate()
		{
		}
		
		// has to be here, because the parent (Study) class calls it on clone
		protected internal override void  InitializeIndicators()
		{
		}
		
		public void  RebuildAll()
		{
			SetParams("-1");
		}
		
		
		public void  SetScript(System.String script_0)
		{
			script = script_0;
			LoadScriptFiles(script_0);
			// Putting priorDuration back to its starting -1, together with needsRecalc, makes the
			// next calculation treat the data as changed.
			priorDuration = - 1;
			needsRecalc = true;
		}
		
		public System.String GetScript()
		{
			return script;
		}
		
		private void  LoadScriptFiles(System.String script_0)
		{
		}
		
		private void  ClearUtilityStudies()
		{
			this.studies.Clear();
		}
		
		public override void  ClearDisplayValues()
		{
			// The base clear runs first, then the utility study cache is emptied so the next
			// calculation builds fresh ones.
			base.ClearDisplayValues();
			if (debug)
				System.Console.Out.WriteLine("clearing...");
			ClearUtilityStudies();
		}
		
		private void  HandleScriptException(System.Exception err)
		{
		}
		
		private void  HandleGeneralException(System.Exception err)
		{
		}
		
		private void  HandleGeneralError(System.Exception err)
		{
		}
		
		//--------------
		// CONSOLE METHODS
		//--------------
		public void  ConsoleMessage(System.String s)
		{
			// The frame, text area and scroll pane are built once and then reused, so after the
			// window is closed the next message shows the same frame with its earlier text unless
			// Clear was pressed.
			if (messageFrame == null)
			{
				messageFrame = new net.swing.JFrame("Custom Study Console");
				messageArea = new net.swing.JTextArea();
				messageScrollPane = new net.swing.JScrollPane(messageArea);
				
				messageFrame.SetDefaultCloseOperation(2);
				messageFrame.GetContentPane().SetLayout(new net.awt.BorderLayout());
				messageFrame.GetContentPane().Add(messageScrollPane, net.awt.BorderLayout.CENTER);
				
				// add clear button
				net.swing.JButton clearButton = new net.swing.JButton("Clear");
				net.swing.JPanel buttonPanel = new net.swing.JPanel(new net.awt.FlowLayout(net.awt.FlowLayout.RIGHT));
				buttonPanel.Add(clearButton);
				messageFrame.GetContentPane().Add(buttonPanel, net.awt.BorderLayout.SOUTH);
				
				messageFrame.SetSize(new net.awt.Dimension(600, 500));
				// The Clear button empties the text area through ActionAdapter, which holds a
				// reference back to this study.
				clearButton.AddActionListener(new CustomStudy.ActionAdapter(this));
			}
			// Every message starts on a new line, so the area begins with an empty line, and each
			// call brings the window back into view.
			messageArea.Append("\n" + s);
			messageFrame.SetVisible(true);
		}
		public class ActionAdapter:net.awt.events.ActionListener
		{
			private CustomStudy enclosingInstance;
			public ActionAdapter(CustomStudy enclosingInstance)
			{
				this.enclosingInstance = enclosingInstance;
			}
			public virtual void  ActionPerformed(net.awt.events.ActionEvent e)
			{
				enclosingInstance.messageArea.SetText("");
			}
		}
		
		//--------------
		// SYNTAX TEST
		//--------------
		public bool Test()
		{
			// The flag is set before Calculate runs, so the result is whatever value Calculate
			// leaves in it.
			testedOK = true;
			Calculate();
			return testedOK;
		}
		
		//---------------------
		// API FOR CUSTOM SCRIPT
		//---------------------
		
		public System.Nullable<System.DateTime>[] GetTimestamps()
		{
			// Script bar indexes are positions in this ungapped timestamp array, which every
			// helper below reads.
			return dataHandler.GetUnGappedTimestamps();
		}
		
		// true if barIndex is at start of a session
		public bool IsAtMarketOpen(int barIndex)
		{
			// Compares only the hour and minute of the bar's timestamp with the market open time,
			// so the date is ignored: with an open at 09:30, any bar stamped 09:30 matches and one
			// at 09:31 does not. An index outside the array gives false; other exceptions are not
			// caught.
			try
			{
				System.Nullable<System.DateTime>[] timestamps = dataHandler.GetUnGappedTimestamps();
				ILOGCalendar calendar = ILOGCalendar.GetInstance();
				
				// need the hour & minute of market open for comparing w/calendar?
				System.Nullable<System.DateTime> marketOpenTIme = dataHandler.GetMarketOpenTime();
				calendar.SetTime(marketOpenTIme);
				int hour = calendar.Get(ILOGCalendar.HOUR_OF_DAY);
				int minute = calendar.Get(ILOGCalendar.MINUTE);
				
				calendar.SetTime(timestamps[barIndex]);
				if (calendar.Get(ILOGCalendar.HOUR_OF_DAY) == hour && calendar.Get(ILOGCalendar.MINUTE) == minute)
					return true;
			}
			catch (System.IndexOutOfRangeException)
			{
			}
			return false;
		}
		
		// true if barIndex is at end of a session
		public bool IsAtMarketClose(int barIndex)
		{
			// Same hour-and-minute test as IsAtMarketOpen, made against the market close time.
			try
			{
				System.Nullable<System.DateTime>[] timestamps = dataHandler.GetUnGappedTimestamps();
				ILOGCalendar calendar = ILOGCalendar.GetInstance();
				
				// need the hour & minute of market close for comparing w/calendar?
				System.Nullable<System.DateTime> marketCloseTime = dataHandler.GetMarketCloseTime();
				calendar.SetTime(marketCloseTime);
				int hour = calendar.Get(ILOGCalendar.HOUR_OF_DAY);
				int minute = calendar.Get(ILOGCalendar.MINUTE);
				
				calendar.SetTime(timestamps[barIndex]);
				if (calendar.Get(ILOGCalendar.HOUR_OF_DAY) == hour && calendar.Get(ILOGCalendar.MINUTE) == minute)
					return true;
			}
			catch (System.IndexOutOfRangeException)
			{
			}
			return false;
		}
		
		/// <summary>
		/// This and the three helpers below set a calendar to the bar's timestamp and return one
		/// field; an index outside the array yields -1, while other exceptions pass through.
		/// </summary>
		public int MonthAtBarIndex(int barIndex)
		{
			try
			{
				System.Nullable<System.DateTime>[] timestamps = dataHandler.GetUnGappedTimestamps();
				ILOGCalendar calendar = ILOGCalendar.GetInstance();
				calendar.SetTime(timestamps[barIndex]);
				return calendar.Get(ILOGCalendar.MONTH);
			}
			catch (System.IndexOutOfRangeException)
			{
			}
			return - 1;
		}
		public int DayOfMonthAtBarIndex(int barIndex)
		{
			try
			{
				System.Nullable<System.DateTime>[] timestamps = dataHandler.GetUnGappedTimestamps();
				ILOGCalendar calendar = ILOGCalendar.GetInstance();
				calendar.SetTime(timestamps[barIndex]);
				return calendar.Get(ILOGCalendar.DAY_OF_MONTH);
			}
			catch (System.IndexOutOfRangeException)
			{
			}
			return - 1;
		}
		public int DayOfWeekAtBarIndex(int barIndex)
		{
			try
			{
				System.Nullable<System.DateTime>[] timestamps = dataHandler.GetUnGappedTimestamps();
				ILOGCalendar calendar = ILOGCalendar.GetInstance();
				calendar.SetTime(timestamps[barIndex]);
				return calendar.Get(ILOGCalendar.DAY_OF_WEEK);
			}
			catch (System.IndexOutOfRangeException)
			{
			}
			return - 1;
		}
		public int YearAtBarIndex(int barIndex)
		{
			try
			{
				System.Nullable<System.DateTime>[] timestamps = dataHandler.GetUnGappedTimestamps();
				ILOGCalendar calendar = ILOGCalendar.GetInstance();
				calendar.SetTime(timestamps[barIndex]);
				return calendar.Get(ILOGCalendar.YEAR);
			}
			catch (System.IndexOutOfRangeException)
			{
			}
			return - 1;
		}
	}
}
