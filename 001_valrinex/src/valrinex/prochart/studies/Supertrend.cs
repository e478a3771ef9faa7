/*
 * Computes a Supertrend stop line that sits below price in an up trend and above it in a down
 * trend, and flips when price closes through it. The band width is the multiplier times a Wilder
 * average of the true range over length bars. The indicator colours up and down moves separately.
 */
using System;

namespace valrinex.prochart.studies {

using Color=net.awt.Color;
public class Supertrend:Study{
    internal int length=10;
    internal double multiplier=3.0;
    
    protected internal override void InitializeIndicators(){
	SetDefaultName(defaultName);
	AddProperty(propertyNames[0],10);
	AddProperty(propertyNames[1],3.0);

	Indicator i=new Indicator(this,indicatorNames[0],Color.green);
	i.SetUseUpDownColors(true);
	AddIndicator(i);
    }
    
    public override int GetPreBars() {return length;}
    
    public override void SetLocalParams(String s) {
	length=GetIntegerProperty(propertyNames[0]);
	multiplier=GetDoubleProperty(propertyNames[1]);
    }

    public override void Calculate() {
	double[] prices=GetPrices();
	double[] lows=GetLows();
	double[] highs=GetHighs();
	double[] supertrend=new double[prices.Length];
	// A length of zero or less yields all NaN values.
	if(length<=0) {
	    for(int i=0;i<supertrend.Length;i++) {
		supertrend[i]=double.NaN;
	    }
	    SetIndicatorValues(indicatorNames[0],supertrend);
	} else {
	    double[] tr=Utilities.TrueRange(Utilities.TrueHighs(prices,highs),
					    Utilities.TrueLows(prices,lows));
	    double[] atr=Utilities.GetWildersAverages(tr,length);
	    bool up=true;
	    double[] supLine=new double[prices.Length];
	    double[] resLine=new double[prices.Length];
	    for(int i=0;i<supertrend.Length;i++) {
		// The first length bars seed the bands with the bar's low and high, leave the output at 0
		// and start in an up trend.
		if(i<length) {
		    up=true;
		    supLine[i]=lows[i];
		    resLine[i]=highs[i];
		}
	        else {
		    double hl2=(highs[i]+lows[i])/2;
		    if(up) {
			if(prices[i]>supLine[i-1]) {
			    // Support only rises: hl2 50, ATR 2 and multiplier 3 give 44, but a prior support
			    // of 45 stays 45.
			    supLine[i]=Math.Max(supLine[i-1],hl2-atr[i]*multiplier);
			    supertrend[i]=supLine[i];
			} else {
			    resLine[i]=hl2+atr[i]*multiplier;
			    supertrend[i]=resLine[i];
			    up=false;
			}
		    } else {
			if(prices[i]<resLine[i-1]) {
			    resLine[i]=Math.Min(resLine[i-1],hl2+atr[i]*multiplier);
			    supertrend[i]=resLine[i];
			} else {
			    supLine[i]=hl2-atr[i]*multiplier;
			    supertrend[i]=supLine[i];
			    up=true;
			}
		    }
		}
	    }
	    SetIndicatorValues(indicatorNames[0],supertrend);
	}
    }
}}
