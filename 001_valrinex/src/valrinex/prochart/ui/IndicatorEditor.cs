/*
 * Builds a panel of labelled rows, one per drawing property of an indicator, and keeps the
 * controls and the indicator in step in both directions. SetIndicator loads an indicator's style,
 * colours, line style, width, marker and up/down flag into the controls. After that, any item
 * change on a combo box or the check box calls UpdateIndicator, which writes every control back to
 * the indicator and redraws the chart. The parallel arrays components, labels and choiceStrings
 * share one index per row. The two colour pickers receive the indicator and chart references
 * directly instead of going through the item listener.
 */
using System;
using net.awt;
using net.awt.events;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Util.Logging;
using net.swing;
namespace valrinex.prochart.ui
{
	
	[System.Serializable]
	public class IndicatorEditor:net.swing.JPanel, net.awt.events.ItemListener
	{
        /// <summary>
        /// Row controls in display order; index i matches labels[i] and choiceStrings[i].
        /// </summary>
        internal net.awt.AWTComponent[] components;
        internal valrinex.prochart.ui.color.ColorIndexPicker[] colorPickers;
        /// <summary>
        /// SetIndicator hands this reference to the colour pickers, so it must be set before that
        /// call for them to see it; when it is null, UpdateIndicator skips the redraw.
        /// </summary>
        internal ChartPanel chart = null;
        internal valrinex.prochart.ui.color.ColorIndexPicker colorPicker = new valrinex.prochart.ui.color.ColorIndexPicker();
        internal valrinex.prochart.ui.color.ColorIndexPicker dnColorPicker = new valrinex.prochart.ui.color.ColorIndexPicker();
        internal net.swing.JComboBox lineStyleChooser = new net.swing.JComboBox();
        internal net.swing.JComboBox lineWidthChooser = new net.swing.JComboBox();
        internal net.swing.JComboBox markerStyleChooser = new net.swing.JComboBox();
        internal net.swing.JComboBox styleChooser = new net.swing.JComboBox();
        internal net.swing.JCheckBox upDownChooser = new net.swing.JCheckBox();
        /// <summary>
        /// Null while SetIndicator is loading the controls, so the item events those selections
        /// fire leave the indicator unchanged.
        /// </summary>
        internal valrinex.prochart.studies.Indicator indicator = null;
        /// <summary>
        /// Per-row choice keys, which the constructor replaces in place with display text. The null
        /// rows (colour, up/down check box, down colour) get no items. An entry that ends in .gif
        /// after localizing becomes an icon whose description is that text.
        /// </summary>
        internal string[][] choiceStrings = new string[][]{new string[]{"line", "marker", "step", "bar", "mountain", "invisible"}, null, new string[]{"lineSolid", "lineDashed", "lineDotted"}, new string[]{"lineWidth1", "lineWidth2", "lineWidth3", "lineWidth4"}, new string[]{"markerDot", "markerCircle", "markerTriangle", "markerDiamond"}, null, null};
        /// <summary>
        /// Label keys, also replaced in place with display text by the constructor.
        /// </summary>
        internal string[] labels = new string[]{"indicatorStyle", "color", "lineStyle", "lineWidth", "markerStyle", "useUpDownColor", "downColor"};
        internal net.swing.JPanel bodyPanel = null;

        public IndicatorEditor(StyleConstants styleConstants):base((net.awt.LayoutManager)new net.awt.BorderLayout())
        {
            int i;
            LightweightContainer row;
            net.swing.JLabel label;
            int j;
            net.swing.ImageIcon img;
            // The order here fixes the row order and must stay aligned with labels and
            // choiceStrings.
            components = new net.awt.AWTComponent[]{styleChooser, colorPicker, lineStyleChooser, lineWidthChooser, markerStyleChooser, upDownChooser, dnColorPicker};
            colorPickers = new valrinex.prochart.ui.color.ColorIndexPicker[]{colorPicker, dnColorPicker};
            bodyPanel = new net.swing.JPanel((net.awt.LayoutManager)new VerticalLayoutManager());
            // Localizing must run before the rows are built, because the loop reads the arrays as
            // display text; choiceStrings entries 1, 5 and 6 are null and are not passed in.
            LocalizeStringArray(labels);
            LocalizeStringArray(choiceStrings[0]);
            LocalizeStringArray(choiceStrings[2]);
            LocalizeStringArray(choiceStrings[3]);
            LocalizeStringArray(choiceStrings[4]);
            // Both pickers start on the first colour and share the caller's style constants.
            for (i = 0; i < colorPickers.Length; i++)
            {
                colorPickers[i].SetSelectedIndex(0);
                colorPickers[i].SetStyleConstants(styleConstants);
            }
            // Marks the second picker as the down-colour picker.
            dnColorPicker.dnColor = true;
            for (i = 0; i < components.Length; i++)
            {
                row = new LightweightContainer(new net.awt.FlowLayout(net.awt.FlowLayout.LEFT));
                label = new net.swing.JLabel(labels[i]);
                row.Add(label);
                row.Add(components[i]);
                // Only rows that have choices and a combo box get items and the item listener; the
                // colour pickers get neither here.
                if (choiceStrings[i] != null && components[i] is net.swing.JComboBox)
                {
                    for (j = 0; j < choiceStrings[i].Length; j++)
                    {
                        // Text ending in .gif is loaded as an image and added as an icon, so
                        // GetItemForName and UpdateIndicator can match it by its description; any
                        // other text is added as a plain string.
                        if (choiceStrings[i][j].EndsWith(".gif"))
                        {
                            img = CreateImageIcon(choiceStrings[i][j]);
                            ((net.swing.JComboBox)components[i]).AddItem(img);
                        }
                        else
                            ((net.swing.JComboBox)components[i]).AddItem(choiceStrings[i][j]);
                    }
                    ((net.swing.JComboBox)components[i]).AddItemListener(this);
                }
                else
                {
                    // The up/down check box reports toggles through the same listener.
                    if (components[i] is net.swing.JCheckBox)
                    {
                        ((net.swing.JCheckBox)components[i]).AddItemListener(this);
                    }
                }
                // VerticalLayoutManager stacks the rows from top to bottom.
                bodyPanel.Add(row);
            }
            Add(bodyPanel, net.awt.BorderLayout.CENTER);
        }
        
        /// <summary>
        /// Enables or disables every nested control but not this panel itself, and never calls the
        /// base method.
        /// </summary>
        public override void SetEnabled(bool enabled)
        {
            EnableComponents(this, enabled);
        }
        
        /// <summary>
        /// Walks the component tree depth first, setting children before their parent. The root
        /// panel is skipped by reference, because calling SetEnabled on it would re-enter this
        /// override without end.
        /// </summary>
        private void EnableComponents(net.awt.AWTComponent c, bool enabled)
        {
            if (c is net.awt.AWTContainer)
            {
                net.awt.AWTComponent[] comps = ((net.awt.AWTContainer)c).GetComponents();
                for (int i = 0; i < comps.Length; i++)
                {
                    EnableComponents(comps[i], enabled);
                }
            }
            if (!ReferenceEquals(c, this))
                c.SetEnabled(enabled);
        }
        
        /// <summary>
        /// Loads an image through PChart relative to this class and stores the path as the icon
        /// description, which is the text later lookups compare against.
        /// </summary>
        protected internal static net.swing.ImageIcon CreateImageIcon(string path)
        {
            net.awt.Image image = PChart.GetImage(typeof(IndicatorEditor), path);
            net.swing.ImageIcon icon = new net.swing.ImageIcon(image);
            icon.SetDescription(path);
            return icon;
        }
        
        /// <summary>
        /// ind must not be null. Clearing indicator first makes UpdateIndicator ignore the item
        /// events fired by the selections below; the field is set again only at the end, once every
        /// control shows ind's values.
        /// </summary>
        public void SetIndicator(valrinex.prochart.studies.Indicator ind)
        {
            indicator = null;
            // Each picker gets the indicator's palette plus the indicator and the current chart
            // reference.
            for (int i = 0; i < colorPickers.Length; i++)
            {
                colorPickers[i].SetColorPalette(ind.GetPaletteColors());
                colorPickers[i].indicator = ind;
                colorPickers[i].chart = this.chart;
            }
            colorPicker.SetSelectedIndex(ind.GetColorIndex());
            dnColorPicker.SetSelectedIndex(ind.GetDnColorIndex());
            // Style codes map to choices as 0 line, 1 bar, 2 mountain, 3 marker, 4 invisible, 5
            // step; any other code leaves the selection as it was. Selection is by display text,
            // matching the plain string items.
            switch (ind.GetStyle())
            {
                case valrinex.prochart.studies.Indicator.BAR:
                    styleChooser.SetSelectedItem(Strings.GetString("IndicatorEditor.bar"));
                    break;
                
                case valrinex.prochart.studies.Indicator.LINE:
                    styleChooser.SetSelectedItem(Strings.GetString("IndicatorEditor.line"));
                    break;
                
                case valrinex.prochart.studies.Indicator.STEP:
                    styleChooser.SetSelectedItem(Strings.GetString("IndicatorEditor.step"));
                    break;
                
                case valrinex.prochart.studies.Indicator.MOUNTAIN:
                    styleChooser.SetSelectedItem(Strings.GetString("IndicatorEditor.mountain"));
                    break;
                
                case valrinex.prochart.studies.Indicator.INVISIBLE:
                    styleChooser.SetSelectedItem(Strings.GetString("IndicatorEditor.invisible"));
                    break;
                
                case valrinex.prochart.studies.Indicator.DOT:
                    styleChooser.SetSelectedItem(Strings.GetString("IndicatorEditor.marker"));
                    break;
                }
            // Widths 1 to 4 map to indexes 0 to 3; for example, width 3 selects index 2.
            lineWidthChooser.SetSelectedIndex(ind.GetLineWidth() - 1);
            // Line style codes are 0 solid, 1 dashed, 2 dotted. Selection goes through
            // GetItemForName, which only finds icon items and otherwise returns null.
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
            // Marker codes are 0 dot, 1 diamond, 2 circle, 3 triangle.
            switch (ind.GetMarkerStyle())
            {
                case 2:
                    markerStyleChooser.SetSelectedItem(GetItemForName(markerStyleChooser, Strings.GetString("IndicatorEditor.markerCircle")));
                    break;
                
                case 1:
                    markerStyleChooser.SetSelectedItem(GetItemForName(markerStyleChooser, Strings.GetString("IndicatorEditor.markerDiamond")));
                    break;
                
                case 0:
                    markerStyleChooser.SetSelectedItem(GetItemForName(markerStyleChooser, Strings.GetString("IndicatorEditor.markerDot")));
                    break;
                
                case 3:
                    markerStyleChooser.SetSelectedItem(GetItemForName(markerStyleChooser, Strings.GetString("IndicatorEditor.markerTriangle")));
                    break;
                }
            // The marker choice applies only to style 3 (marker), and line style and width only to
            // styles 0 (line) and 5 (step); UpdateIndicator repeats the same rule after each
            // change.
            markerStyleChooser.SetEnabled(ind.GetStyle() == valrinex.prochart.studies.Indicator.DOT);
            lineStyleChooser.SetEnabled(ind.GetStyle() == valrinex.prochart.studies.Indicator.LINE || ind.GetStyle() == valrinex.prochart.studies.Indicator.STEP);
            lineWidthChooser.SetEnabled(ind.GetStyle() == valrinex.prochart.studies.Indicator.LINE || ind.GetStyle() == valrinex.prochart.studies.Indicator.STEP);
            upDownChooser.SetSelected(ind.UseUpDownColors());
            indicator = ind;
        }
        
        /// <summary>
        /// Writes every control back to the indicator, not just the one that changed, then
        /// refreshes which controls are enabled and redraws the chart when one is set.
        /// </summary>
        private void UpdateIndicator()
        {
            if (indicator == null)
                return ;
            // The style chooser is read as a string, while the marker and line style choosers
            // below are read as icons and matched by description. All comparisons use the same
            // localized text the items were built from.
            string style = (string)styleChooser.GetSelectedItem();
            if (style.Equals(Strings.GetString("IndicatorEditor.bar")))
                indicator.SetStyle(valrinex.prochart.studies.Indicator.BAR);
            else if (style.Equals(Strings.GetString("IndicatorEditor.line")))
                indicator.SetStyle(valrinex.prochart.studies.Indicator.LINE);
            else if (style.Equals(Strings.GetString("IndicatorEditor.marker")))
                indicator.SetStyle(valrinex.prochart.studies.Indicator.DOT);
            else if (style.Equals(Strings.GetString("IndicatorEditor.step")))
                indicator.SetStyle(valrinex.prochart.studies.Indicator.STEP);
            else if (style.Equals(Strings.GetString("IndicatorEditor.mountain")))
                indicator.SetStyle(valrinex.prochart.studies.Indicator.MOUNTAIN);
            else if (style.Equals(Strings.GetString("IndicatorEditor.invisible")))
                indicator.SetStyle(valrinex.prochart.studies.Indicator.INVISIBLE);
            style = ((net.swing.ImageIcon)markerStyleChooser.GetSelectedItem()).GetDescription();
            if (style.Equals(Strings.GetString("IndicatorEditor.markerCircle")))
                indicator.SetMarkerStyle(2);
            else if (style.Equals(Strings.GetString("IndicatorEditor.markerDot")))
                indicator.SetMarkerStyle(0);
            else if (style.Equals(Strings.GetString("IndicatorEditor.markerTriangle")))
                indicator.SetMarkerStyle(3);
            else if (style.Equals(Strings.GetString("IndicatorEditor.markerDiamond")))
                indicator.SetMarkerStyle(1);
            // Adding one undoes the offset used in SetIndicator, so index 0 gives width 1.
            indicator.SetLineWidth(lineWidthChooser.GetSelectedIndex() + 1);
            net.swing.ImageIcon selectedLineStyleIcon = (net.swing.ImageIcon)lineStyleChooser.GetSelectedItem();
            string selectedLineStyle = selectedLineStyleIcon.GetDescription();
            if (selectedLineStyle.Equals(Strings.GetString("IndicatorEditor.lineSolid")))
                indicator.SetLineStyle(valrinex.prochart.studies.Indicator.SOLID);
            else if (selectedLineStyle.Equals(Strings.GetString("IndicatorEditor.lineDashed")))
                indicator.SetLineStyle(valrinex.prochart.studies.Indicator.DASHED);
            else if (selectedLineStyle.Equals(Strings.GetString("IndicatorEditor.lineDotted")))
                indicator.SetLineStyle(valrinex.prochart.studies.Indicator.DOTTED);
            indicator.SetUseUpDownColors(upDownChooser.IsSelected());
            // Re-applied here because a style change enables or disables the other choosers; for
            // example, switching to marker (3) enables the marker chooser and disables line style
            // and width.
            markerStyleChooser.SetEnabled(indicator.GetStyle() == valrinex.prochart.studies.Indicator.DOT);
            lineStyleChooser.SetEnabled(indicator.GetStyle() == valrinex.prochart.studies.Indicator.LINE || indicator.GetStyle() == valrinex.prochart.studies.Indicator.STEP);
            lineWidthChooser.SetEnabled(indicator.GetStyle() == valrinex.prochart.studies.Indicator.LINE || indicator.GetStyle() == valrinex.prochart.studies.Indicator.STEP);
            if (this.chart != null)
                this.chart.RedrawChart();
        }
        
        /// <summary>
        /// Runs a full update for every item event, whatever its kind.
        /// </summary>
        virtual public void ItemStateChanged(net.awt.events.ItemEvent arg0)
        {
            UpdateIndicator();
        }
        
        /// <summary>
        /// Returns the first icon item whose description equals name, or null; plain string items
        /// are never matched.
        /// </summary>
        private object GetItemForName(net.swing.JComboBox selector, string name)
        {
            for (int i = 0; i < selector.GetItemCount(); i++)
            {
                object item = selector.GetItemAt(i);
                if (item is ImageIcon)
                {
                    if (((ImageIcon)item).GetDescription().Equals(name))
                        return item;
                }
            }
            return null;
        }

        /// <summary>
        /// Replaces each non-null entry in place with the text found for the key
        /// IndicatorEditor.&lt;entry&gt;; for example, lineSolid becomes the text for
        /// IndicatorEditor.lineSolid. Afterwards the array holds display text, not keys.
        /// </summary>
        internal static void LocalizeStringArray(string[] s)
        {
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] != null)
                    s[i] = Strings.GetString("IndicatorEditor." + s[i]);
            }
        }
    }
}
