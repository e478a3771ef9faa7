/*
 * Holds the settings properties as static state and turns them into UI texts, colours, fonts and a
 * culture. SetUIStrings replaces the properties and re-reads the locale at once. Colours and fonts
 * are applied only when InitializeColors and InitializeFonts are called with a StyleConstants.
 * Keys missing from the properties leave the current values as they are, and values that cannot be
 * parsed fall back to black or to Arial plain 10.
 */
using System;
using System.Globalization;
using valrinex.prochart.ui;
using ILOG.J2CsMapping.Util;
namespace valrinex.prochart
{
	
	public class Strings
	{
		public static Properties localizedStrings = new Properties();
		/// <summary>
		/// Defaults to the thread's current culture; objects that read it during construction keep
		/// whatever value it has at that moment.
		/// </summary>
		public static CultureInfo locale = CultureInfo.CurrentCulture;
		
		public static void  SetUIStrings(Properties p)
		{
			localizedStrings = p;
			InitializeLocale();
		}
		
		/// <summary>
		/// Falls back to the key itself, so an untranslated key shows as its own name; for example,
		/// GetString("zoom") returns "zoom" when there is no entry.
		/// </summary>
		public static string GetString(string name)
		{
			if (localizedStrings == null)
				return name;
			
			string result = localizedStrings.GetProperty(name);
			if (result == null)
				return name;
			else
				return result;
		}
		
		/// <summary>
		/// Most colours go to the given StyleConstants instance, but the background base colour and
		/// the inactive and subtle text colours are static fields, so they change for every
		/// instance.
		/// </summary>
		public static void  InitializeColors(StyleConstants styleConstants)
		{
			if (localizedStrings == null)
				return ;
			
			string colorStr = localizedStrings.GetProperty("backgroundColor");
			if (colorStr != null)
				styleConstants.backgroundColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("backgroundBaseColor");
			if (colorStr != null)
				valrinex.prochart.chart.Background.baseColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("plotareaColor");
			if (colorStr != null)
				styleConstants.plotareaColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("priceColor");
			if (colorStr != null)
				styleConstants.priceColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("textBackgroundColor");
			if (colorStr != null)
				styleConstants.textBackgroundColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("textColor");
			if (colorStr != null)
				styleConstants.textColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("inactiveTextColor");
			if (colorStr != null)
				valrinex.prochart.ui.StyleConstants.inactiveTextColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("subtleTextColor");
			if (colorStr != null)
				valrinex.prochart.ui.StyleConstants.subtleTextColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("downColor");
			if (colorStr != null)
				styleConstants.downColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("upColor");
			if (colorStr != null)
				styleConstants.upColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("cursorColor");
			if (colorStr != null)
				styleConstants.cursorColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("drawToolColor");
			if (colorStr != null)
				styleConstants.drawToolColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("axisLabelColor");
			if (colorStr != null)
				styleConstants.axisLabelColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("gridColor");
			if (colorStr != null)
				styleConstants.gridColor = GetColor(colorStr);
			
			colorStr = localizedStrings.GetProperty("valueBoxBackgroundColor");
		}
		
		public static void  InitializeFonts(StyleConstants styleConstants)
		{
			if (localizedStrings == null)
				return ;
			
			string fontStr = localizedStrings.GetProperty("smallTextFont");
			if (fontStr != null)
				styleConstants.SetSmallTextFont(GetFont(fontStr));
			
			fontStr = localizedStrings.GetProperty("mediumTextFont");
			if (fontStr != null)
				styleConstants.SetMediumTextFont(GetFont(fontStr));
			
			fontStr = localizedStrings.GetProperty("largeTextFont");
			if (fontStr != null)
				styleConstants.SetLargeTextFont(GetFont(fontStr));
		}
		
		public static void  InitializeLocale()
		{
			if (localizedStrings == null)
			{
			}
			else
			{
				string localeString = localizedStrings.GetProperty("locale");
				
				if (localeString == null)
					return ;
				
				try
				{
					// A value with an underscore is split by position: the first two characters
					// are the language and everything from index 3 on is the country, so "de_CH"
					// gives "de" and "CH". Any other value is passed to CultureInfo as a culture
					// name.
					if (!(localeString.IndexOf("_") == (- 1)))
					{
						System.String langStr = localeString.Substring(0, (2) - (0));
						System.String countryStr = localeString.Substring(3);
						locale = ILOG.J2CsMapping.Util.Culture.CultureInfoHelper.CreateCultureInfo(langStr, countryStr);
					}
					else
					{
						locale = new CultureInfo(localeString);
					}
				}
				catch (System.Exception e)
				{
					// Any failure while building the culture reverts to the current culture and
					// prints the stack trace to standard error.
					locale = CultureInfo.CurrentCulture;
					System.Console.Error.WriteLine(e.StackTrace);
				}
			}
		}
		
		public static net.awt.Color GetColor(string s)
		{
			try
			{
				// Values are hexadecimal RGB with an optional 0x prefix, so "0x336699" and
				// "336699" both parse to 0x336699; "transparent" yields null, and anything that
				// cannot be parsed yields black.
				if (s.StartsWith("0x"))
				{
					s = s.Substring(2);
				}
				else if (s.Equals("transparent"))
				{
					return null;
				}
				return new net.awt.Color((System.Int32) System.Convert.ToInt32(s, 16));
			}
			catch (System.Exception)
			{
				return net.awt.Color.black;
			}
		}
		
		private static net.awt.Font GetFont(string s)
		{
			// Expects "name,style,size", so "Arial,1,12" gives a bold 12-point Arial. Styles 0 to
			// 2 map to plain, bold and italic, other numbers pass through unchanged, and missing
			// or non-numeric pieces end in the catch.
			string[] pieces = s.Split(",".ToCharArray());
			try
			{
				string name = pieces[0];
				int style = System.Int32.Parse(pieces[1]);
				int size = System.Int32.Parse(pieces[2]);
				if (style == 0)
					style = net.awt.Font.PLAIN;
				else if (style == 1)
					style = net.awt.Font.BOLD;
				else if (style == 2)
					style = net.awt.Font.ITALIC;
				return new net.awt.Font(name, style, size);
			}
			catch (System.Exception)
			{
				return new net.awt.Font("Arial", net.awt.Font.PLAIN, 10);
			}
		}
	}
}
