/*
 * Java-style menu item that owns an owner-drawn NetMenuItem and turns its Click into an
 * ActionEvent, carrying the action command, for each listener. Text, icon, colors and enabled
 * state go straight to the inner item, while focus and border painting settings are ignored.
 */
using net.controls;
using System.Collections;
using System.Collections.Generic;

namespace net.swing{

	public class JMenuItem
	{
		internal NetMenuItem netItem;
		private LinkedList<net.awt.events.ActionListener> actionList;
		private string command;
		private Icon icon;
		/// <summary>
		/// Created only on the first PutClientProperty, so reads before that return null.
		/// </summary>
		private Hashtable clientProps;
		
		public JMenuItem() : this(null) {}
		public JMenuItem(string text)
		{
			netItem = CreateItem();
			if (text != null) netItem.Text = text;
			
			actionList = new LinkedList<net.awt.events.ActionListener>();
			
			netItem.Click += new System.EventHandler(Click);
		}
		
		/// <summary>
		/// Runs inside the base constructor, before any subclass field initializers in the subclass
		/// constructor body take effect.
		/// </summary>
		protected virtual NetMenuItem CreateItem()
		{
			return new NetMenuItem();
		}
		
		public object GetClientProperty(object key) {
			if (clientProps != null)
				return clientProps[key];
			else
				return null;
		}
		
		public void PutClientProperty(object key, object obj) {
			if (clientProps == null)
				clientProps = new Hashtable();
			clientProps[key] = obj;
		}
		
		public string GetText()
		{
			return netItem.Text;
		}
		public void SetText(string text)
		{
			netItem.Text = text;
		}
		
		public Icon GetIcon()
		{
			return icon;
		}
		public void SetIcon(Icon icon)
		{
			this.icon = icon;
			// The icon must be an ImageIcon over a BufferedImage, otherwise the cast throws.
			netItem.Image = ((net.awt.image.BufferedImage) ((ImageIcon) icon).GetImage()).netBitmap;
		}
		
		public virtual void SetEnabled(bool enabled)
		{
			netItem.Enabled = enabled;
		}
		
		public virtual void SetBackground(net.awt.Color c)
		{
			netItem.BackColor = c.netColor;
		}
		public virtual void SetForeground(net.awt.Color c)
		{
			netItem.ForeColor = c.netColor;
		}
		public void SetFocusPainted(bool fp) { }
		
		public void SetBorderPainted(bool bp) { }
		
		public string GetActionCommand()
		{
			return command;
		}
		
		public void SetActionCommand(string command)
		{
			this.command = command;
		}
		
		public void AddActionListener(net.awt.events.ActionListener listener)
		{
			actionList.AddLast(listener);
		}
		
		protected virtual void Click(object sender, System.EventArgs e)
		{
			// A new event is built for each listener, and the command stays null until
			// SetActionCommand is called.
			foreach(net.awt.events.ActionListener a in actionList)
				a.ActionPerformed(new net.awt.events.ActionEvent(this, 0, GetActionCommand()));
		}
	}
}
