/*
 * Computes a parabolic stop-and-reverse value for every bar, one bar at a time. GetParabolic
 * carries its state between calls in the fields. Calculate resets the acceleration and position
 * and then must call GetParabolic in increasing index order. Each call reads the previous bar's
 * result from the array being filled, and it also uses the extremes, position and stop saved by
 * the call before.
 */
using System;
using net.awt;

namespace valrinex.prochart.studies {

public class Parabolic:Study {
    internal double accelerationFactor=.02;
    internal double maxAccelerationFactor=.2;
    internal double lastSar;
    internal double lastPos;
    internal double prevHighValue;
    internal double prevLowValue;
    internal double[] parabolicValues=null;
    /// <summary>
    /// Highest high and lowest low since the last reversal; each restarts at the bar where the
    /// position flips.
    /// </summary>
    internal double highValue=-1.7976931348623157E308;
    internal double lowValue=1.7976931348623157E308;
    internal int pos=-1;
    internal double sar;
    internal double af;
    
    protected internal override void InitializeIndicators() {
	SetDefaultName(defaultName);
	Indicator i=new Indicator(this,indicatorNames[0]);
	i.SetStyle(Indicator.DOT);
	i.SetColor(Color.black);
	i.SetDefaultProperties();
	AddIndicator(i);

	AddProperty(propertyNames[0],.02);
	AddProperty(propertyNames[1],.2);
    }
    
    public override void SetLocalParams(String s) {
	accelerationFactor=GetDoubleProperty(propertyNames[0]);
	maxAccelerationFactor=GetDoubleProperty(propertyNames[1]);
    }

    public override void Calculate() {
	isValidForTickInterval=true;
	double[] prices=GetPrices();
	double[] highs=GetHighs();
	double[] lows=GetLows();
	parabolicValues=new double[prices.Length];
	sar=af=accelerationFactor;
	highValue=-1.7976931348623157E308;
	lowValue=1.7976931348623157E308;
	prevHighValue=prevLowValue=0;

	pos=-1;
	for(int i=0;i<parabolicValues.Length;i++) {
	    parabolicValues[i]=GetParabolic(highs,lows,prices,parabolicValues,i);
	}
	SetIndicatorValues(indicatorNames[0],parabolicValues);
    }
    
    internal double GetParabolic(double[] highs,double[] lows,double[] prices,double[] parabolicCustom,int index) {
	// The first bar seeds the stop at its price as a long; lastPos of -1 makes bar 1 start a fresh
	// long unless its low breaks that stop.
	if(index==0) {
	    pos=1;
	    sar=prices[index];
	    lastPos=-1;
	    lastSar=sar;
	    return sar;
	}
	if(highs[index]>highValue)
	    highValue=highs[index];
	if(lows[index]<lowValue)
	    lowValue=lows[index];

	// A long flips when the low touches the prior stop, and a short flips when the high exceeds
	// it.
	if(pos==1) {
	    if(lows[index] <=parabolicCustom[index-1])
		pos=-1;
	}
	else {
	    if(highs[index] >parabolicCustom[index-1]) {
		pos=1;
	    }
        }
	if(pos==1) {
	    // On a fresh long the stop jumps to the lowest low of the prior swing, and the
	    // acceleration resets.
	    if(lastPos!=1) {
		sar=lowValue;
		af=accelerationFactor;
		lowValue=lows[index];
		highValue=highs[index];
	    }
	    else {
		// The stop moves the fraction af toward the highest high. Each new high adds one step,
		// capped at the maximum: with 0.02 and 0.2, af at 0.19 gains only 0.01.
		sar=lastSar+af*(highValue-lastSar);
		if(highValue>prevHighValue && af<maxAccelerationFactor) {
		    af+=Math.Min(accelerationFactor,maxAccelerationFactor-af);
		}
	    }
	    // A long stop may not sit above the current or prior low.
	    if(sar>lows[index])
		sar=lows[index];
	    if(sar>lows[index-1]) {
		sar=lows[index-1];
	    }
	} else{
	    if(lastPos!=-1) {
		sar=highValue;
		af=accelerationFactor;
		lowValue=lows[index];
		highValue=highs[index];
	    }
	    else {
		sar=parabolicCustom[index-1]+af*(lowValue-lastSar);
		if(lowValue<prevLowValue && af<maxAccelerationFactor)
		    af+=Math.Min(accelerationFactor,maxAccelerationFactor-af);
	    }
	    // A short stop may not sit below the current or prior high.
	    if(sar<highs[index]) {
		sar=highs[index];
	    }
	    if(sar<highs[index-1])
		sar=highs[index-1];
	}
	prevHighValue=highValue;
	prevLowValue=lowValue;
	lastPos=pos;
	lastSar=sar;
	return sar;
    }
}}
