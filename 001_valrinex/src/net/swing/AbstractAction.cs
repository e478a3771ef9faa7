/*
 * Gives concrete actions a common base that is both an Action and an ActionListener, so each
 * subclass only has to supply ActionPerformed.
 */
using System;
using System.Windows.Forms;

using net.awt.events;

namespace net.swing
{
	/// <summary>This provides the default implementation of the <CODE>Action</CODE> interface.
	/// Recommended for when you wish to create a concrete <CODE>Action</CODE> subclass.
	/// </summary>
	/// <seealso cref="Action">
	/// </seealso>
	[Serializable]
	public abstract class AbstractAction:  Action, ActionListener
	{

		/// <summary>Called when the action is performed.
		/// </summary>
		public abstract  void ActionPerformed(ActionEvent e);

		public AbstractAction()
		{
		}
	}
}
