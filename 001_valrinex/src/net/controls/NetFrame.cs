/*
 * Form for a top-level frame window; it adds nothing to NetForm.
 */
namespace net.controls{

	public class NetFrame : NetForm
	{
		public NetFrame(net.awt.Window win) : base(win)
		{
		}
	}
}
