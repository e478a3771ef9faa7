/*
 * Windows Forms user control that draws and takes input for a Java-style AWTComponent. Paint
 * requests reach the component's Update through a Graphics2D wrapper, and the background is
 * skipped unless paintBackground is set. Each mouse event is passed on after the base handler, so
 * ordinary Windows Forms subscribers run first. Resizing forces a full repaint.
 */
using net.awt;
using net.awt.events;

using valrinex.prochart.ui;

using Graphics = net.awt.Graphics;
using Image = net.awt.Image;
using System.Windows.Forms;
using System.Drawing;
namespace net.controls{
	
	[System.Serializable]
	public class NetUserControl : UserControl
	{
		internal AWTComponent awtComponent;
		internal bool paintBackground = false;
		public NetUserControl() : this(new AWTComponent()) { }
		public NetUserControl(AWTComponent awtComponent)
		{
			this.awtComponent = awtComponent;
		}
		
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);

			{
				System.Drawing.Graphics dg = e.Graphics;
				// Records the screen's horizontal DPI in a shared static on every paint, so
				// drawing code sees the value from the latest paint.
				net.awt.Toolkit.SCREEN_DPI = (int) dg.DpiX;
				Graphics g = new net.awt.Graphics2D(dg);
				g.netControl = this;
				// The component's foreground color, when set, becomes the starting drawing color.
				if (awtComponent.GetForeground() != null) {
					g.SetColor(awtComponent.GetForeground());
				}
				awtComponent.Update(g);
			}
		}
		
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			if (paintBackground)
				base.OnPaintBackground(e);
		}
		
		protected override void OnResize(System.EventArgs e)
		{
			base.OnResize(e);
			Refresh();
		}
		
		protected override void OnMouseClick(MouseEventArgs e) {
			base.OnMouseClick(e);
			awtComponent.FireMouseClicked(new MouseEvent(e));
		}
		protected override void OnMouseEnter(System.EventArgs e) {
			base.OnMouseEnter(e);
			awtComponent.FireMouseEntered(new MouseEvent(e));
		}
		protected override void OnMouseLeave(System.EventArgs e) {
			base.OnMouseLeave(e);
			awtComponent.FireMouseExited(new MouseEvent(e));
		}
		protected override void OnMouseDown(MouseEventArgs e) {
			base.OnMouseDown(e);
			awtComponent.FireMousePressed(new MouseEvent(e));
		}
		protected override void OnMouseUp(MouseEventArgs e) {
			base.OnMouseUp(e);
			awtComponent.FireMouseReleased(new MouseEvent(e));
		}
		protected override void OnMouseMove(MouseEventArgs e) {
			base.OnMouseMove(e);
			// Motion with no button down is a move; with any button down it is reported as a drag.
			if (e.Button == MouseButtons.None)
				awtComponent.FireMouseMoved(new MouseEvent(e));
			else
				awtComponent.FireMouseDragged(new MouseEvent(e));
		}
		
		protected override void OnMouseWheel(MouseEventArgs e)
		{
			base.OnMouseWheel(e);
			awtComponent.FireMouseWheelMoved(new MouseWheelEvent(e));
		}
		
		protected override bool IsInputKey(Keys keyData)
		{
			// Arrow keys are claimed as input keys, so they reach the key handlers instead of
			// moving focus.
			switch (keyData) {
				case Keys.Right:
				case Keys.Down:
				case Keys.Up:
				case Keys.Left:
					return true;
				default:
					return base.IsInputKey(keyData);
			}
		}
	}
}
