/*
 * Single-color paint backed by a SolidBrush, white by default; Clone copies the brush, so each
 * instance owns the brush its finalizer disposes.
 */
namespace net.awt{
	
	public class SolidPaint : Paint
	{
		public SolidPaint() : this(Color.WHITE)
		{
		}
		
		public SolidPaint(Color color) : this(new System.Drawing.SolidBrush(color.netColor))
		{
		}
		
		private SolidPaint(System.Drawing.SolidBrush brush) : base(brush)
		{
		}
		
		public override object Clone()
		{
			return new SolidPaint((System.Drawing.SolidBrush) netBrush.Clone());
		}
		~SolidPaint()
		{
			netBrush.Dispose();
		}
	}
}
