/*
 * Top-level window backed by a NetFrame form, with the title set at construction. The extended
 * state is the native WindowState cast to and from int, so 0 and 1 mean Normal and Minimized. Both
 * accessors lock on the instance.
 */
namespace net.awt {
using net.controls;

public class Frame:Window
{
	public const int NORMAL = 0;
	public const int ICONIFIED = 1;
	
	public Frame():this((string) null)
	{
	}
	
	public Frame(string title)
	{
		SetTitle(title);
	}
	
	protected override System.Windows.Forms.Control CreateControl()
	{
		return new NetFrame(this);
	}
	
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
	public int GetExtendedState()
	{
		return (int) netForm.WindowState;
	}
	
	[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
	public void  SetExtendedState(int state)
	{
		netForm.WindowState = (System.Windows.Forms.FormWindowState) state;
	}
}
}
