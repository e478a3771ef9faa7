/*
 * Shows a modal pop-up for a fired alert, with one tab per condition and Modify and Delete
 * buttons. SetAlert first fills the shared numberFormat, smallFont and triggerPrice fields, and
 * the constructor fills symbol. Only after that does it build the ConditionPanel tabs, which read
 * those fields back from the outer dialog. Every way of hiding the dialog ends in the overridden
 * SetVisible(false): the close box, Modify and Delete. That call clears the alert's visual-alert
 * state before the window is hidden.
 */
namespace valrinex.prochart.ui
{
    using net.awt.events;
    using net.swing;
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Resources;
    using System.Text;

    /// <summary>
    /// Modal dialog bound to one Alert at a time; SetAlert can rebind it and rebuild the tabs.
    /// </summary>
    [Serializable]
    public class VisualAlert : JDialog, ActionListener
    {
        /// <summary>
        /// Formats the trigger price and both condition measurements, with the fraction digits set
        /// from the chart's data handler in SetAlert.
        /// </summary>
        internal ILOG.J2CsMapping.Text.DummyFormat numberFormat;
        internal net.awt.Font smallFont;
        internal JPanel conditionsContainer;
        internal valrinex.prochart.alerts.Alert alert = null;
        internal JButton modifyButton = new JButton(Strings.GetString("VisualAlert.modifyButton"));
        internal JButton deleteButton = new JButton(Strings.GetString("VisualAlert.deleteButton"));
        /// <summary>
        /// Read by every ConditionPanel for its heading label, so it must be set before SetAlert
        /// builds the tabs.
        /// </summary>
        internal string symbol = null;
        internal string triggerPrice = null;
        /// <summary>
        /// The constructor builds the button row and the empty conditions container before calling
        /// SetAlert, because SetAlert clears and refills that container.
        /// </summary>
        public VisualAlert(net.awt.Frame parent, valrinex.prochart.alerts.Alert a) : base(parent, Strings.GetString("VisualAlert.frameTitle"), true)
        {
            JPanel content = new JPanel(new net.awt.BorderLayout());
            JPanel b = new JPanel(new net.awt.FlowLayout(net.awt.FlowLayout.RIGHT));
            b.Add(modifyButton);
            b.Add(deleteButton);
            modifyButton.AddActionListener(this);
            deleteButton.AddActionListener(this);
            content.Add(b, net.awt.BorderLayout.SOUTH);
            this.conditionsContainer = new JPanel(new net.awt.BorderLayout());
            content.Add(this.conditionsContainer, net.awt.BorderLayout.CENTER);
            this.SetContentPane(content);
            this.alert = a;
            // Must run before SetAlert, because the ConditionPanels built there read symbol.
            this.symbol = this.alert.chartPanel.dataHandler.GetISIN();
            this.AddWindowListener(new ClosingListener(this));
            this.SetAlert(a);
        }

        /// <summary>
        /// Rebuilds the whole dialog for the given alert. It refreshes the shared formatting
        /// fields, makes a new tab pane with one ConditionPanel per condition, and swaps that pane
        /// into the container. It then resizes, moves the dialog onto the chart and beeps.
        /// </summary>
        public void SetAlert(valrinex.prochart.alerts.Alert a)
        {
            this.alert = a;
            this.numberFormat = ILOG.J2CsMapping.Text.DummyFormat.GetInstance();
            this.numberFormat.SetMaximumFractionDigits(this.alert.chartPanel.dataHandler.decimals);
            this.numberFormat.SetMinimumFractionDigits(this.alert.chartPanel.dataHandler.decimals);
            // Formatted once here and cached as text, so every tab shows the same trigger-price
            // string.
            this.triggerPrice = this.numberFormat.Format(this.alert.triggerPrice);
            this.smallFont = this.alert.chartPanel.styleConstants.GetSmallTextFont();
            JTabbedPane conditionsTabs = new JTabbedPane();
            conditionsTabs.SetFont(this.smallFont);
            ILOG.J2CsMapping.Collections.IIterator it = this.alert.GetConditions().GetConditions();
            // Tabs are numbered from 1, so three conditions give "condition 1" to "condition 3".
            // An alert with no conditions gives an empty tab pane.
            int c = 1;
            while (it.HasNext())
                conditionsTabs.Add("condition " + c++, new ConditionPanel(this, (valrinex.prochart.alerts.Condition) it.Next()));
            // Without RemoveAll, a second SetAlert call would stack a new tab pane next to the old
            // one.
            this.conditionsContainer.RemoveAll();
            this.conditionsContainer.Add(conditionsTabs, net.awt.BorderLayout.CENTER);
            this.Pack();
            // Placed after Pack, at the chart panel's on-screen top-left corner. The beep below
            // sounds on every SetAlert call, including the one from the constructor.
            this.SetLocation(this.alert.chartPanel.GetLocationOnScreen());
            net.awt.Toolkit.GetDefaultToolkit().Beep();
        }

        /// <summary>
        /// Hides the dialog first, whatever the button, so the alert's visual-alert state is
        /// cleared before any edit or removal. Modify opens an AlertDialog on the same alert, and
        /// Delete removes the alert from its chart panel. Either way the chart is repainted.
        /// </summary>
        public virtual void ActionPerformed(ActionEvent e)
        {
            this.SetVisible(false);
            if (e.Source == this.modifyButton)
            {
                AlertDialog dialog = new AlertDialog(this.alert.chartPanel, CommandProcessor.GetNearestJFrame(this.alert.chartPanel), false);
                dialog.SetAlert(this.alert);
                dialog.SetVisible(true);
            }
            else if (e.Source == this.deleteButton)
            {
                this.alert.chartPanel.RemoveAlert(this.alert);
            }
            this.alert.chartPanel.Repaint();
        }

        /// <summary>
        /// Every hide, whether from a button or the window listener, calls ClearVisualAlert before
        /// the base call. Showing the dialog passes straight through.
        /// </summary>
        public override void SetVisible(bool vis)
        {
            if (!vis)
                this.alert.ClearVisualAlert();
            base.SetVisible(vis);
        }

        /// <summary>
        /// Content of one condition tab, top to bottom: the symbol, the trigger price, the left
        /// measurable with its value, the relationship text, and the right measurable with its
        /// value. It reads its formatting from the outer dialog, so it must be built after SetAlert
        /// has set those fields.
        /// </summary>
        [Serializable]
        public class ConditionPanel : JPanel
        {
            private const int MediumDateStyle = 2;
            private VisualAlert outer_VisualAlert;
            /// <summary>
            /// The medium date pattern, in standard letters, with " HH:mm" appended, giving the date followed
            /// by a 24-hour time. GetStringForMeasurable uses it for vertical-line anchors.
            /// </summary>
            internal ILOG.J2CsMapping.Text.SimpleDateFormat sdf = new ILOG.J2CsMapping.Text.SimpleDateFormat(ILOG.J2CsMapping.Text.SimpleDateFormat.GetDateInstance(MediumDateStyle).ToPattern() + " HH:mm");

            internal ConditionPanel(VisualAlert visualAlert, valrinex.prochart.alerts.Condition condition)
            {
                this.outer_VisualAlert = visualAlert;
                this.SetLayout(new VerticalLayoutManager());
                // Only this label keeps the default font; every later label gets the outer
                // dialog's smallFont.
                JLabel symbolLabel = new JLabel(this.outer_VisualAlert.symbol);
                this.Add(symbolLabel);
                symbolLabel = new JLabel(Strings.GetString("VisualAlert.triggerPrice") + this.outer_VisualAlert.triggerPrice, (int) System.Drawing.ContentAlignment.MiddleCenter);
                symbolLabel.SetFont(this.outer_VisualAlert.smallFont);
                this.Add(symbolLabel);
                JPanel panel1 = new JPanel();
                symbolLabel = new JLabel(this.GetStringForMeasurable(condition.measurable1) + ":", (int) System.Drawing.ContentAlignment.MiddleCenter);
                symbolLabel.SetFont(this.outer_VisualAlert.smallFont);
                panel1.Add(symbolLabel);
                symbolLabel = new JLabel(this.outer_VisualAlert.numberFormat.Format(condition.measurement1), (int) System.Drawing.ContentAlignment.MiddleCenter);
                symbolLabel.SetFont(this.outer_VisualAlert.smallFont);
                // The value label is always created, but it is added only when the left measurable
                // is neither a MeasurableDate nor a MeasurableCurrentBar.
                if (!(condition.measurable1 is valrinex.prochart.alerts.MeasurableDate || condition.measurable1 is valrinex.prochart.alerts.MeasurableCurrentBar))
                    panel1.Add(symbolLabel);
                this.Add(panel1);
                symbolLabel = new JLabel(condition.GetRelationshipString(), (int) System.Drawing.ContentAlignment.MiddleCenter);
                symbolLabel.SetFont(this.outer_VisualAlert.smallFont);
                this.Add(symbolLabel);
                panel1 = new JPanel();
                symbolLabel = new JLabel(this.GetStringForMeasurable(condition.measurable2) + ":", (int) System.Drawing.ContentAlignment.MiddleCenter);
                symbolLabel.SetFont(this.outer_VisualAlert.smallFont);
                panel1.Add(symbolLabel);
                symbolLabel = new JLabel(this.outer_VisualAlert.numberFormat.Format(condition.measurement2), (int) System.Drawing.ContentAlignment.MiddleCenter);
                symbolLabel.SetFont(this.outer_VisualAlert.smallFont);
                if (!(condition.measurable2 is valrinex.prochart.tools.FixedVerticalLine || condition.measurable1 is valrinex.prochart.alerts.MeasurableCurrentBar))
                    panel1.Add(symbolLabel);
                this.Add(panel1);
            }

            /// <summary>
            /// Picks a display name by testing types in a fixed order, and the first match wins. An
            /// Indicator gives "study name,indicator name" with no space. A FixedVerticalLine gives
            /// its anchor formatted with sdf. Any other type falls back to its own ToString.
            /// </summary>
            public string GetStringForMeasurable(object measurable)
            {
                if (measurable is valrinex.prochart.alerts.MeasurablePrice)
                    return Strings.GetString("AlertDialog.value");
                else if (measurable is valrinex.prochart.studies.Indicator)
                {
                    return ((valrinex.prochart.studies.Indicator) measurable).GetParentStudy().GetName() + "," + ((valrinex.prochart.studies.Indicator) measurable).GetName();
                }
                else if (measurable is valrinex.prochart.tools.Trendline)
                {
                    return Strings.GetString("AlertDialog.selectedLine");
                }
                else if (measurable is valrinex.prochart.tools.FixedVerticalLine)
                {
                    return this.sdf.Format(((valrinex.prochart.tools.FixedVerticalLine) measurable).anchor);
                }
                else if (measurable is valrinex.prochart.alerts.MeasurableDate)
                {
                    return Strings.GetString("AlertDialog.currentTime");
                }
                else if (measurable is valrinex.prochart.alerts.MeasurableCurrentBar)
                {
                    return Strings.GetString("AlertStatusDialog.currentBar");
                }
                else if (measurable is valrinex.prochart.alerts.MeasurableChartPattern)
                {
                    valrinex.prochart.alerts.MeasurableChartPattern m = (valrinex.prochart.alerts.MeasurableChartPattern) measurable;
                    return m.GetPatternName();
                }
                else if (measurable is valrinex.prochart.alerts.MeasurableCandlestickPattern)
                {
                    valrinex.prochart.alerts.MeasurableCandlestickPattern m = (valrinex.prochart.alerts.MeasurableCandlestickPattern) measurable;
                    return m.GetPatternName();
                }
                else
                {
                    return measurable.ToString();
                }
            }
        }

        /// <summary>
        /// Window listener that sends the close box through the overridden SetVisible(false), so
        /// closing the window also clears the alert's visual-alert state.
        /// </summary>
        public sealed class ClosingListener : WindowAdapter
        {
            private readonly VisualAlert outer_VisualAlert;

            public override void WindowClosing(WindowEvent e)
            {
                this.outer_VisualAlert.SetVisible(false);
            }

            public ClosingListener(VisualAlert visualAlert)
            {
                this.outer_VisualAlert = visualAlert;
            }
        }
    }
}
