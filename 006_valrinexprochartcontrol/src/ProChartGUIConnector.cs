/*
 * Forwards chart events to every connector registered through AddGUIConnector, walking the list in
 * order and calling the same method on each. These events are studies, oscillators, drawings,
 * alerts, configuration changes, edit commands and data refreshes. Editing a study or oscillator
 * instead opens one shared IndividualStudyDialog for the item looked up on the chart's inner
 * chart. Scrollbar calls run on the scrollbar's .NET control: the getters, ConfigureScrollbar and
 * SetScrollbarVisibleAmount block on Invoke, while SetScrollbarMaximum and SetScrollbarValue are
 * queued with InvokeLater. Streaming quote calls go directly to the chart's streaming info panel.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using valrinex.prochart.alerts;
using valrinex.prochart.chart;
using valrinex.prochart.studies;
using valrinex.prochart.studies.patterns;
using valrinex.prochart.tools;
using valrinex.prochart.ui;
using valrinex.prochart;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Collections.Generics;
using net.awt;
using net.lang;
using net.swing;

namespace valrinex.prochart.control {
    /**
    * GUIConnector is an interface contract between the ProChart application and an external application or control
    * which supplies a graphical user interface with form controls such as buttons, text, comboboxes, scrollbars, etc.
    */
    public class ProChartGUIConnector : GUIConnector {
        
        /**
        * Delegate to be called when Scrollbar.GetMaximum is called in CommandProcessor.
        */
        public delegate int ScrollbarGetMaximum();
        
        /**
        * Delegate to be called when Scrollbar.GetValue is called in CommandProcessor.
        */
        public delegate int ScrollbarGetValue();
        
        /**
        * Delegate to be called when Scrollbar.GetVisibleAmount is called in CommandProcessor.
        */
        public delegate int ScrollbarGetVisibleAmount();
        
        /**
        * Delegate to be called when Scrollbar.SetEnabled is called in CommandProcessor.
        */
        public delegate void ScrollbarSetEnabled(bool enabled);
        
        /**
        * Delegate to be called when Scrollbar.SetMaximum is called in CommandProcessor.
        */
        public delegate void ScrollbarSetMaximum(int newMax);
        
        /**
        * Delegate to be called when Scrollbar.SetValue is called in CommandProcessor.
        */
        public delegate void ScrollbarSetValue(int value);
        
        /**
        * Delegate to be called when Scrollbar.SetValues is called in CommandProcessor.
        */
        public delegate void ScrollbarSetValues(int newValue, int newExtent, int newMin, int newMax);
        
        /**
        * Delegate to be called when Scrollbar.SetVisibleAmount is called in CommandProcessor.
        */
        public delegate void ScrollbarSetVisibleAmount(int extent);
        /// <summary>
        /// Source of the chart panel, whose inner chart, data handler, command processor and
        /// streaming info panel are used by the methods that act instead of forwarding.
        /// </summary>
        internal PChart chart;
        /// <summary>
        /// Left null by the constructor; every scrollbar method dereferences it and its netControl,
        /// so it must be assigned before any of them runs.
        /// </summary>
        internal JScrollBar scrollbar;
        /// <summary>
        /// Listeners that receive each forwarded event, in list order; the forwarding methods read
        /// this list while they loop over it.
        /// </summary>
        internal List<GUIConnector> multiCastGUIConnectors;
        internal String currentSymbol;
        internal double change;
        internal DummyFormat formatter;
        internal DummyFormat volFormatter;
        internal DummyFormat pctFormatter;
        /// <summary>
        /// Stays null until the first study or oscillator edit, then the same dialog is reused for
        /// every later edit.
        /// </summary>
        internal IndividualStudyDialog individualStudyEditor;
        internal ChartPatternDialog chartPatternEditor;
        
        public ProChartGUIConnector(PChart chart) {
            this.individualStudyEditor = null;
            this.pctFormatter = DummyFormat.GetPercentInstance();
            this.volFormatter = DummyFormat.GetIntegerInstance();
            this.formatter = DummyFormat.GetInstance();
            this.change = 0;
            this.currentSymbol = "";
            this.multiCastGUIConnectors = new List<GUIConnector>();
            this.chart = chart;
        }
        
        public void AddGUIConnector(GUIConnector gc) {
            Collections.Add<GUIConnector, GUIConnector>(this.multiCastGUIConnectors, gc);
        }
        
        public void RemoveGUIConnector(GUIConnector gc) {
            Collections.Remove<GUIConnector>(this.multiCastGUIConnectors, gc);
        }
        
        /**
        * delete the comparison
        */
        public virtual void DeleteComparison(String overlaySymbol) {
            // Loop used by every forwarding method. If a connector adds or removes connectors
            // inside its handler, the list changes under the enumerator, and List<T> then throws
            // InvalidOperationException. An exception thrown by one connector also stops delivery
            // to the connectors after it.
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().DeleteComparison(overlaySymbol);
            }
        }
        
        /**
        * delete oscilator
        */
        public virtual void DeleteOscillator(int num) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().DeleteOscillator(num);
            }
        }
        
        /**
        * delete study
        */
        public virtual void DeleteStudy(int num) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().DeleteStudy(num);
            }
        }
        
        public virtual void DrawFinished() {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().DrawFinished();
            }
        }
        
        /// <summary>
        /// Logs the command at FINE level through Util.Info before forwarding it.
        /// </summary>
        public virtual void EditCommand(String command) {
            Util.Info("editCommand:" + command);
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().EditCommand(command);
            }
        }
        
        /**
        * edit the oscillator
        */
        public virtual void EditOscillator(int num) {
            // Looks the oscillator up by num on the inner chart and opens it in the same editor
            // that EditStudy uses.
            this.LaunchIndividualStudyEditor(this.chart.GetChartPanel().innerChart.GetOscillator(num));
        }
        
        /**
        * edit the study
        */
        public virtual void EditStudy(int num) {
            this.LaunchIndividualStudyEditor(this.chart.GetChartPanel().innerChart.GetStudy(num));
        }
        
        /**
        * The trendline update is passed on to the registered connectors.
        */
        public virtual void TrendlineUpdate(int style) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().TrendlineUpdate(style);
            }
        }
        
        /// <summary>
        /// Accepts the bar values without storing them or passing them to the registered
        /// connectors.
        /// </summary>
        public virtual void ReportOHLCV(double open, double high, double low, double close, long vol) {
        }
        
        /**
        * Sets the symbol, the last, the bid and the ask on the streaming info panel.
        */
        public virtual void SetStreamingInfo(String symbol, double last, double change, double bid, double ask) {
            // Passes symbol, last, bid and ask, with 0 as the final argument; the change argument
            // is not used here.
            this.chart.GetStreamingInfoPanel().SetVals(symbol, last, bid, ask, 0);
        }
        
        /**
        * Update the streaming info panel with the new tick information.
        */
        public virtual void UpdateStreamingInfo(String time, double last, double bid, int bidSize, double ask, int askSize, double change, long volume) {
            // Passes time, bid with its size and ask with its size, then gives last for each of
            // the final three positions; change and volume are not used here.
            this.chart.GetStreamingInfoPanel().UpdateTick(time, bid, bidSize, ask, askSize, last, last, last);
        }
        
        public virtual void GeneralEventMessage(String s) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().GeneralEventMessage(s);
            }
        }
        
        /**
        * Logs a string containing the JavaScript function call
        *
        * @ param s String containing "javascriptfunctionname(param1, param2, param3,...,paramN);\n.
        *
        */
        public void JavascriptEventReport(String s) {
            // Only writes to the log, at FINE level; for example, s = "f(1);" is logged as
            // pc_event('f(1);');.
            Util.Info("pc_event('" + s + "');");
        }
        
        /**
        * Configure the controlling scrollbar with the new settings
        * totalBars, start and end.
        */
        public virtual void ConfigureScrollbar(int totalBars, int start, int end) {
            // Runs SetValues on the control's thread and waits for it. For example, totalBars 500,
            // start 100 and end 150 give value 100, extent 50, minimum 0 and maximum 500.
            this.scrollbar.netControl.Invoke(new ProChartGUIConnector.ScrollbarSetValues(this.scrollbar.SetValues), (start), (end - start), (0), (totalBars));
        }
        
        public virtual int GetScrollbarMaximum() {
            // Invoke runs GetMaximum on the control's thread, blocks until it returns, and unboxes
            // the resulting object to int.
            return (int)this.scrollbar.netControl.Invoke(new ProChartGUIConnector.ScrollbarGetMaximum(this.scrollbar.GetMaximum));
        }
        
        /**
        * Synchronize the scrollbar when data events happen, the scrollbar may change
        * and sometimes the value of the bar may rest outside of the range so the
        * this method is provided so other components can synchronize the scrollbar.
        */
        public virtual void SynchronizeScrollbar(int startValue) {
            // The maximum is the displayed bar count plus the empty bars after the data; for
            // example, displayCount 300 and 20 after-bars give 320.
            int chartMax = this.chart.GetChartPanel().dataHandler.displayCount + this.chart.GetChartPanel().commandProcessor.GetAfterBars();
            // For chart types numbered 8 and above, the maximum is instead the length of the time
            // axis dateTimeValues array.
            if (this.chart.GetChartPanel().innerChart.GetChartType() >= FinanceChart.POINT_FIGURE) {
                chartMax = this.chart.GetChartPanel().innerChart.timeAxis.dateTimeValues.Length;
            }
            // Queues a new maximum only when it differs from the current one, so unchanged data
            // adds no extra update.
            if (this.scrollbar.GetMaximum() != chartMax) {
                this.SetScrollbarMaximum(chartMax);
            }
            // The value is queued after any maximum change, so startValue is applied after the new
            // range has been queued.
            this.SetScrollbarValue(startValue);
        }
        
        public virtual int GetScrollbarValue() {
            return (int)this.scrollbar.netControl.Invoke(new ProChartGUIConnector.ScrollbarGetValue(this.scrollbar.GetValue));
        }
        
        public virtual int GetScrollbarVisibleAmount() {
            return (int)this.scrollbar.netControl.Invoke(new ProChartGUIConnector.ScrollbarGetVisibleAmount(this.scrollbar.GetVisibleAmount));
        }
        
        /// <summary>
        /// Captures the maximum and the owning connector so that SetMaximum can run later on the
        /// control's thread with the value from the time of the call.
        /// </summary>
        public sealed class ScrollbarMaximumSetter : Runnable {
            
            readonly ProChartGUIConnector outer_ProChartGUIConnector;
            
            readonly int f_max;
            
            public void Run() {
                this.outer_ProChartGUIConnector.scrollbar.SetMaximum(this.f_max);
            }
            
            public ScrollbarMaximumSetter(int max, ProChartGUIConnector proChartGUIConnector) {
                this.outer_ProChartGUIConnector = proChartGUIConnector;
                this.f_max = max;
            }
        }
        
        public virtual void SetScrollbarMaximum(int max) {
            // Returns without waiting, so a GetScrollbarMaximum call made right afterwards can
            // still see the old maximum.
            SwingUtilities.InvokeLater(new ProChartGUIConnector.ScrollbarMaximumSetter(max, this), this.scrollbar.netControl);
        }
        
        /// <summary>
        /// Captures the value and the owning connector so that SetValue can run later on the
        /// control's thread.
        /// </summary>
        public sealed class ScrollbarValueSetter : Runnable {
            
            readonly ProChartGUIConnector outer_ProChartGUIConnector;
            
            readonly int f_val;
            
            public void Run() {
                this.outer_ProChartGUIConnector.scrollbar.SetValue(this.f_val);
            }
            
            public ScrollbarValueSetter(int val, ProChartGUIConnector proChartGUIConnector) {
                this.outer_ProChartGUIConnector = proChartGUIConnector;
                this.f_val = val;
            }
        }
        
        public virtual void SetScrollbarValue(int val) {
            // Returns before the value is applied; the value is set when the queued Run executes.
            SwingUtilities.InvokeLater(new ProChartGUIConnector.ScrollbarValueSetter(val, this), this.scrollbar.netControl);
        }
        
        public virtual void SetScrollbarVisibleAmount(int amt) {
            // Unlike the maximum and value setters, this blocks until the visible amount is set on
            // the control's thread.
            this.scrollbar.netControl.Invoke(new ProChartGUIConnector.ScrollbarSetVisibleAmount(this.scrollbar.SetVisibleAmount), (amt));
        }
        
        private void LaunchIndividualStudyEditor(Study study) {
            // The nearest frame is looked up on every call, but it is used only when the dialog is
            // first created.
            JFrame frame = CommandProcessor.GetNearestJFrame(this.chart);
            // The dialog is created once with the chart panel; later calls only switch its current
            // study and show it again.
            if (this.individualStudyEditor == null) {
                this.individualStudyEditor = new IndividualStudyDialog(this.chart.GetChartPanel(), frame);
            }
            this.individualStudyEditor.SetCurrentStudy(study);
            this.individualStudyEditor.SetVisible(true);
        }
        
        public virtual void StartDataRefresh() {
            // Logs the start at FINE level, then notifies each connector in list order.
            Util.Info("Beginning data read");
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().StartDataRefresh();
            }
        }
        
        public virtual void FinishDataRefresh() {
            // Logs completion at FINE level, then notifies each connector in list order.
            Util.Info("Data read completed");
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().FinishDataRefresh();
            }
        }
        
        /**
        * add drawitem
        */
        public virtual void AddDrawItem(Object o) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().AddDrawItem(o);
            }
        }
        
        public virtual void AddOscillator(Oscillator osc) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().AddOscillator(osc);
            }
        }
        
        public virtual void AddStudy(Study study) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().AddStudy(study);
            }
        }
        
        public virtual void ChangeAlert(Alert a) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().ChangeAlert(a);
            }
        }
        
        public virtual void ChangeConfiguration(Configurable c) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().ChangeConfiguration(c);
            }
        }
        
        /**
        * Delete the specified alert.
        */
        public virtual void DeleteAlert(Alert a) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().DeleteAlert(a);
            }
        }
        
        public virtual void DeleteDrawItem(Object o) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().DeleteDrawItem(o);
            }
        }
        
        public virtual void MoveDrawItem(Moveable m) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().MoveDrawItem(m);
            }
        }
        
        public virtual void UpdateStudy(Study study) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().UpdateStudy(study);
            }
        }
        
        /**
        * delete pattern
        */
        public virtual void DeleteChartPattern(int num) {
            IIterator<GUIConnector> it = new IteratorAdapter<GUIConnector>(this.multiCastGUIConnectors.GetEnumerator());
            while (it.HasNext()) {
                it.Next().DeleteChartPattern(num);
            }
        }
        
        /**
        * edit the pattern
        */
        public virtual void EditChartPattern(int num) {
            // Opens one shared ChartPatternDialog, as EditStudy does with its study dialog.
            if (this.chartPatternEditor == null) {
                this.chartPatternEditor = new ChartPatternDialog(this.chart.GetChartPanel(), CommandProcessor.GetNearestJFrame(this.chart));
            }
            this.chartPatternEditor.SetCurrentPattern((ChartPattern)this.chart.GetChartPanel().innerChart.GetChartPattern(num));
            this.chartPatternEditor.SetVisible(true);
        }
    }
}
