/*
 * Wraps a NetText control as a text field. A column count sizes its preferred width, and pressing
 * Enter notifies the registered action listeners in the order they were added.
 */
using System.Collections.Generic;
using net.awt.events;
using net.controls;
namespace net.swing
{
	
	public class JTextField:net.swing.text.JTextComponent, net.swing.SwingConstants
	{
        internal NetText netText;
        private LinkedList<ActionListener> actionList;
        private int columns;
        public JTextField():this("")
        {
        }
        
        public JTextField(string text):this(text, 0)
        {
        }
        
        public JTextField(int columns):this("", columns)
        {
        }
        
        /// <summary>
        /// All constructors end here; netControl must already be the NetText made by CreateControl
        /// for the cast to succeed.
        /// </summary>
        public JTextField(string text, int columns)
        {
            netText = (NetText) netControl;
            SetText(text);
            SetColumns(columns);
            actionList = new LinkedList<ActionListener>();
            netControl.KeyUp += new System.Windows.Forms.KeyEventHandler(KeyUp);
        }
        
        override protected System.Windows.Forms.Control CreateControl()
        {
            return new NetText();
        }
        
        public void AddActionListener(net.awt.events.ActionListener listener)
        {
            actionList.AddLast(listener);
        }
        
        public void SetColumns(int columns)
        {
            this.columns = columns;
        }
        
        public int GetColumns()
        {
            return columns;
        }
        
        /// <summary>
        /// An explicit preferred size takes precedence, and a disposed control or zero columns
        /// falls back to the base size. Otherwise the width is the width of x times the column
        /// count plus insets; for example, 7 pixels times 10 columns plus 2 and 2 gives 74.
        /// </summary>
        public override net.awt.Dimension GetPreferredSize()
        {
            if (prefSize != null)
                return base.GetPreferredSize();
            if (netText.IsDisposed || columns == 0)
                return base.GetPreferredSize();
            System.Drawing.Graphics g = netText.CreateGraphics();
            try
            {
                g.PageUnit = System.Drawing.GraphicsUnit.Pixel;
                System.Drawing.SizeF test = g.MeasureString("x", netText.Font);
                net.awt.Insets i = Insets();
                return new net.awt.Dimension((int) (test.Width * columns) + i.left + i.right, netControl.PreferredSize.Height + i.top + i.bottom);
            }
            finally
            {
                // The Graphics object is released even when measuring throws.
                if (g != null)
                    ((System.IDisposable) g).Dispose();
            }
        }

        /// <summary>
        /// Fires when Return is released, sending each listener a new event with id 0 and no
        /// command.
        /// </summary>
        private void KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == System.Windows.Forms.Keys.Return)
            {
                foreach (ActionListener l in actionList)
                    l.ActionPerformed(new ActionEvent(this, 0, null));
            }
        }
	}
}
