/*
 * Abstract base holding the Windows Forms brush a paint draws with; subclasses define cloning.
 */
using System;

namespace net.awt{
	
	public abstract class Paint : ICloneable
	{
		internal System.Drawing.Brush netBrush;
		
		public Paint(System.Drawing.Brush netBrush)
		{
			this.netBrush = netBrush;
		}
		
		public abstract object Clone();
	}
}
