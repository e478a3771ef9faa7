/*
 * Builds a modal editor for a tool's configuration, with one row per setting label, and writes
 * every edit straight back to the tool. The constructor asks the tool for its configuration, then
 * GetWidget picks an input for each current value by its runtime type. Each widget is stored under
 * its label. Any change, whether Enter in a field, a check box, a color pick, a spinner step or a
 * combo choice, ends in ActionPerformed. ActionPerformed uses UpdateToolConfiguration and
 * ValueFromComponent to read every widget back into the configuration and hand it to the tool. It
 * then recalculates a PointAndFigure tool, redraws the chart and, for the Done button, closes the
 * dialog.
 */
using System;
using System.Collections;
using System.Data;
using System.Text;
 using ILOG.J2CsMapping.Collections;
 using ILOG.J2CsMapping.Text;
using valrinex.prochart.chart;
using valrinex.prochart.tools;
using valrinex.prochart.ui.color;
using net.awt;
using net.awt.events;
using net.swing.events;
using net.swing;
using net.swing.border;
 namespace valrinex.prochart.ui {
	
	/// <summary>
	/// The dialog listens to its own widgets: text fields, check boxes, the color picker and the
	/// Done button as ActionListener, date spinners as ChangeListener, and combo boxes as
	/// ItemListener.
	/// </summary>
	[System.Serializable]
	public class ToolConfigurationDialog : JDialog, ActionListener, ChangeListener, ItemListener {
		internal const int WD = 200;
		
		internal CommandProcessor commandProcessor;
		
		internal valrinex.prochart.tools.Configurable trendline;
		
		/// <summary>
		/// Maps each setting label to the widget built for it, so UpdateToolConfiguration can read
		/// values back by label.
		/// </summary>
		internal Hashtable valueComponents = new Hashtable();
		
		internal valrinex.prochart.tools.ToolConfiguration toolConfiguration;
		
		public ChartPanel panel;
		
		internal JButton doneButton = new JButton(Strings.GetString("ToolConfigurationDialog.done"));
		
		/// <summary>
		/// Shared by GetWidget for formatting and ValueFromComponent for parsing, so numbers read
		/// back with the same locale rules used to show them.
		/// </summary>
		internal DummyFormat numberFormat = DummyFormat.GetInstance(Strings.locale);
		
		public ToolConfigurationDialog(valrinex.prochart.tools.Configurable trendline_0) : this(trendline_0, null) {
		}
		
		/// <summary>
		/// The panel may be null; the chart-dependent steps (color palette, redraw, scrollbar and
		/// connector calls) are then skipped or need a panel.
		/// </summary>
		public ToolConfigurationDialog(valrinex.prochart.tools.Configurable trendline_0, ChartPanel panel_1) {
			panel = panel_1;
			if (trendline_0 == null) return ;
			trendline = trendline_0;
			JPanel pane = new JPanel(new BorderLayout());
			JPanel panel0 = new JPanel(new VerticalLayoutManager());
			TitledBorder titledBorder = BorderFactory.CreateTitledBorder(Strings.GetString("ToolConfigurationDialog.title"));
			panel0.SetBorder(titledBorder);
			toolConfiguration = trendline_0.GetConfiguration();
			commandProcessor = toolConfiguration.GetCommandProcessor();
			System.String[] labels = toolConfiguration.GetLabels();
			System.String[] tooltips = toolConfiguration.GetTooltips();
			// Tooltips are read by the same index as labels, so the tooltip array must be at least
			// as long as the label array.
			for (int i = 0; i < labels.Length; i++) {
				JPanel line = new JPanel(new FlowLayout(FlowLayout.LEFT));
				JLabel label = new JLabel(labels[i], 64);
				line.Add(label);
				// The runtime type of the current value chooses the kind of widget, and
				// ValueFromComponent later reads the widget back by that same type.
				AWTComponent valueComponent = GetWidget(toolConfiguration.GetValue(labels[i]));
				if (tooltips[i] != null) (valueComponent as JComponent).SetToolTipText(tooltips[i]);
				line.Add(valueComponent);
				Collections.Put(valueComponents, labels[i], valueComponent);
				panel0.Add(line);
			}
			pane.Add(panel0, BorderLayout.CENTER);
			JPanel jPanel1 = new JPanel(new FlowLayout(FlowLayout.RIGHT));
			doneButton.AddActionListener(this);
			jPanel1.Add(doneButton);
			pane.Add(jPanel1, BorderLayout.SOUTH);
			SetContentPane(pane);
			SetModal(true);
			Pack();
			SetDefaultCloseOperation(WindowConstants_Constants.DISPOSE_ON_CLOSE);
		}
		
		private AWTComponent GetWidget(System.Object o) {
			// Decimal places come from the panel's data handler or, with no panel, from a
			// PointAndFigure tool's own handler; otherwise the format keeps its earlier setting.
			if (panel != null) numberFormat.SetMinimumFractionDigits(panel.dataHandler.decimals); else if (trendline is valrinex.prochart.chart.PointAndFigure) numberFormat.SetMinimumFractionDigits(((valrinex.prochart.chart.PointAndFigure) trendline).dataHandler.decimals);
			
			// Children are added in the order date label, spinner, y label, y field.
			// ValueFromComponent reads index 1 and index 3, so this order must not change.
			if (o is Datum) {
				valrinex.prochart.chart.Datum datum = (valrinex.prochart.chart.Datum) o;
				JPanel jPanel = new JPanel(new FlowLayout(FlowLayout.LEFT));
				JLabel jLabel = new JLabel(Strings.GetString("ToolConfigurationDialog.date"));
				jPanel.Add(jLabel);
				System.Nullable<System.DateTime> timestamp = datum.GetTimestamp();
				JSpinner dateSpinner = GetDateSpinner(timestamp);
				dateSpinner.AddChangeListener(this);
				jPanel.Add(dateSpinner);
				JLabel yLabel = new JLabel(Strings.GetString("ToolConfigurationDialog.y"));
				jPanel.Add(yLabel);
				JTextField yValue = new NumericTextField(numberFormat.Format(datum.GetY()));
				yValue.AddActionListener(this);
				jPanel.Add(yValue);
				return jPanel;
			} else if (o is net.awt.Color) {
				// Uses panel.innerChart, so a color setting needs a non-null panel.
				ColorIndexPicker colorPicker = new ColorIndexPicker();
				colorPicker.SetStyleConstants(panel.innerChart.styleConstants);
				colorPicker.SetColorPalette(commandProcessor.defaultColors);
				colorPicker.SetSelectedIndex(commandProcessor.GetIndexForColor((net.awt.Color)o));
				colorPicker.SetCurrentColor((net.awt.Color) o);
				colorPicker.actionListener = this;
				return colorPicker;
			} else if (o is System.Boolean) {
				System.Boolean aBoolean = ((System.Boolean) o);
				JCheckBox jCheckBox = new JCheckBox();
				jCheckBox.AddActionListener(this);
				jCheckBox.SetSelected(aBoolean);
				return jCheckBox;
			} else if (o is System.Nullable<double>) {
				JTextField jTextField = new NumericTextField(numberFormat.Format(o));
				jTextField.AddActionListener(this);
				jTextField.SetColumns(7);
				return jTextField;
			} else if (o is System.Nullable<int>) {
				JComboBox lineStyleChooser = GetLineStyleChooser();
				int index = ((System.Nullable<int>) o).Value;
				if (index == 2) {
					lineStyleChooser.SetSelectedIndex(0);
				} else if (index == 4) {
					lineStyleChooser.SetSelectedIndex(1);
				} else if (index == 3) {
					lineStyleChooser.SetSelectedIndex(2);
				}
				lineStyleChooser.AddItemListener(this);
				return lineStyleChooser;
			} else if (o is LineWidth) {
				JComboBox lineWidthChooser = GetLineWidthChooser();
				int lineWidth = ((LineWidth) o).IntValue();
				// Width n selects row n-1, so widths 1 to 4 map to the four rows. For example,
				// width 3 selects index 2.
				lineWidthChooser.SetSelectedIndex(lineWidth - 1);
				lineWidthChooser.AddItemListener(this);
				return lineWidthChooser;
			} if (o is System.Nullable<System.DateTime>) {
				System.Nullable<System.DateTime> timestamp = (System.Nullable<System.DateTime>) o;
				JPanel jPanel = new JPanel(new FlowLayout(FlowLayout.LEFT));
				JLabel jLabel = new JLabel(Strings.GetString("ToolConfigurationDialog.date"));
				jPanel.Add(jLabel);
				JSpinner dateSpinner = GetDateSpinner(timestamp);
				dateSpinner.AddChangeListener(this);
				jPanel.Add(dateSpinner);
				return jPanel;
			} else {
				JTextField field = new JTextField(o.ToString());
				field.AddActionListener(this);
				field.SetColumns(25);
				return field;
			}
		}
		
		internal JSpinner GetDateSpinner(System.Nullable<System.DateTime> d) {
			SpinnerDateModel model = new SpinnerDateModel();
			JSpinner dateSpinner = new JSpinner(model);
			// The editor shows the locale's date pattern from SimpleDateFormat, in standard pattern
			// letters, followed by hours and minutes.
			dateSpinner.SetEditor(new JSpinner.DateEditor(dateSpinner, SimpleDateFormat.GetDateInstance(2).ToPattern() + " HH:mm"));
			dateSpinner.SetValue(d);
			return dateSpinner;
		}

		/// <summary>
		/// Every setting is rewritten on each change, not only the one that changed. Unchanged
		/// widgets just yield their current values again.
		/// </summary>
		private valrinex.prochart.tools.ToolConfiguration UpdateToolConfiguration() {
			System.String[] labels = toolConfiguration.GetLabels();
			for (int i = 0; i < labels.Length; i++) {
				AWTComponent valueComponent = (AWTComponent) valueComponents[labels[i]];
				System.Object valueObject = toolConfiguration.GetValue(labels[i]);
				toolConfiguration.SetItem(labels[i], ValueFromComponent(valueObject, valueComponent));
			}
			return toolConfiguration;
		}
		
		/// <summary>
		/// Returns the new value for one setting, using the old value o to decide how to read
		/// widget c. The widget must therefore be the kind GetWidget built for that type.
		/// </summary>
		private System.Object ValueFromComponent(System.Object o, AWTComponent c) {
			if (o is System.String) {
				return (c as JTextField).GetText();
			} else if (o is System.Nullable<double>) {
				System.String s = (c as JTextField).GetText();
                try {
				    // Text that cannot be parsed keeps the old number instead of failing the whole
				    // update.
				    return Convert.ToDouble(numberFormat.Parse(s));
                } catch (Exception) {
                    return o;
                }
			} else if (o is System.Boolean) {
				return (c as JCheckBox).IsSelected() ? true : false;
			} else if (o is net.awt.Color) {
				return (c as ColorIndexPicker).GetCurrentColor();
			} else if (o is Datum) {
				try {
					JPanel panel = (JPanel) c;
					AWTComponent[] components = panel.GetComponents();
					// Indexes 1 and 3 are the spinner and the y field, following the order
					// GetWidget adds them.
					JSpinner dateSpinner = (JSpinner) components[1];
					System.Nullable<System.DateTime> timestamp = ((System.Nullable<System.DateTime>) dateSpinner.GetValue());
					JTextField valueField = (JTextField) components[3];
					double yValue = Convert.ToDouble(numberFormat.Parse(valueField.GetText()));
					Datum datum = (Datum) o;
					datum.SetY(yValue);
					// DateTime ticks are 100-nanosecond units, so dividing by 10000 gives
					// milliseconds. For example, 20,000 ticks become 2 ms.
					datum.SetX(timestamp.Value.Ticks / 10000L);
					return datum;
				} catch (System.Exception e) {
					PChart.Log(e);
					return o;
				}
			} else if (o is System.Nullable<int>) {
				// This is the inverse of the style mapping in GetWidget: row 0 gives 2, row 1
				// gives 4, row 2 gives 3. With no selection the old code is kept.
				int selectedIndex = (c as JComboBox).GetSelectedIndex();
				switch (selectedIndex) {
				case 0:
					return 2;
				case 1:
					return 4;
				case 2:
					return 3;
				default:
					return o;
				}
			} else if (o is LineWidth) {
				int selectedIndex = (c as JComboBox).GetSelectedIndex();
				// Row index plus one restores the width, so row 0 gives width 1.
				int lineWidth = selectedIndex + 1;
				return new LineWidth(lineWidth);
			} else if (o is System.Nullable<System.DateTime>) {
				try {
					JPanel panel = (JPanel) c;
					AWTComponent[] components = panel.GetComponents();
					JSpinner dateSpinner = (JSpinner) components[1];
					return ((System.Nullable<System.DateTime>) dateSpinner.GetValue());
				} catch (System.Exception e) {
					PChart.Log(e);
					return o;
				}
			}
			return null;
		}
		
		/// <summary>
		/// Applies the configuration to the tool first, then notifies the GUI connector, then
		/// recalculates. The redraw comes last, so it shows the settled state.
		/// </summary>
		public virtual void ActionPerformed(ActionEvent e) {
			trendline.UpdateConfiguration(UpdateToolConfiguration());
			if (panel != null && panel.GetGUIConnector() != null) panel.GetGUIConnector().ChangeConfiguration(trendline);
			// A PointAndFigure tool is recalculated after new settings. The scrollbar is then
			// synchronized and sized to the new number of time values.
			if (trendline is PointAndFigure) {
				((PointAndFigure) trendline).Calculate();
				if (panel != null) {
					panel.SynchronizeScrollbar();
					if (panel.GetGUIConnector() != null) panel.GetGUIConnector().SetScrollbarVisibleAmount(panel.innerChart.timeAxis.dateTimeValues.Length);
				}
			}
            // Spinner and combo changes pass a null event, so only the Done button closes the
            // dialog. The JAVA flag adds a hide step before Dispose.
            if (e != null && e.Source == doneButton) {
                if (StyleConstants.JAVA) 
                    SetVisible(false);
                Dispose();
            }
			// Redrawing also runs after Done, so the chart reflects the final values once the
			// dialog is gone.
			if (panel != null) panel.RedrawChart();
		}
		
		/// <summary>
		/// A spinner change runs the same full update as any other edit.
		/// </summary>
		public virtual void StateChanged(ChangeEvent e) {
			ActionPerformed(null);
		}
		
		private JComboBox GetLineStyleChooser() {
			JComboBox lineStyleChooser = new JComboBox();
			lineStyleChooser.AddItem(IndicatorEditor.CreateImageIcon(Strings.GetString("IndicatorEditor.lineSolid")));
			lineStyleChooser.AddItem(IndicatorEditor.CreateImageIcon(Strings.GetString("IndicatorEditor.lineDashed")));
			lineStyleChooser.AddItem(IndicatorEditor.CreateImageIcon(Strings.GetString("IndicatorEditor.lineDotted")));
			return lineStyleChooser;
		}
		
		private JComboBox GetLineWidthChooser() {
			JComboBox lineWidthChooser = new JComboBox();
			lineWidthChooser.AddItem(IndicatorEditor.CreateImageIcon(Strings.GetString("IndicatorEditor.lineWidth1")));
			lineWidthChooser.AddItem(IndicatorEditor.CreateImageIcon(Strings.GetString("IndicatorEditor.lineWidth2")));
			lineWidthChooser.AddItem(IndicatorEditor.CreateImageIcon(Strings.GetString("IndicatorEditor.lineWidth3")));
			lineWidthChooser.AddItem(IndicatorEditor.CreateImageIcon(Strings.GetString("IndicatorEditor.lineWidth4")));
			return lineWidthChooser;
		}
		
		/// <summary>
		/// A combo box selection change also runs the full update.
		/// </summary>
		public virtual void ItemStateChanged(ItemEvent arg0) {
			ActionPerformed(null);
		}
	}
}
