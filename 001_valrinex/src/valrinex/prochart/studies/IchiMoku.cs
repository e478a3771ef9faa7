/*
 * Computes the five Ichimoku lines from highs, lows and prices and shades the area between the two
 * leading spans. Calculate builds each line over the full history and runs it through
 * ReGapStudyArray. It then trims the standard, turning and delayed lines to the display count.
 * Both spans are shifted periodB bars forward, so they keep periodB values past the last bar.
 * GetPreBars requests 2*periodB+periodC earlier bars so the longest windows have data before the
 * first displayed bar.
 */
using System;
using net.awt;

namespace valrinex.prochart.studies {

public class IchiMoku:Study {
    internal int periodA=9;
    internal int periodB=26;
    internal int periodC=52;
    internal double[] standardLineValues=null;
    internal double[] turningLineValues=null;
    internal double[] delayedLineValues=null;
    internal double[] firstPrecedingSpanValues=null;
    internal double[] secondPrecedingSpanValues=null;
    internal Color fillColor=new Color(0xFFFFCC);
    internal Color standardLineColor=Color.magenta;
    internal Color turningLineColor=Color.blue;
    internal Color delayedLineColor=Color.black;
    internal Color firstPrecedingSpanColor=Color.green;
    internal Color secondPrecedingSpanColor=Color.red;
    
    protected internal override void InitializeIndicators() {
	SetDefaultName(defaultName);
	AddIndicator(indicatorNames[0],Color.green);
	AddIndicator(indicatorNames[1],Color.red);
	// This indicator draws no line of its own; it fills between the two leading spans, indicators
	// 0 and 1.
	AddIndicator(indicatorNames[2],new Color(0xFFFFCC));
	Indicator temp=GetIndicator(indicatorNames[2]);
	temp.fillBetweenIndicatorOneName=indicatorNames[0];
	temp.fillBetweenIndicatorTwoName=indicatorNames[1];
	AddIndicator(indicatorNames[3],Color.magenta);
	AddIndicator(indicatorNames[4],Color.blue);
	AddIndicator(indicatorNames[5],Color.black);

	AddProperty(propertyNames[0],9);
	AddProperty(propertyNames[1],26);
	AddProperty(propertyNames[2],52);
    }

    /// <summary>
    /// Adds the indicator straight to the list with default properties and the given colour.
    /// </summary>
    public void AddIndicator(String name, Color color) {
	Indicator indicator=new Indicator(this,name);
	indicator.SetColor(color);
	indicator.SetDefaultProperties();
	indicators.Add(indicator);
    }
    
    public override void SetLocalParams(String s) {
	periodA=GetIntegerProperty(propertyNames[0]);
	periodB=GetIntegerProperty(propertyNames[1]);
	periodC=GetIntegerProperty(propertyNames[2]);
    }
    
    public override int GetPreBars() {return 2*periodB+periodC;}
    
    public override void ClearDisplayValues() {
	standardLineValues=null;
	turningLineValues=null;
	delayedLineValues=null;
	firstPrecedingSpanValues=null;
	secondPrecedingSpanValues=null;
	// needsRecalc set to true makes the next use rebuild the cleared arrays.
	needsRecalc=true;
    }

    public override void Calculate() {
	isValidForTickInterval=false;
	double[] prices=GetPrices();
	double[] highs=GetHighs();
	double[] lows=GetLows();

	CalculateStandardLineValues(highs,lows);
	CalculateTurningLineValues(highs,lows);
	CalculateDelayedLineValues(prices);
	// This step reads the standard and turning arrays computed just above, so it must run before
	// ReGapStudyArray replaces them.
	CalculateFirstSpanLine(standardLineValues,turningLineValues);
	CalculateSecondSpanLine(highs,lows);

	standardLineValues=ReGapStudyArray(standardLineValues);
	standardLineValues=TrimArray(standardLineValues,dataHandler.GetDisplayCount());

	turningLineValues=ReGapStudyArray(turningLineValues);
	turningLineValues=TrimArray(turningLineValues,
				    dataHandler.GetDisplayCount());

	delayedLineValues=ReGapStudyArray(delayedLineValues);
	delayedLineValues=TrimArray(delayedLineValues,
				   dataHandler.GetDisplayCount());

	firstPrecedingSpanValues=ReGapStudyArray(firstPrecedingSpanValues);
	secondPrecedingSpanValues=ReGapStudyArray(secondPrecedingSpanValues);

	// The shift comes after the gap step, and the trim keeps display count plus periodB values, so
	// the future part of the cloud survives.
	firstPrecedingSpanValues=ShiftForwardPeriodB(firstPrecedingSpanValues);
	secondPrecedingSpanValues=ShiftForwardPeriodB(secondPrecedingSpanValues);

	firstPrecedingSpanValues=TrimArray(firstPrecedingSpanValues,
					   dataHandler.GetDisplayCount()+periodB);
	secondPrecedingSpanValues=TrimArray(secondPrecedingSpanValues,
					    dataHandler.GetDisplayCount()+periodB);

	GetIndicator(indicatorNames[3]).displayValues=standardLineValues;
	GetIndicator(indicatorNames[4]).displayValues=turningLineValues;
	GetIndicator(indicatorNames[5]).displayValues=delayedLineValues;
	GetIndicator(indicatorNames[0]).displayValues=firstPrecedingSpanValues;
	GetIndicator(indicatorNames[1]).displayValues=secondPrecedingSpanValues;
    }

    double[] ShiftForwardPeriodB(double[] ins0) {
	// The first periodB entries are negative infinity as blanks: with periodB 26 and 100 inputs,
	// the result has 126 values and input i lands at i+26.
	double[] newVals=new double[ins0.Length+periodB];
	for(int i=0;i<periodB;i++) {
	    newVals[i]=double.NegativeInfinity;
	}
	for(int i=0,j=periodB;i<ins0.Length;j++,i++) {
	    newVals[j]=ins0[i];
	}
	return newVals;
    }
    
    internal void CalculateStandardLineValues(double[] highs,double[] lows) {
	standardLineValues=new double[highs.Length];
	int start=periodB;
	// Bars before periodB stay 0. The window is the periodB bars before i and excludes bar i
	// itself, so for i=26 it covers bars 0 to 25.
	for(int i=start;i<highs.Length;i++) {
	    double highest=double.MinValue;
	    double lowest=double.MaxValue;
	    for(int j=i-periodB;j<i;j++) {
		highest=Math.Max(highs[j],highest);
		lowest=Math.Min(lows[j],lowest);
	    }
	    standardLineValues[i]=(highest+lowest)/2;
	}
    }

    internal void CalculateTurningLineValues(double[] highs,double[] lows) {
	turningLineValues=new double[highs.Length];
	for(int i=periodA;i<highs.Length;i++) {
	    double highest=double.MinValue;
	    double lowest=double.MaxValue;
	    for(int j=i-periodA;j<i;j++) {
		highest=Math.Max(highs[j],highest);
		lowest=Math.Min(lows[j],lowest);
	    }
	    turningLineValues[i]=(highest+lowest)/2;
	}
    }

    internal void CalculateDelayedLineValues(double[] prices) {
	delayedLineValues=new double[prices.Length];
	// Each bar takes the price from periodB bars later, so with periodB 26, entry 0 holds
	// prices[26]; the last periodB entries become negative-infinity blanks.
	for(int i=periodB,j=0;i<prices.Length;i++,j++) {
	    delayedLineValues[j]=prices[i];
	}
	for(int i=prices.Length-periodB;i<prices.Length;i++) {
	    delayedLineValues[i]=double.NegativeInfinity;
	}
    }

    internal void CalculateFirstSpanLine(double[] standard,double[] turning) {
	firstPrecedingSpanValues=new double[standard.Length];
	for(int i=0;i<standard.Length;i++) {
	    // The standard and turning values are averaged bar by bar, so both arrays must have the
	    // same length.
	    firstPrecedingSpanValues[i]=(standard[i]+turning[i])/2;
	}
    }

    internal void CalculateSecondSpanLine(double[] highs,double[] lows) {
	secondPrecedingSpanValues=new double[highs.Length];
	// Same midpoint of the highest high and lowest low as the standard line, over periodC bars;
	// earlier bars stay 0.
	for(int i=periodC;i<highs.Length;i++) {
	    double highest=double.MinValue;
	    double lowest=double.MaxValue;
	    for(int j=i-periodC;j<i;j++) {
		highest=Math.Max(highs[j],highest);
		lowest=Math.Min(lows[j],lowest);
	    }
	    secondPrecedingSpanValues[i]=(highest+lowest)/2;
	}
    }
}}
