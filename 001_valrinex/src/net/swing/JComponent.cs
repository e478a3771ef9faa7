/*
 * Adds Swing-style services on top of AWTContainer: client properties and a tooltip created on
 * first use, font forwarding to the Windows Forms control, focus handling, and borders. SetBorder
 * with a titled border can wrap the component's control in a NetBox group box and make that box
 * the new netControl. After that, the original control is only the inner child. Empty borders
 * become insets instead.
 */
using System;
using valrinex.prochart.ui;

namespace net.swing
{
    [Serializable]
    public class JComponent : net.awt.AWTContainer
    {
        public const int WHEN_IN_FOCUSED_WINDOW = 1;

        private System.Windows.Forms.ToolTip netToolTip;
        private String toolTipText;
        /// <summary>
        /// Created on the first put. Gets return null before then, and Hashtable also returns null
        /// for a missing key.
        /// </summary>
        private System.Collections.Hashtable clientProps;
        net.awt.Font font;

        public JComponent()
        {
        }

        public Object GetClientProperty(Object key)
        {
            if (clientProps != null)
                return clientProps[key];
            else
                return null;
        }

        public void PutClientProperty(Object key, Object obj)
        {
            if (clientProps == null)
                clientProps = new System.Collections.Hashtable();
            clientProps[key] = obj;
        }

        public int GetWidth()
        {
            return GetSize().width;
        }

        public int GetHeight()
        {
            return GetSize().height;
        }

        /// <summary>
        /// font must be non-null, because its netFont is passed straight to the control.
        /// </summary>
        public virtual void SetFont(net.awt.Font font)
        {
            this.font = font;
            netControl.Font = font.netFont;
        }

        /// <summary>
        /// Logs the call through test.Debug.Api and returns a new ActionMap each time without
        /// storing it.
        /// </summary>
        public ActionMap GetActionMap()
        {
            test.Debug.Api("public final net.swing.ActionMap net.swing.JComponent.getActionMap()");
            return new ActionMap();
        }

        public InputMap GetInputMap(int p)
        {
            test.Debug.Api("public final net.swing.InputMap net.swing.JComponent.getInputMap(int)");
            return new InputMap();
        }

        public void GrabFocus()
        {
            // Brings the containing form to the front, if there is one, before focusing the
            // control.
            if (netControl.FindForm()!=null)
                netControl.FindForm().BringToFront();
            RequestFocus();
        }

        public virtual void RequestFocus()
        {
            netControl.Focus();
        }

        public virtual void SetBorder(net.swing.border.Border border)
        {
            // A null border is ignored, as is any border that is neither titled nor empty.
            if (border == null)
                return;

            if (border is net.swing.border.TitledBorder)
            {
                // A control that is already a NetBox just gets its title replaced, so repeated
                // titled borders do not nest boxes.
                if (netControl is net.controls.NetBox)
                {
                    netControl.Text = ((net.swing.border.TitledBorder)border).GetTitle();
                }
                else
                {
                    // Wraps the control in a new NetBox. The box takes the control's place in the
                    // parent's control collection, the control is docked to fill the box, and
                    // netControl then points at the box so later parent operations move the whole
                    // group.
                    System.Windows.Forms.GroupBox gb = new net.controls.NetBox(netControl);
                    gb.Text = ((net.swing.border.TitledBorder)border).GetTitle();

                    net.awt.AWTContainer parent = GetParent();
                    if (parent != null)
                    {
                        parent.netControl.Controls.Remove(netControl);
                        parent.netControl.Controls.Add(gb);
                    }

                    gb.Controls.Add(netControl);
                    netControl.Dock = System.Windows.Forms.DockStyle.Fill;

                    netControl = gb;
                }
            }
            else if (border is net.swing.border.EmptyBorder)
            {
                SetInsets(((net.swing.border.EmptyBorder)border).GetInsets());
            }
        }

        public String GetToolTipText()
        {
            return toolTipText;
        }

        public void SetToolTipText(String text)
        {
            // Strips html tags and turns line breaks into CRLF, so "<html>A<br>B</html>" becomes
            // "A\r\nB". One ToolTip instance is created on first use and reused.
            if (text != null)
            {
                text = text.Replace("<html>", "");
                text = text.Replace("</html>", "");
                text = text.Replace("<br>", "\r\n");
            }
            toolTipText = text;
            if (netToolTip == null)
                netToolTip = new System.Windows.Forms.ToolTip();
            netToolTip.SetToolTip(netControl, text);
        }
    
    }
}
