/*
 * Builds a forecast line in which each bar holds Utilities.RegressionValue for the prices at that
 * bar, using windowSize and barsPlus.
 */
using System;

namespace valrinex.prochart.studies {

public class TimeSeriesForecast:Study {
    internal int windowSize=5;
    internal int barsPlus=7;
    
    protected internal override void InitializeIndicators(){
	SetDefaultName(defaultName);
	AddIndicator(indicatorNames[0]);
	AddProperty(propertyNames[0],5);
	AddProperty(propertyNames[1],7);
	AddProperty(propertyNames[2],new PriceType(0));
    }

    public override void SetLocalParams(String s) {
	windowSize=GetIntegerProperty(propertyNames[0]);
	barsPlus=GetIntegerProperty(propertyNames[1]);
	SetPriceType(GetPriceTypeProperty(propertyNames[2]));
    }

    public override void Calculate() {
	SetIndicatorValues(indicatorNames[0],GetRegressionValues());
    }

    protected internal double[] GetRegressionValues() {
	double[] prices=GetPrices();
	double[] retVal=new double[prices.Length];
	// The first windowSize bars stay 0, because there are not yet enough earlier prices to fill a
	// window.
	for(int i=windowSize;i<retVal.Length;i++) {
	    retVal[i]=Utilities.RegressionValue(prices,i,windowSize,barsPlus);
	}
	return retVal;
    }
}}
