/*
 * Modal dialog that edits one study. SetCurrentStudy stores the study, and ConfigureUI fills up to
 * eight label/field rows from the study's property set, putting the moving-average or price-type
 * chooser on rows whose property is a string or a PriceType. The indicator chooser and its two
 * editors control how each of the study's indicators is drawn, and two clickable arrow labels show
 * or hide the standard and extra indicator panels. When Done is pressed, UpdateCurrentStudyItem
 * reads the rows back by position, builds a semicolon-separated command and runs it through the
 * chart's DoCommand. SetCurrentStudy must run before the dialog is shown, because the rows and
 * choosers are filled only from the current study.
 */
namespace valrinex.prochart.ui
{
	using System;
	[System.Serializable]
	public class IndividualStudyDialog : net.swing.JDialog, net.awt.events.ActionListener, net.awt.events.ItemListener, net.awt.events.MouseListener
	{
		/// <summary>
		/// Edits the selected indicator unless it is a HorizontalLine. It shares
		/// indicatorEditorContainer with horizontalLineEditor, and SetupIndicatorEditPanel keeps at
		/// most one of the two visible.
		/// </summary>
		internal IndicatorEditor indicatorEditor;
		
		internal HorizontalLineIndicatorEditor horizontalLineEditor;
		
		/// <summary>
		/// Holds the indicator chooser and both editors. It starts hidden and is toggled by
		/// releasing the mouse on expandCollapseLabel.
		/// </summary>
		internal net.swing.JPanel indicatorEditorContainer;
		
		internal ChartPanel chart = null;
		
		internal net.swing.JButton doneButton = new net.swing.JButton(valrinex.prochart.Strings.GetString("IndividualStudyDialog.done"));
		
		internal net.swing.JButton editButton = new net.swing.JButton("Edit Script");
		
		internal net.swing.JLabel noPropertiesAvailableLabel = new net.swing.JLabel();
		
		internal System.String noPropertiesAvailableString = valrinex.prochart.Strings.GetString("IndividualStudyDialog.noEditableProperties");
		
		internal net.swing.JComboBox indicatorChooser = new net.swing.JComboBox();
		
		internal net.swing.JLabel indicatorLabel = new net.swing.JLabel(valrinex.prochart.Strings.GetString("IndividualStudyDialog.indicator"));
		
		internal MetaIndicatorPanel metaIndicatorEditor = new MetaIndicatorPanel();
		
		internal net.swing.JComboBox maTypeChooser = new net.swing.JComboBox();
		
		/// <summary>
		/// Display labels for the moving-average types. Index i pairs with maTypeArgs[i], so both
		/// arrays must keep the same length and order.
		/// </summary>
		internal System.String[] maTypes = new System.String[]{valrinex.prochart.Strings.GetString("MovingAverage.simple"), valrinex.prochart.Strings.GetString("MovingAverage.weighted"), valrinex.prochart.Strings.GetString("MovingAverage.exponential"), valrinex.prochart.Strings.GetString("MovingAverage.wilders")};
		
		/// <summary>
		/// Codes written into the study command for each maTypes entry. For example, the third
		/// label maps to "X".
		/// </summary>
		internal System.String[] maTypeArgs = new System.String[]{"S", "W", "X", "L"};
		
		internal net.swing.JComboBox priceTypeChooser = new net.swing.JComboBox();
		
		/// <summary>
		/// Display labels for the price types, paired by index with priceTypeArgs in the same way
		/// as the moving-average arrays.
		/// </summary>
		internal System.String[] priceTypes = new System.String[]{valrinex.prochart.Strings.GetString("PriceType.close"), valrinex.prochart.Strings.GetString("PriceType.open"), valrinex.prochart.Strings.GetString("PriceType.low"), valrinex.prochart.Strings.GetString("PriceType.high"), valrinex.prochart.Strings.GetString("PriceType.hl2"), valrinex.prochart.Strings.GetString("PriceType.hlc3"), valrinex.prochart.Strings.GetString("PriceType.hlc35"), valrinex.prochart.Strings.GetString("PriceType.ohlc4")};
		
		/// <summary>
		/// The order here is not ascending: the third label maps to PriceType(3) and the fourth to
		/// PriceType(2), so the lookups must always go through these arrays.
		/// </summary>
		internal valrinex.prochart.studies.PriceType[] priceTypeArgs = new valrinex.prochart.studies.PriceType[]{new valrinex.prochart.studies.PriceType(0), new valrinex.prochart.studies.PriceType(1), new valrinex.prochart.studies.PriceType(3), new valrinex.prochart.studies.PriceType(2), new valrinex.prochart.studies.PriceType(6), new valrinex.prochart.studies.PriceType(4), new valrinex.prochart.studies.PriceType(5), new valrinex.prochart.studies.PriceType(7)};
		
		internal valrinex.prochart.studies.Study currentStudy = null;
		
		/// <summary>
		/// Eight input rows, matched to the study's properties by index in both ConfigureUI and
		/// UpdateCurrentStudyItem.
		/// </summary>
		internal net.swing.JTextField[] fields = new net.swing.JTextField[]{new NumericTextField(4), new NumericTextField(4), new NumericTextField(4), new NumericTextField(4), new NumericTextField(4), new NumericTextField(4), new NumericTextField(4), new NumericTextField(4)};
		
		internal net.swing.JLabel[] labels = new net.swing.JLabel[]{new net.swing.JLabel("      "), new net.swing.JLabel("Label"), new net.swing.JLabel("Label"), new net.swing.JLabel("Label"), new net.swing.JLabel("Label"), new net.swing.JLabel("Label"), new net.swing.JLabel("Label"), new net.swing.JLabel("Label")};
		
		internal net.swing.JPanel fieldPanel = null;
		
		internal net.swing.JPanel spacer = null;
		
		internal net.swing.JLabel expandCollapseLabel = null;
		
		internal net.swing.JLabel expandCollapseDescription = new net.swing.JLabel("Standard Indicators");
		
		internal net.swing.JLabel metaExpandCollapseLabel = null;
		
		internal net.swing.JLabel metaExpandCollapseDescription = new net.swing.JLabel("Extra Indicators");
		/// <summary>
		/// Formats doubles for display and parses user input using Strings.locale. intFormatter
		/// parses integer fields the same way.
		/// </summary>
		private ILOG.J2CsMapping.Text.DummyFormat doubleFormatter = ILOG.J2CsMapping.Text.DummyFormat.GetInstance(valrinex.prochart.Strings.locale);
		
		private ILOG.J2CsMapping.Text.DummyFormat intFormatter = ILOG.J2CsMapping.Text.DummyFormat.GetIntegerInstance(valrinex.prochart.Strings.locale);
		/// <summary>
		/// Builds the whole layout once; the per-study content is filled in later by
		/// SetCurrentStudy. The dialog is modal and opens 150 pixels to the right of the chart's
		/// on-screen position.
		/// </summary>
		public IndividualStudyDialog(ChartPanel chart_0, net.swing.JFrame f):base(f, valrinex.prochart.Strings.GetString("IndividualStudyDialog.studyProperties"), true)
		{
			SetDefaultCloseOperation(net.swing.WindowConstants_Constants.EXIT_ON_CLOSE);
			SetModal(true);
			this.chart = chart_0;
			indicatorEditor = new IndicatorEditor(chart_0.innerChart.styleConstants);
			horizontalLineEditor = new HorizontalLineIndicatorEditor(chart_0.innerChart.styleConstants);
			net.swing.JPanel interior = new net.swing.JPanel(new VerticalLayoutManager());
			fieldPanel = new net.swing.JPanel(new VerticalLayoutManager());
			// noPropertiesAvailableLabel sits directly in fieldPanel, so ConfigureUI reaches
			// fieldPanel through this label's parent to set the study's titled border.
			fieldPanel.Add(noPropertiesAvailableLabel);
			int i = 0;
			net.swing.JPanel temp;
			// Each field and its label share their own right-aligned row panel. ConfigureUI later
			// adds a chooser to that same row, and shows or hides the whole row through
			// fields[i].GetParent().
			for (; i < fields.Length; i++)
			{
				temp = new net.swing.JPanel((net.awt.LayoutManager) new net.awt.FlowLayout(net.awt.FlowLayout.RIGHT));
				temp.Add(labels[i]);
				temp.Add(fields[i]);
				labels[i].SetVisible(false);
				fields[i].SetVisible(false);
				fields[i].AddActionListener(this);
				fieldPanel.Add(temp);
			}
			int j = 0;
			for (; j < maTypes.Length; j++)
			{
				maTypeChooser.AddItem(maTypes[j]);
			}
			int a = 0;
			for (; a < priceTypes.Length; a++)
			{
				priceTypeChooser.AddItem(priceTypes[a]);
			}
			net.swing.JPanel fieldInfo = new net.swing.JPanel(new net.awt.BorderLayout());
			fieldInfo.Add(fieldPanel, net.awt.BorderLayout.CENTER);
			interior.Add(fieldInfo);
			net.swing.JPanel expandCollapse = new net.swing.JPanel((net.awt.LayoutManager) new net.awt.FlowLayout(net.awt.FlowLayout.LEFT));
			expandCollapseLabel = new net.swing.JLabel((net.swing.Icon) IndicatorEditor.CreateImageIcon("DownArrowIcon.png"));
			expandCollapseLabel.AddMouseListener(this);
			expandCollapse.Add(expandCollapseLabel);
			expandCollapse.Add(expandCollapseDescription);
			interior.Add(expandCollapse);
			indicatorEditorContainer = new net.swing.JPanel(new VerticalLayoutManager());
			indicatorEditorContainer.SetBorder(net.swing.BorderFactory.CreateTitledBorder(null));
			net.swing.JPanel indicatorBox = new net.swing.JPanel((net.awt.LayoutManager) new net.awt.FlowLayout(net.awt.FlowLayout.LEFT));
			indicatorBox.Add(indicatorLabel);
			indicatorBox.Add(indicatorChooser);
			indicatorEditorContainer.Add(indicatorBox);
			indicatorEditorContainer.Add(indicatorEditor, net.awt.BorderLayout.CENTER);
			indicatorEditorContainer.Add(horizontalLineEditor, net.awt.BorderLayout.CENTER);
			horizontalLineEditor.SetVisible(false);
			horizontalLineEditor.chart = chart_0;
			indicatorEditor.chart = chart_0;
			indicatorEditorContainer.SetVisible(false);
			interior.Add(indicatorEditorContainer);
			expandCollapse = new net.swing.JPanel((net.awt.LayoutManager) new net.awt.FlowLayout(net.awt.FlowLayout.LEFT));
			metaExpandCollapseLabel = new net.swing.JLabel((net.swing.Icon) IndicatorEditor.CreateImageIcon("DownArrowIcon.png"));
			metaExpandCollapseLabel.AddMouseListener(this);
			expandCollapse.Add(metaExpandCollapseLabel);
			expandCollapse.Add(metaExpandCollapseDescription);
			interior.Add(expandCollapse);
			metaIndicatorEditor.chart = chart_0;
			interior.Add(metaIndicatorEditor);
			metaIndicatorEditor.SetVisible(false);
			net.swing.JPanel cornerpanel = new net.swing.JPanel((net.awt.LayoutManager) new net.awt.FlowLayout(net.awt.FlowLayout.RIGHT));
			cornerpanel.Add(editButton);
			cornerpanel.Add(doneButton);
			interior.Add(cornerpanel, net.awt.BorderLayout.SOUTH);
			GetContentPane().Add(interior);
			net.awt.Point newLoc = chart_0.GetLocationOnScreen();
			newLoc.Translate(150, 0);
			SetLocation(newLoc);
			doneButton.AddActionListener(this);
			editButton.AddActionListener(this);
			// ConfigureUI removes and re-adds this listener around each refill of the chooser.
			indicatorChooser.AddItemListener(this);
			Pack();
		}
		/// <summary>
		/// Done first commits the extra-indicator panel's edits, then sends the property command,
		/// then hides the dialog. Because the dialog is modal, hiding it returns control to the
		/// code that showed it.
		/// </summary>
		public virtual void  ActionPerformed(net.awt.events.ActionEvent e)
		{
			if (e != null)
			{
				System.Object src = e.Source;
				if (src == doneButton)
				{
					metaIndicatorEditor.UpdateCurrentIndicator();
					UpdateCurrentStudyItem();
					SetVisible(false);
				}
				else
				{
					
					if (src == editButton)
					{
					}
				}
			}
		}
		
		/// <summary>
		/// The edit button is shown only for a CustomStudy. ConfigureUI runs before the meta panel
		/// receives the study.
		/// </summary>
		public void SetCurrentStudy(valrinex.prochart.studies.Study study)
		{
			currentStudy = study;
			if ((System.Object) currentStudy is valrinex.prochart.customstudy.CustomStudy)
			{
				editButton.SetVisible(true);
			}
			else
			{
				editButton.SetVisible(false);
			}
			ConfigureUI();
			metaIndicatorEditor.SetStudy(study);
		}

		/// <summary>
		/// Finds the study's position, by reference, in the chart's price-study list or oscillator
		/// list. A CustomStudy is placed by IsPriceStudy and any other study by whether it is an
		/// Oscillator. If the study is not found, or it has no property values, nothing is sent.
		/// </summary>
		private void  UpdateCurrentStudyItem()
		{
			valrinex.prochart.studies.Study[] studyArray = null;
			if ((System.Object) currentStudy is valrinex.prochart.customstudy.CustomStudy)
			{
				if (((valrinex.prochart.customstudy.CustomStudy) (System.Object) currentStudy).IsPriceStudy())
				{
					studyArray = this.chart.innerChart.GetStudies();
				}
				else
				{
					studyArray = this.chart.innerChart.GetOscillators();
				}
			}
			else
			{
				if ((System.Object) currentStudy is valrinex.prochart.studies.Oscillator)
				{
					studyArray = this.chart.innerChart.GetOscillators();
				}
				else
				{
					studyArray = this.chart.innerChart.GetStudies();
				}
			}
			int id = - 1;
			
			int i = 0;
			for (; i < studyArray.Length; i++)
			{
				if (studyArray[i] == currentStudy)
					id = i;
			}
			if (id == - 1)
				return ;
			// Each property index j reads fields[j]. An empty field, or text that does not parse,
			// keeps the old value, while string and PriceType properties are always taken from the
			// two choosers.
			Object[] currentPropertyValues = currentStudy.GetPropertyValues();
			if (currentPropertyValues == null || currentPropertyValues.Length == 0)
			{
				return ;
			}
			Object[] newPropertyValues = new Object[currentPropertyValues.Length];
			
			int j = 0;
			Object o;
			System.String s;
			while (j < newPropertyValues.Length)
			{
				o = currentPropertyValues[j];
				s = fields[j].GetText();
				if (s.Length > 0 || o is valrinex.prochart.studies.PriceType || o is System.String)
				{
					if (currentPropertyValues[j] is System.String)
					{
						// A string property is the moving-average type: s becomes the code of the
						// selected label, and the String branch below stores it.
						s = this.MaType((System.String) maTypeChooser.GetSelectedItem());
					}
					else if (currentPropertyValues[j] is valrinex.prochart.studies.PriceType)
					{
						// A PriceType property is replaced by the chooser's PriceType object,
						// which the PriceType branch stores unchanged.
						o = this.PriceType((System.String) priceTypeChooser.GetSelectedItem());
					}
					try
					{
						// An integer property is read with the localized integer parser, which
						// returns null rather than throwing when the text does not parse.
						if (o is System.Nullable<int>)
						{
							try
							{
								ParseLocalizedInteger(s);
								newPropertyValues[j] = ParseLocalizedInteger(s);
							}
							catch (System.Exception ex)
							{
								int? ri = (int) ParseLocalizedDouble(s);
								newPropertyValues[j] = ri;
							}
						}
						else if (o is System.Nullable<double>)
						{
							// A double that does not parse likewise becomes null.
							newPropertyValues[j] = ParseLocalizedDouble(s);
						}
						else if (o is System.String)
						{
							newPropertyValues[j] = s;
						}
						else if (o is valrinex.prochart.studies.PriceType)
						{
							newPropertyValues[j] = o;
						}
					}
					catch (System.Exception exc)
					{
					}
					// A null from a failed parse keeps the old value, so the values after it stay
					// in their own positions.
					if (newPropertyValues[j] == null)
						newPropertyValues[j] = currentPropertyValues[j];
				}
				else
				{
					newPropertyValues[j] = currentPropertyValues[j];
				}
				j++;
			}
			System.String ret = "";
			if (newPropertyValues == null)
				return ;
			// Non-null values are joined, each followed by ';'. Doubles go through
			// CommandProcessor.saveFormatter rather than the display formatter. Null entries add
			// nothing to the string.
			for (int i2 = 0; i2 < newPropertyValues.Length; i2++)
			{
				if (newPropertyValues[i2] != null)
					ret += this.TranslateLocalizedInputStringToGeneric(newPropertyValues[i2]) + ";";
			}
			// Example: an oscillator whose studyNumber is 3, with values 14 and "S", produces the
			// command "OSM;3;14;S;". Price studies use "STM;" instead.
			System.String prefix = "STM;";
			if ((System.Object) currentStudy is valrinex.prochart.customstudy.CustomStudy)
			{
				if (!((valrinex.prochart.customstudy.CustomStudy) (System.Object) currentStudy).IsPriceStudy())
				{
					prefix = "OSM;";
				}
			}
			else if ((System.Object) currentStudy is valrinex.prochart.studies.Oscillator)
				prefix = "OSM;";
			this.chart.DoCommand(prefix + studyArray[id].studyNumber + ";" + ret);
			// The GUI connector, when one is present, is told about the study after the chart has
			// run the command.
			if (this.chart != null && this.chart.GetGUIConnector() != null)
				this.chart.GetGUIConnector().UpdateStudy(currentStudy);
		}
		
		/// <summary>
		/// Rebuilds the rows for currentStudy. Property values, property names and tooltips (from
		/// GetTooltipNames) are all read at the same index k.
		/// </summary>
		private void  ConfigureUI()
		{
			Object[] properties = currentStudy.GetPropertySet().GetProperties();
			System.String[] names = currentStudy.GetPropertySet().GetPropertyNames();
			System.String[] tooltipNames = GetTooltipNames(currentStudy);
			noPropertiesAvailableLabel.SetText(names == null?noPropertiesAvailableString:"");
			// The border title is the study name cut before its first '('. For example,
			// "Momentum(10)" gives "Momentum"; a name without '(' is used whole.
			if (!(currentStudy.GetName().IndexOf('(') == - 1))
				((net.swing.JPanel) noPropertiesAvailableLabel.GetParent()).SetBorder(net.swing.BorderFactory.CreateTitledBorder(currentStudy.GetName().Substring(0, (System.Math.Min(currentStudy.GetName().Length, currentStudy.GetName().IndexOf("(")) - 0))));
			else
				((net.swing.JPanel) noPropertiesAvailableLabel.GetParent()).SetBorder(net.swing.BorderFactory.CreateTitledBorder(currentStudy.GetName()));
			// A component has only one parent at a time, so both choosers are detached from the
			// previous study's row before either is added to a new one.
			if (maTypeChooser.GetParent() != null)
			{
				maTypeChooser.GetParent().Remove(maTypeChooser);
			}
			if (priceTypeChooser.GetParent() != null)
			{
				priceTypeChooser.GetParent().Remove(priceTypeChooser);
			}
			int k = 0;
			bool isPriceStudy;
			while (names != null && k < names.Length)
			{
				fields[k].GetParent().SetVisible(true);
				if (properties[k] is System.String)
				{
					labels[k].SetText(valrinex.prochart.Strings.GetString("IndividualStudyDialog.movingAverageType"));
					labels[k].SetVisible(true);
					labels[k].GetParent().Add(maTypeChooser);
					fields[k].SetVisible(false);
					maTypeChooser.SetSelectedIndex(MaTypeIndex((System.String) properties[k]));
					maTypeChooser.SetVisible(true);
					maTypeChooser.SetToolTipText(tooltipNames[k]);
				}
				else if (properties[k] is valrinex.prochart.studies.PriceType)
				{
					// For a VolumeStudy whose GetDoVolume is true, the price-type row is hidden
					// entirely instead of offering a chooser.
					isPriceStudy = false;
					if ((System.Object) currentStudy is valrinex.prochart.studies.VolumeStudy)
						isPriceStudy = ((valrinex.prochart.studies.VolumeStudy) (System.Object) currentStudy).GetDoVolume();
					if (!isPriceStudy)
					{
						labels[k].SetText(valrinex.prochart.Strings.GetString("IndividualStudyDialog.priceType"));
						labels[k].SetVisible(true);
						labels[k].GetParent().Add(priceTypeChooser);
						fields[k].SetVisible(false);
						priceTypeChooser.SetSelectedIndex(PriceTypeIndex((valrinex.prochart.studies.PriceType) properties[k]));
						priceTypeChooser.SetVisible(true);
						priceTypeChooser.SetToolTipText(tooltipNames[k]);
					}
					else
					{
						fields[k].SetVisible(false);
						labels[k].SetVisible(false);
						fields[k].GetParent().SetVisible(false);
					}
				}
				else
				{
					// A numeric property shows its localized value, its property name as the
					// label, and its tooltip.
					fields[k].SetVisible(true);
					labels[k].SetVisible(true);
					fields[k].SetText(LocalizedFormat(properties[k]));
					labels[k].SetText(names[k]);
					fields[k].SetToolTipText(tooltipNames[k]);
				}
				k++;
			}
			// Rows past the last property are hidden together with their row panels, so nothing
			// from a previous study is left showing.
			while (k < fields.Length)
			{
				fields[k].SetVisible(false);
				labels[k].SetVisible(false);
				fields[k].GetParent().SetVisible(false);
				k++;
			}
			// The listener is removed while the chooser is emptied and refilled, so those changes
			// do not reach ItemStateChanged. It is added back after the first indicator has been
			// set up.
			indicatorChooser.RemoveItemListener(this);
			indicatorChooser.RemoveAllItems();
			System.Collections.ArrayList arrayL = currentStudy.GetIndicators();
			ILOG.J2CsMapping.Collections.IIterator iter = new ILOG.J2CsMapping.Collections.IteratorAdapter(arrayL.GetEnumerator());
			System.String name;
			while (iter.HasNext())
			{
				name = ((valrinex.prochart.studies.Indicator) iter.Next()).GetName();
				indicatorChooser.AddItem(name);
			}
			// Expects the study to have at least one indicator. The first one is loaded into the
			// editor, matching the chooser's first item.
			valrinex.prochart.studies.Indicator ind = (valrinex.prochart.studies.Indicator) arrayL[0];
			SetupIndicatorEditPanel(ind);
			fieldPanel.Validate();
			indicatorChooser.AddItemListener(this);
			if (!StyleConstants.JAVA)
				metaIndicatorEditor.indicatorsInUseList.SetSelectedValue(null, false);
			Pack();
		}

		/// <summary>
		/// Looks up the chosen name on the study. SetupIndicatorEditPanel ignores a null result,
		/// and Pack resizes the dialog for whichever editor is now shown.
		/// </summary>
		public virtual void  ItemStateChanged(net.awt.events.ItemEvent e)
		{
			System.String s = (System.String) indicatorChooser.GetSelectedItem();
			valrinex.prochart.studies.Indicator ind = currentStudy.GetIndicator(s);
			SetupIndicatorEditPanel(ind);
			Pack();
		}
		
		/// <summary>
		/// HorizontalLine indicators go to horizontalLineEditor and all others to indicatorEditor.
		/// An indicator whose style is 6 is still loaded into indicatorEditor, but that editor
		/// stays hidden.
		/// </summary>
		private void  SetupIndicatorEditPanel(valrinex.prochart.studies.Indicator ind)
		{
			if (ind != null)
			{
				if ((System.Object) ind is valrinex.prochart.studies.HorizontalLine)
				{
					horizontalLineEditor.SetIndicator(ind);
					indicatorEditor.SetVisible(false);
					horizontalLineEditor.SetVisible(true);
				}
				else
				{
					indicatorEditor.SetIndicator(ind);
					if (ind.GetStyle() == valrinex.prochart.studies.Indicator.FILL_SPAN)
					{
						indicatorEditor.SetVisible(false);
					}
					else
					{
						indicatorEditor.SetVisible(true);
					}
					horizontalLineEditor.SetVisible(false);
				}
			}
		}
		
		/// <summary>
		/// Maps a chooser label back to its code. An unknown label gives "S", the code of the first
		/// label.
		/// </summary>
		private System.String MaType(System.String ins0)
		{
			for (int i = 0; i < maTypes.Length; i++)
			{
				if (ins0.Equals(maTypes[i]))
					return maTypeArgs[i];
			}
			return "S";
		}
		
		/// <summary>
		/// Same lookup for price types. An unknown label gives a new PriceType(0), the same
		/// argument as the first entry.
		/// </summary>
		private valrinex.prochart.studies.PriceType PriceType(System.String ins0)
		{
			for (int i = 0; i < priceTypes.Length; i++)
			{
				if (ins0.Equals(priceTypes[i]))
					return priceTypeArgs[i];
			}
			return new valrinex.prochart.studies.PriceType(0);
		}
		
		/// <summary>
		/// Finds the chooser index of a PriceType by Equals. If nothing matches, it prints a
		/// console line and selects index 0.
		/// </summary>
		private int PriceTypeIndex(valrinex.prochart.studies.PriceType ins0)
		{
			for (int i = 0; i < priceTypeArgs.Length; i++)
			{
				if (priceTypeArgs[i].Equals(ins0))
					return i;
			}
			System.Console.Out.WriteLine("fell through");
			return 0;
		}
		
		/// <summary>
		/// Same lookup for moving-average codes; for example, "W" gives index 1.
		/// </summary>
		private int MaTypeIndex(System.String ins0)
		{
			for (int i = 0; i < maTypeArgs.Length; i++)
			{
				if (maTypeArgs[i].Equals(ins0))
					return i;
			}
			System.Console.Out.WriteLine("fell through");
			return 0;
		}
		
		/// <summary>
		/// Builds ten resource keys from the study's class name after its last '.'. For example,
		/// class Foo gives "Foo.propertyTooltip0" through "Foo.propertyTooltip9", and ConfigureUI
		/// reads them by property index.
		/// </summary>
		private System.String[] GetTooltipNames(valrinex.prochart.studies.Study currentStudy_0)
		{
			System.String[] names = new System.String[10];
			System.String className = currentStudy_0.GetType().FullName;
			className = className.Substring(className.LastIndexOf('.') + 1);
			for (int i = 0; i < names.Length; i++)
			{
				names[i] = valrinex.prochart.Strings.GetString(className + ".propertyTooltip" + i);
			}
			return names;
		}
		public virtual void  MouseClicked(net.awt.events.MouseEvent arg0)
		{
		}
		public virtual void  MouseEntered(net.awt.events.MouseEvent e)
		{
		}
		public virtual void  MouseExited(net.awt.events.MouseEvent e)
		{
		}
		public virtual void  MousePressed(net.awt.events.MouseEvent e)
		{
		}
		/// <summary>
		/// Only the two arrow labels register this listener, so any source other than
		/// expandCollapseLabel is metaExpandCollapseLabel. Each release flips that panel's
		/// visibility and its description text, then Pack resizes the dialog.
		/// </summary>
		public virtual void  MouseReleased(net.awt.events.MouseEvent e)
		{
			if (e.Source == expandCollapseLabel)
			{
				bool b = indicatorEditorContainer.IsVisible();
				b = !b;
				indicatorEditorContainer.SetVisible(b);
				if (b)
					expandCollapseDescription.SetText("Hide Standard Indicators");
				else
					expandCollapseDescription.SetText("Standard Indicators");
			}
			else
			{
				bool b = metaIndicatorEditor.IsVisible();
				b = !b;
				metaIndicatorEditor.SetVisible(b);
				if (b)
					metaExpandCollapseDescription.SetText("Hide Extra Indicators");
				else
					metaExpandCollapseDescription.SetText("Extra Indicators");
			}
			Pack();
		}
		
		public virtual void  OnCustomStudyReady(valrinex.prochart.studies.Study s)
		{
		}

		/// <summary>
		/// Used only when building the command. Doubles are written with
		/// CommandProcessor.saveFormatter instead of doubleFormatter; all other values use
		/// ToString.
		/// </summary>
		private System.String TranslateLocalizedInputStringToGeneric(System.Object ins0)
		{
			if (ins0 is System.Nullable<double>)
			{
				return valrinex.prochart.CommandProcessor.saveFormatter.Format((double) ((double) ((System.Nullable<double>) ins0)));
			}
			else
				return ins0.ToString();
		}
		
		/// <summary>
		/// Display counterpart: doubles go through the locale formatter, and all other values use
		/// ToString.
		/// </summary>
		private System.String LocalizedFormat(System.Object ins0)
		{
			if (ins0 is System.Nullable<double>)
			{
				return doubleFormatter.Format(ins0);
			}
			else
				return ins0.ToString();
		}
		
		/// <summary>
		/// Returns null instead of throwing when the text does not parse.
		/// </summary>
		private System.Nullable<double> ParseLocalizedDouble(System.String ins0)
		{
			try
			{
				return System.Convert.ToDouble(doubleFormatter.Parse(ins0));
			}
			catch (System.Exception e)
			{
				System.Nullable<double> res;
				res = null;
				return res;
			}
		}
		
		/// <summary>
		/// Integer counterpart of ParseLocalizedDouble, also returning null on any parse failure.
		/// </summary>
		private System.Nullable<int> ParseLocalizedInteger(System.String ins0)
		{
			try
			{
				return System.Convert.ToInt32(intFormatter.Parse(ins0));
			}
			catch (System.Exception e)
			{
				System.Nullable<int> res;
				res = null;
				return res;
			}
		}
	}
}
