/*
 * Fits a least-squares line to the displayed prices and draws it straight from the first to the
 * last displayed bar. Calculate numbers the displayed bars 0 to n-1, and Regress stores the slope,
 * intercept and fitted end value in fields. Calculate then builds the values from the intercept
 * and endVal and passes only the two end indexes for drawing.
 */
using System;
using net.awt;
using System.Runtime.CompilerServices;

namespace valrinex.prochart.studies {

public class LinearRegressionTrend:Study {    
    internal double slope=0.0;
    internal double intercept=0.0;
    internal double endVal=0.0;
    internal double shiftUp=0.0;
    internal double shiftDown=0.0;
    internal double[] pricesInChannel=null;
    internal double[] trendVals=null;
    internal int[] drawIndexes=new int[2];
    protected internal override void InitializeIndicators(){
	SetDefaultName(defaultName);
	AddIndicator(indicatorNames[0],0);
	GetIndicator(indicatorNames[0]).SetLineStyle(Indicator.DASHED);
	AddProperty(propertyNames[0],new PriceType(0));
    }

    public override void SetLocalParams(String s) {
	SetPriceType(GetPriceTypeProperty(propertyNames[0]));
    }
    
[MethodImpl(MethodImplOptions.Synchronized)]
    public override void Calculate(){
	double[] prices=GetPrices();
	int length=GetDisplayCount();

	double[] xVals=new double[length];
	double[] yVals=new double[length];
	int start=prices.Length-length;
	for(int i=start,j=0;i<prices.Length;i++,j++) {
	    yVals[j]=prices[i];
	    xVals[j]=j;
	}
	Regress(xVals,yVals);
	pricesInChannel=yVals;
	double[] retVal=new double[GetDisplayCount()];
	// The per-bar step is endVal minus the intercept, divided by one less than the bar count: intercept 10,
	// endVal 20 and 11 bars give a step of 1.
	double startVal=((endVal)-(intercept))/Math.Max(retVal.Length-1,1);
	for(int i=0;i<retVal.Length;i++) {
	    retVal[i]=intercept+startVal*i;
	}
	drawIndexes[0]=0;
	drawIndexes[1]=retVal.Length-1;
	SetIndicatorValues(indicatorNames[0],retVal,drawIndexes);
	trendVals=retVal;
    }

    protected internal double Regress(double[] X, double[] Y) {
	double sum1=0.0, sum2=0.0, sum3=0.0, sum4=0.0;
	int i;
	int n=Y.Length;
	for (i=0; i<Y.Length; i++) {
	    sum1  += X[i];
	    sum2  += Y[i];
	    sum4  += X[i]*X[i];
	    sum3  += X[i]*Y[i];
	}
	// With fewer than two points, Regress returns 0 and leaves the stored fit unchanged.
	if (n<2) {
	    return 0;
	}
	else {
	    // These are the closed-form least-squares slope and intercept from the sums of x, y, x
	    // squared and x times y.
	    double slope=(((n*sum3)-(sum1*sum2))/((n*sum4)-(sum1*sum1)));
	    double intercept=(((sum2*sum4)-(sum3*sum1))/((n*sum4)-(sum1*sum1)));
	    double endValue=intercept+slope*X[X.Length-1];
	    this.slope=slope;
	    this.intercept=intercept;
	    endVal=endValue;
	    return endValue;
	}
    }
}}
