/*
 * Puts a root pane that fills the dialog between the form and its content. Callers add components
 * to the content pane, and Pack sizes the dialog from that pane's preferred size. The constructors
 * default to an empty title and a modeless dialog.
 */
using System;
using GUI = System.Windows.Forms;
using Drawing = System.Drawing;
using net.awt;
namespace net.swing
{
	public class JDialog:  Dialog, WindowConstants
	{
		
		private JRootPane rootPane;

		/// <summary>
		/// Chosen close behaviour: 1 cancels closing, 2 cancels and hides instead, and 3 or the
		/// default 0 let the form close.
		/// </summary>
		private int closeOperation;
		
        #region Constructor
		public JDialog():  this(null)
		{
		}

		public JDialog(Window owner):  this(owner, "")
		{
		}

		public JDialog(Window owner, bool modal):  this(owner, "", modal)
        {
        }

        public JDialog(Window owner, String title): this(owner, title, false)
		{
		}
		
		public JDialog(Window owner, String title, bool modal)
            : base(owner)
		{
			SetTitle(title);
			SetModal(modal);

			rootPane = new JRootPane();
			rootPane.netControl.Dock = GUI.DockStyle.Fill;
			Add(rootPane);
			// Subscribed after Window's closing handler, so window listeners are told of a close
			// even when this handler then cancels it.
			netForm.FormClosing += FormClosing;
		}
        #endregion

        #region Public

        /// <summary>Returns the root pane of the JDialog.</summary>
        public JRootPane GetRootPane()
        {
            return rootPane;
        }

        public AWTContainer GetContentPane()
        {
            return rootPane.GetContentPane();
        }

        public void SetContentPane(AWTContainer p)
        {
            rootPane.SetContentPane(p);
        }
		
        #endregion

        #region Overloaded
        // AWT Imported methods
		// ---------------------
		public override Dimension GetPreferredSize() 
		{
			// Pack reads this, so the form's content area ends up the size the content pane asks
			// for.
			return GetContentPane().GetPreferredSize();
		}
        #endregion

        public void SetDefaultCloseOperation(int op)
        {
            closeOperation = op;
        }

        private  void  FormClosing(Object sender, System.ComponentModel.CancelEventArgs e)
        {
            switch(closeOperation)
            {
                case WindowConstants_Constants.DO_NOTHING_ON_CLOSE: 
                    e.Cancel = true;
                    break;
			
                case WindowConstants_Constants.HIDE_ON_CLOSE: 
                    e.Cancel = true;
                    SetVisible(false);
                    break;	
			
                case WindowConstants_Constants.DISPOSE_ON_CLOSE:  
                    break;
            }
        }


	}
}
