/*
 * Holds chart styling: shared static default fonts and text colors, plus per-instance colors, line
 * widths and optional font overrides. Each font getter returns the instance override when set and
 * the static default otherwise, so passing null to a setter restores the default. The static
 * helper paints a vertical gradient into an image, reusing the given image when its size already
 * matches.
 */
using System;
using net.awt;

namespace valrinex.prochart.ui
{
	public class StyleConstants
	{

		/// <summary>
		/// True only when the Color type's full name begins with "java.".
		/// </summary>
		new public static readonly bool JAVA = typeof(Color).FullName.StartsWith("java.");

		new public static Color inactiveTextColor = new Color(Convert.ToInt32("999999", 16));

		new public static Color subtleTextColor = new Color(Convert.ToInt32("a9a9a9", 16));

		new public static Font smallTextFont = new Font("Arial", Font.PLAIN, 10);
		new public static Font mediumTextFont = new Font("Arial", Font.PLAIN, 11);
		new public static Font largeTextFont = new Font("Arial", Font.BOLD, 14);

		new public Color textColor = Color.black;
		new public Color downColor = Color.red.Darker();

		new public Color upColor = Color.green.Darker();

		new public Font _smallTextFont = null;
		new public Font _mediumTextFont = null;
		new public Font _largeTextFont = null;

		new public Color textBackgroundColor = Color.white;
		new public Color backgroundColor = new Color(219, 225, 232);
		new public Color plotareaColor = Color.white;
		new public Color priceColor = new Color(120, 120, 180);
		new public Color cursorColor = new Color(100, 100, 100);
		new public Color drawToolColor = new Color(100, 100, 255);
		new public Color gridColor = new Color(0xe0, 0xe0, 0xe0);
		new public Color axisLabelColor = Color.white;
		new public int priceLineWidth = 2;
		new public int studyLineWidth = 2;

		public Font GetSmallTextFont()
		{
			if (_smallTextFont == null)
				return smallTextFont;
			return _smallTextFont;
		}

		public Font GetMediumTextFont()
		{
			if (_mediumTextFont == null)
				return mediumTextFont;
			return _mediumTextFont;
		}

		public Font GetLargeTextFont()
		{
			if (_largeTextFont == null)
				return largeTextFont;
			return _largeTextFont;
		}

		public void SetSmallTextFont(Font f) {
			_smallTextFont = f;
		}

		public void SetMediumTextFont(Font f) {
			_mediumTextFont = f;
		}

		public void SetLargeTextFont(Font f) {
			_largeTextFont = f;
		}

		internal static Image GetGradientBackgroundImage(AWTComponent owner, Image image, Dimension d, Color startingColor, Color endingColor)
		{
			if (image == null || image.GetWidth(owner) != d.width || image.GetHeight(owner) != d.height)
			{
				image = owner.CreateImage(d.width, d.height);
			}
			// The ending color first covers the whole image, so rows the bands leave uncovered
			// show it.
			Graphics g = image.GetGraphics();
			g.SetColor(endingColor);
			g.FillRect(0, 0, d.width, d.height);
			// Band count drops with height: 100, or 50 below 100 pixels, or 20 below 50.
			int numColors = 100;
			if (d.height < 100)
				numColors = 50;
			if (d.height < 50)
				numColors = 20;
			// Spare rows from uneven division are handed out one at a time through extraCount:
			// height 250 gives 100 bands of 2 rows, 50 spare, extraStep 0.5, so from the third
			// band every second band gets a third row.
			int colorStep = d.height / numColors;
			int extra = d.height % numColors;
			float extraStep = (float) extra / (float) numColors;
			float extraCount = 0;
			float redStep = ((float) (endingColor.GetRed() - startingColor.GetRed())) / ((float) numColors);
			float greenStep = ((float) (endingColor.GetGreen() - startingColor.GetGreen())) / ((float) numColors);
			float blueStep = ((float) (endingColor.GetBlue() - startingColor.GetBlue())) / ((float) numColors);
			int red = startingColor.GetRed();
			int green = startingColor.GetGreen();
			int blue = startingColor.GetBlue();
			int y = 0;
			for (int i = 0; i < numColors; i++)
			{
				// Each channel moves linearly from the starting color, truncated and capped at
				// 255; a negative channel makes that band use the ending color.
				int newRed = System.Math.Min(255, red + (int) (i * redStep));
				int newGreen = System.Math.Min(255, green + (int) (i * greenStep));
				int newBlue = System.Math.Min(255, blue + (int) (i * blueStep));
				Color c;
				if (newRed < 0 || newGreen < 0 || newBlue < 0)
				{
					c = endingColor;
				}
				else
				{
					c = new Color(newRed, newGreen, newBlue);
				}
				g.SetColor(c);
				extraCount = extraCount + extraStep;
				if (extraCount > 1.0)
				{
					g.FillRect(0, y, d.width, colorStep+1);
					extraCount = extraCount - 1f;
					y = y + 1;
				}
				else
					g.FillRect(0, y, d.width, colorStep);
				y = y + colorStep;
			}
			g.Dispose();
			return image;
		}
	}
}
