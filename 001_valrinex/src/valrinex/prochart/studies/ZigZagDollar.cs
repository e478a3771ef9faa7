/*
 * Traces a zigzag over the displayed bars that turns only after price moves reversalAmount, in
 * price units, away from the latest extreme. Calculate walks prices from the first displayed bar
 * and collects turning points as pairs of bar offset and price. It then appends the last bar and
 * fills a per-bar array by straight-line interpolation between consecutive points. That array is
 * passed to SetIndicatorValues together with the turning-point offsets.
 */
using System;
using System.Collections;

using ILOG.J2CsMapping.Collections;

namespace valrinex.prochart.studies {
public class ZigZagDollar:Study {
    internal const int UP=1;
    internal const int DOWN=2;
    internal double reversalAmount=1.0;
    protected internal ArrayList displayVector=null;

    protected internal override void InitializeIndicators() {
	SetDefaultName(defaultName);
	AddIndicator(indicatorNames[0],2);
	AddProperty(propertyNames[0],1.0);
	AddProperty(propertyNames[1],new PriceType(0));
    }
    public override void SetLocalParams(String s) {
	reversalAmount=GetDoubleProperty(propertyNames[0]);
	SetPriceType(GetPriceTypeProperty(propertyNames[1]));
    }
    public override void Calculate() {
	displayVector=new ArrayList();
	double[] prices=GetPrices();
	ArrayList arrLengths=new ArrayList(),arrValues=new ArrayList();
	// The first displayed bar is the starting pivot, and its comparison with the next bar sets the
	// initial direction, so at least two prices must be present.
	int pivotIndex=prices.Length-dataHandler.GetDisplayCount();
	double pivotVal=prices[pivotIndex];
	int dir;
	if(pivotVal>prices[pivotIndex+1])
	    dir=DOWN;
	else
	    dir=UP;
	double zigUpBand=pivotVal+reversalAmount;
	double zigDownBand=pivotVal-reversalAmount;
	arrLengths.Add(0);
	arrValues.Add(pivotVal);
	double lastPeakVal=pivotVal;
	int lastPeakIndex=0;
	double lastTroughVal=pivotVal;
	int lastTroughIndex=0;
	// counter is the offset from the first displayed bar, matching the indexes of displayValues.
	int counter=1;
	for(int i=pivotIndex+1;i<prices.Length;i++,counter++) {
	    // A close at or above the up band continues an up swing or starts one; when it starts one,
	    // the tracked trough is recorded. The bands then trail this close: with an amount of 1, a
	    // close of 12 sets the up band to 12 and the down band to 11.
	    if(prices[i]>=zigUpBand) {
		if(dir!=UP) {
		    arrLengths.Add(lastTroughIndex);
		    arrValues.Add(lastTroughVal);
		    lastPeakVal=prices[i];
		    lastPeakIndex=counter;
		}			  
		zigUpBand=prices[i];
		zigDownBand=prices[i]-reversalAmount;
		dir=UP;
	    } else if(prices[i]<=zigDownBand) {
		if(dir!=DOWN) {
		    arrLengths.Add(lastPeakIndex);
		    arrValues.Add(lastPeakVal);
		    lastTroughVal=prices[i];
		    lastTroughIndex=counter;
		}
		zigUpBand=prices[i]+reversalAmount;
		zigDownBand=prices[i];
		dir=DOWN;
	    }
	    // The extremes are updated on every bar, whether or not a band was hit.
	    if(prices[i]<=lastTroughVal) {
		lastTroughVal=prices[i];
		lastTroughIndex=counter;
	    }
	    if(prices[i]>=lastPeakVal) {
		lastPeakVal=prices[i];
		lastPeakIndex=counter;
		
	    }
	}
	double lastZig=prices[prices.Length-1];
	if(lastTroughIndex>lastPeakIndex) {
	    arrLengths.Add(lastTroughIndex);
	    arrValues.Add(lastTroughVal);
	} else {
	    arrLengths.Add(lastPeakIndex);
	    arrValues.Add(lastPeakVal);
	}
	// The final point is the last displayed bar at its own price.
	arrLengths.Add(dataHandler.GetDisplayCount()-1);
	arrValues.Add(lastZig);
	displayVector.Clear();
	for(int i=0;i<arrLengths.Count;i++) {
	    double tLength=Convert.ToDouble((int?)arrLengths[i]);
	    double tValue=(double)((double?)arrValues[i]);
	    displayVector.Add(new XY(tLength,tValue));
	}
	double[] displayValues=new double[GetDisplayCount()];
	IIterator iter=new IteratorAdapter(displayVector.GetEnumerator());
	XY xyPoint=(XY)iter.Next();
	while(iter.HasNext()) {
	    double pointStart=xyPoint.y,pointEnd=xyPoint.x;
	    XY nextPoint=(XY)iter.Next();
	    double endValue=nextPoint.y,nextPointEnd=nextPoint.x;
	    // This is the per-bar change between two points: from (0,10) to (4,14) the slope is 1, so
	    // bars 0 to 3 get 10, 11, 12 and 13.
	    double slope=(endValue-pointStart)/(nextPointEnd-pointEnd);
	    for(int j=(int)pointEnd;j<(int)nextPointEnd;j++) {
		displayValues[j]=pointStart;
		displayValues[j]+=(j-(int)pointEnd)*slope;
	    }
	    xyPoint=nextPoint;
	}
	// The interpolation loop stops before each end point, so the last bar is set here.
	displayValues[displayValues.Length-1]=((XY)displayVector[displayVector.Count-1]).y;
	int[] displayIndices=new int[displayVector.Count];
	for(int i=0;i<displayIndices.Length;i++) {
	    displayIndices[i]=(int)((XY)displayVector[i]).x;
	}
	SetIndicatorValues(indicatorNames[0],displayValues,displayIndices);
    }
}}
