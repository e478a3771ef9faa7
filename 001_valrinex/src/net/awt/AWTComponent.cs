/*
 * Wraps a Windows Forms control behind a Java AWT-style component API. The control is created
 * lazily on first use of netControl, which routes resize and handle creation to Layout and turns
 * Forms mouse and key events into listener calls. Mouse events go to this component's listeners
 * and go up to the parent only when none of that kind are registered, while key events never go
 * up. Size and bounds setters call Layout directly when the size is unchanged, because the control
 * then raises no Resize.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using net.awt.events;

namespace net.awt
{
	[Serializable]
	public class AWTComponent : net.awt.image.ImageObserver, ILayoutable
	{
		/// <summary>
		/// Windows message that turns redrawing of a window off or on; SuspendDrawing and
		/// ResumeDrawing send it.
		/// </summary>
		private const int WM_SETREDRAW = 11;
		private System.Windows.Forms.Control _netControl;
		private AWTContainer parent;
		private LinkedList<KeyListener> keyList;
		private LinkedList<MouseListener> mouseList;
		private LinkedList<MouseMotionListener> mouseMotionList;
		private LinkedList<MouseWheelListener> mouseWheelList;
		private Color foreground;
		private Color background;
		private Cursor cursor;
		private Insets insets;
		/// <summary>
		/// When set, GetPreferredSize returns it as it is, without adding insets.
		/// </summary>
		protected Dimension prefSize;

		[DllImport("user32.dll", EntryPoint = "SendMessage")]
		public static extern int SendMessage(IntPtr hWnd, int wMsg, bool wParam, int lParam);

		public AWTComponent()
		{
			keyList = new LinkedList<KeyListener>();
			mouseList = new LinkedList<MouseListener>();
			mouseMotionList = new LinkedList<MouseMotionListener>();
			mouseWheelList = new LinkedList<MouseWheelListener>();
			insets = new Insets();
		}
		protected virtual System.Windows.Forms.Control CreateControl()
		{
			return new net.controls.NetUserControl(this);
		}
		public System.Windows.Forms.Control netControl
		{
			get
			{
				// Handlers are attached once, when the control is first created. The default
				// control from CreateControl is a NetUserControl, which gets no mouse handlers
				// here, and a NetForm gets no key handlers.
				if (_netControl == null)
				{
					_netControl = CreateControl();
					_netControl.HandleCreated += ControlInit;
					_netControl.Resize += ControlResized;
					if (!(_netControl is net.controls.NetUserControl))
					{
						_netControl.MouseClick += MouseClickHandler;
						_netControl.MouseEnter += MouseEnterHandler;
						_netControl.MouseLeave += MouseLeaveHandler;
						_netControl.MouseDown += MouseDownHandler;
						_netControl.MouseUp += MouseUpHandler;
						_netControl.MouseMove += MouseMoveHandler;
						_netControl.MouseWheel += MouseWheelHandler;
					}
					if (!(_netControl is net.controls.NetForm))
					{
						_netControl.KeyDown += KeyDownHandler;
						_netControl.KeyUp += KeyUpHandler;
						_netControl.KeyPress += KeyPressHandler;
					}
				}
				return _netControl;
			}
			// An assigned control is wired only for handle creation and resize, so it gets no
			// mouse or key handlers from this class.
			set
			{
				_netControl = value;
				_netControl.HandleCreated += ControlInit;
				_netControl.Resize += ControlResized;
			}
		}
		protected virtual void ControlInit(object sender, EventArgs args)
		{
			if (!(sender is net.controls.NetForm))
				Layout();
		}
		protected virtual void ControlResized(object sender, EventArgs args)
		{
			if (!(sender is net.controls.NetForm))
				Layout();
		}
		public void SetParent(AWTContainer parent)
		{
			this.parent = parent;
		}
		public AWTContainer GetParent()
		{
			return parent;
		}
		/// <summary>
		/// Converts the control's top-left client corner to screen coordinates.
		/// </summary>
		public Point GetLocationOnScreen()
		{
			System.Drawing.Point screenPoint = netControl.PointToScreen(System.Drawing.Point.Empty);
			return new Point(screenPoint);
		}
		public Point GetLocation()
		{
			return new Point(netControl.Location.X, netControl.Location.Y);
		}
		public virtual void SetLocation(int x, int y)
		{
			SetLocation(new Point(x, y));
		}
		public virtual void SetLocation(Point p)
		{
			netControl.Location = p.netPoint;
		}
		public Dimension GetSize()
		{
			return new Dimension(netControl.Size);
		}
		/// <summary>
		/// Windows Forms raises Resize only when the size really changes, so an equal size calls
		/// Layout directly and callers get a layout pass either way. For example, setting 100x20 on
		/// a 100x20 control lays out once without touching the control.
		/// </summary>
		public virtual void SetSize(Dimension size)
		{
			Dimension current = GetSize();
			if (current.width == size.width && current.height == size.height)
				Layout();
			else
				netControl.Size = size.netSize;
		}
		public virtual void SetSize(int width, int height)
		{
			SetSize(new Dimension(width, height));
		}
		public Rectangle GetBounds()
		{
			return new Rectangle(netControl.Bounds);
		}
		/// <summary>
		/// The old size is read before the bounds change. Layout runs here only if the size stayed
		/// the same, because a real change reaches Layout through Resize.
		/// </summary>
		public void SetBounds(Rectangle bounds)
		{
			Dimension current = GetSize();
			netControl.Bounds = bounds.netRectangle;
			if (current.width == bounds.width && current.height == bounds.height)
				Layout();
		}
		public void SetBounds(int x, int y, int width, int height)
		{
			SetBounds(new Rectangle(x, y, width, height));
		}
		public void SetBounds(Point location, Dimension size)
		{
			Dimension current = GetSize();
			netControl.Bounds = new Rectangle(location, size).netRectangle;
			if (current.width == size.width && current.height == size.height)
				Layout();
		}
		/// <summary>
		/// Only the transparent case is handled, so passing true leaves the background as it is.
		/// </summary>
		public void SetOpaque(bool opaque)
		{
			if (!opaque)
				SetBackground(new Color(0, 0, 0, 0));
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		public void AddMouseMotionListener(MouseMotionListener listener)
		{
			mouseMotionList.AddLast(listener);
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		public void AddMouseListener(MouseListener listener)
		{
			mouseList.AddLast(listener);
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		public void AddMouseWheelListener(MouseWheelListener listener)
		{
			mouseWheelList.AddLast(listener);
		}
		public Toolkit GetToolkit()
		{
			return Toolkit.GetDefaultToolkit();
		}
		public virtual void Layout()
		{
		}
		public void SuspendLayout()
		{
			netControl.SuspendLayout();
		}
		public void ResumeLayout()
		{
			netControl.ResumeLayout();
		}
		public void SuspendDrawing()
		{
			// Redraw is switched only while the control is visible, and reading Handle creates the
			// window if it does not exist yet.
			if (IsVisible())
				SendMessage(netControl.Handle, WM_SETREDRAW, false, 0);
		}
		public void ResumeDrawing()
		{
			if (IsVisible())
			{
				// The Refresh is needed because a window does not repaint itself when redrawing is
				// turned back on.
				SendMessage(netControl.Handle, WM_SETREDRAW, true, 0);
				netControl.Refresh();
			}
		}
		public virtual void Update(Graphics g)
		{
			this.Paint(g);
		}
		public virtual void Paint(Graphics g)
		{
		}
		public virtual void Repaint()
		{
			netControl.Invalidate();
		}
		/// <summary>
		/// The refresh is posted through SwingUtilities.InvokeLater and is skipped entirely before
		/// the window handle exists.
		/// </summary>
		public virtual void Refresh()
		{
			if (netControl.IsHandleCreated)
				net.swing.SwingUtilities.InvokeLater(new AWTComponent.Refresher(this), netControl);
		}
		public Image CreateImage(int width, int height)
		{
			return new net.awt.image.BufferedImage(width, height, 1);
		}
		public virtual Graphics GetGraphics()
		{
			return new Graphics2D(netControl);
		}
		public virtual void SetVisible(bool visible)
		{
			netControl.Visible = visible;
		}
		public Cursor GetCursor()
		{
			if (cursor == null)
				return Cursor.GetDefaultCursor();
			else
				return cursor;
		}
		public virtual void SetCursor(Cursor cursor)
		{
			this.cursor = cursor;
			netControl.Cursor = cursor.netCursor;
		}
		public Color GetBackground()
		{
			return background;
		}
		public Color GetForeground()
		{
			return foreground;
		}
		public virtual Dimension GetMinimumSize()
		{
			return new Dimension(netControl.MinimumSize);
		}
		public virtual void SetMinimumSize(Dimension size)
		{
			netControl.MinimumSize = size.netSize;
		}
		public virtual Dimension GetMaximumSize()
		{
			return new Dimension(netControl.MaximumSize);
		}
		/// <summary>
		/// Without a stored size, the control's own preferred size is used, falling back to its
		/// current size if that throws, and the insets are then added. For example, 80x20 with
		/// insets of 2 on every side gives 84x24.
		/// </summary>
		public virtual Dimension GetPreferredSize()
		{
			if (prefSize != null)
				return prefSize;
			Dimension size = null;
			try
			{
				size = new Dimension(netControl.PreferredSize);
			}
			catch (Exception)
			{
				size = new Dimension(netControl.Size);
			}
			size.width += insets.left + insets.right;
			size.height += insets.top + insets.bottom;
			return size;
		}
		public virtual void SetPreferredSize(Dimension size)
		{
			prefSize = size;
		}
		/// <summary>
		/// The component itself is the lock, the same object that the synchronized listener
		/// registration methods lock on.
		/// </summary>
		public object GetTreeLock()
		{
			return this;
		}
		/// <summary>
		/// Control.Visible reads false whenever a parent control is hidden, even after
		/// SetVisible(true).
		/// </summary>
		public virtual bool IsVisible()
		{
			return netControl.Visible;
		}
		public void SetFocusable(bool focusable)
		{
		}
		public void SetFocusPainted(bool fp)
		{
		}
		public void SetBorderPainted(bool bp)
		{
		}
		/// <summary>
		/// Null is ignored. A color the control rejects is dropped without error, and the stored
		/// background keeps its previous value because the field is set only after the assignment
		/// succeeds.
		/// </summary>
		public virtual void SetBackground(Color c)
		{
			if (c == null)
				return;
			try
			{
				netControl.BackColor = c.netColor;
				background = c;
			}
			catch (Exception)
			{
			}
		}
		public virtual void SetEnabled(bool enabled)
		{
			netControl.Enabled = enabled;
		}
		public virtual void SetForeground(Color c)
		{
			if (c == null)
				return;
			netControl.ForeColor = c.netColor;
			foreground = c;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		public void AddKeyListener(KeyListener listener)
		{
			keyList.AddLast(listener);
		}
		public virtual Insets Insets()
		{
			return insets;
		}
		public virtual Insets GetInsets()
		{
			return this.Insets();
		}
		public virtual void SetInsets(Insets insets)
		{
			this.insets = insets;
		}
		/// <summary>
		/// Listeners here see Source set to this component, and the event goes to the parent only
		/// when no mouse listener is registered. For example, a click on a child with no mouse
		/// listeners reaches its container's listeners.
		/// </summary>
		internal void FireMouseClicked(MouseEvent e)
		{
			e.Source = this;
			foreach (MouseListener listener in mouseList)
				listener.MouseClicked(e);
			if (parent != null && mouseList.Count == 0)
				parent.FireMouseClicked(e);
		}
		internal void FireMouseEntered(MouseEvent e)
		{
			e.Source = this;
			foreach (MouseListener listener in mouseList)
				listener.MouseEntered(e);
			if (parent != null && mouseList.Count == 0)
				parent.FireMouseEntered(e);
		}
		internal void FireMouseExited(MouseEvent e)
		{
			e.Source = this;
			foreach (MouseListener listener in mouseList)
				listener.MouseExited(e);
			if (parent != null && mouseList.Count == 0)
				parent.FireMouseExited(e);
		}
		internal void FireMousePressed(MouseEvent e)
		{
			e.Source = this;
			foreach (MouseListener listener in mouseList)
				listener.MousePressed(e);
			if (parent != null && mouseList.Count == 0)
				parent.FireMousePressed(e);
		}
		internal void FireMouseReleased(MouseEvent e)
		{
			e.Source = this;
			foreach (MouseListener listener in mouseList)
				listener.MouseReleased(e);
			if (parent != null && mouseList.Count == 0)
				parent.FireMouseReleased(e);
		}
		/// <summary>
		/// Moves and drags follow the same rule but check the motion listener list, so a component
		/// with only click listeners still passes motion up.
		/// </summary>
		internal void FireMouseMoved(MouseEvent e)
		{
			e.Source = this;
			foreach (MouseMotionListener listener in mouseMotionList)
				listener.MouseMoved(e);
			if (parent != null && mouseMotionList.Count == 0)
				parent.FireMouseMoved(e);
		}
		internal void FireMouseDragged(MouseEvent e)
		{
			e.Source = this;
			foreach (MouseMotionListener listener in mouseMotionList)
				listener.MouseDragged(e);
			if (parent != null && mouseMotionList.Count == 0)
				parent.FireMouseDragged(e);
		}
		internal void FireMouseWheelMoved(MouseWheelEvent e)
		{
			e.Source = this;
			foreach (MouseWheelListener listener in mouseWheelList)
				listener.MouseWheelMoved(e);
			if (parent != null && mouseWheelList.Count == 0)
				parent.FireMouseWheelMoved(e);
		}
		protected void MouseClickHandler(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			FireMouseClicked(new MouseEvent(e));
		}
		protected void MouseEnterHandler(object sender, EventArgs e)
		{
			FireMouseEntered(new MouseEvent(e));
		}
		protected void MouseLeaveHandler(object sender, EventArgs e)
		{
			FireMouseExited(new MouseEvent(e));
		}
		protected void MouseDownHandler(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			FireMousePressed(new MouseEvent(e));
		}
		protected void MouseUpHandler(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			FireMouseReleased(new MouseEvent(e));
		}
		/// <summary>
		/// Any pressed button turns a move into a drag.
		/// </summary>
		protected void MouseMoveHandler(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button == System.Windows.Forms.MouseButtons.None)
				FireMouseMoved(new MouseEvent(e));
			else
				FireMouseDragged(new MouseEvent(e));
		}
		protected void MouseWheelHandler(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			FireMouseWheelMoved(new MouseWheelEvent(e));
		}
		/// <summary>
		/// Key events reach only this component's listeners and are never passed to the parent.
		/// </summary>
		protected void KeyDownHandler(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			KeyEvent keyEvent = new KeyEvent(e);
			keyEvent.Source = this;
			foreach (KeyListener listener in keyList)
				listener.KeyPressed(keyEvent);
		}
		protected void KeyUpHandler(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			KeyEvent keyEvent = new KeyEvent(e);
			keyEvent.Source = this;
			foreach (KeyListener listener in keyList)
				listener.KeyReleased(keyEvent);
		}
		protected void KeyPressHandler(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			KeyEvent keyEvent = new KeyEvent(e);
			keyEvent.Source = this;
			foreach (KeyListener listener in keyList)
				listener.KeyTyped(keyEvent);
		}
		/// <summary>
		/// Runnable that Refresh hands to InvokeLater; Run forces an immediate repaint of the
		/// wrapped control.
		/// </summary>
		public class Refresher : net.lang.Runnable
		{
			private AWTComponent comp;
			public Refresher(AWTComponent comp)
			{
				this.comp = comp;
			}
			public void Run()
			{
				comp.netControl.Refresh();
			}
		}
	}
}
