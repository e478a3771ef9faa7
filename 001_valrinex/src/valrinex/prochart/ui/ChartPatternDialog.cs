/*
 * Lets the user edit a chart pattern's settings in a modal dialog, then sends the result to the
 * chart as one text command. SetCurrentPattern must be called before the dialog is shown. It
 * stores the pattern, and ConfigureUI lays out one row per property: the four choice-type
 * properties get a shared dropdown in place of the text field, and unneeded rows are hidden. When
 * the done button fires, UpdateCurrentPattern reads each row back by position and converts it to
 * the property's type. It joins the values and the picked colour with semicolons and passes "CPM;"
 * plus the study number and that key to the chart's DoCommand. The dialog then hides itself, and
 * the same instance can be reconfigured for another pattern.
 */
using System;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Util;
using net.awt;
using net.awt.events;
using net.swing;
using valrinex.prochart.ui.color;
using valrinex.prochart.studies;
using valrinex.prochart.studies.patterns;
	
namespace valrinex.prochart.ui
{
    /// <summary>
    /// Holds one fixed set of nine label/field rows and four dropdowns that are reused for every
    /// pattern; row n always stands for property n of the current pattern.
    /// </summary>
    [System.Serializable]
    public class ChartPatternDialog : JDialog, ActionListener
    {
        internal ChartPanel chart = null;
        internal JButton doneButton = new JButton(Strings.GetString("IndividualStudyDialog.done"));


        internal JLabel noPropertiesAvailableLabel = new JLabel();

        internal String noPropertiesAvailableString = Strings.GetString("IndividualStudyDialog.noEditableProperties");

        /// <summary>
        /// Each dropdown is paired with two parallel arrays: item i shows the string at index i
        /// and, when chosen, stands for the object at index i of the matching Args array, so both
        /// arrays must keep the same length and order.
        /// </summary>
        internal JComboBox emergingPatternChooser = new JComboBox(); 
        internal String[] emergingPatternTypes = { 
										 Strings.GetString("ChartPattern.emerging"),
										 Strings.GetString("ChartPattern.complete"),
        };
        internal Object[] emergingPatternTypeArgs =  {
										 new EmergingPattern(true),
										 new EmergingPattern(false),
        };
        internal JComboBox calculateOnCloseChooser = new JComboBox(); 
        internal String[] calculateOnCloseTypes = {
										 Strings.GetString("ChartPattern.calculateOnClose"),
										 Strings.GetString("ChartPattern.calculateOnHighLow"),
        };
        internal Object[] calculateOnCloseTypeArgs =  {
										 new CalculateOnClose(true),
										 new CalculateOnClose(false),
        };
        internal JComboBox calculationTypeChooser = new JComboBox(); 
        internal String[] calculationTypes = {
										 Strings.GetString("ChartPattern.subdivision"),
										 Strings.GetString("ChartPattern.retracements"),
        };
        internal Object[] calculationTypeArgs =  {
										 new CalculationType(true),
										 new CalculationType(false),
        };
        internal JComboBox completeDatasetChooser = new JComboBox(); 
        internal String[] completeDatasetTypes = {
										 Strings.GetString("ChartPattern.latest"),
										 Strings.GetString("ChartPattern.all"),
        };
        internal Object[] completeDatasetTypeArgs =  {
										 new CompleteDataset(0),
										 new CompleteDataset(1),
        };


        internal ColorIndexPicker colorPicker = null;
        internal ChartPattern currentPattern = null;
        /// <summary>
        /// Nine numeric fields, so a pattern can show at most nine properties; UpdateCurrentPattern
        /// indexes this array by property position without a bound check.
        /// </summary>
        internal JTextField[] fields = { new NumericTextField(4), 
							 new NumericTextField(4),
							 new NumericTextField(4), 
							 new NumericTextField(4),
							 new NumericTextField(4), 
							 new NumericTextField(4),
							 new NumericTextField(4), 
							 new NumericTextField(4),
							 new NumericTextField(4),
        };
        /// <summary>
        /// Placeholder texts; ConfigureUI replaces the text of every row it shows.
        /// </summary>
        internal JLabel[] labels = { new JLabel("      "), 
							new JLabel("Label"), 
							new JLabel("Label"), 
							new JLabel("Label"),
							new JLabel("Label"), 
							new JLabel("Label"),
							new JLabel("Label"), 
							new JLabel("Label"),
							new JLabel("Label")
        };
        internal JPanel fieldPanel = null;
        internal JPanel spacer = null;


        /// <summary>
        /// Builds the layout once: colour picker on top, then the panel of rows, then the done
        /// button. Rows start hidden so nothing shows until SetCurrentPattern configures them.
        /// </summary>
        public ChartPatternDialog(ChartPanel chart, JFrame f) : base(f, Strings.GetString("IndividualStudyDialog.studyProperties"), true)
        {
            SetDefaultCloseOperation(WindowConstants_Constants.EXIT_ON_CLOSE);
            SetModal(true);
            this.chart = chart;
            JPanel contents = new JPanel(new VerticalLayoutManager());

            colorPicker = new ColorIndexPicker();
            colorPicker.chart = chart;
            colorPicker.SetColorPalette(chart.commandProcessor.defaultColors);
            colorPicker.SetStyleConstants(chart.styleConstants);
            contents.Add(colorPicker);

            fieldPanel = new JPanel(new VerticalLayoutManager());
            fieldPanel.Add(noPropertiesAvailableLabel);
            // Each row is a right-aligned flow panel holding label i and field i; ConfigureUI
            // later adds a dropdown to one of these panels, which relies on the label and field
            // sharing that parent.
            for (int i = 0; i < fields.Length; i++)
            {
                JPanel labelGrid = new JPanel(new net.awt.FlowLayout(
                                      net.awt.FlowLayout.RIGHT));
                labelGrid.Add(labels[i]);
                labelGrid.Add(fields[i]);
                labels[i].SetVisible(false);
                fields[i].SetVisible(false);
                fields[i].AddActionListener(this);
                fieldPanel.Add(labelGrid);
            }

            // Items are added in array order, so a dropdown's selected index also indexes the
            // matching Args array.
            for (int n = 0; n < emergingPatternTypes.Length; n++) 
            {
                emergingPatternChooser.AddItem(emergingPatternTypes[n]);
            }
            for (int n = 0; n < calculateOnCloseTypes.Length; n++) 
            {
                calculateOnCloseChooser.AddItem(calculateOnCloseTypes[n]);
            }
            for (int n = 0; n < calculationTypes.Length; n++) 
            {
                calculationTypeChooser.AddItem(calculationTypes[n]);
            }
            for (int n = 0; n < completeDatasetTypes.Length; n++) 
            {
                completeDatasetChooser.AddItem(completeDatasetTypes[n]);
            }
            
            JPanel scrapFieldPanel = new JPanel(new net.awt.BorderLayout());

            scrapFieldPanel.Add(fieldPanel, net.awt.BorderLayout.CENTER);
            contents.Add(scrapFieldPanel);

            JPanel bottom = new JPanel(new net.awt.FlowLayout(
                                      net.awt.FlowLayout.RIGHT));
            bottom.Add(doneButton);
            contents.Add(bottom, net.awt.BorderLayout.SOUTH);

            GetContentPane().Add(contents);
            // Places the dialog 150 pixels to the right of the chart's top-left screen corner.
            Point p = chart.GetLocationOnScreen();
            p.Translate(150, 0);
            SetLocation(p);
            doneButton.AddActionListener(this);
            Pack();
        }

        /// <summary>
        /// Only the done button applies changes; pressing Enter in a text field also reaches here,
        /// but its source is not the button, so it is ignored.
        /// </summary>
        public virtual void ActionPerformed(ActionEvent e)
        {
            if (e != null)
            {
                Object source = e.Source;
                if (source == doneButton)
                {
                    UpdateCurrentPattern();
                    SetVisible(false);
                }
            }

        }

        /// <summary>
        /// Replaces the current pattern and rebuilds the rows, overwriting anything typed for the
        /// previous pattern in the rows now shown.
        /// </summary>
        public void SetCurrentPattern(ChartPattern pattern)
        {
            currentPattern = pattern;
            ConfigureUI();
        }


	    /// <summary>
	    /// Finds the pattern's position in the price window's pattern list by reference, not
	    /// Equals. If the pattern is not in the list, or it has no property values, nothing is sent
	    /// and the colour choice is not applied.
	    /// </summary>
	    private void UpdateCurrentPattern()
		{
			Object[] studies = ILOG.J2CsMapping.Collections.Collections.ToArray(this.chart.innerChart.priceWindow.patterns);
			int which = -1;
			for (int n = 0; n < studies.Length; n++) 
			{
				if (studies[n] == currentPattern) which = n;
			}
			if (which == -1) 
			{
				// not found, serious problem...
				return;
			}

			Object[] props = currentPattern.GetPropertyValues();
			if (props == null || props.Length == 0) 
			{
				return;
			}

            // parms[n] pairs with fields[n] and the dropdown rows by position, relying on
            // GetPropertyValues giving values in the same order as the property set ConfigureUI
            // used.
            Object[] parms = new Object[props.Length];

            for (int n=0; n < parms.Length; n++) 
            {
                Object prop = props[n];
                String tf = fields[n].GetText();

                // Dropdown-backed and string properties always take the dialog's value, even from
                // an empty field; any other property with an empty field keeps its current value
                // through the else branch.
                if (tf.Length > 0 || prop is EmergingPattern || 
						prop is CompleteDataset ||
						prop is CalculateOnClose ||
						prop is CalculationType ||
						prop is String) 
                {
                    if      (props[n] is EmergingPattern) 
                    {
                        // The selected index picks the matching arg object, and its ToString text
                        // is what goes into the command.
                        parms[n] = emergingPatternTypeArgs[emergingPatternChooser.GetSelectedIndex()].ToString();
                    }
                    else if (props[n] is CompleteDataset) 
                    {
                        parms[n] = completeDatasetTypeArgs[completeDatasetChooser.GetSelectedIndex()].ToString();
                    }
                    else if (props[n] is CalculateOnClose) 
                    {
                        parms[n] = calculateOnCloseTypeArgs[calculateOnCloseChooser.GetSelectedIndex()].ToString();
                    }
                    else if (props[n] is CalculationType) 
                    {
                        parms[n] = calculationTypeArgs[calculationTypeChooser.GetSelectedIndex()].ToString();
                    }
                    else 
                    {
                        try {
                            // Integer properties accept decimal input: if int.Parse fails, the
                            // text is parsed as a double and truncated by the cast, so "12.7"
                            // becomes 12 and "-3.9" becomes -3.
                            if (prop is int?) 
                            {
                                try
                                {
                                    int.Parse(tf);
                                    parms[n] = int.Parse(tf);
                                }
                                catch(Exception) 
                                {
                                    int? i = (int)double.Parse(tf, NumberFormatProvider.NumberFormat);
                                    parms[n] = i;
                                }
                            }
                            else if (prop is double?) 
                            {
                                parms[n] = double.Parse(tf, NumberFormatProvider.NumberFormat);
                            }
                            else if (prop is String) 
                            {
                                parms[n] = tf;
                            }
                            else if (prop is PriceType) 
                            {
                                parms[n] = prop;
                            }

                        } 
                        catch (Exception) 
                        {
                            // Text that is no number keeps the current value, so the values
                            // after it stay in their own positions.
                            parms[n] = props[n];
                        }
                    }
                }
                else 
                { 
                    parms[n] = props[n];
                    continue;
                }

            }

			String key = "";
            if (parms == null) return;

			// Each non-null value is written with a trailing semicolon; for example, values 20 and
			// 5 give "20;5;" before the colour string is appended.
			for (int n = 0; n < parms.Length; n++) 
			{
				if (parms[n] != null) key += parms[n].ToString() + ";";
			}

			
			// The colour is written to the pattern directly here, while the other values are not
			// set on the pattern in this method; they travel only in the command.
			currentPattern.color= colorPicker.GetCurrentColor();
			key += CommandProcessor.GetColorString(currentPattern.color);
			String tag = "CPM;";
			// For study number 3 with values 20 and 5 the command reads "CPM;3;20;5;" followed by
			// the colour string.
			this.chart.DoCommand(tag + ((Study)studies[which]).studyNumber + ";" +  key);
		}

	
        /// <summary>
        /// Rebuilds the visible rows for currentPattern from its property set, using names, current
        /// values and per-position tooltips.
        /// </summary>
        private void ConfigureUI()
        {
            Object[] props = currentPattern.GetPropertySet().GetProperties();
            String[] names = currentPattern.GetPropertySet().GetPropertyNames();
            String[] tooltips = GetTooltipNames(currentPattern);

            // A dropdown may still sit in the row it was given for the previous pattern; it is
            // detached first so it appears only where the new pattern needs it, or nowhere.
            if (emergingPatternChooser.GetParent() != null) 
            {
                emergingPatternChooser.GetParent().Remove(emergingPatternChooser);
            }

            if (completeDatasetChooser.GetParent() != null) 
            {
                completeDatasetChooser.GetParent().Remove(completeDatasetChooser);
            }
            if (calculateOnCloseChooser.GetParent() != null) 
            {
                calculateOnCloseChooser.GetParent().Remove(calculateOnCloseChooser);
            }
            if (calculationTypeChooser.GetParent() != null) 
            {
                calculationTypeChooser.GetParent().Remove(calculationTypeChooser);
            }
            int n = 0;
            // With no names, no row is shown. props and tooltips are indexed by the same n, so
            // they need at least as many entries as names; tooltips always has ten.
            while (names != null && n < names.Length)
            {
                fields[n].GetParent().SetVisible(true);
                if (props[n] is CompleteDataset) 
                {
                    labels[n].SetText(Strings.GetString("ChartPatternDialog.completeDataset"));
                    labels[n].SetVisible(true);
                    // The dropdown joins the label's row panel next to the hidden field and is
                    // preselected to the pattern's current value.
                    labels[n].GetParent().Add(completeDatasetChooser);
                    fields[n].SetVisible(false);
                            completeDatasetChooser.SetSelectedIndex(CompleteDatasetIndex(props[n]));
                    completeDatasetChooser.SetVisible(true);
                    completeDatasetChooser.SetToolTipText(tooltips[n]);
                }
                else if (props[n] is EmergingPattern) 
                {
                    labels[n].SetText(Strings.GetString("ChartPatternDialog.patternType"));
                    labels[n].SetVisible(true);
                    labels[n].GetParent().Add(emergingPatternChooser);
                    fields[n].SetVisible(false);
                    emergingPatternChooser.SetSelectedIndex(PatternTypeIndex(props[n]));
                    emergingPatternChooser.SetVisible(true);
                    emergingPatternChooser.SetToolTipText(tooltips[n]);
                }
                else if (props[n] is CalculateOnClose) 
                {
                    labels[n].SetText(Strings.GetString("ChartPatternDialog.calculateOnClose"));
                    labels[n].SetVisible(true);
                    labels[n].GetParent().Add(calculateOnCloseChooser);
                    fields[n].SetVisible(false);
                    calculateOnCloseChooser.SetSelectedIndex(CalculateOnCloseTypeIndex(props[n]));
                    calculateOnCloseChooser.SetVisible(true);
                    calculateOnCloseChooser.SetToolTipText(tooltips[n]);
                }
                else if (props[n] is CalculationType) 
                {
                    labels[n].SetText(Strings.GetString("ChartPatternDialog.calculationType"));
                    labels[n].SetVisible(true);
                    labels[n].GetParent().Add(calculationTypeChooser);
                    fields[n].SetVisible(false);
                    calculationTypeChooser.SetSelectedIndex(CalculationTypeIndex(props[n]));
                    calculationTypeChooser.SetVisible(true);
                    calculationTypeChooser.SetToolTipText(tooltips[n]);
                }
                else
                {
                    fields[n].SetVisible(true);
                    labels[n].SetVisible(true);
                    // Plain properties show their current value as text and the property set's
                    // name as the label.
                    fields[n].SetText(props[n].ToString());
                    labels[n].SetText(names[n]);
                    fields[n].SetToolTipText(tooltips[n]);

                }
                n++;
            }



            // Rows past the pattern's property count are hidden along with their panel, so they
            // take no space after Pack.
            while (n < fields.Length)
            {
                fields[n].SetVisible(false);
                labels[n].SetVisible(false);
                fields[n].GetParent().SetVisible(false);
                n++;
            }

            // Sets the picker both to the pattern's colour and to that colour's palette index as
            // reported by the command processor.
            colorPicker.SetCurrentColor(currentPattern.color);
            colorPicker.SetSelectedIndex(this.chart.commandProcessor.GetIndexForColor(currentPattern.color));
            
            // Resizes the dialog to fit the rows now visible.
            Pack();

        }

        /// <summary>
        /// Gives "1" for an emerging pattern and "0" otherwise; a null or other-type argument also
        /// yields "0" through the catch.
        /// </summary>
        private String PatternType(Object ins0)
        {
            try
            {
				if (((EmergingPattern)ins0).emerging)
				return "1";
				else
				return "0";
            }
            catch (Exception)
            {
                return "0";
            }

        }
        /// <summary>
        /// Returns the bar count as text, or "0" when the argument is null or not a
        /// CompleteDataset.
        /// </summary>
        private String CompleteDataset(Object ins0)
        {
            try
            {
                return IlNumber.ToString(((CompleteDataset)ins0).howManyBars);
            }
            catch (Exception)
            {
                return "0";
            }

        }

        /// <summary>
        /// Linear search with Equals, so the pattern's value must compare equal to one of the
        /// stored args; with no match, the first item is selected.
        /// </summary>
        private int PatternTypeIndex(Object ins0)
        {
            for (int n = 0; n < emergingPatternTypeArgs.Length; n++) 
            {
                if (emergingPatternTypeArgs[n].Equals(ins0)) return n;
            }
            return 0; // default
        }
        private int CalculateOnCloseTypeIndex(Object ins0)
        {
            for (int n = 0; n < calculateOnCloseTypeArgs.Length; n++) 
            {
                if (calculateOnCloseTypeArgs[n].Equals(ins0)) return n;
            }
            return 0; // default
        }
        /// <summary>
        /// The loop bound comes from the label array calculationTypes, not the args array, so both
        /// must keep the same length.
        /// </summary>
        private int CalculationTypeIndex(Object ins0)
        {
            for (int n = 0; n < (calculationTypes.Length); n++) 
            {
                if (calculationTypeArgs[n].Equals(ins0)) return n;
            }
            return 0; // default
        }
        /// <summary>
        /// Same search as above, but it writes a console line when nothing matches.
        /// </summary>
        private int CompleteDatasetIndex(Object ins0)
        {
            for (int n = 0; n < completeDatasetTypeArgs.Length; n++) 
            {
                if (completeDatasetTypeArgs[n].Equals(ins0)) return n;
            }
            System.Console.Out.WriteLine("fell through");
            return 0; // default
        }


	    /// <summary>
	    /// Builds ten tooltip texts from resources keyed by the pattern's simple class name; for
	    /// example, type x.y.Foo gives keys Foo.propertyTooltip0 through Foo.propertyTooltip9.
	    /// </summary>
	    private String[] GetTooltipNames(Study pattern)
	    {
		    String[] result = new String[10];
            String sname = pattern.GetType().FullName;
            sname = sname.Substring(sname.LastIndexOf('.') + 1);
            for (int n = 0; n < result.Length; n++) 
            {
                result[n] = Strings.GetString(sname + ".propertyTooltip" + n);

            }
			return result;
		}
	

        /// <summary>
        /// Does nothing; the constructor registers no mouse listener.
        /// </summary>
        public void MouseClicked(MouseEvent arg0) { }

    }
}
