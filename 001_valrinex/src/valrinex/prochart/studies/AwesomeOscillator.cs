/*
 * Plots the 5-bar simple moving average minus the length-bar one, both taken over the selected
 * price type, so positive values mean the short average sits above the long one. Both averages
 * come from Utilities.GetSAverages over the same price array, and the axis is fitted to the
 * result.
 */
using System;

namespace valrinex.prochart.studies
{

public class AwesomeOscillator : valrinex.prochart.studies.Oscillator
{
    internal int length = 10;

    protected internal override void InitializeIndicators()
    {
        SetDefaultName(defaultName);
        AddIndicator(indicatorNames[0]);
        AddProperty(propertyNames[0], 34);
        AddProperty(propertyNames[1], new PriceType(6));
    }

    /// <summary>
    /// The registered default of 34 replaces the field's initial 10 once this runs.
    /// </summary>
    public override void SetLocalParams(string s)
    {
        length = GetIntegerProperty(propertyNames[0]);
        SetPriceType(GetPriceTypeProperty(propertyNames[1]));
    }

    public override void Calculate()
    {
        double[] averages = valrinex.prochart.studies.Utilities.GetSAverages(GetPrices(), 
            length);
        double[] averages_m = valrinex.prochart.studies.Utilities.GetSAverages(GetPrices()
            , 5);
        double[] result = new double[averages.Length];
        {
            for (int i = 0; i < result.Length; i++)
            {
                result[i] = averages_m[i] - averages[i];
            }
        }
        CalculateAxisHighLow(result);
        SetIndicatorValues(indicatorNames[0], result);
    }
}
}
