/*
 * Text box that, when Numeric is set, filters typed characters against the number format of a
 * shared locale, and parses its text with that same locale.
 */
using System.Globalization;
using System.Windows.Forms;

namespace net.controls{
	public class NetText : TextBox
	{
		private bool allowSpace = false;
		private bool numeric = false;
		private CultureInfo locale = valrinex.prochart.Strings.locale;
		
		public NetText()
		{
		}
		
		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			base.OnKeyPress(e);
			
			// Block invalid characters while typing
			if (! numeric)
				return;
			System.Globalization.NumberFormatInfo info = locale.NumberFormat;
			string decimalSeparator = info.NumberDecimalSeparator;
			string groupSeparator   = info.NumberGroupSeparator;
			string negativeSign     = info.NegativeSign;
			string keyInput = e.KeyChar.ToString();
			
			// Accepts digits, the locale's decimal separator and negative sign, backspace (code
			// 8), and a space only when AllowSpace is set; each key is checked alone.
			if (char.IsDigit(e.KeyChar)) { }
			else if (keyInput.Equals(decimalSeparator) || keyInput.Equals(negativeSign)) { }
			else if (e.KeyChar == 8) { } // Backspace
			else if (allowSpace && e.KeyChar == ' ') { }
			else {
				// Marking the key handled drops the character, and the beep tells the user it was
				// refused.
				e.Handled = true;
				net.awt.Toolkit.GetDefaultToolkit().Beep();
			}
		}
		
		public int IntValue {
			// int.Parse throws FormatException on empty or malformed text and OverflowException
			// outside the int range; DecimalValue behaves alike.
			get { return int.Parse(Text, locale); }
		}
		
		public decimal DecimalValue {
			get { return decimal.Parse(Text, locale); }
		}
		
		public bool Numeric {
			get { return numeric; }
			set { numeric = value; }
		}
		
		public bool AllowSpace {
			get { return allowSpace; }
			set { allowSpace = value; }
		}
	}
}
