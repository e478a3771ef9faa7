/*
 * A panel component whose Windows Forms control is a NetPanel. It mirrors each child add and
 * remove into that panel's Controls collection, and its default constructor uses a FlowLayout.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace net.swing
{
    public class JPanel : net.swing.JComponent
    {
        internal Panel netPanel;
        
        public JPanel()
            : this(new net.awt.FlowLayout())        
        {
        }

        public JPanel(net.awt.LayoutManager lm)
        {
            // netPanel is set only when netControl is a Panel; if it stays null, child controls
            // are not added natively.
            if (netControl is Panel)
                netPanel = (Panel)netControl;

            SetLayout(lm);
        }

        protected override Control CreateControl()
        {
            return new net.controls.NetPanel(this);
        }

        /// <summary>
        /// The base add runs first, then the native add. Remove reverses this, detaching the native
        /// control before the base removes the component.
        /// </summary>
        public override void Add(net.awt.AWTComponent comp, object p)
        {
            base.Add(comp, p);
            if (netPanel != null)
                netPanel.Controls.Add(comp.netControl);
        }

        public override void Remove(net.awt.AWTComponent comp)
        {
            if (netPanel != null)
                netPanel.Controls.Remove(comp.netControl);
            base.Remove(comp);
        }
    }
}
