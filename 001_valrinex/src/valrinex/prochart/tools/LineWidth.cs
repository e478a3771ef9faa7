/*
 * Holds an integer line width; ToString prefixes it with "lineWidth:".
 */
namespace valrinex.prochart.tools
{
	public class LineWidth
	{
		new internal int intValue = 0;

		public LineWidth(int val)
		{
			intValue = val;
		}

		public int IntValue()
		{
			return intValue;
		}

		public override string ToString()
		{
			return "lineWidth:" + intValue;
		}
	}
}
