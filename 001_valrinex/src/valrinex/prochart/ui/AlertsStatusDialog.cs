/*
 * Lists every condition of every alert on one chart in a table, one row per condition, coloured by
 * status. Clicking a row opens an AlertDialog for that row's alert. The model stores no rows of
 * its own: each cell, condition or alert lookup walks the chart's alerts again, in alert order and
 * then condition order, until it reaches the row index. The renderer calls the model's lookups
 * again for every cell to pick the colours. UpdateTable rebuilds the grid's backing rows whenever
 * the alerts change.
 */
namespace valrinex.prochart.ui
{
    using net.awt;
    using net.awt.events;
    using net.swing;
    using net.swing.events;
    using net.swing.table;
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Resources;
    using System.Text;

    [Serializable]
    public class AlertsStatusDialog : JDialog, ActionListener, ListSelectionListener
    {
        /// <summary>
        /// Background for rows whose condition is satisfied on an active alert.
        /// </summary>
        internal static readonly net.awt.Color YELLOW = new net.awt.Color(255, 255, 100);
        internal ChartPanel chartPanel;
        internal AlertsTableModel tableModel;
        internal JTable alertsTable = null;
        /// <summary>
        /// The owner is found from the chart panel. Once the content is laid out, the dialog is
        /// added to the nearest enclosing JDesktopPane if one exists, then shown and brought to the
        /// front. The chart's GUI connector is told DrawFinished last.
        /// </summary>
        public AlertsStatusDialog(ChartPanel panel) : base(SwingUtilities.FindOwner(panel), Strings.GetString("AlertStatusDialog.frameTitle"), false)
        {
            this.chartPanel = panel;
            JPanel content = new JPanel(new net.awt.BorderLayout());
            // The Done button's caption is a literal string, not a resource string.
            JButton doneButton = new JButton("Done");
            JPanel buttons = new JPanel(new net.awt.FlowLayout(net.awt.FlowLayout.RIGHT));
            buttons.Add(doneButton);
            content.Add(buttons, net.awt.BorderLayout.SOUTH);
            doneButton.AddActionListener(this);
            JLabel title = new JLabel(Strings.GetString("AlertStatusDialog.symbolPrefix") + " " + panel.dataHandler.GetISIN(), (int) System.Drawing.ContentAlignment.MiddleCenter);
            content.Add(title, net.awt.BorderLayout.NORTH);
            // BuildTable must run before the scroll pane is created, because alertsTable is null
            // until then.
            this.BuildTable();
            JPanel centerPanel = new JPanel(new net.awt.BorderLayout());
            JScrollPane scroller = new JScrollPane(this.alertsTable);
            this.alertsTable.SetToolTipText(Strings.GetString("AlertStatusDialog.clickToEditTooltip"));
            centerPanel.Add(scroller, net.awt.BorderLayout.CENTER);
            centerPanel.Add(new JLabel(Strings.GetString("AlertStatusDialog.helpMessage")), net.awt.BorderLayout.SOUTH);
            content.Add(centerPanel, net.awt.BorderLayout.CENTER);
            this.SetContentPane(content);
            this.SetDefaultCloseOperation(WindowConstants_Constants.HIDE_ON_CLOSE);
            this.SetLocation(this.chartPanel.GetLocationOnScreen());
            this.Pack();
            // Walks up the panel's parent chain and stops at the first JDesktopPane. If none is
            // found, p ends as null and the dialog is not added to any pane.
            net.awt.AWTComponent p = panel.GetParent();
            while (p != null && !(p is JDesktopPane))
            {
                p = p.GetParent();
            }

            if (p != null)
                ((JDesktopPane) p).Add(this);
            this.SetVisible(true);
            this.alertsTable.SetSelectionMode(ListSelectionModel_Constants.SINGLE_SELECTION);
            // The selection listener is attached only after the dialog has been made visible.
            this.alertsTable.GetSelectionModel().AddListSelectionListener(this);
            this.alertsTable.SetPreferredSize(new net.awt.Dimension(600, 180));
            this.ToFront();
            this.chartPanel.GetGUIConnector().DrawFinished();
        }

        /// <summary>
        /// One renderer instance serves every column, so a row's colour depends only on its alert
        /// and condition, never on the column.
        /// </summary>
        private void BuildTable()
        {
            this.tableModel = new AlertsTableModel(this);
            this.alertsTable = new JTable(this.tableModel);
            AlertsRenderer renderer = new AlertsRenderer(this);
            ILOG.J2CsMapping.Collections.IIterator columnEnumeration = this.alertsTable.GetColumnModel().GetColumns();
            while (columnEnumeration.HasNext())
            {
                TableColumn column = (TableColumn) columnEnumeration.Next();
                column.SetCellRenderer(renderer);
            }
            this.alertsTable.SetSelectionBackground(net.awt.Color.red);
        }

        /// <summary>
        /// The backing rows are copied from the model only when this runs, so changes to alerts
        /// stay hidden until UpdateTable is called.
        /// </summary>
        public void UpdateTable()
        {
            this.tableModel.FireTableDataChanged();
        }

        /// <summary>
        /// Done only hides the dialog; it is not disposed.
        /// </summary>
        public virtual void ActionPerformed(ActionEvent arg0)
        {
            this.SetVisible(false);
        }

        /// <summary>
        /// Ignores intermediate selection events and the -1 "no selection" row. For a final
        /// selection it maps the row back to its alert. A null condition means the row is past the
        /// current number of conditions, and then no dialog opens.
        /// </summary>
        public virtual void ValueChanged(ListSelectionEvent e)
        {
            if (e.GetValueIsAdjusting())
                return;
            int row = this.alertsTable.GetSelectedRow();
            if (row == -1) return;
            valrinex.prochart.alerts.Condition c = this.tableModel.GetConditionAt(row);
            valrinex.prochart.alerts.Alert a = this.tableModel.GetAlertAt(row);
            if (c != null)
            {
                AlertDialog d = new AlertDialog(this.chartPanel, CommandProcessor.GetNearestJFrame(this.chartPanel), false);
                d.SetAlert(a);
                d.SetVisible(true);
            }
        }

        /// <summary>
        /// Flattens the alerts into rows. With alert A having 2 conditions and alert B having 3,
        /// rows 0–1 belong to A and rows 2–4 to B. So row 3 is B's second condition. GetValueAt,
        /// GetConditionAt and GetAlertAt all use this same walk, so they agree on which row is
        /// which.
        /// </summary>
        [Serializable]
        public class AlertsTableModel : AbstractTableModel
        {
            private AlertsStatusDialog outer_AlertsStatusDialog;
            private const int ID = 0;
            private const int M1 = 1;
            private const int REL = 2;
            private const int M2 = 3;
            private const int STATUS = 4;
            internal long?[] longValues = new long?[] {10, 50, 10, 50, 50};
            /// <summary>
            /// Header texts for the five columns. GetColumnCount returns a fixed 5, which must stay
            /// in step with this array.
            /// </summary>
            internal string[] columnNames = new string[] {Strings.GetString("AlertStatusDialog.columnHeader0"), Strings.GetString("AlertStatusDialog.columnHeader1"), Strings.GetString("AlertStatusDialog.columnHeader2"), Strings.GetString("AlertStatusDialog.columnHeader3"), Strings.GetString("AlertStatusDialog.columnHeader4")};

            public AlertsTableModel(AlertsStatusDialog alertsStatusDialog)
            {
                this.outer_AlertsStatusDialog = alertsStatusDialog;
            }

            public override string GetColumnName(int index)
            {
                return this.columnNames[index];
            }

            public override int GetColumnCount()
            {
                return 5;
            }

            /// <summary>
            /// Sums GetConditionCount over all alerts. The result must equal the number of
            /// conditions the lookups walk through, or rows and cells fall out of step.
            /// </summary>
            public override int GetRowCount()
            {
                int count = 0;
                ILOG.J2CsMapping.Collections.IIterator it = this.outer_AlertsStatusDialog.chartPanel.GetAlerts();
                while (it.HasNext())
                {
                    valrinex.prochart.alerts.Alert a = (valrinex.prochart.alerts.Alert) it.Next();
                    count += a.GetConditionCount();
                }
                return count;
            }

            /// <summary>
            /// Finds the cell by walking conditions until count equals row, so each cell costs a
            /// scan proportional to the total number of conditions. Returns null for a row past the
            /// end or a column outside 0–4.
            /// </summary>
            public override object GetValueAt(int row, int col)
            {
                ILOG.J2CsMapping.Collections.IIterator it = this.outer_AlertsStatusDialog.chartPanel.GetAlerts();
                int count = 0;
                while (it.HasNext())
                {
                    valrinex.prochart.alerts.Alert a = (valrinex.prochart.alerts.Alert) it.Next();
                    ILOG.J2CsMapping.Collections.IIterator it2 = a.GetConditions().GetConditions();
                    while (it2.HasNext())
                    {
                        valrinex.prochart.alerts.Condition c = (valrinex.prochart.alerts.Condition) it2.Next();
                        if (count == row)
                        {
                            switch (col)
                            {
                                case 0:
                                // IDs are shown one-based: alert ID 0 with condition ID 1 appears
                                // as alert 1, condition 2.
                                return Strings.GetString("AlertStatusDialog.alert") + " " + (a.GetID() + 1) + ", " + Strings.GetString("AlertStatusDialog.condition") + " " + (c.ID + 1);
                                case 1:
                                // Returns the measurable object itself, not text.
                                // AlertsRenderer.SetValue turns it into a label.
                                return c.measurable1;
                                case 2:
                                return c.GetRelationshipString();
                                case 3:
                                return c.measurable2;
                                // An inactive alert reports "inactive" for every condition,
                                // whatever the condition's own status. Only active alerts report
                                // satisfied or waiting.
                                case 4:
                                if (!a.active)
                                    return Strings.GetString("AlertStatusDialog.inactive");
                                if (c.GetStatus())
                                    return Strings.GetString("AlertStatusDialog.satisfied");
                                return Strings.GetString("AlertStatusDialog.waiting");
                            }
                        }
                        count++;
                    }
                }
                return null;
            }

            /// <summary>
            /// Same walk as GetValueAt, returning the condition itself, or null when the row is out
            /// of range.
            /// </summary>
            public valrinex.prochart.alerts.Condition GetConditionAt(int row)
            {
                ILOG.J2CsMapping.Collections.IIterator it = this.outer_AlertsStatusDialog.chartPanel.GetAlerts();
                int count = 0;
                while (it.HasNext())
                {
                    valrinex.prochart.alerts.Alert a = (valrinex.prochart.alerts.Alert) it.Next();
                    ILOG.J2CsMapping.Collections.IIterator it2 = a.GetConditions().GetConditions();
                    while (it2.HasNext())
                    {
                        valrinex.prochart.alerts.Condition c = (valrinex.prochart.alerts.Condition) it2.Next();
                        if (count == row)
                        {
                            return c;
                        }
                        count++;
                    }
                }
                return null;
            }

            /// <summary>
            /// The inner iterator is still advanced for each condition, because rows are counted
            /// per condition. An alert with no conditions owns no row and is never returned.
            /// </summary>
            public valrinex.prochart.alerts.Alert GetAlertAt(int row)
            {
                ILOG.J2CsMapping.Collections.IIterator it = this.outer_AlertsStatusDialog.chartPanel.GetAlerts();
                int count = 0;
                while (it.HasNext())
                {
                    valrinex.prochart.alerts.Alert a = (valrinex.prochart.alerts.Alert) it.Next();
                    ILOG.J2CsMapping.Collections.IIterator it2 = a.GetConditions().GetConditions();
                    while (it2.HasNext())
                    {
                        it2.Next();
                        if (count == row)
                        {
                            return a;
                        }
                        count++;
                    }
                }
                return null;
            }
        }

        /// <summary>
        /// Turns cell values into text through SetValue and colours whole rows by alert state and
        /// condition status through GetTableCellRendererComponent.
        /// </summary>
        [Serializable]
        public class AlertsRenderer : DefaultTableCellRenderer
        {
            private const int MediumDateStyle = 2;
            private AlertsStatusDialog outer_AlertsStatusDialog;
            internal ILOG.J2CsMapping.Text.SimpleDateFormat sdf = new ILOG.J2CsMapping.Text.SimpleDateFormat(ILOG.J2CsMapping.Text.SimpleDateFormat.GetDateInstance(MediumDateStyle).ToPattern() + " HH:mm");
            internal ILOG.J2CsMapping.Text.DummyFormat numberFormat = ILOG.J2CsMapping.Text.DummyFormat.GetInstance();

            public AlertsRenderer(AlertsStatusDialog alertsStatusDialog)
            {
                this.outer_AlertsStatusDialog = alertsStatusDialog;
            }

            /// <summary>
            /// Tests types in a fixed order, and the first match wins. Plain strings from the ID,
            /// relationship and status columns reach the final ToString branch and show unchanged.
            /// </summary>
            public override void SetValue(object value)
            {
                if (value is valrinex.prochart.alerts.MeasurablePrice)
                    SetText(Strings.GetString("AlertStatusDialog.price"));
                else if (value is valrinex.prochart.studies.Indicator)
                {
                    string s = ((valrinex.prochart.studies.Indicator) value).GetParentStudy().GetName() + "," + ((valrinex.prochart.studies.Indicator) value).GetName();
                    SetText(s);
                }
                else if (value is valrinex.prochart.tools.Trendline)
                {
                    valrinex.prochart.tools.Trendline tl = (valrinex.prochart.tools.Trendline) value;
                    // A trendline whose two anchors have the same Y is horizontal, so it is shown
                    // as the value label followed by that Y. With both anchors at 101.5, the text
                    // is the value label followed by the formatted 101.5.
                    if (tl.anchorOne.GetY() == tl.anchorTwo.GetY())
                    {
                        SetText(Strings.GetString("AlertStatusDialog.value") + this.numberFormat.Format(tl.anchorTwo.GetY()));
                    }
                    else
                    {
                        SetText(Strings.GetString("AlertStatusDialog.selectedLine"));
                    }
                }
                else if (value is valrinex.prochart.alerts.MeasurableValue)
                {
                    SetText(Strings.GetString("AlertStatusDialog.pending"));
                }
                else if (value is valrinex.prochart.tools.FixedVerticalLine)
                {
                    System.Nullable<System.DateTime> d = ((valrinex.prochart.tools.FixedVerticalLine) value).anchor;
                    SetText(this.sdf.Format(d));
                }
                else if (value is valrinex.prochart.alerts.MeasurableDate)
                {
                    SetText(Strings.GetString("AlertStatusDialog.currentDate"));
                }
                else if (value is valrinex.prochart.alerts.MeasurableCurrentBar)
                {
                    SetText(Strings.GetString("AlertStatusDialog.currentBar"));
                }
                else if (value is valrinex.prochart.alerts.MeasurableChartPattern)
                {
                    valrinex.prochart.alerts.MeasurableChartPattern m = (valrinex.prochart.alerts.MeasurableChartPattern) value;
                    SetText(m.GetPatternName());
                }
                else if (value is valrinex.prochart.alerts.MeasurableCandlestickPattern)
                {
                    valrinex.prochart.alerts.MeasurableCandlestickPattern m = (valrinex.prochart.alerts.MeasurableCandlestickPattern) value;
                    SetText(m.GetPatternName());
                }
                else
                {
                    SetText(value.ToString());
                }
            }

            /// <summary>
            /// Base returns this renderer, so the setters below write into the current cell's
            /// formatting arguments. Colour rules, first match wins: an inactive alert gets gray on
            /// dark gray; a satisfied condition gets black on YELLOW; all other rows alternate
            /// light gray (even rows) and (180,180,200) (odd rows). The row is looked up twice in
            /// the model for every cell.
            /// </summary>
            public override net.swing.table.DefaultTableCellRenderer GetTableCellRendererComponent(JTable table, object value, bool isSelected, bool hasFocus, int row, int column)
            {
                net.swing.table.DefaultTableCellRenderer label = base.GetTableCellRendererComponent(table, value, isSelected, hasFocus, row, column);
                valrinex.prochart.alerts.Condition c = this.outer_AlertsStatusDialog.tableModel.GetConditionAt(row);
                valrinex.prochart.alerts.Alert a = this.outer_AlertsStatusDialog.tableModel.GetAlertAt(row);
                if (!a.active)
                {
                    label.SetBackground(net.awt.Color.DARK_GRAY);
                    label.SetForeground(net.awt.Color.GRAY);
                }
                else if (c.GetStatus())
                {
                    label.SetForeground(net.awt.Color.BLACK);
                    label.SetBackground(AlertsStatusDialog.YELLOW);
                }
                else
                {
                    label.SetForeground(net.awt.Color.BLACK);
                    if (row % 2 == 0)
                        label.SetBackground(net.awt.Color.LIGHT_GRAY);
                    else
                        label.SetBackground(new net.awt.Color(180, 180, 200));
                }
                return label;
            }
        }
    }
}
