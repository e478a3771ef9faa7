/*
 * Integer rectangle stored in a System.Drawing.Rectangle. The x, y, width and height properties
 * read and write that struct's fields, so they always agree with Translate and Contains.
 */
namespace net.awt {
using System;

[Serializable]
public class Rectangle:net.awt.geom.Rectangle2D, Shape
{
	internal System.Drawing.Rectangle netRectangle;

	public int x
	{
		get
		{
			return netRectangle.X;
		}
		set
		{
			netRectangle.X = value;
		}
	}

	public int y
	{
		get
		{
			return netRectangle.Y;
		}
		set
		{
			netRectangle.Y = value;
		}
	}

	public int width
	{
		get
		{
			return netRectangle.Width;
		}
		set
		{
			netRectangle.Width = value;
		}
	}

	public int height
	{
		get
		{
			return netRectangle.Height;
		}
		set
		{
			netRectangle.Height = value;
		}
	}

	public Rectangle(System.Drawing.Rectangle netRectangle)
	{
		this.netRectangle = netRectangle;
	}
	
	public Rectangle(int x, int y, int width, int height)
	{
		netRectangle = new System.Drawing.Rectangle(x, y, width, height);
	}
	
	public Rectangle(Point location, Dimension size):this(location.x, location.y, size.width, size.height)
	{
	}
	
	public void  Translate(int dx, int dy)
	{
		// Offset moves only the position. For example, (10,20,30,40) translated by (5,-5) becomes
		// (15,15,30,40).
		netRectangle.Offset(dx, dy);
	}
	
	public bool Contains(Point p)
	{
		// Includes the left and top edges but not the right and bottom, so (10,5) lies outside
		// (0,0,10,10).
		return netRectangle.Contains(p.netPoint);
	}
}
}
