/*
 * Translates chart drawing calls into Graphics2D calls, mapping every chart y to globals.maxY
 * minus y just before painting. Each instance wraps a Gc and lazily builds cached paint objects
 * from its settings: a Stroke shared by DrawArc, DrawLine2D and DrawPoly2D, a TexturePaint from
 * BuildTexture, and a GradientPaint that FillRectGradient rebuilds through BuildGradient when the
 * filled span changes. Once built, each cache is reused until replaced, so later changes to the
 * Gc's width, style or colors don't reach it by themselves. A stroke passed to SetStroke takes
 * over the shared stroke on the next line-drawing call. Text goes through the static
 * DrawSmartString and DrawString, which need only a Globals for its maxY.
 */
using System;
using System.Runtime.CompilerServices;
using valrinex.prochart.chart;
using net.awt;
using net.awt.image;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util;
using ILOG.J2CsMapping.Collections;
using net.awt.geom;

	
namespace valrinex.prochart.chart{
	/// <summary> A class that abstracts out the actual painting into a standard interface
	/// 		 * that uses the Graphics and Graphics2D object but assumes the an upper left origin
	/// 		 * rather than the standard lower left origin
	/// 		 ///</summary>
	public class GcHelper
	{
		/// <summary> Constant for LR mirror right indicating that you want the gradient
		/// 			 * to range from the Left to the Right and then back to the left
		/// 			 ///</summary>
		public const int GRAD_LEFT_RIGHT_MIRROR = 0;
		/// <summary> Constant for Top/Bottom mirror up indicating that you want the gradient
		/// 			 * to range from the Top to the Bottom and then back to the top
		/// 			 ///</summary>
		public const int GRAD_TOP_BOTTOM_MIRROR = 1;
		/// <summary> Constant for Top/Bottom indicating that you want the gradient
		/// 			 * to range from the Top to the Bottom
		/// 			 ///</summary>
		public const int GRAD_TOP_BOTTOM = 2;
		/// <summary> Constant for Left/Right indicating that you want the gradient
		/// 			 * to range from the Left to the Right
		/// 			 ///</summary>
		public const int GRAD_LEFT_RIGHT = 3;
		/// <summary> Constant for the image texture type
		///  
		/// </summary>
		public const int TEXTURE_IMAGE = - 1;
		/// <summary> Constant for the horizontal stripe texture type
		/// 			 ///</summary>
		public const int TEXTURE_H_STRIPE = 0;
		/// <summary> Constant for the vertical stripe texture type </summary>
		public const int TEXTURE_V_STRIPE = 1;
		/// <summary> Constant for the down diagonal stripe texture type
		/// 			 ///</summary>
		public const int TEXTURE_DOWN_STRIPE = 2;
		/// <summary> Constant for the up diagonal stripe texture type </summary>
		public const int TEXTURE_UP_STRIPE = 3;
		/// <summary> Constant for the cross stripe texture type
		/// 			 ///</summary>
		public const int TEXTURE_CROSS_STRIPE = 4;
		/// <summary>
		/// Dash patterns for BasicStroke, filled by the static constructor: dash is 5 on and 5 off,
		/// dot is 2 and 2, and dot-dash is 2 on, 2 off, 5 on, 2 off. lineStyles lists them in that
		/// order, so baseGc.lineStyle 0, 1 and 2 select dash, dot and dot-dash, and -1 means solid.
		/// </summary>
		internal static float[] dashArray;
		internal static float[] dotArray;
		internal static float[] dotDashArray;
		/*	Width of gradients */
		internal int gradientWidth = - 1;
		/*	Building blocks to local options	*/
		internal float[][] lineStyles = {GcHelper.dashArray, GcHelper.dotArray, GcHelper.dotDashArray};
		/// <summary>
		/// Cached gradient built for a span of gradientWidth pixels; gradientWidth stays -1 until
		/// BuildGradient first runs.
		/// </summary>
		internal net.awt.GradientPaint gradient;
		internal net.awt.TexturePaint texture;
		internal net.awt.TexturePaint userTexture;
		/// <summary>
		/// Stroke cache shared by all line-drawing methods; whichever method builds it first fixes
		/// its width and dash for the others, and it is never cleared here, only replaced by
		/// userStroke.
		/// </summary>
		internal net.awt.Stroke stroke;
		internal net.awt.Stroke userStroke;
		/// <summary>
		/// Second color of every gradient and the background of stripe tiles, set against
		/// fillColor.
		/// </summary>
		internal net.awt.Color secondaryFillColor = net.awt.Color.white;
		/// <summary>
		/// Defaults are GRAD_TOP_BOTTOM and TEXTURE_IMAGE.
		/// </summary>
		protected internal int gradientType = 2;
		protected internal int textureType = - 1;
		internal Gc baseGc = null;
		
		/// <summary> Creates a GcHelper object</summary>
		public GcHelper(Gc gc)
		{
			baseGc = gc;
		}
		
		/// <summary> Builds a repeatable pattern and assigns it to the texture field of the instance
		///  
		/// </summary>
		protected internal void  BuildTexture()
		{
			// Side of the stripe tile in pixels, so tile pixels run from 0 to 5.
			int textureSize = 6;
			
			// A built texture is kept for the life of the helper; later changes to the image,
			// colors or textureType are not picked up here.
			if (texture != null)
			{
				return ;
			}
			if (baseGc.image != null)
			{
				var bimg = baseGc.image as BufferedImage;
				int w = baseGc.image.GetWidth(null);
				int h = baseGc.image.GetHeight(null);
				// An image with a width or height below 1 leaves texture null, so a later call
				// tries again.
				if (w < 1 || h < 1)
					return ;
				// Images that aren't a BufferedImage are copied onto an opaque RGB image of the
				// same size, because TexturePaint takes a BufferedImage.
				if (bimg == null)
				{
					bimg = new BufferedImage(w, h, BufferedImage.TYPE_INT_RGB);
					bimg.GetGraphics().DrawImage(baseGc.image, 0, 0, null);
				}

				// Anchoring at the origin with the image's own size makes tiles repeat from (0, 0)
				// in screen space, so neighbouring shapes share one grid.
				Rectangle gRect = new Rectangle(0, 0, w, h);
				texture = new TexturePaint(bimg, gRect);
			}
			else
			{
				var buf = new BufferedImage(textureSize, textureSize, BufferedImage.TYPE_INT_RGB);

				var g = buf.CreateGraphics();
				// With TEXTURE_IMAGE and no image, the tile is filled with fillColor and no case
				// below draws a stripe, which gives a solid fill; stripe types get a
				// secondaryFillColor background.
				if (textureType == TEXTURE_IMAGE)
					g.SetColor((net.awt.Color) baseGc.fillColor);
				else 
					g.SetColor((net.awt.Color) secondaryFillColor);
				g.FillRect(0, 0, textureSize, textureSize);
				g.SetColor((net.awt.Color) baseGc.fillColor);
				
				// Stripes use fillColor: H and V run through the middle at 3, the diagonals go
				// corner to corner, and cross draws both diagonals, so tiled 6-pixel squares join
				// into continuous lines.
				switch (textureType)
				{
					
					case TEXTURE_H_STRIPE: 
						g.DrawLine(0, textureSize / 2, textureSize, textureSize / 2);
						break;
					
					case TEXTURE_V_STRIPE: 
						g.DrawLine(textureSize / 2, 0, textureSize / 2, textureSize);
						break;
					
					case TEXTURE_DOWN_STRIPE: 
						g.DrawLine(0, 0, textureSize - 1, textureSize - 1);
						break;
					
					case TEXTURE_UP_STRIPE: 
						g.DrawLine(0, textureSize - 1, textureSize - 1, 0);
						break;
					
					case TEXTURE_CROSS_STRIPE: 
						g.DrawLine(0, textureSize - 1, textureSize - 1, 0);
						g.DrawLine(0, 0, textureSize, textureSize);
						break;
					}
							
				Rectangle tRect = new Rectangle(0, 0, textureSize, textureSize);
				texture = new TexturePaint(buf, tRect);
			}
		}
		
		/// <summary>  Draws an arc on the given graphics pbject
		/// 
		/// </summary>
		/// <param name="g"> the graphics object to draw in
		/// </param>
		/// <param name="center"> x and y positions of the center
		/// </param>
		/// <param name="heightWidth"> length of the axes of the ellipse
		/// </param>
		/// <param name="startAngle">  starting angle of the arc
		/// </param>
		/// <param name="endAngle">    ending angle of the arc
		/// </param>
		public void  DrawArc(net.awt.Graphics g, net.awt.Point center, net.awt.Point heightWidth, int startAngle, int endAngle)
		{
			// Draws the outline only, in lineColor, with the shared stroke, and restores the
			// previous stroke of g afterwards.
			net.awt.Graphics2D g2d = (net.awt.Graphics2D) g;
			if (userStroke != null)
				stroke = userStroke;
			// Builds the shared stroke half a pixel thinner than lineWidth; a lineStyle outside 0
			// to 2 throws when lineStyles is indexed, and the catch falls back to a solid stroke.
			if (stroke == null)
			{
				try
				{
					if (!(baseGc.lineStyle == -1))
						stroke = new net.awt.BasicStroke(baseGc.lineWidth - 0.5f, net.awt.BasicStroke.CAP_BUTT, net.awt.BasicStroke.JOIN_MITER, 10, lineStyles[baseGc.lineStyle], 0);
					else
						stroke = new net.awt.BasicStroke(baseGc.lineWidth - 0.5f);
				}
				catch (System.Exception e2)
				{
					stroke = new net.awt.BasicStroke(baseGc.lineWidth - 0.5f);
				}
			}
			net.awt.Stroke oldStroke = g2d.GetStroke();
			g2d.SetStroke(stroke);
			// The bounding box is centered on center after the y flip; for example, with maxY 400,
			// center (100, 300) and heightWidth (40, 20), the box starts at (80, 90) and is 40 by
			// 20. Both angles go to Arc2D in degrees, and CHORD closes the arc with a straight
			// segment between its ends.
			Arc2D.Double arc_cDouble = new Arc2D.Double(center.x - heightWidth.x * 0.5, (baseGc.globals.maxY - center.y) - heightWidth.y * 0.5, heightWidth.x, heightWidth.y, startAngle, endAngle, Arc2D.CHORD);
			g2d.SetColor((net.awt.Color) baseGc.lineColor);
			g2d.Draw(arc_cDouble);
			g2d.SetStroke(oldStroke);
		}
		
		/// <summary> Draws a line
		/// 
		/// </summary>
		/// <param name="g"> the Graphics object
		/// </param>
		/// <param name="p1"> the From point
		/// </param>
		/// <param name="p2"> the To point
		/// </param>
		public void  DrawLine(net.awt.Graphics g, net.awt.Point p1, net.awt.Point p2)
		{
			// A line is drawn as a two-point polyline, so it shares the stroke and y flip of
			// DrawPoly2D; the color is whatever g already holds.
			net.awt.Point[] pts = new net.awt.Point[2];
			pts[0] = p1;
			pts[1] = p2;
			DrawPoly2D((net.awt.Graphics2D) g, pts);
		}
		
		/// <summary> Draws a line using floats for more precise positioning
		/// 
		/// </summary>
		/// <param name="g"> the Graphics object
		/// </param>
		/// <param name="x1">    the x of the From point
		/// </param>
		/// <param name="y1">    the y of the From point
		/// </param>
		/// <param name="x2">    the x of the To point
		/// </param>
		/// <param name="y2">    the y of the To point
		/// </param>
		public void  DrawLine2D(net.awt.Graphics g, float x1, float y1, float x2, float y2)
		{
			// Once userStroke is set, it replaces the shared stroke on every call.
			if (userStroke != null)
				stroke = userStroke;
			if (stroke == null)
			{
				try
				{
					// Here the dashed stroke keeps the full lineWidth while the solid one is half
					// a pixel thinner; whichever builder runs first fixes the stroke for all three
					// methods.
					if (!(baseGc.lineStyle == -1))
						stroke = new net.awt.BasicStroke(baseGc.lineWidth, net.awt.BasicStroke.CAP_BUTT, net.awt.BasicStroke.JOIN_MITER, 10, lineStyles[baseGc.lineStyle], 0.0f);
					else
						stroke = new net.awt.BasicStroke(baseGc.lineWidth - 0.5f, net.awt.BasicStroke.CAP_BUTT, net.awt.BasicStroke.JOIN_MITER);
				}
				catch (System.Exception e2)
				{
					stroke = new net.awt.BasicStroke(baseGc.lineWidth - 0.5f);
				}
			}
			
			net.awt.Graphics2D g2d = (net.awt.Graphics2D) g;
			
			net.awt.Stroke oldStroke = g2d.GetStroke();
			g2d.SetStroke(stroke);
			// Only y is flipped: with maxY 400, a line from (0, 0) to (10, 50) is drawn from (0,
			// 400) to (10, 350). No color is set, so g's current color is used.
			g2d.Draw(new net.awt.geom.Line2D.Float(x1, baseGc.globals.maxY - y1, x2, baseGc.globals.maxY - y2));
			g2d.SetStroke(oldStroke);

		}
		
		/// <summary> uses Graphics2D to draw lines
		/// 
		/// </summary>
		/// <param name="g">   the Graphics object
		/// </param>
		/// <param name="pts"> the points to draw
		/// </param>
		public void  DrawPoly2D(net.awt.Graphics2D g, net.awt.Point[] pts)
		{
			
			if (userStroke != null)
				stroke = userStroke;
			if (stroke == null)
			{
				try
				{
					if (!(baseGc.lineStyle == -1))
						stroke = new net.awt.BasicStroke(baseGc.lineWidth - 0.5f, net.awt.BasicStroke.CAP_BUTT, net.awt.BasicStroke.JOIN_MITER, 10, lineStyles[baseGc.lineStyle], 0);
					else
						stroke = new net.awt.BasicStroke(baseGc.lineWidth - 0.5f);
				}
				catch (System.Exception e2)
				{
					stroke = new net.awt.BasicStroke(baseGc.lineWidth - 0.5f);
				}
			}
			
			net.awt.Stroke oldStroke = g.GetStroke();
			g.SetStroke(stroke);
			
			// Points are copied into screen arrays with y flipped; with maxY 400, a point at y 50
			// lands at 350.
			int[] xPts = new int[pts.Length];
			int[] yPts = new int[pts.Length];
			
			for (int i = 0; i < pts.Length; i++)
			{
				xPts[i] = pts[i].x;
				yPts[i] = baseGc.globals.maxY - pts[i].y;
			}
			// DrawPolyline leaves the shape open: the last point is not joined to the first.
			g.DrawPolyline(xPts, yPts, pts.Length);
			g.SetStroke(oldStroke);
		}
		
		/// <summary> Draws a polygon with floats instead of ints for better positioning, filled
		/// 			 * with the fill color and outlined when outlineFills is set
		/// 			 * 
		/// 			 ///</summary>
		/// <param name="g"> the Graphics object
		/// </param>
		/// <param name="x"> array of x-positions
		/// </param>
		/// <param name="y"> array of y-positions
		/// </param>
		public void  DrawPolygon(net.awt.Graphics g, float[] x, float[] y)
		{
			// x must hold at least one value and y at least as many as x, or indexing throws;
			// extra y values are ignored.
			net.awt.geom.GeneralPath gp = new net.awt.geom.GeneralPath();
			gp.MoveTo(x[0], baseGc.globals.maxY - y[0]);
			for (int nextPos = 1; nextPos < x.Length; nextPos++)
			{
				gp.LineTo(x[nextPos], baseGc.globals.maxY - y[nextPos]);
			}
			
			// Fill closes the path implicitly, so the interior is painted in fillColor even though
			// the path is still open at this point.
			g.SetColor((net.awt.Color) baseGc.fillColor);
			((net.awt.Graphics2D) g).Fill(gp);
			if (baseGc.outlineFills)
			{
				// Closing the path before Draw adds the edge back to the first point to the
				// outline; g is left set to lineColor or fillColor.
				gp.ClosePath();
				g.SetColor((net.awt.Color) baseGc.lineColor);
				((net.awt.Graphics2D) g).Draw(gp);
			}
		}
		
		/// <summary> Draws a polygon through the given array of points
		/// 
		/// </summary>
		/// <param name="g">   the Graphics object
		/// </param>
		/// <param name="pts"> the array of points
		/// </param>
		public void  DrawPolygon(net.awt.Graphics g, net.awt.Point[] pts)
		{
			// Nothing is filled here. When outlineFills is set, the outline is drawn through
			// baseGc's DrawPolyline and then a DrawLine from the first point to the last closes
			// it, so pts must not be empty.
			if (baseGc.outlineFills)
			{
				baseGc.DrawPolyline(g, pts);
				baseGc.DrawLine(g, pts[0], pts[pts.Length - 1]);
			}
		}
		
		
		/// <summary> Draws a polyline through the given array of points
		/// 
		/// </summary>
		/// <param name="g">      the Graphics object
		/// </param>
		/// <param name="points"> the array of points
		/// </param>
		public void  DrawPolyline(net.awt.Graphics g, net.awt.Point[] points)
		{

			// Delegates to DrawPoly2D, which applies the stroke and the y flip.
			DrawPoly2D((net.awt.Graphics2D) g, points);
		}
		
		/// <summary> This method will take the arguments of a string and draw them as with a CR after
		/// 		 * each "|". Note: this method will not write strings that are rotated 90 or 270 degrees
		/// 		 * leaving a "|" in the string will not cause them to be drawn on a new line.
		/// 		 ///</summary>
		/// <param name="g">         the Graphics object
		/// </param>
		/// <param name="startx">    the x position of the upper left corner of the block
		/// </param>
		/// <param name="starty">    the y position of the upper left corner of the block
		/// </param>
		/// <param name="alignment"> the alignment mode of the block
		/// </param>
		/// <param name="angle">     the angle at which to draw the block
		/// </param>
		/// <param name="fm">        the FontMetrics of the string
		/// </param>
		/// <param name="str">       the string to be drawn
		/// </param>
		public static void  DrawSmartString(Graphics g, int startx, int starty, int alignment, int angle, FontMetrics fm, string str, Globals globals)
		{
			// translateYAfter holds the offset of the next line's baseline from starty in chart
			// units, and it moves down as lines are drawn.
			int translateX = 0;
			int translateYAfter = 0;
			// A transparent current color draws nothing.
			if (g.GetColor() == Gc.TRANSPARENT)
				return ;
			StringTokenizer stk = new StringTokenizer(str, "|");
			int numTokens = stk.CountTokens();
			
			// Only angle 0 splits the string on bars. Any other angle breaks out of the switch,
			// and the whole string, bars included, is drawn once at startx and starty. An
			// alignment outside 0 to 3 draws nothing.
			switch (alignment)
			{
				
				case 0: 
					if (angle == 0)
					{
						// Alignment 0 centers each line on startx and hangs the block below
						// starty: the first baseline sits one ascent down, and each later line
						// drops by ascent + ascent/5 + 1. With ascent 10 the step is 13, so for
						// starty 200 the baselines fall at 190, 177 and 164.
						int yy = fm.GetMaxAscent();
						while (stk.HasMoreElements())
						{
							string tempstr = (string) stk.NextToken();
							DrawString(g, startx - fm.StringWidth(tempstr) / 2, starty - yy + translateYAfter, tempstr, globals);
							translateYAfter -= yy + yy / 5 + 1;
						}
						return ;
					}
					break;
				
				case 2: 
					if (angle == 0)
					{
						int yy = fm.GetMaxAscent();
						// Alignment 2 also centers lines on startx but stacks them upward, so the
						// last baseline lands on starty; three lines with ascent 10 get baselines
						// 226, 213 and 200.
						translateYAfter = (yy + (yy / 5 + 1)) * (numTokens - 1);
						while (stk.HasMoreElements())
						{
							string tempstr = stk.NextToken();
							DrawString(g, startx - fm.StringWidth(tempstr) / 2, starty + translateYAfter, tempstr, globals);
							translateYAfter -= yy + yy / 5 + 1;
						}
						return ;
					}
					break;
				
				case 3: 
					if (angle == 0)
					{
						var yy = fm.GetMaxAscent();
						// Alignment 3 starts each line at startx and centers the block vertically
						// on starty with offset (step × (lines − 1) − ascent) / 2. Three lines
						// with ascent 10 give (26 − 10) / 2 = 8 and baselines 208, 195 and 182, so
						// the block spans 218 down to 182 around 200.
						translateYAfter = ((yy + (yy / 5 + 1)) * (numTokens - 1) - yy) / 2;
						
						while (stk.HasMoreElements())
						{
							string tempstr = stk.NextToken();
							DrawString(g, startx, starty + translateYAfter, tempstr, globals);
							translateYAfter -= yy + yy / 5 + 1;
						}
						return ;
					}
					break;
				
				case 1: 
					if (angle == 0)
					{
						var yy = fm.GetMaxAscent();
						// Alignment 1 uses the same vertical centering but ends each line at
						// startx, which right-aligns the block.
						translateYAfter = ((yy + (yy / 5 + 1)) * (numTokens - 1) - yy) / 2;
						
						while (stk.HasMoreElements())
						{
							string tempstr = stk.NextToken();
							DrawString(g, startx - fm.StringWidth(tempstr), starty + translateYAfter, tempstr, globals);
							translateYAfter -= yy + yy / 5 + 1;
						}
						return ;
					}
					break;
				
				default: 
					return ;
				
			}
			
			// The translation wraps the flipped draw and is undone right after, so the transform
			// of g is unchanged on return.
			g.Translate(translateX, translateYAfter);
			g.DrawString(str, startx, globals.maxY - starty);
			g.Translate(- translateX, - translateYAfter);
		}
		
		/// <summary> used to draw strings that have already been flipped vertically using the maxY attribute
		/// 
		/// </summary>
		/// <param name="g">   the Graphics object
		/// </param>
		/// <param name="x">   the x position to start drawing at
		/// </param>
		/// <param name="y">   the y position to start drawing at
		/// </param>
		/// <param name="str"> the string to draw
		/// </param>
		protected internal static void  DrawString(net.awt.Graphics g, int x, int y, string str, Globals globals)
		{

			// Expects y in chart units and flips it against globals.maxY; nothing is drawn when
			// the current color is Gc.TRANSPARENT.
			if (g.GetColor() == Gc.TRANSPARENT)
				return ;
			g.DrawString(str, x, globals.maxY - y);
		}
		
		/// <summary> Sets the stroke for the gc. This is usually used to setup various dash patterns
		/// 
		/// </summary>
		/// <param name="stroke_0">  the stroke. For dash patterns use BasicStroke
		/// </param>
		public void  SetStroke(net.awt.Stroke stroke_0)
		{
			// Takes effect on the next line-drawing call, which copies it into the shared stroke.
			userStroke = stroke_0;
		}
		
		/// <summary> Sets the stroke for the gc. This allows you to specify a texture of color for the
		/// 		 * gc's fills
		/// 		 *
		/// 		 *
		/// 		 ///</summary>
		/// <param name="tp">  the texture to use for fills
		/// </param>
		public void  SetStroke(net.awt.TexturePaint tp)
		{
			// Has the same effect as SetTexture: both only store tp in userTexture.
			userTexture = tp;
		}
		
		/// <summary> Sets the <FONT face="Courier New">TexturePaint</FONT> to be used to fill 
		/// shapes like rectangles
		///  
		/// </summary>
		/// <param name="tp"> the <FONT face="Courier New">TexturePaint</FONT> to use
		/// </param>
		public void  SetTexture(net.awt.TexturePaint tp)
		{
			userTexture = tp;
		}
		
		internal static net.awt.Color Darker(net.awt.Color c)
		{
			// The result takes its RGB from c.Darker() and its alpha from c, so a translucent
			// color stays just as translucent.
			net.awt.Color d = c.Darker();
			
			return new net.awt.Color(d.GetRed(), d.GetGreen(), d.GetBlue(), c.GetAlpha());
		}

		public void  FillRectGradient(net.awt.Graphics2D g2d, net.awt.Point ll, net.awt.Point ur)
		{
			
			// Corners may come in either order. x is sorted into lowX and highX, while y is sorted
			// by swapping the y fields of ll and ur so that ur.y is the top in chart units.
			int lowX;
			int highX;
			if (ll.x > ur.x)
			{
				lowX = ur.x;
				highX = ll.x;
			}
			else
			{
				lowX = ll.x;
				highX = ur.x;
			}
			if (ll.y > ur.y)
			{
				int temp = ur.y;
				ur.y = ll.y;
				ll.y = temp;
			}
			// Horizontal gradients are built from x 0, so g2d is shifted to lowX and the ramp
			// starts at the left edge; vertical gradients shift to the top edge in screen space
			// instead. Each shift is undone after the fill.
			if (gradientType == GRAD_LEFT_RIGHT_MIRROR || gradientType == GRAD_LEFT_RIGHT)
			{
				
				// The cached gradient is rebuilt only when the span differs from gradientWidth or
				// no gradient exists yet.
				if ((highX - lowX != gradientWidth) || (gradient == null))
					BuildGradient(highX - lowX);
				g2d.SetPaint(gradient);
				
				g2d.Translate(lowX, 0);
				// With maxY 400, ll (10, 50) and ur (110, 150), the fill covers screen x 10 to 110
				// and screen y 250 to 350.
				g2d.FillRect(0, ((Globals)baseGc.globals).maxY - ur.y, highX - lowX, ur.y - ll.y);
				g2d.Translate(- lowX, 0);
			}
			else
			{
				if ((ur.y - ll.y != gradientWidth) || (gradient == null))
					BuildGradient(ur.y - ll.y);
				g2d.SetPaint(gradient);
				g2d.Translate(0, ((Globals)baseGc.globals).maxY - ur.y);
				g2d.FillRect(lowX, 0, highX - lowX, ur.y - ll.y);
				g2d.Translate(0, - (((Globals)baseGc.globals).maxY - ur.y));
			}
			if (baseGc.outlineFills)
			{
				// A transparent lineColor skips the outline; the four edges are drawn in screen
				// coordinates with whatever stroke g2d already holds.
				if (baseGc.lineColor == Gc.TRANSPARENT)
					return ;
				g2d.SetColor((net.awt.Color) baseGc.lineColor);
				g2d.DrawLine(lowX, ((Globals)baseGc.globals).maxY - ur.y, lowX, ((Globals)baseGc.globals).maxY - ll.y);
				g2d.DrawLine(highX, ((Globals)baseGc.globals).maxY - ur.y, highX, ((Globals)baseGc.globals).maxY - ll.y);
				g2d.DrawLine(lowX, ((Globals)baseGc.globals).maxY - ur.y, highX, ((Globals)baseGc.globals).maxY - ur.y);
				g2d.DrawLine(lowX, ((Globals)baseGc.globals).maxY - ll.y, highX, ((Globals)baseGc.globals).maxY - ll.y);
			}
		}
		
		/// <summary> Creates a Gradient with the given points. Rather than repeated going through the same calculations
		/// 		 * this allows the user to reset the graident when desired. If the gradient is already
		/// 		 * allocated it won't waste cycles building it again.
		/// 		 ///</summary>
		/// <param name="width"> The width of the axis
		/// </param>
		private void  BuildGradient(int width)
		{
			// Ramps run from fillColor at 0 to secondaryFillColor at the far end. Mirror types
			// stop halfway and set the cyclic flag, so with width 100 the color reaches
			// secondaryFillColor at 50 and returns to fillColor at 100. A gradientType outside 0
			// to 3 leaves gradient as it was.
			gradientWidth = width;
			switch (gradientType)
			{
				
				case GRAD_LEFT_RIGHT_MIRROR: 
					gradient = new net.awt.GradientPaint(0, 0, (net.awt.Color) baseGc.fillColor, gradientWidth / 2, 0, secondaryFillColor, true);
					break;
				
				case GRAD_LEFT_RIGHT: 
					gradient = new net.awt.GradientPaint(0, 0, (net.awt.Color) baseGc.fillColor, gradientWidth, 0, secondaryFillColor);
					break;
				
				case GRAD_TOP_BOTTOM_MIRROR: 
					gradient = new net.awt.GradientPaint(0, 0, (net.awt.Color) baseGc.fillColor, 0, gradientWidth / 2, secondaryFillColor, true);
					break;
				
				case GRAD_TOP_BOTTOM: 
					gradient = new net.awt.GradientPaint(0, 0, (net.awt.Color) baseGc.fillColor, 0, gradientWidth, secondaryFillColor);
					break;
				}
		}
		/// <summary>
		/// Runs before the first instance is built, so the lineStyles initializer sees these arrays
		/// rather than nulls.
		/// </summary>
		static GcHelper()
		{
			{
				float[] dashArray1 = new float[2];
				dashArray1[0] = 5;
				dashArray1[1] = 5;
				dashArray = dashArray1;
				float[] dotArray1 = new float[2];
				dotArray1[0] = 2;
				dotArray1[1] = 2;
				dotArray = dotArray1;
				dotDashArray = new float[4]{2, 2, 5, 2};
			}
		}
	}
}
