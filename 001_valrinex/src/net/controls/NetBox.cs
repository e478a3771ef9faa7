/*
 * Group box that keeps a reference to one inner control and sizes its client area from a Java
 * dimension.
 */
using System.Windows.Forms;
namespace net.controls{
	
	public class NetBox : GroupBox
	{
		internal Control innerControl;
		
		public NetBox(Control innerControl)
		{
			this.innerControl = innerControl;
		}
		
		public virtual void SetContentSize(net.awt.Dimension size)
		{
			// So that the size in Java and Windows Forms corresponds 1 to 1.
			SetClientSizeCore(size.width, size.height);
		}
	}
}
