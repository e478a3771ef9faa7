/*
 * Makes a push button backed by a native Windows Forms Button, which is kept as netButton for
 * direct access; the no-argument constructor gives an empty label.
 */
using System;

namespace net.swing
{
	public class JButton:AbstractButton
	{
        internal System.Windows.Forms.Button netButton;

		public JButton():  this("")
		{
		}

		public JButton(System.String label)
		{
            netButton = (System.Windows.Forms.Button) netControl;
		    SetLabel(label);
		}

        protected override System.Windows.Forms.Control CreateControl()
        {
            return new System.Windows.Forms.Button();
        }
	}
}
