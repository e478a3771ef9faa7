/*
 * Wraps an integer price-type code; Equals compares codes and ToString gives the bare number.
 */
using ILOG.J2CsMapping.Util;
namespace valrinex.prochart.studies
{
	public class PriceType
	{
		new internal int intValue = 0;
		/// <summary>Code of the close price, the default price type of a study.</summary>
		public const int CLOSE_PRICETYPE = 0;
		public const int CLOSES = CLOSE_PRICETYPE;

		public PriceType(int type)
		{
			intValue = type;
		}

		public int IntValue()
		{
			return intValue;
		}

		public override string ToString()
		{
			return IlNumber.ToString(intValue);
		}

		/// <summary>
		/// Reads type.intValue directly, so type must not be null.
		/// </summary>
		public bool Equals(PriceType type)
		{
			if (type.intValue == this.intValue)
				return true;
			else
				return false;
		}
	}
}
