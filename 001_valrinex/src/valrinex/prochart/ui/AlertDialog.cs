/*
 * Creates, modifies or deletes an alert on a chart panel. Each alert is tied to one of the chart's
 * named condition sets. Only one alert dialog is kept per panel: the constructor closes the
 * panel's previous one and registers itself in its place. The nested properties editor writes the
 * trigger, signal and active choices straight into the current Alert as the user changes them. The
 * buttons then attach the chosen condition set, add or remove the alert, refresh the panel's
 * alerts table if one exists, and redraw the chart. A mode flag picks create mode (Create and
 * Cancel) or modify mode (Modify and Delete).
 */
using System;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using valrinex.prochart.alerts;
using valrinex.prochart.chart;
using valrinex.prochart.studies;
using Dimension = net.awt.Dimension;
using BorderLayout = net.awt.BorderLayout;
using GridLayout = net.awt.GridLayout;
using FlowLayout = net.awt.FlowLayout;
using MouseAdapter = net.awt.events.MouseAdapter;
using MouseEvent = net.awt.events.MouseEvent;
using WindowEvent = net.awt.events.WindowEvent;
using WindowAdapter = net.awt.events.WindowAdapter;
using ActionEvent = net.awt.events.ActionEvent;
using ActionListener = net.awt.events.ActionListener;
using JPanel = net.swing.JPanel;
using JRadioButton = net.swing.JRadioButton;
using JLabel = net.swing.JLabel;
using SwingConstants = net.swing.SwingConstants;
using JButton = net.swing.JButton;
using JFrame = net.swing.JFrame;
using JDialog = net.swing.JDialog;
using JComboBox = net.swing.JComboBox;
using JList = net.swing.JList;
using JComponent = net.swing.JComponent;
using ButtonGroup = net.swing.ButtonGroup;
using BorderFactory = net.swing.BorderFactory;

namespace valrinex.prochart.ui
{	
	[Serializable]
	public class AlertDialog:JDialog, ActionListener
	{
        /// <summary>
        /// Called at the start of the constructor, after field initializers have run, so
        /// numberFormat exists before its fraction digits are set from the panel's data.
        /// </summary>
        private void  InitBlock()
        {

            numberFormat = DummyFormat.GetInstance(Strings.locale);
            
            alertPropertiesEditor = null;
            conditionSetComboBox = null;
        }

		internal ChartPanel chartPanel;
		internal Alert myAlert;
		internal JButton createAlertButton = new JButton(Strings.GetString("AlertDialog.createAlertButton"));
		internal JButton cancelButton = new JButton(Strings.GetString("AlertDialog.cancelButton"));
		internal JButton modifyAlertButton = new JButton(Strings.GetString("AlertDialog.modifyAlertButton"));
		internal JButton deleteButton = new JButton(Strings.GetString("AlertDialog.deleteAlertButton"));
		internal DummyFormat numberFormat;

        /// <summary>
        /// Non-modal, so the chart stays usable while the dialog is open. It opens 50 pixels right
        /// of and below the owning frame. A fresh Alert is the default target; modify callers
        /// replace it with SetAlert after construction.
        /// </summary>
        public AlertDialog(ChartPanel panel, JFrame nearestFrame, bool createMode): base(nearestFrame,Strings.GetString("AlertDialog.createFrameTitle"), false)
		{
            InitBlock();
            if (panel != null)
                numberFormat.SetMinimumFractionDigits(panel.dataHandler.decimals);
            // Closes and disposes any alert dialog already open on this panel before this one
            // takes its slot.
            if (panel.alertDialog != null)
                panel.alertDialog.Cancel();
            panel.alertDialog = this;
            SetLocation(new net.awt.Point(nearestFrame.GetLocation().x + 50, nearestFrame.GetLocation().y + 50));
            chartPanel = panel;
            myAlert = new Alert(panel);

            BuildUI(createMode);
            AddWindowListener(new AnonymousClassWindowAdapter(this));
		}
		
		internal AlertPropertiesEditor alertPropertiesEditor = null;
		internal JComboBox conditionSetComboBox = null;

        /// <summary>
        /// Requires BuildUI to have run, which the constructor guarantees, because
        /// alertPropertiesEditor is created there.
        /// </summary>
        public void SetAlert(Alert alert)
        {
            this.myAlert = alert;
            alertPropertiesEditor.SetAlert(alert);
        }
		
		private void  BuildUI(bool createMode)
		{
			JPanel mainPanel = new JPanel(new BorderLayout());
			JPanel middlePanel = new JPanel(new VerticalLayoutManager());

			JPanel conditionsPanel = new JPanel(new BorderLayout());
			conditionsPanel.Add(new JLabel(Strings.GetString("AlertDialog.evaluate") + " "), BorderLayout.WEST);

			// The combo holds only condition-set names. ActionPerformed maps the selected name
			// back to a ConditionSet through GetConditionSet. If the chart has no condition sets,
			// the combo is empty and the selection is null.
			conditionSetComboBox = new JComboBox();
			IIterator it = new IteratorAdapter(chartPanel.innerChart.conditionSets.GetEnumerator());
			while (it.HasNext())
			{
				ConditionSet cs = (ConditionSet) it.Next();
				conditionSetComboBox.AddItem(cs.GetName());
				System.Console.Out.WriteLine("added " + cs);
			}
				
			conditionsPanel.Add(conditionSetComboBox, BorderLayout.CENTER);
			conditionsPanel.Add(new JLabel(" " + Strings.GetString("AlertDialog.toPerform")), BorderLayout.EAST);
			middlePanel.Add(conditionsPanel);

			alertPropertiesEditor = new AlertPropertiesEditor(this);
			// This also sets the title to the alert number, but the mode-specific SetTitle calls
			// below run later and replace it while the dialog is being built.
			alertPropertiesEditor.SetAlert(myAlert);
			middlePanel.Add(alertPropertiesEditor);

			mainPanel.Add(middlePanel, BorderLayout.CENTER);

			JPanel buttonPanel = new JPanel(new FlowLayout(FlowLayout.RIGHT));
			// All four buttons are added and wired. The mode check below hides the two that do not
			// apply, so ActionPerformed never sees events from hidden buttons.
			JButton[] buttons = new JButton[]{createAlertButton, cancelButton, modifyAlertButton, deleteButton};
			for (int i = 0; i < buttons.Length; i++)
			{
                buttonPanel.Add(buttons[i]);
                buttons[i].AddActionListener(this);
            }

			 
			if (createMode)
			{
				this.modifyAlertButton.SetVisible(false);
				this.deleteButton.SetVisible(false);
				this.SetTitle(Strings.GetString("AlertDialog.createFrameTitle"));
			}
			else
			{
				// In modify mode Cancel is hidden, so the dialog is closed with Modify, Delete or
				// the window's close box.
				this.createAlertButton.SetVisible(false);
				this.cancelButton.SetVisible(false);
				this.SetTitle(Strings.GetString("AlertDialog.modifyFrameTitle"));
			}
			mainPanel.Add(buttonPanel, BorderLayout.SOUTH);
			SetContentPane(mainPanel);
			
			if (createMode)
			{
				// Enter triggers the visible primary button for the current mode.
				GetRootPane().SetDefaultButton(createAlertButton);
			}
			else
			{
				GetRootPane().SetDefaultButton(modifyAlertButton);
			}
			Pack();
		}
		
		/// <summary>
		/// Also called by a newer dialog's constructor when it takes over the panel.
		/// </summary>
		private void  Cancel()
		{
			SetVisible(false);
			Dispose();
		}

        public virtual void ActionPerformed(ActionEvent e)
		{
			if (e.Source == (Object) this.cancelButton)
			{
					Cancel();
			}
			else if ((e.Source == (Object) this.createAlertButton) ||
                (e.Source == (Object) this.modifyAlertButton))
			{
				// Create and Modify both attach the selected condition set. Only Create adds the
				// alert to the panel. Modify changes the same Alert object in place, and its
				// trigger, signal and active fields were already written by the properties editor.
				this.myAlert.SetConditions(this.chartPanel.innerChart.GetConditionSet((System.String) this.conditionSetComboBox.GetSelectedItem()));
					
				if (e.Source == (Object) this.createAlertButton)
				{
					this.chartPanel.AddAlert(this.myAlert);
				}
				SetVisible(false);
                // The alerts table is optional, so it is refreshed only when the panel has one;
                // the chart is redrawn in every case.
                if (chartPanel.alertsStatus != null)
                    chartPanel.alertsStatus.UpdateTable();
                chartPanel.RedrawChart();
			}
			else if (e.Source == (Object)this.deleteButton)
			{
                    // The alert is removed and the chart redrawn before the table refresh, so the
                    // table reads the updated alert list.
                    this.chartPanel.RemoveAlert(this.myAlert);
                    this.chartPanel.RedrawChart();
                    SetVisible(false);
                    if (chartPanel.alertsStatus != null)
                        chartPanel.alertsStatus.UpdateTable();
                    Dispose();
			}
		}
		
		/// <summary>
		/// Returns true when the indicator appears among the indicators or meta-indicators of any
		/// study in any chart window. The flag starts true and turns false on a match. That stops
		/// the scan at the next chart window, and the final branch inverts it into the result.
		/// </summary>
		private bool StudyExists(Indicator i)
		{
			IIterator it = new IteratorAdapter(chartPanel.innerChart.GetChartWindows().GetEnumerator());
			bool found = true;

			while (found && it.HasNext())
			{
				ChartWindow c = (ChartWindow) it.Next();
				IIterator it2 = new IteratorAdapter(c.studies.GetEnumerator());
				while (it2.HasNext())
				{
					Study study = (Study) it2.Next();
					if (study.GetIndicators().Contains(i)) found = false;
					if (study.GetMetaIndicators().Contains(i)) found = false;
				}
			}
			if (found)
			{
					return false;
			}
			else
				return true;
			
		}
		
		public sealed class AnonymousClassWindowAdapter:WindowAdapter
		{
		    private readonly AlertDialog outer_AlertDialog;
            /// <summary>
            /// Closing the window through its frame updates the table and redraws the chart so they
            /// match any edits made before closing.
            /// </summary>
            public override void WindowClosing(WindowEvent e)
			{
				if (outer_AlertDialog.chartPanel.alertsStatus != null)
				{
                    outer_AlertDialog.chartPanel.alertsStatus.UpdateTable();
				}
                outer_AlertDialog.chartPanel.RedrawChart();

			}
            public AnonymousClassWindowAdapter(AlertDialog alertDialog)
			{
                this.outer_AlertDialog = alertDialog;
			}
		}

        /// <summary>
        /// Panel for the alert's trigger type (two choices), signal type (five choices) and whether
        /// the alert is active now or saved for later. The trigger and signal combo indices are
        /// stored directly as the alert's checkSchedule and signalType, so the order of the
        /// localized strings must match those numeric values.
        /// </summary>
        [Serializable]
        public class AlertPropertiesEditor : JPanel, net.awt.events.ItemListener
        {
            private AlertDialog outer_AlertDialog;
            internal Alert alert;
            internal JComboBox triggerChooser;
            internal JComboBox signalChooser;
            internal JLabel triggerLabel = new JLabel(Strings.GetString(
                "AlertDialog.triggerLabel"));
            internal JLabel signalLabel = new JLabel(Strings.GetString(
                "AlertDialog.signalLabel"));
            internal String[] triggerTypes = new String[] {
				Strings.GetString("AlertDialog.triggerType0"),
				Strings.GetString("AlertDialog.triggerType1"),
				};
            internal String[] signalTypes = new String[] {
				Strings.GetString("AlertDialog.signalType0"),
				Strings.GetString("AlertDialog.signalType1"),
				Strings.GetString("AlertDialog.signalType2"),
				Strings.GetString("AlertDialog.signalType3"),
				Strings.GetString("AlertDialog.signalType4")
				};
            internal JRadioButton activateNowRadioButton = new JRadioButton(Strings.GetString("AlertDialog.activateNow"), true);
            internal JRadioButton saveForLaterRadioButton = new JRadioButton(Strings.GetString("AlertDialog.saveForLater"), false);
            internal AlertPropertiesEditor(AlertDialog alertDialog)
            {
                outer_AlertDialog = alertDialog;
                SetLayout(new VerticalLayoutManager());
                JPanel topPanel = new JPanel();
                topPanel.Add(triggerLabel);

                triggerChooser = new JComboBox(triggerTypes);

                topPanel.Add(triggerChooser);
                topPanel.Add(signalLabel);
                signalChooser = new JComboBox(signalTypes);
                topPanel.Add(signalChooser);

                Add(topPanel);

                topPanel = new JPanel();
                // Grouping the radio buttons makes them mutually exclusive, so exactly one of
                // active or saved-for-later stays selected.
                ButtonGroup bg = new ButtonGroup();
                bg.Add(activateNowRadioButton);
                bg.Add(saveForLaterRadioButton);
                topPanel.Add(activateNowRadioButton);
                topPanel.Add(saveForLaterRadioButton);

                Add(topPanel);

                signalChooser.AddItemListener(this);
                triggerChooser.AddItemListener(this);
                activateNowRadioButton.AddItemListener(this);
                saveForLaterRadioButton.AddItemListener(this);

                SetBorder(BorderFactory.CreateTitledBorder(Strings.GetString("AlertDialog.overallAlertSettingsLabel")));
            }

            /// <summary>
            /// Any change copies all three controls into the alert at once. DESELECTED events are
            /// ignored because switching a radio button or combo item also fires a matching
            /// SELECTED event, which does the update.
            /// </summary>
            public virtual void ItemStateChanged(net.awt.events.ItemEvent e)
            {
                // Null while SetAlert is loading controls, so those programmatic changes do not
                // write partly updated values into an alert.
                if (alert == null) return;
                if (e.GetStateChange() == net.awt.events.ItemEvent.DESELECTED) return;
                alert.active = activateNowRadioButton.IsSelected();
                alert.checkSchedule = triggerChooser.GetSelectedIndex();
                alert.signalType = signalChooser.GetSelectedIndex();
            }

            public void SetAlert(Alert alert_0)
            {
                // Clearing alert first makes the change events fired by the selection calls below
                // return early. Otherwise the first SetSelectedIndex would copy the old active
                // flag and signal index into the new alert before they are loaded.
                alert = null;
                triggerChooser.SetSelectedIndex(alert_0.checkSchedule);
                signalChooser.SetSelectedIndex(alert_0.signalType);
                activateNowRadioButton.SetSelected(alert_0.active);
                saveForLaterRadioButton.SetSelected(!alert_0.active);
                // The title shows the alert ID plus one, so ID 0 is shown as alert 1.
                outer_AlertDialog.SetTitle(Strings.GetString("AlertDialog.alert") + " " + (alert_0.GetID() + 1));
                alert = alert_0;
            }
        }
	}
}
