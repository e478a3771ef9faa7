/*
 * Holds the rectangle in which a study is drawn, stored as fractions of the window (0..1). Those
 * fractions become pixels by multiplying by globals.maxX and globals.maxY and truncating toward
 * zero. Draw fills the rectangle with the main Gc, first painting a grey copy of it shifted by the
 * drop-shadow offsets. DrawOutline strokes its four edges with the same conversion. Use the
 * Globals constructor before drawing or asking for corner points, since those read globals, which
 * the parameterless constructor leaves null.
 */
using System;
using System.Runtime.CompilerServices;
using net.awt;

namespace valrinex.prochart.chart
{
	/// <summary> 
	/// class Plotarea :  This is the section of the graph area where the study is drawn.
	///
	/// Note: in this class coordinates take on their range by default, i.e. 0..1 are all
	/// ranges having x in the coordinates of the universe. To convert the plotarea 
	/// coords to the window multiply x by globals.maxX and y by globals.maxY.
	/// 
	/// </summary>
	[Serializable]
	public class Plotarea
	{
		/// <summary>
		/// Creates both Gcs with no globals; the Globals constructor later gives them the same
		/// Globals reference as the plot area.
		/// </summary>
		private void  InitBlock()
		{
			gc = new Gc(null);
			dropShadowGc = new Gc(null);
		}

		// ref to globals class that has infrastructural stuff
		internal Globals globals;

		// ref to gc for drawing
		internal Gc gc;

		// ref to gc for drawing drop shadow
		internal Gc dropShadowGc;

		// Whether the dropShadow is drawn or not
		public static bool useDropShadow = true;

		// right-top location
		internal double urX = 0.8;
		internal double urY = 0.8;

		// left-bottom location
		internal double llX = 0.2;
		/// <summary>
		/// With these defaults the area spans 0.2 to 0.8 on both window axes; on a 500 by 400
		/// window ll becomes (100, 80) and ur (400, 320).
		/// </summary>
		internal double llY = 0.2;

		// Default offset for the drop shadow and service functions.
		protected internal int verticalDropShadowOffset = 4;
		/// <summary>
		/// Offsets are in pixels and are applied through Graphics.Translate in Draw; when both are
		/// zero the shadow is skipped.
		/// </summary>
		protected internal int horizontalDropShadowOffset = 4;

		public Plotarea()
		{
			InitBlock();
		}

		//----------------------------------------------------------------------------
		// construction from Globals
		//----------------------------------------------------------------------------
		public Plotarea(Globals w):this()
		{
			globals = w;
			// Both Gcs need the Globals reference for their drawing; the shadow Gc is given it
			// again on every Draw as well.
			gc.globals = globals;
			dropShadowGc.globals = globals;

			// The area is filled white over a mid-grey shadow; the shadow color can be changed
			// through GetDropShadowGc or by replacing the Gc with SetDropShadowGc.
			gc.fillColor = net.awt.Color.white;
			dropShadowGc.fillColor = new net.awt.Color(170, 170, 170);
		}

		//----------------------------------------------------------------------------
		// Getter method for the Gc associated with drop shadow.
		//----------------------------------------------------------------------------
		public Gc GetDropShadowGc()
		{
			return dropShadowGc;
		}

		//----------------------------------------------------------------------------
		// Setter method for the Gc associated with drop shadow.
		//----------------------------------------------------------------------------
		public void SetDropShadowGc(Gc dropShadowGc_0)
		{
			// The replacement Gc need not carry globals, because Draw copies the main Gc's globals
			// into it before filling.
			dropShadowGc = dropShadowGc_0;
		}

		//----------------------------------------------------------------------------
		// Getter method for the horizontal offset of the drop shadow
		//----------------------------------------------------------------------------
		public int GetHorizontalDropShadowOffset()
		{
			return horizontalDropShadowOffset;
		}

		//----------------------------------------------------------------------------
		// Setter method for the horizontal offset of the drop shadow
		//----------------------------------------------------------------------------
		public void SetHorizontalDropShadowOffset(int horizontalDropShadowOffset_0)
		{
			horizontalDropShadowOffset = horizontalDropShadowOffset_0;
		}

		//----------------------------------------------------------------------------
		// Getter method for the vertical offset of the drop shadow.
		//----------------------------------------------------------------------------
		public int GetVerticalDropShadowOffset()
		{
			return verticalDropShadowOffset;
		}

		//----------------------------------------------------------------------------
		// Setter method for the vertical offset of the drop shadow.
		//----------------------------------------------------------------------------
		public void SetVerticalDropShadowOffset(int verticalDropShadowOffset_0)
		{
			verticalDropShadowOffset = verticalDropShadowOffset_0;
		}

		//----------------------------------------------------------------------------
		// method Draw : fills the plotarea background, with an optional drop shadow
		//----------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.Synchronized)]
		public void  Draw(net.awt.Graphics g)
		{
			// convert the coordinates of the plot area drawn and the points within it
			// to fit this graph window
			Point pa_ll = new Point((int) (llX * globals.maxX), (int) (llY * globals.maxY));
			// The casts truncate, so a fraction that works out to 319.9 pixels gives 319.
			Point pa_ur = new Point((int) (urX * globals.maxX), (int) (urY * globals.maxY));

			// draw the background rectangle with the drop shadow.
			if (useDropShadow && (verticalDropShadowOffset != 0 || horizontalDropShadowOffset != 0))
			{
				// Copied on every draw so that a shadow Gc set through SetDropShadowGc, or a main
				// Gc replaced with SetGc, still draws against the same Globals as the main fill.
				dropShadowGc.globals = gc.globals;
				// The shadow is the same rectangle moved by the offsets and painted before the
				// main fill, so only the offset strip stays visible; useDropShadow is static and
				// switches shadows for every plot area at once.
				g.Translate(horizontalDropShadowOffset, verticalDropShadowOffset);
				dropShadowGc.FillRect(g, pa_ll, pa_ur);
				// Translating back restores the origin, so the main fill and anything drawn later
				// on g are not shifted.
				g.Translate(-horizontalDropShadowOffset, -verticalDropShadowOffset);
			}
			// Painted last in Draw so that it covers all but the offset edge of the shadow.
			gc.FillRect(g, pa_ll, pa_ur);
		}
		
		//----------------------------------------------------------------------------
		// method DrawOutline : draws outline of plotarea
		//----------------------------------------------------------------------------
		protected internal void  DrawOutline(net.awt.Graphics g)
		{
			// Same fraction-to-pixel conversion as Draw, so the outline lines up with the filled
			// area.
			Point ll = new Point((int) (llX * globals.maxX), (int) (llY * globals.maxY));
			Point ur = new Point((int) (urX * globals.maxX), (int) (urY * globals.maxY));
			
			// The edges are stroked with the main Gc, never the shadow Gc.
			drawRect(g, ll, ur);
		}
		
		//----------------------------------------------------------------------------
		// private method drawRect : draws the outline rectangle
		//----------------------------------------------------------------------------
		private void  drawRect(net.awt.Graphics g, Point ll, Point ur)
		{
			gc.DrawLine(g, ll.x, ll.y, ur.x, ll.y); // bottom
			gc.DrawLine(g, ll.x, ll.y, ll.x, ur.y); // left
			gc.DrawLine(g, ll.x, ur.y, ur.x, ur.y); // top
			gc.DrawLine(g, ur.x, ur.y, ur.x, ll.y); // right
		}
		
		public Gc GetGc()
		{
			return gc;
		}
		
		public double GetLlX()
		{
			return llX;
		}
		
		public double GetLlY()
		{
			return llY;
		}
		
		public double GetUrX()
		{
			return urX;
		}
		
		public double GetUrY()
		{
			return urY;
		}
		
		/// <summary>
		/// The new Gc keeps whatever globals it already has; only the shadow Gc has globals copied
		/// into it, and only during Draw.
		/// </summary>
		public void  SetGc(Gc g)
		{
			this.gc = g;
		}
		
		/// <summary>
		/// No check keeps llX below urX or inside 0..1; the corner setters store values as given
		/// and they are multiplied as they stand.
		/// </summary>
		public void  SetLlX(double d)
		{
			llX = d;
		}
		
		public void  SetLlY(double d)
		{
			llY = d;
		}
		
		public void  SetUrX(double d)
		{
			urX = d;
		}
		
		public void  SetUrY(double d)
		{
			urY = d;
		}

		
		public override System.String ToString()
		{
			return GetType().FullName + "[urX " + urX + "urY " + urY + "llX " + llX + "llY " + llY + "]";
		}
		
		public net.awt.Point GetLLPoint()
		{
			// Each corner getter builds a new Point from the current fractions and window size, so
			// it reflects later setter calls only when called again.
			return new Point((int) (globals.maxX * llX), (int) (globals.maxY * llY));
		}
		
		public net.awt.Point GetURPoint()
		{
			return new Point((int) (globals.maxX * urX), (int) (globals.maxY * urY));
		}

		/// <summary>
		/// GetULPoint pairs llX with urY and GetLRPoint pairs urX with llY, giving the two corners
		/// that are not stored directly.
		/// </summary>
		public net.awt.Point GetULPoint()
		{
			return new Point((int) (globals.maxX * llX), (int) (globals.maxY * urY));
		}

		public net.awt.Point GetLRPoint()
		{
			return new Point((int) (globals.maxX * urX), (int) (globals.maxY * llY));
		}
	}
}
