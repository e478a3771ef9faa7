/*
 * Wraps a NetForm as a top-level window so the toolkit's containers can be shown as native forms.
 * The constructor wires the form's Shown and FormClosing events. On first show the window packs
 * itself to its preferred size unless SetSize was called. On closing, every registered
 * WindowListener receives a WindowClosing event. Children added through Add are placed both in the
 * toolkit's component tree and in the form's native Controls collection, so the two stay in step.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using GUI = System.Windows.Forms;
using Drawing = System.Drawing;

using net.awt.events;
using net.controls;

namespace net.awt
{
	/// <summary>A Window object is a top-level window.
	/// </summary>
	public class Window:  AWTContainer
	{
		/// <summary>
		/// Native form behind this window; Dialog and JDialog reach into it directly for ownership,
		/// modality and closing.
		/// </summary>
		public NetForm netForm;
		/// <summary>This method is used for setting a title for the Window.
		/// </summary>
		public void  SetTitle(System.String title)
		{
			netForm.Text = title;
		}

		// AWT Imported methods
		/// <summary>Resize this Window.
		/// </summary>
		public override void  SetSize(Dimension size)
		{
			SetSize(size.width, size.height);
		}

		/// <summary>Resize this Window.
		/// </summary>
		public override void  SetSize(int width, int height)
		{
			netForm.Size = new Drawing.Size(width,height);
			// Records an explicit size so FormShownHandler does not replace it with Pack.
			sized = true;
		}

		/// <summary>
		/// Sets the resizability of the window by changing its border style.
		/// </summary>  
		/// <param name="resizable">true if the window is resizable; otherwise, false.</param>
		public void  SetResizable(bool resizable)
		{
		    GUI.FormBorderStyle borderStyle;

		    // Dialogs get the narrower tool-window borders in both the sizable and the fixed case.
		    if(resizable)
		        borderStyle = this is Dialog? GUI.FormBorderStyle.SizableToolWindow: GUI.FormBorderStyle.Sizable;
            else
                borderStyle = this is Dialog? GUI.FormBorderStyle.FixedToolWindow: GUI.FormBorderStyle.FixedSingle; 

            netForm.FormBorderStyle = borderStyle;
		}

		private System.Collections.Generic.LinkedList<WindowListener> windowList;
		private bool sized;

		/// <summary>Constructs a window object.
		/// </summary>
		public Window()
		{
			netForm = (NetForm) netControl;
			// Manual placement makes the form honour locations set through SetLocation instead of
			// choosing its own.
			netForm.StartPosition = GUI.FormStartPosition.Manual;
			netForm.Shown += FormShownHandler;
            windowList = new LinkedList<WindowListener>();
            netForm.FormClosing += FormClosingHandler;

			SetResizable(true);			

			if (this is Dialog)
				netForm.ShowInTaskbar = false;
		}

        protected override GUI.Control CreateControl()
        {
            return new NetForm(this);
        }

		/// <summary>Adds a WindowListener to this window.</summary>
		[MethodImpl(MethodImplOptions.Synchronized)]
		public void  AddWindowListener(WindowListener listener)
		{
			windowList.AddLast(listener);
		}

        public override void Add(AWTComponent comp, object p) 
        {
			base.Add(comp, p);
			netForm.Controls.Add(comp.netControl);
        }

        public override void Remove(AWTComponent comp) 
        {
            base.Remove(comp);
			netForm.Controls.Remove(comp.netControl);
        }

		/// <summary>Releases the native resources of this window.
		/// </summary>
		public virtual void  Dispose()
		{
			netForm.Dispose();
		}

		/// <summary>Bring this Window to the front.
		/// </summary>
		public virtual void  ToFront()
		{
			netForm.BringToFront();
		}

		/// <summary>Make this Window visible.
		/// </summary>
		public virtual void  Show()
		{
			SetVisible(true);
		}

		/// <summary>Make this Window invisible.
		/// </summary>
		public virtual void  Hide()
		{
			SetVisible(false);
		}

		/// <summary>Sizes the window to its preferred size, or lays out its
		/// children if the size already fits.
		/// </summary>
		public virtual void  Pack()
		{
            // Layout is suspended so that resizing and child layout are applied together when
            // ResumeLayout runs.
            SuspendLayout();
			Dimension d1 = netForm.GetContentSize();
			Dimension d2 = GetPreferredSize(); 

			// When the content already has the preferred size, setting it again would change
			// nothing, so each child is laid out directly instead. The increment step calls Layout
			// on the child that the loop body has just assigned.
			if(d1.width!=d2.width || d1.height!=d2.height)
				netForm.SetContentSize(GetPreferredSize());
			else
			{
				AWTComponent c;
				AWTComponent[] children = GetComponents();
				for(int i=0;i < children.Length;i++,c.Layout())
					c = children[i];
			}
            ResumeLayout();
		}

		protected virtual void FormShownHandler(object sender, EventArgs args)
		{
			if (!sized)
				Pack();
		}

		protected void FormClosingHandler(object sender, GUI.FormClosingEventArgs e)
		{
			WindowEvent windowEvent = new WindowEvent();
			windowEvent.Source = this;
			// Listeners run in the order they were added, and this handler never cancels the close
			// itself.
			foreach (WindowListener listener in windowList)
				listener.WindowClosing(windowEvent);
		}
	}
}
