/*
 * Border that only carries the Insets passed to it and returns that same object.
 */
using net.awt;
namespace net.swing.border{
	
	
	public class EmptyBorder : AbstractBorder
	{
		private Insets insets;
		
		public EmptyBorder(Insets insets)
		{
			this.insets = insets;
		}
		
		public Insets GetInsets()
		{
			return insets;
		}
	}
}
