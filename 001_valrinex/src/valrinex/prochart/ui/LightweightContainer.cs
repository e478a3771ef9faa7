/*
 * A JPanel variant whose preferred size and insets can be overridden by stored values; while these
 * are null, it falls back to JPanel's results.
 */
using System;
using net.awt;

namespace valrinex.prochart.ui
{
    [Serializable]
    public class LightweightContainer : net.swing.JPanel
    {
        internal Dimension preferredSize = null;
        internal Insets insets = null;


        /// <summary>
        /// The implicit base constructor first installs a FlowLayout, and lm then replaces it.
        /// </summary>
        public LightweightContainer(LayoutManager lm)
        {
            SetLayout(lm);
        }

        /// <summary>
        /// Routes through Insets so both accessors give the same result.
        /// </summary>
        public override Insets GetInsets()
        {
            return Insets();
        }

        public override Insets Insets()
        {
            if (insets == null)
                return base.Insets();
            else
                return insets;
        }

        public override Dimension GetPreferredSize()
        {
            if (preferredSize == null)
                return base.GetPreferredSize();
            else
            return preferredSize;
        }

        /// <summary>
        /// Setting null restores the computed preferred size.
        /// </summary>
        public override void SetPreferredSize(Dimension d)
        {
            preferredSize = d;
        }


        /// <summary>
        /// Update paints straight through Paint without any separate clearing step.
        /// </summary>
        public override void Update(Graphics g)
        {
            Paint(g);
        }

        public override void Paint(Graphics g)
        {
            base.Paint(g);
        }

        public void ShowTooltip(Point mouseLocation, String text)
        {
            // Forwards to the three-argument overload with this container as the component.
            ShowTooltip(this, mouseLocation, text);
        }

        public void ShowTooltip(AWTComponent component, Point mouseLocation, String text)
        {
        }
    }
}
