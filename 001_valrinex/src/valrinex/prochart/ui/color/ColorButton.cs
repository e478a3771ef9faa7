/*
 * Shows a colour as a small raised square that sinks while the mouse is held on it and gains a
 * two-line black frame when selected. The mouse listener only tracks press and release, repainting
 * on each.
 */
namespace valrinex.prochart.ui.color

{

using Color = net.awt.Color;
using Dimension = net.awt.Dimension;
using Graphics = net.awt.Graphics;
using MouseEvent = net.awt.events.MouseEvent;
using JPanel = net.swing.JPanel;
using JComponent = net.swing.JComponent;

	public class ColorButton : JComponent, net.awt.events.MouseListener
	{

	  /// <summary>
	  /// Paint reads this on each repaint; assigning it does not repaint by itself.
	  /// </summary>
	  public Color color = Color.blue;

	  internal bool mouseDown = false;

	  internal int iconSize = 10;

	  internal bool isSelected = false;

	  public ColorButton()
	  {
		AddMouseListener(this);
		SetPreferredSize(new Dimension(12, 12));

	  }

	  public virtual void MouseClicked(MouseEvent arg0)
	  {
	  }


	  public virtual void MouseEntered(MouseEvent arg0)
	  {
	  }


	  public virtual void MouseExited(MouseEvent arg0)
	  {
	  }


	  public virtual void MousePressed(MouseEvent arg0)
	  {
		mouseDown = true;
		Repaint();
	  }


	  public virtual void MouseReleased(MouseEvent arg0)
	  {
		mouseDown = false;
		Repaint();
	  }

	  public override void Paint(Graphics g)
	  {

		g.SetColor(color);

		// Centres the square; e.g. a 20 by 20 component gives startX 20/2 - 10/2 = 5.
		int startX = GetSize().width / 2 - iconSize / 2;
		int startY = GetSize().height / 2 - iconSize / 2;

		// The last argument is true while the button is up, drawing it raised, and false while
		// pressed, drawing it sunken.
		g.Fill3DRect(startX, startY, iconSize, iconSize, !mouseDown);

		if (isSelected)
		{
		  g.SetColor(Color.black);
		  g.DrawRect(startX - 2, startY - 2, iconSize + 3, iconSize + 3);
		  g.DrawRect(startX - 1, startY - 1, iconSize + 1, iconSize + 1);
		}
	  }
	}

}
