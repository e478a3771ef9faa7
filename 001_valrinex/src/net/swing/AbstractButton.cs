/*
 * Connects a native Windows Forms control's Click event to the toolkit's ActionListener model.
 * Each click creates an ActionEvent with this button as source and the current action command.
 * That event is delivered to every registered listener in the order the listeners were added.
 * Label and text both read and write the same native Text property.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using GUI = System.Windows.Forms;
using Drawing = System.Drawing;

using net.awt.events;

namespace net.swing
{
	/// <summary>Defines common behaviors for buttons.
	/// </summary>
	public abstract class AbstractButton :  JComponent, net.awt.ItemSelectable, SwingConstants
	{
        private System.Collections.Generic.LinkedList<net.awt.events.ActionListener> actionList;
        /// <summary>
        /// Stays null until SetActionCommand is called, so events carry a null command by default.
        /// </summary>
        private string command;

        public AbstractButton()
        {
            actionList = new System.Collections.Generic.LinkedList<net.awt.events.ActionListener>();
            netControl.Click += Click;
        }

		/// <summary>Sets the text of the button label to the passed in string.
		/// </summary>
        public void SetLabel(string label)
        {
            netControl.Text = label;
        }
		
        public string GetLabel()
        {
            return netControl.Text;
        }
		
		/// <summary>Returns the button's action command.
		/// </summary>
        public string GetActionCommand()
        {
            return command;
        }
		
		/// <summary>Sets the action command for this button.
		/// </summary>
        public void SetActionCommand(string command)
        {
            this.command = command;
        }

        public string GetText()
        {
            return netControl.Text;
        }

        public void SetText(string text)
        {
            netControl.Text = text;
        }

		/// <summary>Sets whether the button should paint the content area or
		/// leave it transparent. This implementation ignores the setting.
		/// </summary>
        public void SetContentAreaFilled(bool af) { }
		
		/// <summary>Adds an <code>ActionListener</code> to the button.
		/// </summary>
        public void AddActionListener(net.awt.events.ActionListener listener)
        {
            actionList.AddLast(listener);
        }

        private void Click(object sender, EventArgs e)
        {
            // A fresh event is built for each listener, so every listener receives its own
            // instance.
            foreach(ActionListener listener in actionList)
                listener.ActionPerformed(new ActionEvent(this, 0, GetActionCommand()));
        }

	}
}
