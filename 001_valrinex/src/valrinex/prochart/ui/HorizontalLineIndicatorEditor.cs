/*
 * Builds a panel of labelled rows for a horizontal line's colour, style, width and value, and
 * keeps the edited indicator in step with them. The constructor fills the combo boxes from
 * localized strings and registers the panel as listener, SetIndicator loads an indicator's
 * settings into the controls, and every item change, action or key release then runs
 * UpdateIndicator, which writes all settings back and redraws the chart. The indicator field
 * doubles as a guard: while it is null, listener callbacks change nothing.
 */
using System;
using System.Text;
using valrinex.prochart.studies;
using net.awt;
using net.awt.events;
using net.swing;
using net.awt.image;

namespace valrinex.prochart.ui
{

[Serializable]
public class HorizontalLineIndicatorEditor : JPanel, ItemListener, ActionListener, KeyListener
{
	/// <summary>
	/// Holds the controls in the same order as labels and choiceStrings, so index i pairs a label,
	/// a control and its choice list.
	/// </summary>
	internal AWTComponent[] components;
	/// <summary>
	/// Redraw is skipped while this is null; it is also handed to the colour picker in
	/// SetIndicator, so it must be set before that call.
	/// </summary>
	internal ChartPanel chart = null;
	
	internal ui.color.ColorIndexPicker colorPicker = new ui.color.ColorIndexPicker();
	internal JComboBox lineStyleChooser = new JComboBox();
	internal JComboBox lineWidthChooser = new JComboBox();
	internal NumericTextField valueField = new NumericTextField(5);	
	// This is the reference to the Indicator we are editing
	internal Indicator indicator = null;
	
	/// <summary>
	/// Rows without a choice list are null, so only the style and width combo boxes get items.
	/// </summary>
	internal string[][] choiceStrings = new string[][]{null, new string[]{"lineSolid", "lineDashed", "lineDotted"}, new string[]{"lineWidth1", "lineWidth2", "lineWidth3", "lineWidth4"}, null};
	internal string[] labels = new string[]{"color", "lineStyle", "lineWidth", "value"};
	
	// This is the panel where we put all the bits and bobs.  It is needed
	// only so that we can center the bits in the middle of the space.
	internal JPanel bodyPanel = null;

	/// <summary>
	/// Formats the value into the text field in SetIndicator and parses it back in UpdateIndicator.
	/// </summary>
	internal ILOG.J2CsMapping.Text.DummyFormat numberFormat = ILOG.J2CsMapping.Text.DummyFormat.GetInstance(Strings.locale);

	public HorizontalLineIndicatorEditor(StyleConstants styleConstants) : base(new BorderLayout())
	{
		this.components = new AWTComponent[]{colorPicker, lineStyleChooser, lineWidthChooser, valueField};
		this.bodyPanel = new JPanel(new VerticalLayoutManager());
		
		LocalizeStringArray(labels);
		// Localization happens before the combo boxes are filled, so their items carry localized
		// text rather than keys.
		LocalizeStringArray(choiceStrings[1]);
		LocalizeStringArray(choiceStrings[2]);
		
		colorPicker.SetSelectedIndex(0);
		colorPicker.SetStyleConstants(styleConstants);
		// Add labels and components to the panel,
		// with some special exceptions to handle combo boxes.
		int i;
		for (i = 0; i < this.components.Length; i++)
		{
			LightweightContainer container = new LightweightContainer(new FlowLayout(FlowLayout.LEFT));
			JLabel label = new JLabel(this.labels[i]);
			container.Add(label);
			container.Add(this.components[i]);
			// comboboxes require special care because they hold a list of choices
			// that AWT does not allow us to change until we compose the combobox
			// itself
			if (this.choiceStrings[i] != null && this.components[i] is JComboBox)
			{
				int j;
				for (j = 0; j < this.choiceStrings[i].Length; j++)
				{
					// An entry ending in ".gif" becomes an icon whose description is that same
					// string, which is what GetItemForName and UpdateIndicator compare against.
					if (this.choiceStrings[i][j].EndsWith(".gif"))
					{
						ImageIcon icon = CreateImageIcon(this.choiceStrings[i][j]);
						((JComboBox) this.components[i]).AddItem(icon);
					}
					else ((JComboBox) this.components[i]).AddItem(this.choiceStrings[i][j]);
				}
				((JComboBox) this.components[i]).AddItemListener(this);
			}
			else
			{
				if (this.components[i] is JCheckBox)
				{
					((JCheckBox) this.components[i]).AddItemListener(this);
				}
			}
			this.bodyPanel.Add(container);
		}
		this.valueField.AddActionListener(this);
		this.valueField.AddKeyListener(this);
		Add(this.bodyPanel, BorderLayout.CENTER);
	}
	
	public override void SetEnabled(bool enabled)
	{
		EnableComponents(this, enabled);
	}
	
	private void EnableComponents(AWTComponent c, bool enabled)
	{
		if (c is AWTContainer)
		{
			AWTComponent[] components = ((AWTContainer) c).GetComponents();
			for (int i = 0; i < components.Length; i++)
			{
				EnableComponents(components[i], enabled);
			}
		}
		// The panel itself is skipped because calling SetEnabled on it would re-enter the override
		// and recurse without end.
		if (c != this) c.SetEnabled(enabled);
	}
	
	// Return an ImageIcon for the given image path.
	protected internal static ImageIcon CreateImageIcon(string path)
	{
		Image pic = PChart.GetImage(typeof(HorizontalLineIndicatorEditor), path);
		ImageIcon result = new ImageIcon(pic);
		result.SetDescription(path);
		return result;
	}

	// Assign an Indicator to this editor for configuration
	// Call this method when you want to have people see the settings for a particular
	// Indicator.  Call this only once.
	public void SetIndicator(Indicator ind)
	{
		// Setting the controls below fires ItemStateChanged; with indicator null, UpdateIndicator
		// returns at once instead of writing half-loaded settings back.
		indicator = null;	// make sure we don't send out a changed notify

		colorPicker.SetColorPalette(ind.GetPaletteColors());
		colorPicker.indicator = ind;
		colorPicker.chart = this.chart;
		colorPicker.SetSelectedIndex(ind.GetColorIndex());

		// Widths are 1-based and indices 0-based: width 3 selects index 2, the "lineWidth3" entry.
		lineWidthChooser.SetSelectedIndex(ind.GetLineWidth() - 1);
		// Styles 0, 1 and 2 map to solid, dashed and dotted; any other value leaves the style
		// selection unchanged.
		switch (ind.GetLineStyle())
		{
			case valrinex.prochart.studies.Indicator.SOLID:
				lineStyleChooser.SetSelectedItem(GetItemForName(lineStyleChooser, Strings.GetString("IndicatorEditor.lineSolid")));
				break;
			case valrinex.prochart.studies.Indicator.DASHED:
				lineStyleChooser.SetSelectedItem(GetItemForName(lineStyleChooser, Strings.GetString("IndicatorEditor.lineDashed")));
				break;
			case valrinex.prochart.studies.Indicator.DOTTED:
				lineStyleChooser.SetSelectedItem(GetItemForName(lineStyleChooser, Strings.GetString("IndicatorEditor.lineDotted")));
				break;
		}
		
		valueField.SetText(numberFormat.Format(((HorizontalLine) ind).GetValue()));
	
		indicator = ind;	// now we are free to send out notifications of change
	}

	// Copy the current settings of the editor to the Indicator.
	// Both this plus the visual settings are updated
	private void UpdateIndicator()
	{
		if (indicator == null) return;
		
		// Reverses the mapping in SetIndicator: index 2 gives width 3.
		indicator.SetLineWidth(lineWidthChooser.GetSelectedIndex() + 1);
		// Expects the selected item to be an icon whose description equals the localized style
		// name.
		ImageIcon curStyle = (ImageIcon) lineStyleChooser.GetSelectedItem();
		string curStyleName = curStyle.GetDescription();
		if (curStyleName.Equals(Strings.GetString("IndicatorEditor.lineSolid"))) indicator.SetLineStyle(valrinex.prochart.studies.Indicator.SOLID);
		else if (curStyleName.Equals(Strings.GetString("IndicatorEditor.lineDashed"))) indicator.SetLineStyle(valrinex.prochart.studies.Indicator.DASHED);
		else if (curStyleName.Equals(Strings.GetString("IndicatorEditor.lineDotted"))) indicator.SetLineStyle(valrinex.prochart.studies.Indicator.DOTTED);
		
		// If the text cannot be parsed, the old value stays, while the width and style set above
		// are still applied.
		try
		{
			((HorizontalLine) indicator).SetValue(System.Convert.ToDouble(numberFormat.Parse(valueField.GetText())));
		}
		catch (System.Exception)
		{
			// do nothing
		}
		
		if (this.chart != null) this.chart.RedrawChart();
	}
	
// Callback from the text field
	public virtual void ActionPerformed(ActionEvent e)
	{
		// Assume that the text input fields are the ONLY things that act like this.
		// If there are other action event senders then this will have to change.
		UpdateIndicator();
	}

	public virtual void ItemStateChanged(ItemEvent e)
	{
		UpdateIndicator();
	}

	// Helper method to find the right combobox item given its name
	private object GetItemForName(JComboBox selector, string name)
	{
		// Only icon items are compared; a name that matches no icon gives null.
		for (int i = 0; i < selector.GetItemCount(); i++)
		{
			object item = selector.GetItemAt(i);
			if (item is ImageIcon)
			{
				if (((ImageIcon) item).GetDescription().Equals(name)) return item;
			}
		}
		return null;
	}

	// Change strings in the array of strings to their localized counterparts.
	// There are also some strings that shouldn't be reloaded (e.g. items in combo boxes
	// that are being used for IDs).
	internal static void LocalizeStringArray(String[] s)
	{
		for (int i = 0; i < s.Length; i++)
		{
			// don't do anything for null strings
			if (s[i] != null) s[i] = Strings.GetString("IndicatorEditor." + s[i]);
		}
	}

// Callback from textfields
	public virtual void KeyPressed(KeyEvent arg0)
	{
	}
	/// <summary>
	/// Runs on every keystroke, so partial text is parsed as the user types and text that fails to
	/// parse is ignored.
	/// </summary>
	public virtual void KeyReleased(KeyEvent e)
	{
		// This means the textfield is changing
		UpdateIndicator();
	}
	public virtual void KeyTyped(KeyEvent e)
	{
	}
} // {/class}
} // {/namespace}
