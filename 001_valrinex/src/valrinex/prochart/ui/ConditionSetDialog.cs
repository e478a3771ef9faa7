/*
 * Builds and runs a modeless dialog that edits one named, colored set of alert conditions for a
 * chart panel. The dialog keeps a working list of conditions and shows one ConditionEditorPanel at
 * a time for the selected entry. On create or modify it turns each condition's operands into chart
 * objects (horizontal value lines, vertical time lines) before storing the condition in the set.
 * The editor panel rebuilds its condition's two operands on every menu, key or spinner change, and
 * records any existing line it moved in modifiedLine so saving or closing reuses that line instead
 * of drawing another.
 */
namespace valrinex.prochart.ui
{
	/// <summary>
	/// Only one instance per chart panel is kept at a time: the panel's conditionSetDialog field
	/// points to the open dialog. The dialog handles its own buttons through ActionPerformed and
	/// selection changes in the condition list through ValueChanged.
	/// </summary>
	[System.Serializable]
	public class ConditionSetDialog : net.swing.JDialog, net.awt.events.ActionListener, net.swing.events.ListSelectionListener
	{
		/// <summary>
		/// Create and cancel are shown in create mode, modify and delete in edit mode; all four
		/// share ActionPerformed, which tells them apart by event source.
		/// </summary>
		internal net.swing.JButton createConditionSetButton = new net.swing.JButton(valrinex.prochart.Strings.GetString("ConditionSetDialog.createConditionSetButton"));
		internal net.swing.JTextField nameField;
		internal valrinex.prochart.ChartPanel chartPanel;
		internal net.swing.JButton cancelButton = new net.swing.JButton(valrinex.prochart.Strings.GetString("ConditionSetDialog.cancelButton"));
		internal net.swing.JButton modifyConditionSetButton = new net.swing.JButton(valrinex.prochart.Strings.GetString("ConditionSetDialog.modifyConditionSetButton"));
		internal net.swing.JButton deleteButton = new net.swing.JButton(valrinex.prochart.Strings.GetString("ConditionSetDialog.deleteConditionSetButton"));
		/// <summary>
		/// Holds exactly one child: either the editor for the selected condition or the help
		/// message shown while a new condition's operand is being picked.
		/// </summary>
		internal net.swing.JPanel conditionEditorContainer = new net.swing.JPanel();
		/// <summary>
		/// The set being edited. In create mode it is a fresh empty set; SetConditions replaces it
		/// with an existing set, which ActionPerformed then clears and refills in place, so the
		/// caller's object is changed directly.
		/// </summary>
		internal valrinex.prochart.alerts.ConditionSet myConditions;
		internal net.swing.JPanel selectNewConditionWindowPanel = new net.swing.JPanel();
		internal net.swing.JLabel selectNewConditionWindowMessage = new net.swing.JLabel(valrinex.prochart.Strings.GetString("ConditionSetDialog.addConditionHelpMessage"));
		/// <summary>
		/// Working list shown in conditionsList. Each condition's ID is kept equal to its position,
		/// and the list only reaches myConditions when create or modify is pressed.
		/// </summary>
		internal net.swing.DefaultListModel conditionsInUseList = null;
		internal net.swing.JList conditionsList = null;
		internal net.swing.JButton addConditionButton = null;
		internal valrinex.prochart.alerts.Measurable selectedLine = null;
		/// <summary>
		/// Price passed in through SetClickVal; editors use it as the default for empty value
		/// fields and for operands that are still null.
		/// </summary>
		internal double clickVal = 0;
		/// <summary>
		/// Shared by all editors: the constructor sets its minimum fraction digits from the data
		/// handler's decimals, and each ConditionEditorPanel resets the maximum from its window's
		/// label precision.
		/// </summary>
		internal ILOG.J2CsMapping.Text.DummyFormat numberFormat = ILOG.J2CsMapping.Text.DummyFormat.GetInstance(valrinex.prochart.Strings.locale);
		internal net.swing.JPanel conditionChooser = null;
		internal net.swing.JPanel conditionEditor = null;
		internal valrinex.prochart.ui.color.ColorIndexPicker colorPicker = null;

		/// <summary>
		/// Passing false to the base makes the dialog modeless, so the chart stays usable while it
		/// is open. An earlier dialog registered on the panel is cancelled before this one takes
		/// its place. The dialog opens 50 pixels right of and below the frame's top left corner.
		/// </summary>
		public ConditionSetDialog(valrinex.prochart.ChartPanel panel, net.swing.JFrame nearestFrame, bool createMode) : base((net.awt.Window)nearestFrame, valrinex.prochart.Strings.GetString("ConditionSetDialog.createFrameTitle"), false)
		{
			if (panel != null)
				numberFormat.SetMinimumFractionDigits(panel.dataHandler.decimals);
			if (panel.conditionSetDialog != null)
				panel.conditionSetDialog.Cancel();
			panel.conditionSetDialog = this;
			SetLocation(new net.awt.Point(nearestFrame.GetLocation().x + 50, nearestFrame.GetLocation().y + 50));
			this.chartPanel = panel;
			myConditions = new valrinex.prochart.alerts.ConditionSet();
			BuildUI(createMode);
			AddWindowListener(new valrinex.prochart.ui.ConditionSetDialog.ClosingListener(this));
		}

		/// <summary>
		/// Appends a condition for the given window and picked object and opens its editor. The new
		/// ID equals the list size before the append, so with three conditions present it gets ID
		/// 3, keeping IDs equal to list positions.
		/// </summary>
		public void AddNewCondition(valrinex.prochart.chart.ChartWindow chartWindow, object selectedLine)
		{
			this.selectedLine = (valrinex.prochart.alerts.Measurable)selectedLine;
			valrinex.prochart.alerts.Condition newCondition = new valrinex.prochart.alerts.Condition(chartWindow, (valrinex.prochart.alerts.Measurable)selectedLine);
			newCondition.ID = conditionsInUseList.Size();
			newCondition.SetChartPanel(chartPanel);
			conditionsInUseList.AddElement(newCondition);
			SetCondition(newCondition);
		}

		/// <summary>
		/// Loads an existing set for editing: replaces myConditions, refills the working list in
		/// the set's iteration order while renumbering IDs from 0, and copies name and color into
		/// the controls. The color index is looked up from the set's color through the command
		/// processor. Must run after BuildUI, since it uses nameField, colorPicker and
		/// conditionsInUseList.
		/// </summary>
		public void SetConditions(valrinex.prochart.alerts.ConditionSet conditions)
		{
			myConditions = conditions;
			conditionsInUseList.RemoveAllElements();
			ILOG.J2CsMapping.Collections.IIterator ite = conditions.GetConditions();
			int count = 0;
			while (ite.HasNext())
			{
				valrinex.prochart.alerts.Condition c = (valrinex.prochart.alerts.Condition)ite.Next();
				c.ID = count++;
				conditionsInUseList.AddElement(c);
			}
			nameField.SetText(conditions.GetName());
			colorPicker.SetCurrentColor(myConditions.GetColor());
			colorPicker.SetSelectedIndex(chartPanel.commandProcessor.GetIndexForColor(myConditions.GetColor()));
			colorPicker.SetStyleConstants(chartPanel.styleConstants);
		}

		/// <summary>
		/// Replaces the editor area with a fresh ConditionEditorPanel for the condition; a null
		/// condition, as when the list has no selection, leaves the area unchanged.
		/// </summary>
		public void SetCondition(valrinex.prochart.alerts.Condition condition)
		{
			if (condition == null)
				return;
			net.swing.JPanel panel = GetConditionEditor(condition);
			// Drawing is suspended while the child is swapped; the finally block lays out and
			// resumes drawing even if selecting or focusing throws, so the container is not left
			// suspended.
			conditionEditorContainer.SuspendDrawing();
			try
			{
				conditionEditorContainer.RemoveAll();
				conditionEditorContainer.Add((net.awt.AWTComponent)panel);
				conditionsList.SetSelectedValue(condition, true);
				conditionsList.RequestFocus();
			}
			finally
			{
				conditionEditorContainer.Layout();
				conditionEditorContainer.ResumeDrawing();
			}
			// Pack resizes the dialog to the new editor, whose size depends on which controls its
			// operand types show.
			Pack();
		}

		public void SetClickVal(double val)
		{
			clickVal = val;
		}

		/// <summary>
		/// Lays out the name and color rows at the top, the condition list beside the editor area
		/// in the middle, and the buttons at the bottom, then shows the buttons and title for the
		/// mode. createMode true shows create and cancel; false shows modify and delete. The
		/// matching action button becomes the root pane's default button.
		/// </summary>
		private void BuildUI(bool createMode)
		{
			net.swing.JPanel p1 = new net.swing.JPanel(new valrinex.prochart.ui.VerticalLayoutManager());
			nameField = new net.swing.JTextField(20);
			// Default name is the localized label plus the number of existing sets plus one, made
			// unique; with two sets present the suggestion ends in 3, or in 3_1 if that name is
			// already used.
			nameField.SetText(CheckNameForUniqueness(valrinex.prochart.Strings.GetString("ConditionSetDialog.conditionName") + " " + (chartPanel.innerChart.conditionSets.Count + 1)));
			colorPicker = new valrinex.prochart.ui.color.ColorIndexPicker();
			colorPicker.chart = chartPanel;
			colorPicker.SetColorPalette(chartPanel.commandProcessor.defaultColors);
			// Default color cycles through the palette by set count: with 7 sets and a palette of
			// 5 colors, index 2 is chosen.
			colorPicker.SetSelectedIndex(chartPanel.innerChart.conditionSets.Count % chartPanel.commandProcessor.defaultColors.Length);
			net.swing.JPanel tt = new net.swing.JPanel();
			tt.Add(new net.swing.JLabel(valrinex.prochart.Strings.GetString("ConditionSetDialog.name")));
			tt.Add(nameField);
			p1.Add(tt);
			p1.Add(colorPicker);
			net.swing.JPanel p2 = new net.swing.JPanel(new net.awt.BorderLayout());
			net.swing.JPanel pp2 = new net.swing.JPanel(new net.awt.FlowLayout(net.awt.FlowLayout.LEFT));
			conditionChooser = GetConditionChooser();
			pp2.Add(conditionChooser);
			pp2.Add(conditionEditorContainer);
			net.swing.JPanel pppp2 = new net.swing.JPanel(new valrinex.prochart.ui.VerticalLayoutManager());
			pppp2.Add(pp2);
			p2.Add(pppp2, net.awt.BorderLayout.CENTER);
			net.swing.JPanel p3 = new net.swing.JPanel(new net.awt.FlowLayout(net.awt.FlowLayout.RIGHT));
			// Every button reports to this dialog's ActionPerformed.
			net.swing.JButton[] buttons = new net.swing.JButton[]{createConditionSetButton, cancelButton, modifyConditionSetButton, deleteButton};
			for (int i = 0; i < buttons.Length; i++)
			{
				p3.Add(buttons[i]);
				buttons[i].AddActionListener(this);
			}
			if (createMode)
			{
				modifyConditionSetButton.SetVisible(false);
				deleteButton.SetVisible(false);
				SetTitle(valrinex.prochart.Strings.GetString("ConditionSetDialog.createFrameTitle"));
			}
			else
			{
				createConditionSetButton.SetVisible(false);
				cancelButton.SetVisible(false);
				SetTitle(valrinex.prochart.Strings.GetString("ConditionSetDialog.modifyFrameTitle"));
			}
			p2.Add(p3, net.awt.BorderLayout.SOUTH);
			p2.Add(p1, net.awt.BorderLayout.NORTH);
			selectNewConditionWindowPanel.Add(selectNewConditionWindowMessage);
			SetContentPane(p2);
			if (createMode)
			{
				GetRootPane().SetDefaultButton(createConditionSetButton);
			}
			else
			{
				GetRootPane().SetDefaultButton(modifyConditionSetButton);
			}
			Pack();
		}

		/// <summary>
		/// Builds the condition list with its add button. It creates conditionsInUseList and
		/// conditionsList, so it must run before any method that fills or selects the list.
		/// Selection changes go to ValueChanged.
		/// </summary>
		internal net.swing.JPanel GetConditionChooser()
		{
			net.swing.JPanel p = new net.swing.JPanel(new valrinex.prochart.ui.VerticalLayoutManager());
			addConditionButton = new net.swing.JButton(valrinex.prochart.Strings.GetString("ConditionSetDialog.addConditionButton"));
			addConditionButton.AddActionListener(this);
			conditionsInUseList = new net.swing.DefaultListModel();
			conditionsList = new net.swing.JList(conditionsInUseList);
			conditionsList.AddListSelectionListener(this);
			conditionsList.SetSelectionMode(net.swing.ListSelectionModel_Constants.SINGLE_SELECTION);
			net.swing.JScrollPane scroller = new net.swing.JScrollPane(conditionsList, 0, 0);
			scroller.SetBorder(net.swing.BorderFactory.CreateEmptyBorder(2, 2, 2, 2));
			scroller.SetPreferredSize(new net.awt.Dimension(150, 130));
			p.Add(scroller);
			p.Add(addConditionButton);
			return p;
		}

		internal net.swing.JPanel GetConditionEditor(valrinex.prochart.alerts.Condition condition)
		{
			return new valrinex.prochart.ui.ConditionSetDialog.ConditionEditorPanel(this, condition);
		}

		/// <summary>
		/// Hides the window first only when StyleConstants.JAVA is set, then disposes it. It does
		/// not touch myConditions or the panel's condition sets.
		/// </summary>
		private void Cancel()
		{
			if (valrinex.prochart.ui.StyleConstants.JAVA)
				SetVisible(false);
			Dispose();
		}

		public virtual void ActionPerformed(net.awt.events.ActionEvent e)
		{
			if (e.Source == cancelButton)
			{
				Cancel();
			}
			else if (e.Source == createConditionSetButton || e.Source == modifyConditionSetButton)
			{
				// Create and modify share this path: the set takes the picker's color and the
				// field's name, is emptied, and is refilled from the working list, so conditions
				// removed in the dialog also leave the set.
				myConditions.SetColor(colorPicker.GetCurrentColor());
				myConditions.SetName(nameField.GetText());
				ILOG.J2CsMapping.Collections.IIterator ite = conditionsInUseList.Elements();
				myConditions.Clear();
				while (ite.HasNext())
				{
					bool canUse = true;
					valrinex.prochart.alerts.Condition cond = (valrinex.prochart.alerts.Condition)ite.Next();
					// Each operand is turned into what the alert check uses. A plain value becomes
					// a horizontal line on the chart; a trend line is kept only if still among the
					// chart's pickable objects; a time operand becomes a vertical line; an
					// indicator is kept only if some study on the chart still has it. A condition
					// marked unusable stays in the dialog list but is left out of the set.
					if (cond.measurable1 is valrinex.prochart.alerts.MeasurableValue)
					{
						AlertLineFromMeasurableValue(cond, cond.measurable1);
					}
					else if (cond.measurable1 is valrinex.prochart.tools.Trendline)
					{
						// If cond.measurable1 is an independent line we don't add the
						// condition or condition set in the stream.
						if (chartPanel.innerChart.GetPickables().Contains(cond.measurable1))
							((valrinex.prochart.tools.Trendline)cond.measurable1).AddCheckedCondition(cond);
						else
							canUse = false;
					}
					else if (cond.measurable1 is valrinex.prochart.alerts.MeasurableDate)
					{
						// No modifiedLine means this time condition has no vertical line yet: a
						// FixedVerticalLine is built at measurable2's date, tied back through
						// conditionOwner, added to the chart's vertical lines, and put in place of
						// measurable2.
						if (cond.modifiedLine == null)
						{
							((valrinex.prochart.alerts.MeasurableDate)cond.measurable1).SetDataHandler(chartPanel.dataHandler);
							if (cond.measurable2 is valrinex.prochart.alerts.MeasurableDate)
							{
								System.DateTime? d = ((valrinex.prochart.alerts.MeasurableDate)cond.measurable2).GetDate();
								valrinex.prochart.tools.FixedVerticalLine vl = new valrinex.prochart.tools.FixedVerticalLine(d, chartPanel.styleConstants.axisLabelColor, 0, 1, chartPanel.innerChart, valrinex.prochart.Strings.GetString("ConditionSetDialog.timeAlertDescription"));
								vl.conditionOwner = cond;
								vl.SetChartPanel(chartPanel);
								cond.measurable2 = vl;
								chartPanel.innerChart.verticalLines.Add(vl);
							}
						}
						else
						{
							// When editing, UpdateCondition has already stored the existing
							// vertical line in modifiedLine and the new date in measurable2; the
							// line is moved to that date, becomes measurable2, and modifiedLine is
							// cleared so a later save does not reuse it.
							System.DateTime? d = ((valrinex.prochart.alerts.MeasurableDate)cond.measurable2).GetDate();
							((valrinex.prochart.tools.FixedVerticalLine)cond.modifiedLine).anchor = d;
							cond.measurable2 = (valrinex.prochart.alerts.Measurable)cond.modifiedLine;
							((valrinex.prochart.tools.FixedVerticalLine)cond.modifiedLine).conditionOwner = cond;
							cond.modifiedLine = null;
						}
					}
					else if (cond.measurable1 is valrinex.prochart.studies.Indicator)
					{
						if (!StudyExists((valrinex.prochart.studies.Indicator)cond.measurable1))
						{
							// cond.measurable1 isn't in chart, so not created.
							canUse = false;
						}
					}

					// The second operand follows the same value, trend line and indicator rules; a
					// time condition's date was handled above through measurable1.
					if (cond.measurable2 is valrinex.prochart.alerts.MeasurableValue)
					{
						AlertLineFromMeasurableValue(cond, cond.measurable2);
					}
					else if (cond.measurable2 is valrinex.prochart.tools.Trendline)
					{
						// If cond.measurable2 is an independent line we don't add the
						// condition or condition set in the stream.
						if (chartPanel.innerChart.GetPickables().Contains(cond.measurable2))
							((valrinex.prochart.tools.Trendline)cond.measurable2).AddCheckedCondition(cond);
						else
							canUse = false;
					}
					else if (cond.measurable2 is valrinex.prochart.studies.Indicator)
					{
						if (!StudyExists((valrinex.prochart.studies.Indicator)cond.measurable2))
						{
							// cond.measurable2 isn't in chart, so not created.
							canUse = false;
						}
					}

					if (canUse)
						myConditions.AddCondition(cond);
				}
				// Only create registers the set with the panel; modify changes myConditions in
				// place.
				if (e.Source == createConditionSetButton)
				{
					chartPanel.AddConditionSet(myConditions);
				}

				// Alerts are checked and the status table refreshed before the dialog is disposed,
				// and the chart is redrawn last so new lines appear.
				if (valrinex.prochart.ui.StyleConstants.JAVA)
					SetVisible(false);
				chartPanel.CheckAlerts(false);
				if (chartPanel.alertsStatus != null)
					chartPanel.alertsStatus.UpdateTable();
				Dispose();
				chartPanel.RedrawChart();
			}
			else
			{
				if (e.Source == deleteButton)
				{
					// A set currently in alert needs confirmation; any answer other than 0 returns
					// without deleting and leaves the dialog open.
					if (chartPanel.ConditionSetInAlert(myConditions))
					{
						int n = net.swing.JOptionPane.ShowConfirmDialog(chartPanel, valrinex.prochart.Strings.GetString("Alert.deleteWarning"), valrinex.prochart.Strings.GetString("Alert.deleteWarningFrameTitle"), net.swing.JOptionPane.YES_NO_OPTION);
						if (n != 0)
							return;
					}
					chartPanel.RemoveConditionSet(myConditions);
					chartPanel.RedrawChart();
					if (valrinex.prochart.ui.StyleConstants.JAVA)
						SetVisible(false);
					if (chartPanel.alertsStatus != null)
						chartPanel.alertsStatus.UpdateTable();
					Dispose();
				}
				if (e.Source == addConditionButton)
				{
					// Clears the editor and selection, shows the help message, and installs a
					// ConditionSelectionTool on the chart, given this dialog, for choosing the new
					// condition's operand.
					conditionEditorContainer.RemoveAll();
					conditionsList.SetSelectedValue(null, false);
					conditionEditorContainer.Add(selectNewConditionWindowPanel);
					Pack();
					chartPanel.AddToolAction(new valrinex.prochart.tools.ConditionSelectionTool(this));
				}
			}
		}

		/// <summary>
		/// Ignores events while the selection is still adjusting and opens the editor for the final
		/// selection; an empty selection gives null, which SetCondition ignores.
		/// </summary>
		public virtual void ValueChanged(net.swing.events.ListSelectionEvent e)
		{
			if (e.GetValueIsAdjusting())
				return;
			SetCondition((valrinex.prochart.alerts.Condition)conditionsList.GetSelectedValue());
		}

		public void UpdateCondition()
		{
			SetCondition((valrinex.prochart.alerts.Condition)conditionsList.GetSelectedValue());
		}

		/// <summary>
		/// Removes a condition from the working list only; the set changes at the next save. IDs
		/// are renumbered to match positions, so removing ID 1 from 0, 1, 2 leaves 0, 1. Index 0 is
		/// then selected and its editor shown; with an empty list the selected value is null and
		/// the editor area stays as it was.
		/// </summary>
		public void RemoveCondition(valrinex.prochart.alerts.Condition condition)
		{
			conditionsInUseList.RemoveElement(condition);
			for (int i = 0; i < conditionsInUseList.Size(); i++)
			{
				((valrinex.prochart.alerts.Condition)conditionsInUseList.Get(i)).ID = i;
			}
			conditionsList.Repaint();
			conditionsList.SetSelectedIndex(0);
			UpdateCondition();
		}

		/// <summary>
		/// Returns true when any study in any chart window lists the indicator among its indicators
		/// or meta indicators. found_indicator starts true and turns false on a match, which stops
		/// the scan of further windows, so the result is its negation.
		/// </summary>
		private bool StudyExists(valrinex.prochart.studies.Indicator i)
		{
			ILOG.J2CsMapping.Collections.IIterator ite = new ILOG.J2CsMapping.Collections.IteratorAdapter(chartPanel.innerChart.GetChartWindows().GetEnumerator());
			bool found_indicator = true;
			while (found_indicator && ite.HasNext())
			{
				valrinex.prochart.chart.ChartWindow chartWindow = (valrinex.prochart.chart.ChartWindow)ite.Next();
				ILOG.J2CsMapping.Collections.IIterator ite2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(chartWindow.studies.GetEnumerator());
				while (ite2.HasNext())
				{
					valrinex.prochart.studies.Study s = (valrinex.prochart.studies.Study)ite2.Next();
					if (s.GetIndicators().Contains(i))
						found_indicator = false;
					if (s.GetMetaIndicators().Contains(i))
						found_indicator = false;
				}
			}
			if (found_indicator)
				return false;
			else
				return true;
		}

		/// <summary>
		/// Window closing handler that points value operands of the saved set at chart lines again,
		/// then refreshes alerts, the status table and the chart.
		/// </summary>
		sealed public class ClosingListener : net.awt.events.WindowAdapter
		{
			public override void WindowClosing(net.awt.events.WindowEvent e)
			{
				// Walks myConditions, not the working list; when the set is empty only the refresh
				// below runs.
				ILOG.J2CsMapping.Collections.IIterator ite = __Enclosing.myConditions.GetConditions();
				while (ite.HasNext())
				{
					valrinex.prochart.alerts.Condition m = (valrinex.prochart.alerts.Condition)ite.Next();
					// A value operand is replaced by the line held in modifiedLine or, when there
					// is none, by a new horizontal line from AlertLineFromMeasurableValue.
					if (m.measurable1 is valrinex.prochart.alerts.MeasurableValue)
					{
						if (m.modifiedLine != null)
							m.measurable1 = (valrinex.prochart.alerts.Measurable)m.modifiedLine;
						else
							__Enclosing.AlertLineFromMeasurableValue(m, m.measurable1);
					}
					if (m.measurable2 is valrinex.prochart.alerts.MeasurableValue)
					{
						if (m.modifiedLine != null)
							m.measurable2 = (valrinex.prochart.alerts.Measurable)m.modifiedLine;
						else
							__Enclosing.AlertLineFromMeasurableValue(m, m.measurable2);
					}
				}
				__Enclosing.chartPanel.CheckAlerts(false);
				if (__Enclosing.chartPanel.alertsStatus != null)
				{
					__Enclosing.chartPanel.alertsStatus.UpdateTable();
				}
				__Enclosing.chartPanel.RedrawChart();
			}

			public ClosingListener(ConditionSetDialog enclosing)
			{
				this.__Enclosing = enclosing;
			}

			/// <summary>
			/// The dialog whose set and chart panel the handler uses.
			/// </summary>
			private readonly ConditionSetDialog __Enclosing;
		}

		/// <summary>
		/// Replaces a value operand, measurable1 or measurable2 as matched by reference, with a
		/// horizontal Trendline. Without modifiedLine a new line is built: both anchors at the
		/// value, from the first to the last trimmed time, extended both ways, owned by
		/// myConditions and checking the condition. For a value of 101.5 both anchor Y values are
		/// 101.5, which is how ConditionEditorPanel later recognises it as a value line.
		/// </summary>
		private void AlertLineFromMeasurableValue(valrinex.prochart.alerts.Condition c, valrinex.prochart.alerts.Measurable measurable)
		{
			if (c.modifiedLine == null)
			{
				// Ticks are divided by 10000 to give milliseconds for the Datum x coordinates; the
				// trimmed list must hold at least one time.
				System.DateTime?[] times = chartPanel.dataHandler.GetTrimmedDateTimeValues();
				valrinex.prochart.chart.Datum p1 = new valrinex.prochart.chart.Datum(times[0].Value.Ticks / 10000, measurable.ValueAtIndex(0), null);
				valrinex.prochart.chart.Datum p2 = new valrinex.prochart.chart.Datum(times[times.Length - 1].Value.Ticks / 10000, measurable.ValueAtIndex(0), null);
				int win = c.chartWindow.GetWindowID();
				valrinex.prochart.tools.Trendline l = new valrinex.prochart.tools.Trendline(p1, p2, 2, valrinex.prochart.ui.StyleConstants.subtleTextColor, chartPanel, win);
				l.descriptionString = valrinex.prochart.Strings.GetString("ConditionSetDialog.valueLineDescription");
				l.conditionSetOwner = myConditions;
				l.extendRight = true;
				l.extendLeft = true;
				l.lineStyle = 2;
				l.lineWidth = 1;
				l.AddCheckedCondition(c);
				if (measurable == c.measurable1)
					c.measurable1 = l;
				else
					c.measurable2 = l;
				// The line goes to the foreground objects of the condition's own chart window, the
				// window it was built for.
				chartPanel.innerChart.AddForegroundDrawObject(l, win);
			}
			else
			{
				// With modifiedLine, the existing line, already moved to the value by
				// UpdateCondition, takes the operand's place and checks the condition, and
				// modifiedLine is cleared.
				if (c.measurable1 == measurable)
					c.measurable1 = (valrinex.prochart.alerts.Measurable)c.modifiedLine;
				else
					c.measurable2 = (valrinex.prochart.alerts.Measurable)c.modifiedLine;
				if (c.modifiedLine is valrinex.prochart.tools.Trendline)
					((valrinex.prochart.tools.Trendline)c.modifiedLine).AddCheckedCondition(c);
				c.modifiedLine = null;
			}
		}

		/// <summary>
		/// Appends _1 until no existing set has the name, compared exactly with Equals. The
		/// recursive call rescans all sets, so if Set 3 is taken it becomes Set 3_1, and if that is
		/// taken too, Set 3_1_1.
		/// </summary>
		private string CheckNameForUniqueness(string name)
		{
			ILOG.J2CsMapping.Collections.IIterator ite = new ILOG.J2CsMapping.Collections.IteratorAdapter(chartPanel.innerChart.conditionSets.GetEnumerator());
			while (ite.HasNext())
			{
				valrinex.prochart.alerts.ConditionSet cs = (valrinex.prochart.alerts.ConditionSet)ite.Next();
				if (cs.GetName().Equals(name))
				{
					name = CheckNameForUniqueness(name + "_1");
				}
			}
			return name;
		}

		/// <summary>
		/// Editor for one condition: a row for the first operand, the comparison chooser, a row for
		/// the second operand or a pattern or date choice, the period chooser and, when the list
		/// holds more than one condition, a delete button. The constructor sets the controls from
		/// the condition; afterwards every control change calls UpdateCondition, which writes the
		/// choices back into the same Condition object.
		/// </summary>
		[System.Serializable]
		public class ConditionEditorPanel : net.swing.JPanel, net.awt.events.ItemListener, net.awt.events.ActionListener, net.awt.events.KeyListener, net.swing.events.ChangeListener
		{
			/// <summary>
			/// Creates the controls and localized labels before the constructor uses them; the five
			/// comparison labels are indexed by condition.comparisonType and the two period labels
			/// by comparisonBar.
			/// </summary>
			private void InitBlock()
			{
				deleteConditionButton = new net.swing.JButton(valrinex.prochart.Strings.GetString("ConditionSetDialog.deleteConditionButton"));
				measurableOneMenu = new net.swing.JComboBox();
				measurableOneSubMenu = new net.swing.JComboBox();
				measurableTwoMenu = new net.swing.JComboBox();
				measurableTwoSubMenu = new net.swing.JComboBox();
				chartPatternMenu = new net.swing.JComboBox();
				candlePatternMenu = new net.swing.JComboBox();
				measurableOneField = new valrinex.prochart.ui.NumericTextField(7);
				measurableTwoField = new valrinex.prochart.ui.NumericTextField(7);
				comparisons = new string[] {valrinex.prochart.Strings.GetString("ConditionSetDialog.comparison0"), valrinex.prochart.Strings.GetString("ConditionSetDialog.comparison1"), valrinex.prochart.Strings.GetString("ConditionSetDialog.comparison2"), valrinex.prochart.Strings.GetString("ConditionSetDialog.comparison3"), valrinex.prochart.Strings.GetString("ConditionSetDialog.comparison4")};
				periods = new string[] {valrinex.prochart.Strings.GetString("ConditionSetDialog.period0"), valrinex.prochart.Strings.GetString("ConditionSetDialog.period1")};
			}

			private ConditionSetDialog outer_ConditionSetDialog;
			internal valrinex.prochart.chart.ChartWindow chartWindow = null;
			internal valrinex.prochart.alerts.Condition condition = null;
			internal net.swing.JButton deleteConditionButton;
			internal net.swing.JSpinner dateSpinner;
			internal net.swing.JComboBox measurableOneMenu;
			internal net.swing.JComboBox measurableOneSubMenu;
			internal net.swing.JComboBox measurableTwoMenu;
			internal net.swing.JComboBox measurableTwoSubMenu;
			internal net.swing.JComboBox comparisonChooser;
			internal net.swing.JComboBox periodChooser;
			internal net.swing.JComboBox chartPatternMenu;
			internal net.swing.JComboBox candlePatternMenu;
			internal valrinex.prochart.ui.NumericTextField measurableOneField;
			internal valrinex.prochart.ui.NumericTextField measurableTwoField;
			/// <summary>
			/// The condition's existing Trendline or FixedVerticalLine, measurable1 taking
			/// priority; UpdateCondition detaches the condition from it and may move or reuse it.
			/// </summary>
			internal valrinex.prochart.alerts.Measurable selectedLine = null;
			internal string[] comparisons;
			internal string[] periods;
			internal ConditionEditorPanel(ConditionSetDialog conditionSetDialog, valrinex.prochart.alerts.Condition condition) : base(new valrinex.prochart.ui.VerticalLayoutManager())
			{
				InitBlock();
				this.outer_ConditionSetDialog = conditionSetDialog;
				this.chartWindow = condition.chartWindow;
				this.condition = condition;
				if (condition.measurable1 is valrinex.prochart.tools.Trendline || condition.measurable1 is valrinex.prochart.tools.FixedVerticalLine)
					selectedLine = condition.measurable1;
				else if (condition.measurable2 is valrinex.prochart.tools.Trendline || condition.measurable2 is valrinex.prochart.tools.FixedVerticalLine)
					selectedLine = condition.measurable2;
				// A label precision of 2 allows up to 4 fraction digits. The format is shared by
				// the dialog, so the latest editor's setting applies to all formatting.
				outer_ConditionSetDialog.numberFormat.SetMaximumFractionDigits(chartWindow.yAxis.GetLabelPrecision() + 2);
				net.swing.JPanel p = new net.swing.JPanel();
				p.Add(measurableOneMenu);
				p.Add(measurableOneSubMenu);
				p.Add(measurableOneField);
				Add(p);
				p = new net.swing.JPanel();
				comparisonChooser = new net.swing.JComboBox(comparisons);
				p.Add(comparisonChooser);
				Add(p);
				p = new net.swing.JPanel();
				p.Add(measurableTwoMenu);
				p.Add(measurableTwoSubMenu);
				p.Add(measurableTwoField);
				p.Add(chartPatternMenu);
				p.Add(candlePatternMenu);
				chartPatternMenu.SetVisible(false);
				candlePatternMenu.SetVisible(false);
				// The date spinner starts at the last bar's time, taken from the untrimmed list.
				System.DateTime?[] times = outer_ConditionSetDialog.chartPanel.dataHandler.GetDateTimeValues();
				System.DateTime? currentTime = times[times.Length - 1];
				dateSpinner = GetDateSpinner(currentTime);
				dateSpinner.AddChangeListener(this);
				p.Add(dateSpinner);
				Add(p);
				p = new net.swing.JPanel();
				periodChooser = new net.swing.JComboBox(periods);
				p.Add(periodChooser);
				Add(p);
				// A lone condition gets no delete button, so the list cannot be emptied from the
				// editor.
				if (outer_ConditionSetDialog.conditionsInUseList.Size() > 1)
				{
					p = new net.swing.JPanel();
					p.Add(deleteConditionButton);
					deleteConditionButton.AddActionListener(this);
					Add(p);
				}
				// Menus are filled first so the entries chosen below already exist in them.
				PopulateMenus();
				// Empty fields start at clickVal; a value operand below overwrites this with its
				// own number.
				if (measurableOneField.GetText().Length == 0)
				{
					measurableOneField.SetText(outer_ConditionSetDialog.numberFormat.Format(outer_ConditionSetDialog.clickVal));
				}
				if (measurableTwoField.GetText().Length == 0)
				{
					measurableTwoField.SetText(outer_ConditionSetDialog.numberFormat.Format(outer_ConditionSetDialog.clickVal));
				}
				measurableOneSubMenu.SetVisible(false);
				measurableTwoSubMenu.SetVisible(false);
				dateSpinner.SetVisible(false);
				// Each following block matches one operand type and shows the controls that edit
				// it. For an indicator, the main menu selects its parent study's name and the sub
				// menu is filled with that study's indicators and set to the indicator's name.
				if (condition.measurable1 is valrinex.prochart.studies.Indicator)
				{
					valrinex.prochart.studies.Indicator ind = (valrinex.prochart.studies.Indicator)condition.measurable1;
					measurableOneMenu.SetSelectedItem(ind.GetParentStudy().GetName());
					PopulateSubMenu(measurableOneSubMenu, ind.GetParentStudy().GetName());
					measurableOneSubMenu.SetSelectedItem(ind.GetName());
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(true);
					measurableOneField.SetVisible(false);
				}
				if (condition.measurable2 is valrinex.prochart.studies.Indicator)
				{
					valrinex.prochart.studies.Indicator ind = (valrinex.prochart.studies.Indicator)condition.measurable2;
					measurableTwoMenu.SetSelectedItem(ind.GetParentStudy().GetName());
					PopulateSubMenu(measurableTwoSubMenu, ind.GetParentStudy().GetName());
					measurableTwoSubMenu.SetSelectedItem(ind.GetName());
					measurableTwoMenu.SetVisible(true);
					measurableTwoSubMenu.SetVisible(true);
					measurableTwoField.SetVisible(false);
				}
				// Price, high, low and open operands are selected by label and need neither sub
				// menu nor field.
				if (condition.measurable1 is valrinex.prochart.alerts.MeasurablePrice)
				{
					measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.price"));
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(false);
					measurableOneField.SetVisible(false);
				}
				if (condition.measurable2 is valrinex.prochart.alerts.MeasurablePrice)
				{
					measurableTwoMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.price"));
					measurableTwoMenu.SetVisible(true);
					measurableTwoSubMenu.SetVisible(false);
					measurableTwoField.SetVisible(false);
				}
				if (condition.measurable1 is valrinex.prochart.alerts.MeasurableHigh)
				{
					measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.high"));
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(false);
					measurableOneField.SetVisible(false);
				}
				if (condition.measurable2 is valrinex.prochart.alerts.MeasurableHigh)
				{
					measurableTwoMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.high"));
					measurableTwoMenu.SetVisible(true);
					measurableTwoSubMenu.SetVisible(false);
					measurableTwoField.SetVisible(false);
				}
				if (condition.measurable1 is valrinex.prochart.alerts.MeasurableLow)
				{
					measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.low"));
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(false);
					measurableOneField.SetVisible(false);
				}
				if (condition.measurable2 is valrinex.prochart.alerts.MeasurableLow)
				{
					measurableTwoMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.low"));
					measurableTwoMenu.SetVisible(true);
					measurableTwoSubMenu.SetVisible(false);
					measurableTwoField.SetVisible(false);
				}
				if (condition.measurable1 is valrinex.prochart.alerts.MeasurableOpen)
				{
					measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.open"));
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(false);
					measurableOneField.SetVisible(false);
				}
				if (condition.measurable2 is valrinex.prochart.alerts.MeasurableOpen)
				{
					measurableTwoMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.open"));
					measurableTwoMenu.SetVisible(true);
					measurableTwoSubMenu.SetVisible(false);
					measurableTwoField.SetVisible(false);
				}
				// A Trendline counts as a value operand when it is horizontal (equal anchor Y
				// values) and owned by a condition set, the shape AlertLineFromMeasurableValue
				// builds; its Y is shown in the value field.
				if (condition.measurable1 is valrinex.prochart.alerts.MeasurableValue || ((condition.measurable1 is valrinex.prochart.tools.Trendline) && ((valrinex.prochart.tools.Trendline)condition.measurable1).anchorOne.GetY() == ((valrinex.prochart.tools.Trendline)condition.measurable1).anchorTwo.GetY() && ((valrinex.prochart.tools.Trendline)condition.measurable1).conditionSetOwner != null))
				{
					measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.value"));
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(false);
					measurableOneField.SetVisible(true);
					if (condition.measurable1 is valrinex.prochart.tools.Trendline)
					{
						measurableOneField.SetText(outer_ConditionSetDialog.numberFormat.Format(((valrinex.prochart.tools.Trendline)condition.measurable1).anchorOne.GetY()));
					}
					else
					{
						measurableOneField.SetText(outer_ConditionSetDialog.numberFormat.Format(((valrinex.prochart.alerts.MeasurableValue)condition.measurable1).ValueAtIndex(0)));
					}
				}
				if (condition.measurable2 is valrinex.prochart.alerts.MeasurableValue || ((condition.measurable2 is valrinex.prochart.tools.Trendline) && ((valrinex.prochart.tools.Trendline)condition.measurable2).anchorOne.GetY() == ((valrinex.prochart.tools.Trendline)condition.measurable2).anchorTwo.GetY() && ((valrinex.prochart.tools.Trendline)condition.measurable2).conditionSetOwner != null))
				{
					measurableTwoMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.value"));
					measurableTwoMenu.SetVisible(true);
					measurableTwoSubMenu.SetVisible(false);
					measurableTwoField.SetVisible(true);
					if (condition.measurable2 is valrinex.prochart.tools.Trendline)
					{
						measurableTwoField.SetText(outer_ConditionSetDialog.numberFormat.Format(((valrinex.prochart.tools.Trendline)condition.measurable2).anchorOne.GetY()));
					}
					else
					{
						measurableTwoField.SetText(outer_ConditionSetDialog.numberFormat.Format(((valrinex.prochart.alerts.MeasurableValue)condition.measurable2).ValueAtIndex(0)));
					}
				}
				// A Trendline without an owning set is an independent line; an extra selected line
				// entry is added for it. The field is hidden but still receives the second
				// anchor's Y.
				if (condition.measurable1 is valrinex.prochart.tools.Trendline && ((valrinex.prochart.tools.Trendline)condition.measurable1).conditionSetOwner == null)
				{
					measurableOneMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.selectedLine"));
					measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.selectedLine"));
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(false);
					measurableOneField.SetVisible(false);
					measurableOneField.SetText(outer_ConditionSetDialog.numberFormat.Format(((valrinex.prochart.tools.Trendline)condition.measurable1).anchorTwo.GetY()));
				}
				if (condition.measurable2 is valrinex.prochart.tools.Trendline && ((valrinex.prochart.tools.Trendline)condition.measurable2).conditionSetOwner == null)
				{
					measurableTwoMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.selectedLine"));
					measurableTwoMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.selectedLine"));
					measurableTwoMenu.SetVisible(true);
					measurableTwoSubMenu.SetVisible(false);
					measurableTwoField.SetVisible(false);
					measurableTwoField.SetText(outer_ConditionSetDialog.numberFormat.Format(((valrinex.prochart.tools.Trendline)condition.measurable2).anchorTwo.GetY()));
				}
				// A time condition shows only the spinner and hides the whole second row. The
				// spinner takes the attached vertical line's anchor or else measurable2's date, so
				// measurable2 must be a MeasurableDate when no line is attached.
				if (condition.measurable1 is valrinex.prochart.alerts.MeasurableDate)
				{
					measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentTime"));
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(false);
					measurableOneField.SetVisible(false);
					measurableTwoMenu.SetVisible(false);
					measurableTwoSubMenu.SetVisible(false);
					measurableTwoField.SetVisible(false);
					dateSpinner.SetVisible(true);
					if (selectedLine != null)
						dateSpinner.SetValue(((valrinex.prochart.tools.FixedVerticalLine)selectedLine).anchor);
					else
						dateSpinner.SetValue(((valrinex.prochart.alerts.MeasurableDate)condition.measurable2).GetDate());
				}
				// A current bar operand is shown with the chart or candlestick pattern menu,
				// chosen by measurable2's type; the comparison chooser is hidden because the
				// condition only tests the pattern.
				if (condition.measurable1 is valrinex.prochart.alerts.MeasurableCurrentBar)
				{
					if (condition.measurable2 is valrinex.prochart.alerts.MeasurableChartPattern)
						measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInChartPattern"));
					else
						measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInCandlePattern"));
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(false);
					measurableTwoMenu.SetVisible(false);
					measurableTwoSubMenu.SetVisible(false);
					comparisonChooser.SetVisible(false);
					measurableOneField.SetVisible(false);
					measurableTwoField.SetVisible(false);
					if (condition.measurable2 is valrinex.prochart.alerts.MeasurableChartPattern)
					{
						chartPatternMenu.SetVisible(true);
						valrinex.prochart.alerts.MeasurableChartPattern pattern = (valrinex.prochart.alerts.MeasurableChartPattern)condition.measurable2;
						chartPatternMenu.SetSelectedItem(pattern.GetPatternName());
					}
					else if (condition.measurable2 is valrinex.prochart.alerts.MeasurableCandlestickPattern)
					{
						chartPatternMenu.SetVisible(false);
						candlePatternMenu.SetVisible(true);
						valrinex.prochart.alerts.MeasurableCandlestickPattern pattern = (valrinex.prochart.alerts.MeasurableCandlestickPattern)condition.measurable2;
						candlePatternMenu.SetSelectedItem(pattern.GetPatternName());
					}
				}

				// create empty conditions if they are null
				if (condition.measurable1 == null)
				{
					// Null operands, as on a newly added condition, become values at clickVal so
					// UpdateCondition and saving find two operands.
					condition.measurable1 = new valrinex.prochart.alerts.MeasurableValue(outer_ConditionSetDialog.clickVal);
					measurableOneMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.value"));
					measurableOneMenu.SetVisible(true);
					measurableOneSubMenu.SetVisible(false);
					measurableOneField.SetVisible(true);
					measurableOneField.SetText(outer_ConditionSetDialog.numberFormat.Format(((valrinex.prochart.alerts.MeasurableValue)condition.measurable1).ValueAtIndex(0)));
				}
				if (condition.measurable2 == null)
				{
					condition.measurable2 = new valrinex.prochart.alerts.MeasurableValue(outer_ConditionSetDialog.clickVal);
					measurableTwoMenu.SetSelectedItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.value"));
					measurableTwoMenu.SetVisible(true);
					measurableTwoSubMenu.SetVisible(false);
					measurableTwoField.SetVisible(true);
					measurableTwoField.SetText(outer_ConditionSetDialog.numberFormat.Format(((valrinex.prochart.alerts.MeasurableValue)condition.measurable2).ValueAtIndex(0)));
				}

				// Initialize the other menus
				comparisonChooser.SetSelectedIndex(condition.comparisonType);
				// comparisonType indexes the five comparison labels and comparisonBar the two
				// period labels, so they must lie in 0 to 4 and 0 to 1.
				periodChooser.SetSelectedIndex(condition.comparisonBar);
				// Listeners are attached only after all programmatic selections above, so setting
				// up the panel does not call UpdateCondition and rewrite the condition.
				comparisonChooser.AddItemListener(this);
				periodChooser.AddItemListener(this);
				measurableOneMenu.AddItemListener(this);
				measurableTwoMenu.AddItemListener(this);
				measurableOneSubMenu.AddItemListener(this);
				measurableTwoSubMenu.AddItemListener(this);
				measurableOneField.AddKeyListener(this);
				measurableTwoField.AddKeyListener(this);
				chartPatternMenu.AddItemListener(this);
				candlePatternMenu.AddItemListener(this);
				SetBorder(net.swing.BorderFactory.CreateTitledBorder("Conditions Setup"));
				outer_ConditionSetDialog.Pack();
			}

			/// <summary>
			/// Fills the operand menus for this window. In a PriceWindow both menus start with
			/// price, high, low and open at indexes 0 to 3. Menu two then gets the value entry and
			/// menu one the current time entry, followed in both by each study name in the window's
			/// order. Pattern entries go to menu one only when the price window has chart or
			/// candlestick patterns, whose names fill the pattern menus.
			/// </summary>
			public void PopulateMenus()
			{
				// Without a chart window the menus stay empty.
				if (chartWindow == null)
					return;
				if (chartWindow is valrinex.prochart.chart.PriceWindow)
				{
					measurableOneMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.price"));
					measurableOneMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.high"));
					measurableOneMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.low"));
					measurableOneMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.open"));
					measurableTwoMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.price"));
					measurableTwoMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.high"));
					measurableTwoMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.low"));
					measurableTwoMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.open"));
					measurableOneField.SetVisible(false);
					measurableTwoField.SetVisible(false);
				}
				measurableTwoMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.value"));
				measurableOneMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentTime"));
				ILOG.J2CsMapping.Collections.IIterator ite = new ILOG.J2CsMapping.Collections.IteratorAdapter(chartWindow.studies.GetEnumerator());
				while (ite.HasNext())
				{
					valrinex.prochart.studies.Study studyIter = (valrinex.prochart.studies.Study)ite.Next();
					measurableOneMenu.AddItem(studyIter.GetName());
					measurableTwoMenu.AddItem(studyIter.GetName());
				}
				if (outer_ConditionSetDialog.chartPanel != null)
				{
					if (outer_ConditionSetDialog.chartPanel.innerChart.priceWindow.patterns.Count > 0)
					{
						measurableOneMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInChartPattern"));
						ILOG.J2CsMapping.Collections.IIterator iter = new ILOG.J2CsMapping.Collections.IteratorAdapter(outer_ConditionSetDialog.chartPanel.innerChart.priceWindow.patterns.GetEnumerator());
						while (iter.HasNext())
						{
							chartPatternMenu.AddItem(((valrinex.prochart.studies.patterns.ChartPattern)iter.Next()).GetName());
						}
					}
					if (outer_ConditionSetDialog.chartPanel.innerChart.priceWindow.candlestickPatterns.Count > 0)
					{
						measurableOneMenu.AddItem(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInCandlePattern"));
						ILOG.J2CsMapping.Collections.IIterator iter = new ILOG.J2CsMapping.Collections.IteratorAdapter(outer_ConditionSetDialog.chartPanel.innerChart.priceWindow.candlestickPatterns.GetEnumerator());
						while (iter.HasNext())
						{
							candlePatternMenu.AddItem(((valrinex.prochart.candlesticks.CandlestickPatternMarker)iter.Next()).note);
						}
					}
				}
			}

			/// <summary>
			/// Re-lays out the controls for the new menu choice, then rewrites the condition
			/// through UpdateCondition and repacks. Events whose state change is 2 are ignored.
			/// </summary>
			public virtual void ItemStateChanged(net.awt.events.ItemEvent e)
			{
				if (e.GetStateChange() == net.awt.events.ItemEvent.DESELECTED)
					return;
				object source = e.Source;
				// offset is 4 in a PriceWindow and 0 elsewhere; only a menu index past the price
				// entries fills and shows a sub menu.
				int offset = 0;
				if (chartWindow is valrinex.prochart.chart.PriceWindow)
					offset = 4;
				if (source == measurableOneMenu)
				{
					measurableOneField.SetVisible(false);
					measurableOneSubMenu.SetVisible(false);
					dateSpinner.SetVisible(false);
					comparisonChooser.SetVisible(true);
					chartPatternMenu.SetVisible(false);
					candlePatternMenu.SetVisible(false);
					if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.value")))
					{
						measurableOneField.SetVisible(true);
					}
					else
					{
						// Time and pattern choices hide the whole second operand row;
						// UpdateCondition sees menu two hidden and leaves measurable2 to the first
						// menu's branch.
						if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentTime")))
						{
							dateSpinner.SetVisible(true);
							measurableTwoMenu.SetVisible(false);
							measurableTwoSubMenu.SetVisible(false);
							measurableTwoField.SetVisible(false);
						}
						else if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInChartPattern")))
						{
							dateSpinner.SetVisible(false);
							measurableTwoMenu.SetVisible(false);
							measurableTwoSubMenu.SetVisible(false);
							measurableTwoField.SetVisible(false);
							comparisonChooser.SetVisible(false);
							chartPatternMenu.SetVisible(true);
						}
						else if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInCandlePattern")))
						{
							dateSpinner.SetVisible(false);
							measurableTwoMenu.SetVisible(false);
							measurableTwoSubMenu.SetVisible(false);
							measurableTwoField.SetVisible(false);
							comparisonChooser.SetVisible(false);
							candlePatternMenu.SetVisible(true);
						}
						else if (measurableOneMenu.GetSelectedIndex() > offset)
						{
							PopulateSubMenu(measurableOneSubMenu, measurableOneMenu.GetSelectedItem());
							measurableOneSubMenu.SetVisible(true);
						}
					}

					// For ordinary first operands the second row is shown again with controls that
					// fit menu two's current choice, undoing a previous time or pattern choice.
					if (!measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentTime")) && !measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInChartPattern")) && !measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInCandlePattern")))
					{
						measurableTwoMenu.SetVisible(true);
						if (measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.value")))
						{
							measurableTwoField.SetVisible(true);
						}
						else if (!(measurableTwoMenu.GetSelectedIndex() < offset))
						{
							if (!measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.selectedLine")))
							{
								PopulateSubMenu(measurableTwoSubMenu, measurableTwoMenu.GetSelectedItem());
								measurableTwoSubMenu.SetVisible(true);
							}
						}
					}
				}
				else if (source == measurableTwoMenu)
				{
					// A change in menu two only affects its own field and sub menu.
					measurableTwoField.SetVisible(false);
					measurableTwoSubMenu.SetVisible(false);
					if (measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.value")))
					{
						measurableTwoField.SetVisible(true);
					}
					else if (!(measurableTwoMenu.GetSelectedIndex() < offset))
					{
						if (!measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.selectedLine")))
						{
							PopulateSubMenu(measurableTwoSubMenu, measurableTwoMenu.GetSelectedItem());
							measurableTwoSubMenu.SetVisible(true);
						}
					}
				}

				UpdateCondition();
				outer_ConditionSetDialog.Pack();
			}

			/// <summary>
			/// Refills a sub menu with the names of the indicators, then meta indicators, of the
			/// window's study named selectedStudy, leaving out indicators whose style is 6. A name
			/// matching no study leaves the menu empty.
			/// </summary>
			public void PopulateSubMenu(net.swing.JComboBox menu, object selectedStudy)
			{
				menu.RemoveAllItems();
				ILOG.J2CsMapping.Collections.IIterator ite = new ILOG.J2CsMapping.Collections.IteratorAdapter(chartWindow.studies.GetEnumerator());
				while (ite.HasNext())
				{
					valrinex.prochart.studies.Study s = (valrinex.prochart.studies.Study)ite.Next();
					if (s.GetName().Equals(selectedStudy))
					{
						ILOG.J2CsMapping.Collections.IIterator ite2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(s.GetIndicators().GetEnumerator());
						while (ite2.HasNext())
						{
							valrinex.prochart.studies.Indicator i = (valrinex.prochart.studies.Indicator)ite2.Next();
							if (i.GetStyle() != 6)
								menu.AddItem(i.GetName());
						}
						ite2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(s.GetMetaIndicators().GetEnumerator());
						while (ite2.HasNext())
						{
							valrinex.prochart.studies.Indicator i = (valrinex.prochart.studies.Indicator)ite2.Next();
							if (i.GetStyle() != 6)
								menu.AddItem(i.GetName());
						}
					}
				}
			}

			/// <summary>
			/// Writes the editor's current choices into the condition. The condition is first
			/// removed from the selected trend line's checked list and re-added only by branches
			/// that still use that line, so a line no longer chosen stops checking it. Menu one
			/// decides measurable1; menu two, when visible, decides measurable2.
			/// </summary>
			public void UpdateCondition()
			{
				condition.comparisonType = comparisonChooser.GetSelectedIndex();
				condition.comparisonBar = periodChooser.GetSelectedIndex();
				if (selectedLine != null && selectedLine is valrinex.prochart.tools.Trendline)
					((valrinex.prochart.tools.Trendline)selectedLine).RemoveCheckedCondition(condition);
				if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.price")))
				{
					condition.measurable1 = new valrinex.prochart.alerts.MeasurablePrice(chartWindow.GetDataHandler());
				}
				else if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.high")))
				{
					condition.measurable1 = new valrinex.prochart.alerts.MeasurableHigh(chartWindow.GetDataHandler());
				}
				else if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.low")))
				{
					condition.measurable1 = new valrinex.prochart.alerts.MeasurableLow(chartWindow.GetDataHandler());
				}
				else if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.open")))
				{
					condition.measurable1 = new valrinex.prochart.alerts.MeasurableOpen(chartWindow.GetDataHandler());
				}
				else if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.value")))
				{
					// Value text is parsed with the shared locale format first, then with
					// Double.Parse and NumberFormatProvider, and becomes 0 if both fail, so any
					// text yields a value.
					try
					{
						double d = System.Convert.ToDouble(outer_ConditionSetDialog.numberFormat.Parse(measurableOneField.GetText()));
						condition.measurable1 = new valrinex.prochart.alerts.MeasurableValue(d);
						// If the selected line is a set-owned horizontal value line, it is moved
						// to the typed value at once and kept in modifiedLine, so saving or
						// closing reuses it instead of drawing a second line; typing 105 moves
						// both anchors to Y 105.
						if (selectedLine is valrinex.prochart.tools.Trendline && ((valrinex.prochart.tools.Trendline)selectedLine).conditionSetOwner != null)
						{
							valrinex.prochart.tools.Trendline tl = (valrinex.prochart.tools.Trendline)selectedLine;
							tl.AddCheckedCondition(condition);
							if (tl.anchorOne.GetY() == tl.anchorTwo.GetY())
							{
								tl.anchorOne.SetY(d);
								tl.anchorTwo.SetY(d);
								condition.modifiedLine = tl;
							}
						}
					}
					catch (ILOG.J2CsMapping.Util.ParseException)
					{
						try
						{
							condition.measurable1 = new valrinex.prochart.alerts.MeasurableValue(System.Double.Parse(measurableOneField.GetText(), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat));
						}
						catch (System.Exception)
						{
							condition.measurable1 = new valrinex.prochart.alerts.MeasurableValue(0);
						}
					}
				}
				else
				{
					// The target date goes from the spinner into measurable2, and the method
					// returns early so the second menu branch cannot overwrite it. An attached
					// vertical line is moved to the date and kept in modifiedLine; any other
					// selected line is dropped.
					if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentTime")))
					{
						condition.measurable1 = new valrinex.prochart.alerts.MeasurableDate();
						System.DateTime? d = (System.DateTime?)dateSpinner.GetValue();
						if (selectedLine != null)
						{
							if (selectedLine is valrinex.prochart.tools.FixedVerticalLine)
							{
								valrinex.prochart.tools.FixedVerticalLine t = (valrinex.prochart.tools.FixedVerticalLine)selectedLine;
								t.conditionOwner = condition;
								condition.modifiedLine = t;
								t.anchor = d;
							}
							else
							{
								selectedLine = null;
								condition.modifiedLine = null;
							}
						}
						condition.measurable2 = new valrinex.prochart.alerts.MeasurableDate(d);
						return;
					}
					else if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.selectedLine")))
					{
						// The independent line itself becomes the operand and checks this
						// condition.
						condition.measurable1 = selectedLine;
						((valrinex.prochart.tools.Trendline)selectedLine).AddCheckedCondition(condition);
					}
					else if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInChartPattern")))
					{
						// Pattern choices fill both operands: measurable1 marks the current bar
						// and measurable2 wraps the pattern found by the name in the pattern menu.
						condition.measurable1 = new valrinex.prochart.alerts.MeasurableCurrentBar();
						valrinex.prochart.studies.patterns.ChartPattern cp = outer_ConditionSetDialog.chartPanel.innerChart.GetChartPattern((string)chartPatternMenu.GetSelectedItem());
						valrinex.prochart.alerts.MeasurableChartPattern cbp = new valrinex.prochart.alerts.MeasurableChartPattern(cp);
						condition.measurable2 = cbp;
					}
					else if (measurableOneMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.currentBarInCandlePattern")))
					{
						condition.measurable1 = new valrinex.prochart.alerts.MeasurableCurrentBar();
						valrinex.prochart.candlesticks.CandlestickPatternMarker cp = outer_ConditionSetDialog.chartPanel.innerChart.priceWindow.GetCandlePattern((string)candlePatternMenu.GetSelectedItem());
						condition.measurable2 = new valrinex.prochart.alerts.MeasurableCandlestickPattern(cp);
					}
					else
					{
						// Handle Indicators
						string mainMenu = (string)measurableOneMenu.GetSelectedItem();
						// Study is matched by the main menu name and indicator by the sub menu
						// name across indicators and meta indicators; the last match wins, and
						// without a match measurable1 keeps its previous object.
						string subMenu = (string)measurableOneSubMenu.GetSelectedItem();
						ILOG.J2CsMapping.Collections.IIterator ite = new ILOG.J2CsMapping.Collections.IteratorAdapter(chartWindow.studies.GetEnumerator());
						while (ite.HasNext())
						{
							valrinex.prochart.studies.Study studyIter = (valrinex.prochart.studies.Study)ite.Next();
							if (studyIter.GetName().Equals(mainMenu))
							{
								ILOG.J2CsMapping.Collections.IIterator ite2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(studyIter.GetIndicators().GetEnumerator());
								while (ite2.HasNext())
								{
									valrinex.prochart.studies.Indicator i = (valrinex.prochart.studies.Indicator)ite2.Next();
									if (subMenu.Equals(i.GetName()))
										condition.measurable1 = i;
								}
								ite2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(studyIter.GetMetaIndicators().GetEnumerator());
								while (ite2.HasNext())
								{
									valrinex.prochart.studies.Indicator i = (valrinex.prochart.studies.Indicator)ite2.Next();
									if (subMenu.Equals(i.GetName()))
										condition.measurable1 = i;
								}
							}
						}
					}

				}

				// Menu two is hidden for time and pattern choices, whose measurable2 was already
				// set above.
				if (measurableTwoMenu.IsVisible())
				{
					if (measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.price")))
					{
						condition.measurable2 = new valrinex.prochart.alerts.MeasurablePrice(chartWindow.GetDataHandler());
					}
					else if (measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.high")))
					{
						condition.measurable2 = new valrinex.prochart.alerts.MeasurableHigh(chartWindow.GetDataHandler());
					}
					else if (measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.low")))
					{
						condition.measurable2 = new valrinex.prochart.alerts.MeasurableLow(chartWindow.GetDataHandler());
					}
					else if (measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.open")))
					{
						condition.measurable2 = new valrinex.prochart.alerts.MeasurableOpen(chartWindow.GetDataHandler());
					}
					else if (measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.value")))
					{
						try
						{
							// Same parsing and value line rule as for the first operand.
							double d = System.Convert.ToDouble(outer_ConditionSetDialog.numberFormat.Parse(measurableTwoField.GetText()));
							condition.measurable2 = new valrinex.prochart.alerts.MeasurableValue(d);
							if (selectedLine is valrinex.prochart.tools.Trendline && ((valrinex.prochart.tools.Trendline)selectedLine).conditionSetOwner != null)
							{
								valrinex.prochart.tools.Trendline tl = (valrinex.prochart.tools.Trendline)selectedLine;
								tl.AddCheckedCondition(condition);
								if (tl.anchorOne.GetY() == tl.anchorTwo.GetY())
								{
									tl.anchorOne.SetY(d);
									tl.anchorTwo.SetY(d);
									condition.modifiedLine = tl;
								}
							}
						}
						catch (ILOG.J2CsMapping.Util.ParseException)
						{
							try
							{
								condition.measurable2 = new valrinex.prochart.alerts.MeasurableValue(System.Double.Parse(measurableTwoField.GetText(), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat));
							}
							catch (System.Exception)
							{
								condition.measurable2 = new valrinex.prochart.alerts.MeasurableValue(0);
							}
						}
					}
					else if (measurableTwoMenu.GetSelectedItem().Equals(valrinex.prochart.Strings.GetString("ConditionSetDialog.selectedLine")))
					{
						condition.measurable2 = selectedLine;
						((valrinex.prochart.tools.Trendline)selectedLine).AddCheckedCondition(condition);
					}
					else
					{
						// Handle Indicators
						string mainMenu = (string)measurableTwoMenu.GetSelectedItem();
						// Same lookup as for the first operand, using the second menu and sub
						// menu.
						string subMenu = (string)measurableTwoSubMenu.GetSelectedItem();
						ILOG.J2CsMapping.Collections.IIterator ite = new ILOG.J2CsMapping.Collections.IteratorAdapter(chartWindow.studies.GetEnumerator());
						while (ite.HasNext())
						{
							valrinex.prochart.studies.Study studyIter = (valrinex.prochart.studies.Study)ite.Next();
							if (studyIter.GetName().Equals(mainMenu))
							{
								ILOG.J2CsMapping.Collections.IIterator ite2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(studyIter.GetIndicators().GetEnumerator());
								while (ite2.HasNext())
								{
									valrinex.prochart.studies.Indicator i = (valrinex.prochart.studies.Indicator)ite2.Next();
									if (subMenu.Equals(i.GetName()))
										condition.measurable2 = i;
								}
								ite2 = new ILOG.J2CsMapping.Collections.IteratorAdapter(studyIter.GetMetaIndicators().GetEnumerator());
								while (ite2.HasNext())
								{
									valrinex.prochart.studies.Indicator i = (valrinex.prochart.studies.Indicator)ite2.Next();
									if (subMenu.Equals(i.GetName()))
										condition.measurable2 = i;
								}
							}
						}
					}
				}
			}

			/// <summary>
			/// Date spinner starting at d, showing the pattern from GetDateInstance(2), in standard letters,
			/// followed by hours and minutes on a 24-hour clock.
			/// </summary>
			public net.swing.JSpinner GetDateSpinner(System.DateTime? d)
			{
				net.swing.SpinnerDateModel model = new net.swing.SpinnerDateModel();
				net.swing.JSpinner spinner = new net.swing.JSpinner(model);
				spinner.SetEditor(new net.swing.JSpinner.DateEditor(spinner, ILOG.J2CsMapping.Text.SimpleDateFormat.GetDateInstance(2).ToPattern() + " HH:mm"));
				spinner.SetValue(d);
				return spinner;
			}

			/// <summary>
			/// Only the delete condition button reports here. The condition leaves the working
			/// list, remaining IDs are renumbered from 0 and index 0 is selected. Trend line
			/// operands stop checking it, and lines owned by a set, the drawn value lines, are
			/// removed from their window's foreground objects, while independent lines stay on the
			/// chart.
			/// </summary>
			public virtual void ActionPerformed(net.awt.events.ActionEvent e)
			{
				outer_ConditionSetDialog.conditionsInUseList.RemoveElement(condition);
				ILOG.J2CsMapping.Collections.IIterator ite = outer_ConditionSetDialog.conditionsInUseList.Elements();
				int i = 0;
				while (ite.HasNext())
				{
					valrinex.prochart.alerts.Condition c = (valrinex.prochart.alerts.Condition)ite.Next();
					c.ID = i++;
				}
				outer_ConditionSetDialog.conditionsList.SetSelectedIndex(0);
				if (condition.measurable1 is valrinex.prochart.tools.Trendline)
				{
					valrinex.prochart.tools.Trendline line = (valrinex.prochart.tools.Trendline)condition.measurable1;
					line.RemoveCheckedCondition(condition);
					if (line.conditionSetOwner != null)
					{
						ILOG.J2CsMapping.Collections.Collections.Remove(outer_ConditionSetDialog.chartPanel.innerChart.GetWindow(line.window).foregroundDrawObjects, line);
					}
				}
				if (condition.measurable2 is valrinex.prochart.tools.Trendline)
				{
					valrinex.prochart.tools.Trendline line = (valrinex.prochart.tools.Trendline)condition.measurable2;
					line.RemoveCheckedCondition(condition);
					if (line.conditionSetOwner != null)
					{
						ILOG.J2CsMapping.Collections.Collections.Remove(outer_ConditionSetDialog.chartPanel.innerChart.GetWindow(line.window).foregroundDrawObjects, line);
					}
				}
				if (outer_ConditionSetDialog.chartPanel.alertsStatus != null)
				{
					outer_ConditionSetDialog.chartPanel.alertsStatus.UpdateTable();
				}
			}

			public virtual void KeyPressed(net.awt.events.KeyEvent arg0)
			{
			}

			/// <summary>
			/// Each released key in a value field rewrites the condition, so the stored value
			/// follows the text as typed, partial text parsed as in UpdateCondition.
			/// </summary>
			public virtual void KeyReleased(net.awt.events.KeyEvent e)
			{
				UpdateCondition();
			}

			public virtual void KeyTyped(net.awt.events.KeyEvent e)
			{
			}

			/// <summary>
			/// Only the date spinner reports here, so each spinner change rewrites the time
			/// condition and any attached vertical line's anchor.
			/// </summary>
			public virtual void StateChanged(net.swing.events.ChangeEvent arg0)
			{
				UpdateCondition();
			}
		}
	}
}
