/*
 * Restricts a text field to numbers by setting the control's Numeric flag in every constructor. A
 * nested document filter accepts only text made of digits, dots, commas and minus signs, and beeps
 * at anything else.
 */
using System;
using net.swing.text;
namespace valrinex.prochart.ui
{
	
	[System.Serializable]
	public class NumericTextField:net.swing.JTextField
	{
		public NumericTextField(int columns):base(columns)
		{
			AddFilter();
		}
		
		public NumericTextField(string text, int columns):base(text, columns)
		{
			AddFilter();
		}
		
		public NumericTextField(string text):base(text)
		{
			AddFilter();
		}
		
		private void  AddFilter()
		{
		    netText.Numeric = true;
		}

        internal class NumericDocumentFilter:DocumentFilter
		{
			override public void  InsertString(net.swing.text.DocumentFilter.FilterBypass fb, int offset, string str0, net.swing.text.AttributeSet attr)
			{
				// Null text is dropped silently, without a beep.
				if (str0 == null)
					return ;
				if (IsStringNumeric(str0))
				{
					base.InsertString(fb, offset, str0, attr);
				}
				else
				{
					net.awt.Toolkit.GetDefaultToolkit().Beep();
				}
			}
			
			override public void  Replace(net.swing.text.DocumentFilter.FilterBypass fb, int offset, int length, string text, net.swing.text.AttributeSet attrs)
			{
				if (text == null)
					return ;
				if (IsStringNumeric(text))
				{
					base.Replace(fb, offset, length, text, attrs);
				}
				else
				{
					net.awt.Toolkit.GetDefaultToolkit().Beep();
				}
			}

            /// <summary>
            /// Checks every character. An empty string passes, and '-' is allowed anywhere, so
            /// "1,234.5" and "5-" pass while "1e3" fails.
            /// </summary>
            public bool IsStringNumeric(string str0)
			{
				char[] c = str0.ToCharArray();
				for (int i = 0; i < c.Length; i++)
				{
					if (!(System.Char.IsDigit(c[i]) || c[i] == '.' || c[i] == ',' || c[i] == '-'))
						return false;
				}
			    return true;
			}
		}
	}
}
