/*
 * Windows Forms form backing a Java-style Window that sizes its client area, not its outer frame,
 * from Java dimensions. SuspendDrawing and ResumeDrawing send WM_SETREDRAW to turn painting off
 * and on and must be paired. ResumeDrawing calls Refresh at once, because changes made while
 * redraw was off are not shown until the form repaints.
 */
using System.Runtime.InteropServices;

using Dimension = net.awt.Dimension;
namespace net.controls{


	public class NetForm : System.Windows.Forms.Form
	{
		private const int WM_SETREDRAW = 11;
		
		[DllImport("user32.dll")]
		public static extern int SendMessage(System.IntPtr hWnd, int wMsg, bool wParam, int lParam);
		
		internal net.awt.Window win;
		
		public NetForm(net.awt.Window win)
		{
			this.win = win;
			DoubleBuffered = false;
			ResizeRedraw = true;
		}
		
		public virtual void SetContentSize(net.awt.Dimension size)
		{
			// So that the size in Java and Windows Forms corresponds 1 to 1.
			SetClientSizeCore(size.width, size.height);
		}
		
		public virtual Dimension GetContentSize()
		{
			return new Dimension(ClientSize);
		}

		public void SuspendDrawing()
		{
			SendMessage(Handle, WM_SETREDRAW, false, 0);
		}

		public void ResumeDrawing()
		{
			SendMessage(Handle, WM_SETREDRAW, true, 0);
			Refresh();
		}
	}
}
