/*
 * Lets the user build a list of indicator variants for a study, edit each one in its own
 * sub-panel, and redraw the chart after each change. Picking an entry in the style combo makes a
 * MetaIndicator and a matching PropertiesPanel. The MetaIndicator is added to the study, and the
 * panel is added to the in-use list. Selecting a list entry shows that panel in
 * propertiesContainer, and the delete button removes the selected entry from both the study and
 * the list. Each sub-panel writes its control values straight into its MetaIndicator whenever a
 * control fires. SetStudy rebuilds the list from a study's existing meta indicators.
 */
namespace valrinex.prochart.ui {
using System;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using net.awt;
using net.awt.events;
using net.swing;
using net.swing.events;
using valrinex.prochart.studies;
    
    /// <summary>  A GUI for customizing "meta" indicators. Users can create
    /// multiple copies of most existing indicators, each parameterized
    /// slightly differently, and plot them all as part of a study.  For
    /// example, creating 20,30, and 40 period moving averages would be a
    /// common thing to do. 
    /// 
    /// </summary>
    /// <seealso cref="valrinex.prochart.ui.IndicatorEditor">
    /// </seealso>
[Serializable]
public class MetaIndicatorPanel : JPanel, ListSelectionListener, ItemListener, ActionListener {
	/// <summary>
	/// Keeps the study so that new indicators are added to it. Every sub-panel constructor reads
	/// parentStudy.styleConstants, so the study is needed before any panel is built.
	/// </summary>
	public MetaIndicatorPanel(Study study):this()  {
		this.parentStudy = study;
	}
    internal JPanel bodyPanel;
    internal JPanel propertiesContainer;
    internal JButton deleteButton = new JButton(Strings.GetString("MetaIndicator.deleteIndicator"));
    internal JList indicatorsInUseList;
    internal Study parentStudy = null;
    internal ChartPanel chart = null;
	/// <summary>
	/// Positions in metaIndicatorStyles, not calculation types. Styles before HORIZ_LINE_INDEX get
	/// a moving-average panel, and these two positions get the horizontal-line and fill-span
	/// panels.
	/// </summary>
	internal int HORIZ_LINE_INDEX = 8;
    internal int FILL_SPAN_INDEX = 9;
    internal string[] metaIndicatorStyles = new string[]{Strings.GetString("MetaIndicator.metaStyle0"), Strings.GetString("MetaIndicator.metaStyle1"), Strings.GetString("MetaIndicator.metaStyle2"), Strings.GetString("MetaIndicator.metaStyle3"), Strings.GetString("MetaIndicator.metaStyle4"), Strings.GetString("MetaIndicator.metaStyle5"), Strings.GetString("MetaIndicator.metaStyle6"), Strings.GetString("MetaIndicator.metaStyle7"), Strings.GetString("MetaIndicator.metaStyle8"), Strings.GetString("MetaIndicator.metaStyle9")
    };
    /// <summary>
    /// Parallel to metaIndicatorStyles: entry i is the calculation type given to a new
    /// MetaIndicator for style i. Position 0 is the prompt entry and is never used to build an
    /// indicator. For example, style 8 maps to type 7 and style 9 maps to type 8, which are the
    /// types SetStudy checks for.
    /// </summary>
    internal int[] metaIndicatorMATypes = new int[]{0, 0, 1, 2, 3, 4, 5, 6, 7, 8
    };
    internal JComboBox indicatorStyleComboBox = new JComboBox();
    internal DefaultListModel indicatorsInUseListModel = new DefaultListModel();
    internal JButton deleteIndicatorButton = new JButton(Strings.GetString("MetaIndicator.deleteIndicator"));
    internal JButton updateIndicatorButton = new JButton(Strings.GetString("MetaIndicator.updateIndicator"));
    
    /// <summary>
    /// The delete button reports to this panel's ActionPerformed, and it stays disabled until a
    /// list entry is selected.
    /// </summary>
    public MetaIndicatorPanel():base(new BorderLayout())  {
        deleteButton.SetEnabled(false);
        deleteButton.AddActionListener(this);
        bodyPanel = new JPanel();
        Add(bodyPanel, BorderLayout.CENTER);

        BuildUI(bodyPanel);

        // A newly made panel has no parent yet, so this finds no dialog here and has no effect.
        RepackParent();
    }

    /// <summary>
    /// Pushes the selected sub-panel's current control values into its MetaIndicator. The built-in
    /// sub-panels do this by calling their own ItemStateChanged(null). Nothing happens when no
    /// entry is selected.
    /// </summary>
    internal void  UpdateCurrentIndicator() {
        PropertiesPanel p = (PropertiesPanel) indicatorsInUseList.GetSelectedValue();
        if (p != null) {
            p.UpdateCurrentIndicator();
        }
    }
    
    /// <summary>
    /// Replaces the list contents with one panel per meta indicator already in the study, and does
    /// not add anything to the study. A null study leaves the list empty. The panel type follows
    /// calculationType: 7 gets a horizontal line, 8 gets a fill span, and any other value gets a
    /// moving average, which matches the types handed out through metaIndicatorMATypes.
    /// </summary>
    public void  SetStudy(Study s) {
        parentStudy = s;
        indicatorsInUseListModel.RemoveAllElements();
        if ( s == null)
            return;                        
        IIterator it = new IteratorAdapter(s.GetMetaIndicators().GetEnumerator());
        while (it.HasNext()) {
            MetaIndicator ind = (MetaIndicator) it.Next();
            if (ind.calculationType == MetaIndicator.HORIZONTAL_LINE) {
                HorizontalLinePropertiesPanel hlip = new HorizontalLinePropertiesPanel(this, ind);
                indicatorsInUseListModel.AddElement(hlip);
            }
            else if (ind.calculationType == MetaIndicator.FILL_SPAN) {
                FillSpanPropertiesPanel fspip = new FillSpanPropertiesPanel(this, ind);
                indicatorsInUseListModel.AddElement(fspip);
            }
            else  {
                MovingAveragePropertiesPanel map = new MovingAveragePropertiesPanel(this, ind);
                indicatorsInUseListModel.AddElement(map);
            }
        }
    }
    
    /// <summary>
    /// Walks up the ancestors to the nearest JDialog and packs it, so the dialog resizes to fit
    /// whichever sub-panel is now shown. It stops at the first dialog it finds, and does nothing
    /// when the panel is not inside one.
    /// </summary>
    private void  RepackParent() {
        for (AWTComponent c = GetParent(); c != null; c = c.GetParent()) {
            if (c is JDialog) {
                ((JDialog) c).Pack();
                break;
            }
        }
    }
    
    /// <summary>
    /// Runs when the list selection changes. It clears the properties area, then shows either a
    /// blank panel with delete disabled, or the selected entry's own panel.
    /// </summary>
    public virtual void  ValueChanged(ListSelectionEvent e) {
        AWTComponent[] comps = propertiesContainer.GetComponents();
        for (int i = 0; i < comps.Length; i++)
            propertiesContainer.Remove(comps[i]);
        if (indicatorsInUseList.GetSelectedIndex() == - 1) {
            propertiesContainer.Add(new JPanel());
            RepackParent();
            deleteButton.SetEnabled(false);
        }
        else {
            PropertiesPanel newPanel = (PropertiesPanel) indicatorsInUseList.GetSelectedValue();
            // Fill-span choosers list the study's indicators and meta indicators, which may have
            // been added or removed since the panel was built, so they are refilled each time the
            // panel is shown.
            if (newPanel is FillSpanPropertiesPanel) {
                ((FillSpanPropertiesPanel) newPanel).PopulateCombos();
            }
            propertiesContainer.Add((AWTComponent) newPanel);
			if ( ! StyleConstants.JAVA)
            propertiesContainer.Layout();
            RepackParent();
            deleteButton.SetEnabled(true);
        }
    }
    
    /// <summary>
    /// Handles picks in the style combo. Position 0 is the prompt, so it returns at once; this also
    /// makes the reset to 0 below fire nothing further. With no study it returns too, since every
    /// new indicator and sub-panel reads the study. Only state change 1 builds a panel.
    /// </summary>
    public virtual void  ItemStateChanged(ItemEvent e) {
        if (indicatorStyleComboBox.GetSelectedIndex() == 0 || parentStudy == null)
            return ;
        if (e.GetStateChange() == 1) {
            AWTComponent[] comps = propertiesContainer.GetComponents();
            for (int i = 0; i < comps.Length; i++)
                propertiesContainer.Remove(comps[i]);
            PropertiesPanel newPanel = GetPropertiesPanel(indicatorStyleComboBox.GetSelectedItem());
            if (parentStudy != null) {
                parentStudy.AddMetaIndicator(newPanel.metaIndicator);
            }
            propertiesContainer.Add((AWTComponent) newPanel);
            indicatorsInUseListModel.AddElement(newPanel);
            // Selecting the new last entry fires ValueChanged, which puts the new panel into the
            // properties area that was filled just above.
            indicatorsInUseList.SetSelectedIndex(indicatorsInUseListModel.GetSize() - 1);
            indicatorStyleComboBox.SetSelectedIndex(0);
            deleteButton.SetEnabled(true);
            if ( this.chart != null)
                this.chart.RedrawChart();
        }
        RepackParent();
    }
    
    /// <summary>
    /// Handles the delete button, which is the only action source registered on this panel. It
    /// removes the selected indicator from the study and from the list, then selects the first
    /// entry so that ValueChanged shows that entry's panel.
    /// </summary>
    public virtual void  ActionPerformed(ActionEvent e) {
        AWTComponent[] comps = propertiesContainer.GetComponents();
        for (int i = 0; i < comps.Length; i++)
            propertiesContainer.Remove(comps[i]);
        propertiesContainer.Add(new JPanel());
        PropertiesPanel panelToRemove = (PropertiesPanel) indicatorsInUseList.GetSelectedValue();
        if (parentStudy != null && panelToRemove != null)
            parentStudy.RemoveMetaIndicator(panelToRemove.metaIndicator);
        indicatorsInUseListModel.RemoveElement((object) panelToRemove);
        indicatorsInUseList.SetSelectedIndex(0);
        RepackParent();
        if ( this.chart != null )
            this.chart.RedrawChart();
    }
    
    /// <summary>
    /// Finds the combo text in metaIndicatorStyles, starting at 1 so the prompt never matches, and
    /// builds the matching panel around a new MetaIndicator. For example, position 3 gives a
    /// moving-average panel with calculation type metaIndicatorMATypes[3] = 2. Text that matches no
    /// style returns a bare PropertiesPanel, which has no indicator.
    /// </summary>
    private PropertiesPanel GetPropertiesPanel(object o) {
        string s = (string) o;
        for (int i = 1; i < metaIndicatorStyles.Length; i++)
            if (s.Equals(metaIndicatorStyles[i])) {
				if (i < HORIZ_LINE_INDEX) {
					return new MovingAveragePropertiesPanel(this, new MetaIndicator(parentStudy, metaIndicatorMATypes[i]));
				}
				else if (i == HORIZ_LINE_INDEX) {
					return new HorizontalLinePropertiesPanel(this, new MetaIndicator(parentStudy, metaIndicatorMATypes[i]));
				}
                else if (i == FILL_SPAN_INDEX) {
                    return new FillSpanPropertiesPanel(this, new MetaIndicator(parentStudy, metaIndicatorMATypes[i]));
                }
            }
        return new PropertiesPanel();
    }
    
    private void  BuildUI(JPanel bodyPanel) {
        indicatorsInUseList = new JList(indicatorsInUseListModel);
        // The prototype text sets the combo's width from that string, not from its widest item.
        indicatorStyleComboBox.SetPrototypeDisplayValue("Simple Moving Average");
        JPanel indicatorChooser = new JPanel(new BorderLayout());
        indicatorChooser.SetBorder(BorderFactory.CreateTitledBorder(null));
        indicatorChooser.SetInsets(new Insets(0, 5, 20, 10));

        for (int i = 0; i < metaIndicatorStyles.Length; i++) {
            indicatorStyleComboBox.AddItem(metaIndicatorStyles[i]);
        }
        indicatorChooser.Add(indicatorStyleComboBox, BorderLayout.NORTH);
        indicatorsInUseList.SetSelectionMode(ListSelectionModel_Constants.SINGLE_SELECTION);
        JScrollPane indicatorsScrollPane = new JScrollPane(indicatorsInUseList, 0, 0);
        indicatorsScrollPane.SetBorder(BorderFactory.CreateEmptyBorder(2, 2, 2, 2));
        indicatorsScrollPane.SetPreferredSize(new Dimension(100, 100));
        indicatorChooser.Add(indicatorsScrollPane);

        bodyPanel.SetLayout(new BorderLayout());
        bodyPanel.Add(indicatorChooser, BorderLayout.WEST);

        propertiesContainer = new JPanel(new BorderLayout());
        JPanel deleteContainer = new JPanel(new BorderLayout());
        deleteContainer.SetBorder(BorderFactory.CreateEmptyBorder(0, 5, 0, 0));
        propertiesContainer.SetBorder(BorderFactory.CreateTitledBorder(null));
        deleteContainer.Add(propertiesContainer, BorderLayout.CENTER);
        JPanel deletePanel = new JPanel(new FlowLayout(FlowLayout.RIGHT));
        deletePanel.Add(deleteButton);
        deleteContainer.Add(deletePanel, BorderLayout.SOUTH);
        bodyPanel.Add(deleteContainer, BorderLayout.CENTER);

        // Listeners are added only after the combo and list are filled, so adding items during
        // construction does not trigger ItemStateChanged or ValueChanged.
        indicatorsInUseList.AddListSelectionListener(this);
        indicatorStyleComboBox.AddItemListener(this);

    }
    
    /// <summary>
    /// Base class for the per-indicator editors. Each editor is stored directly in the in-use list,
    /// and the list shows its ToString, which is the indicator's name. The default
    /// UpdateCurrentIndicator does nothing.
    /// </summary>
    [Serializable]
    public class PropertiesPanel : JPanel {
        internal virtual void  UpdateCurrentIndicator() {
        }
        
        internal MetaIndicator metaIndicator = null;
        public override string ToString() {
            return metaIndicator.GetName();
        }
        public PropertiesPanel():base() {
        }
    }

    [Serializable]
    public class MovingAveragePropertiesPanel : PropertiesPanel, ItemListener, ActionListener {
        /// <summary>
        /// Lays out the length and offset fields, the line style and width combos, the colour
        /// picker and the apply-to chooser. It loads their values from the indicator, and only then
        /// attaches listeners, so loading the values does not write them back to the indicator or
        /// redraw the chart.
        /// </summary>
        internal MovingAveragePropertiesPanel(MetaIndicatorPanel metaIndicatorPanel, MetaIndicator maIndicator) {
            this.outer_MetaIndicatorPanel = metaIndicatorPanel;
            this.metaIndicator = maIndicator;
            this.components = new AWTComponent[]{lineStyleChooser, lineWidthChooser};
            this.maFields = new NumericTextField[]{maLengthField, maOffsetField};
            SetLayout(new VerticalLayoutManager());
            int maxLabelWidth = 0;
            for (int i = 0; i < maFieldLabels.Length; i++) {
                JPanel fieldContainer = new JPanel(new FlowLayout(FlowLayout.LEFT));
                // Each label is widened to the widest label's preferred width so that the two
                // fields start at the same x position.
                maxLabelWidth = System.Math.Max(maFieldLabels[i].GetPreferredSize().width, maxLabelWidth);
                fieldContainer.Add(maFieldLabels[i]);
                fieldContainer.Add(maFields[i]);
                Add(fieldContainer);
            }
            for (int i = 0; i < maFieldLabels.Length; i++) {
                Dimension labelSize = maFieldLabels[i].GetPreferredSize();
                labelSize.width = maxLabelWidth;
                maFieldLabels[i].SetPreferredSize(labelSize);
            }
            // components, lineChoiceLabels and choiceStrings are read in step by position. The
            // loop runs over components, so only the first two choiceStrings rows are used.
            IndicatorEditor.LocalizeStringArray(lineChoiceLabels);
            IndicatorEditor.LocalizeStringArray(choiceStrings[0]);
            IndicatorEditor.LocalizeStringArray(choiceStrings[1]);
            for (int i = 0; i < components.Length; i++) {
                JPanel lineContainer = new JPanel(new FlowLayout(FlowLayout.LEFT));
                JLabel label = new JLabel(lineChoiceLabels[i]);
                lineContainer.Add(label);
                lineContainer.Add(components[i]);
                if (choiceStrings[i] != null && components[i] is JComboBox) {
                    for (int j = 0; j < choiceStrings[i].Length; j++) {
                        // Entries ending in ".gif" are added as icons made by CreateImageIcon, and
                        // all other entries are added as plain strings.
                        if (choiceStrings[i][j].EndsWith(".gif")) {
                            ImageIcon icon = IndicatorEditor.CreateImageIcon(choiceStrings[i][j]);
                            ((JComboBox) components[i]).AddItem(icon);
                        }
                        else 
                            ((JComboBox) components[i]).AddItem((object) choiceStrings[i][j]);
                    }
                }
                Add(lineContainer);
            }
            Add(colorPicker);
            colorPicker.actionListener = this;

            colorPicker.SetColorPalette(metaIndicator.GetPaletteColors());
            colorPicker.SetSelectedIndex(metaIndicator.GetColorIndex());
            colorPicker.SetStyleConstants(outer_MetaIndicatorPanel.parentStudy.styleConstants);

            lineStyleChooser.SetSelectedIndex(metaIndicator.GetLineStyle());
            // Line widths start at 1 while combo positions start at 0, so a stored width of 2
            // selects position 1. ItemStateChanged adds the 1 back.
            lineWidthChooser.SetSelectedIndex(metaIndicator.GetLineWidth()-1);
            maLengthField.SetText(IlNumber.ToString(metaIndicator.maLength));
            maOffsetField.SetText(IlNumber.ToString(metaIndicator.maOffset));
            lineStyleChooser.AddItemListener(this);
            lineWidthChooser.AddItemListener(this);
            maLengthField.AddActionListener(this);
            maOffsetField.AddActionListener(this);
            // The apply-to chooser lists the study's indicators by name, leaving out
            // HorizontalLine instances. The saved parent is then chosen by name.
            if (outer_MetaIndicatorPanel.parentStudy != null) {
                IIterator it = new IteratorAdapter(outer_MetaIndicatorPanel.parentStudy.GetIndicators().GetEnumerator());
                while (it.HasNext()) {
                    Indicator ind = (Indicator) it.Next();
                    if (!(ind is HorizontalLine)) {
                        mainIndicatorChooser.AddItem((object) ind.GetName());
                    }
                }
            }
            mainIndicatorChooser.SetSelectedItem(metaIndicator.GetParentIndicatorName());
            mainIndicatorChooser.AddItemListener(this);
            JPanel chooserContainer = new JPanel(new FlowLayout(FlowLayout.LEFT));
            chooserContainer.Add(new JLabel(applyToString));
            chooserContainer.Add(mainIndicatorChooser);
            Add(chooserContainer);
        }
        public virtual void  ActionPerformed(ActionEvent e) {
            ItemStateChanged(null);
        }
        
        /// <summary>
        /// Ignores the event and re-reads every control. It looks up the parent indicator by the
        /// chosen name and copies the length, offset, style, width and colour into the indicator.
        /// Then it clears the study's display values and redraws the chart. Int32.Parse throws on
        /// empty or non-numeric text, and fields set before that point keep their new values.
        /// </summary>
        public virtual void  ItemStateChanged(ItemEvent e) {
            Indicator ind = outer_MetaIndicatorPanel.parentStudy.GetIndicator((string) mainIndicatorChooser.GetSelectedItem());
            metaIndicator.SetParentIndicator(ind);
            metaIndicator.maLength = System.Int32.Parse(maLengthField.GetText());
            metaIndicator.maOffset = System.Int32.Parse(maOffsetField.GetText());
            metaIndicator.SetLineStyle(lineStyleChooser.GetSelectedIndex());
            metaIndicator.SetLineWidth(lineWidthChooser.GetSelectedIndex()+1);
            metaIndicator.SetColor(colorPicker.GetCurrentColor());
            outer_MetaIndicatorPanel.parentStudy.ClearDisplayValues();
            if ( outer_MetaIndicatorPanel.chart != null)
                outer_MetaIndicatorPanel.chart.RedrawChart();
        }
        
        internal override void  UpdateCurrentIndicator() {
            ItemStateChanged(null);
        }
        
        /// <summary>
        /// The editor that owns this panel. Its parentStudy and chart are read on every update.
        /// </summary>
        private MetaIndicatorPanel outer_MetaIndicatorPanel;
        internal AWTComponent[] components;
        internal NumericTextField[] maFields;
        internal JComboBox lineStyleChooser = new JComboBox();
        internal JComboBox lineWidthChooser = new JComboBox();
        internal JComboBox mainIndicatorChooser = new JComboBox();
        internal NumericTextField maLengthField = new NumericTextField(3);
        internal NumericTextField maOffsetField = new NumericTextField(3);
        internal valrinex.prochart.ui.color.ColorIndexPicker colorPicker = new valrinex.prochart.ui.color.ColorIndexPicker();
        /// <summary>
        /// Keys for the style and width items, passed to LocalizeStringArray before use. The row
        /// order must match the setter values: style position 0 to 2, and widths 1 to 4.
        /// </summary>
        internal string[][] choiceStrings = new string[][]{new string[]{"lineSolid", "lineDashed", "lineDotted"}, new string[]{"lineWidth1", "lineWidth2", "lineWidth3", "lineWidth4"}, new string[0]};
        internal string[] lineChoiceLabels = new string[]{"lineStyle", "lineWidth"};
        internal JLabel[] maFieldLabels = new JLabel[]{new JLabel(Strings.GetString("MetaIndicator.maLength")), new JLabel(Strings.GetString("MetaIndicator.maOffset"))};
        internal string applyToString = Strings.GetString("MetaIndicator.applyTo");
    }

	[Serializable]
	public class HorizontalLinePropertiesPanel : PropertiesPanel, ItemListener, ActionListener  {
		private MetaIndicatorPanel outer_MetaIndicatorPanel;
        internal AWTComponent[] components;
		internal NumericTextField valueField = new NumericTextField(5);
		internal JComboBox lineStyleChooser = new JComboBox();
		internal JComboBox lineWidthChooser = new JComboBox();
		internal valrinex.prochart.ui.color.ColorIndexPicker colorPicker = new valrinex.prochart.ui.color.ColorIndexPicker();
		internal DummyFormat numberFormat = DummyFormat.GetInstance(Strings.locale);
		internal string[][] choiceStrings = new string[][]{new string[]{"lineSolid", "lineDashed", "lineDotted"}, new string[]{"lineWidth1", "lineWidth2", "lineWidth3", "lineWidth4"}, new string[0]};
		internal string[] lineChoiceLabels = new string[]{"lineStyle", "lineWidth"};
		internal string applyToString = Strings.GetString("MetaIndicator.applyTo");
		internal string valueString = Strings.GetString("MetaIndicator.value");
		/// <summary>
		/// Builds a value field, the line style and width combos and a colour picker. The value is
		/// shown with the locale number format. Listeners are attached after the initial values are
		/// set.
		/// </summary>
		internal HorizontalLinePropertiesPanel(MetaIndicatorPanel metaIndicatorPanel, MetaIndicator maIndicator) {
			this.outer_MetaIndicatorPanel = metaIndicatorPanel;
			this.metaIndicator = maIndicator;
			this.components = new AWTComponent[]{lineStyleChooser, lineWidthChooser};
			SetLayout(new VerticalLayoutManager());
			IndicatorEditor.LocalizeStringArray(lineChoiceLabels);
			IndicatorEditor.LocalizeStringArray(choiceStrings[0]);
			IndicatorEditor.LocalizeStringArray(choiceStrings[1]);
			JPanel valueContainer = new JPanel(new FlowLayout(FlowLayout.LEFT));
			valueContainer.Add(new JLabel(valueString));
			valueContainer.Add(valueField);
			Add(valueContainer);
			for (int i = 0; i < components.Length; i++) {
				JPanel lineContainer = new JPanel(new FlowLayout(FlowLayout.LEFT));
				JLabel label = new JLabel(lineChoiceLabels[i]);
				lineContainer.Add(label);
				lineContainer.Add(components[i]);
				if (choiceStrings[i] != null && components[i] is JComboBox) {
					for (int j = 0; j < choiceStrings[i].Length; j++) {
						if (choiceStrings[i][j].EndsWith(".gif")) {
							ImageIcon icon = IndicatorEditor.CreateImageIcon(choiceStrings[i][j]);
							((JComboBox) components[i]).AddItem(icon);
						}
						else 
							((JComboBox) components[i]).AddItem((object) choiceStrings[i][j]);
					}
				}
				Add(lineContainer);
			}
			Add(colorPicker);
			colorPicker.actionListener = this;

			colorPicker.SetStyleConstants(outer_MetaIndicatorPanel.parentStudy.styleConstants);
			valueField.SetText(numberFormat.Format((object)metaIndicator.horizontalLineValue));
			colorPicker.SetColorPalette(metaIndicator.GetPaletteColors());
			colorPicker.SetSelectedIndex(metaIndicator.GetColorIndex());
			lineStyleChooser.SetSelectedIndex(metaIndicator.GetLineStyle());
			lineWidthChooser.SetSelectedIndex(metaIndicator.GetLineWidth()-1);
			lineStyleChooser.AddItemListener(this);
			lineWidthChooser.AddItemListener(this);
			valueField.AddActionListener(this);
		}
		public virtual void  ActionPerformed(ActionEvent e) {
			ItemStateChanged(null);
		}
        
		/// <summary>
		/// Copies style, width and colour into the indicator, then parses the value field with the
		/// locale format. If the parse fails, the exception is swallowed, so the old line value
		/// stays while the other settings still apply. The chart is then redrawn.
		/// </summary>
		public virtual void  ItemStateChanged(ItemEvent e) {
			metaIndicator.SetLineStyle(lineStyleChooser.GetSelectedIndex());
			metaIndicator.SetLineWidth(lineWidthChooser.GetSelectedIndex()+1);
			metaIndicator.SetColor(colorPicker.GetCurrentColor());
			try {
			metaIndicator.horizontalLineValue = System.Convert.ToDouble(numberFormat.Parse(valueField.GetText()));
			}
			catch (Exception) { }
			if ( outer_MetaIndicatorPanel.chart != null)
				outer_MetaIndicatorPanel.chart.RedrawChart();
		}
        
		internal override void  UpdateCurrentIndicator() {
			ItemStateChanged(null);
		}
	}

    [Serializable]
    public class FillSpanPropertiesPanel : PropertiesPanel, ItemListener, ActionListener {
        /// <summary>
        /// Builds two span choosers with a fill-style chooser between them, plus a colour picker.
        /// The three fill-style items must stay in this order, because the selected position is
        /// stored as the span fill style. Labels are widened to a common width so the combos line
        /// up.
        /// </summary>
        internal FillSpanPropertiesPanel(MetaIndicatorPanel metaIndicatorPanel, MetaIndicator ind) {
            this.outer_MetaIndicatorPanel = metaIndicatorPanel;
            this.metaIndicator = ind;
            this.components = new AWTComponent[]{indicatorOneChooser, fillStyleChooser, indicatorTwoChooser};
            SetLayout(new VerticalLayoutManager());
            IndicatorEditor.LocalizeStringArray(choiceStrings);
            fillStyleChooser.AddItem(Strings.GetString("IndicatorEditor.fillBetween"));
            fillStyleChooser.AddItem(Strings.GetString("IndicatorEditor.fillAbove"));
            fillStyleChooser.AddItem(Strings.GetString("IndicatorEditor.fillBelow"));
            PopulateCombos();
            JLabel[] labels = new JLabel[components.Length];
            int maxLabelWidth = 0;
            for (int i = 0; i < components.Length; i++) {
                JPanel lineContainer = new JPanel(new FlowLayout(FlowLayout.LEFT));
                JLabel label = new JLabel(choiceStrings[i]);
                lineContainer.Add(label);
                lineContainer.Add(components[i]);
                Add(lineContainer);
                labels[i] = label;
                maxLabelWidth = System.Math.Max(maxLabelWidth, label.GetPreferredSize().width);
            }
            for (int i = 0; i < labels.Length; i++) {
                Dimension labelSize = labels[i].GetPreferredSize();
                labelSize.width = maxLabelWidth;
                labels[i].SetPreferredSize(labelSize);
            }
            Add(colorPicker);
            colorPicker.actionListener = this;

            colorPicker.SetStyleConstants(outer_MetaIndicatorPanel.parentStudy.styleConstants);
            colorPicker.SetColorPalette(metaIndicator.GetPaletteColors());
            colorPicker.SetSelectedIndex(metaIndicator.GetColorIndex());
            indicatorOneChooser.SetSelectedIndex(0);
            indicatorTwoChooser.SetSelectedIndex(0);
            this.indicatorOneChooser.AddItemListener(this);
            this.indicatorTwoChooser.AddItemListener(this);
            this.fillStyleChooser.AddItemListener(this);
        }
        
        /// <summary>
        /// Refills both span choosers with the study's indicators followed by its meta indicators.
        /// The objects themselves are stored, so the combos show their string form. It then
        /// re-selects the indicator's saved spans and fill style. configuring is set for the whole
        /// refill so the item events it causes are ignored.
        /// </summary>
        public void  PopulateCombos() {
            configuring = true;
            indicatorOneChooser.RemoveAllItems();
            indicatorTwoChooser.RemoveAllItems();
            IIterator it = new IteratorAdapter(outer_MetaIndicatorPanel.parentStudy.GetIndicators().GetEnumerator());
            while (it.HasNext()) {
                object o = it.Next();
                if (o != this) {
                    indicatorOneChooser.AddItem(o);
                    indicatorTwoChooser.AddItem(o);
                }
            }
            it = new IteratorAdapter(outer_MetaIndicatorPanel.parentStudy.GetMetaIndicators().GetEnumerator());
            while (it.HasNext()) {
                object o = it.Next();
                if (o != metaIndicator) {
                    indicatorOneChooser.AddItem(o);
                    indicatorTwoChooser.AddItem(o);
                }
            }
            if (metaIndicator != null) {
                if (metaIndicator.GetSpanOneIndicator() != null)
                    this.indicatorOneChooser.SetSelectedItem(metaIndicator.GetSpanOneIndicator());
                if (metaIndicator.GetSpanTwoIndicator() != null)
                    this.indicatorTwoChooser.SetSelectedItem(metaIndicator.GetSpanTwoIndicator());
            }
            // This line reads metaIndicator without the null check used just above.
            fillStyleChooser.SetSelectedIndex(metaIndicator.GetSpanFillStyle());
            configuring = false;
        }
        
        public virtual void  ActionPerformed(ActionEvent e) {
            ItemStateChanged(null);
        }
        
        /// <summary>
        /// Returns while the choosers are being refilled. Otherwise it applies the colour and fill
        /// style every time, but changes the span pair only when the two choices differ. Picking
        /// the same indicator twice keeps the previous pair.
        /// </summary>
        public virtual void  ItemStateChanged(ItemEvent e) {
            if (configuring)
                return ;
            metaIndicator.SetColor(colorPicker.GetCurrentColor());
            Indicator ind1 = (Indicator) indicatorOneChooser.GetSelectedItem();
            Indicator ind2 = (Indicator) indicatorTwoChooser.GetSelectedItem();
            if (!(ind1 == ind2))
                metaIndicator.SetSpanIndicators(ind1, ind2);
            metaIndicator.SetSpanFillStyle(fillStyleChooser.GetSelectedIndex());
            if ( outer_MetaIndicatorPanel.chart != null)
                outer_MetaIndicatorPanel.chart.RedrawChart();
        }
        
        private MetaIndicatorPanel outer_MetaIndicatorPanel;
        internal AWTComponent[] components;
        internal JComboBox indicatorOneChooser = new JComboBox();
        internal JComboBox indicatorTwoChooser = new JComboBox();
        internal JComboBox fillStyleChooser = new JComboBox();
        internal valrinex.prochart.ui.color.ColorIndexPicker colorPicker = new valrinex.prochart.ui.color.ColorIndexPicker();
        /// <summary>
        /// Label keys, in the same order as components: first series, fill style, second series.
        /// </summary>
        internal string[] choiceStrings = new string[]{"indicatorOne", "fillStyle", "indicatorTwo"};
        /// <summary>
        /// True only while PopulateCombos runs, to keep ItemStateChanged from acting on the item
        /// events that refilling the combos causes.
        /// </summary>
        private bool configuring = false;
    }
}
}
