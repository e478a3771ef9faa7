/*
 * Computes Jensen's alpha through Beta. Before each calculation it picks a per-bar risk-free rate
 * that matches the chart interval code. The three constants give the base rate for a day, an hour
 * and a minute, and longer intervals are whole multiples of them.
 */
namespace valrinex.prochart.studies
{
    public class AlphaJensen : Beta
	{
		internal const double VAL_DAY = 7.692307692307693e-05;
		internal const double VAL_HOUR = 1.0989010989010989e-05;
		internal const double VAL_MINUTE = 1.8315018315018315e-07;

		public AlphaJensen()
		{
			isAlphaJensen = true;
		}

        protected internal override void InitializeIndicators()
		{
			base.InitializeIndicators();
			SetDefaultName(defaultName);
		}

		public override void Calculate()
		{
			// get the rfrOfR based on the chart interval
			riskFreeRateOfReturn = GetRiskFreeRateOfReturn();
			// call base.calculate
			base.Calculate();
		}

		// return the risk free rate of return for one bar of the chart interval
		internal double GetRiskFreeRateOfReturn()
		{
		
            // Each case multiplies one base constant by the number of units in a bar; for example,
            // code 6 gives 30 × VAL_MINUTE and code 23 gives 90 × VAL_DAY. Any code that isn't
            // listed returns -1.
            switch (dataHandler.chartInterval)
			{
                case 0:	
                    return VAL_MINUTE;
                case 1:
					return VAL_MINUTE * 2;
                case 3:
					return VAL_MINUTE * 5;
                case 4:
					return VAL_MINUTE * 10;
                case 5:
					return VAL_MINUTE * 15;
                case 6:
					return VAL_MINUTE * 30;
                case 10:
					return VAL_HOUR;
                case 11:
					return VAL_HOUR * 2;
                case 12:
					return VAL_HOUR * 3;
                case 13:
					return VAL_HOUR * 4;
                case 14:
					return VAL_HOUR * 8;
                case 15:
					return VAL_HOUR * 12; 
                case 20:
					return VAL_DAY;
                case 21:
					return VAL_DAY * 7;
                case 22:
					return VAL_DAY * 30;
                case 23:
					return VAL_DAY * (30 * 3);
                case 24:
					return VAL_DAY * 365;
				default:
					return -1d;
			}
		}
	}
}
