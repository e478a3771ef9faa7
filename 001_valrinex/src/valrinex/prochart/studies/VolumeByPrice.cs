/*
 * Builds a volume-at-price histogram for the visible time window and paints it as translucent
 * horizontal bars anchored at the left edge of the plot. Draw reads the clipped start and end
 * indexes of the time axis into windowStart and windowEnd, and it reruns Calculate only when they
 * differ from priorStart and priorEnd. Calculate slices prices, volumes, highs and lows to that
 * window, sums volume into numberOfBins price buckets and records the largest bucket. Any
 * exception in that pass sets drawOK to false, so Draw paints nothing until a later Calculate
 * succeeds.
 */
using System;
using net.awt;
using valrinex.prochart.chart;

namespace valrinex.prochart.studies {

public class VolumeByPrice:Study {
    /// <summary>
    /// Volume totals per price bucket; index 0 holds the bucket of the lowest prices in the window.
    /// </summary>
    internal double[] histogramValues=null;
    internal int numberOfBins=6;
    /// <summary>
    /// Largest bucket total, used to scale every bar against the widest one.
    /// </summary>
    private double longestBar=0.0;
    private double minWindowPrice=1.7976931348623157E308;
    private double maxWindowPrice=-1.7976931348623157E308;
    private bool drawOK=true;
    internal int windowStart=-1;
    internal int windowEnd=-1;
    /// <summary>
    /// Window used at the last calculation; null on either one makes the next Draw recalculate.
    /// </summary>
    internal int? priorStart=null;
    internal int? priorEnd=null;
    protected internal override void InitializeIndicators(){
	SetDefaultName(defaultName);
	AddIndicator(indicatorNames[0],6);
	AddProperty(propertyNames[0],6);
	AddProperty(propertyNames[1],new PriceType(0));
    }
    public override void SetLocalParams(String s){
	numberOfBins=GetIntegerProperty(propertyNames[0]);
	SetPriceType(GetPriceTypeProperty(propertyNames[1]));
    }

    public override void Calculate() {
	isValidForTickInterval=false;
	try {
        DoHistogram();
		drawOK=true;
	} catch (Exception) {
		drawOK=false;
	}
    }

    public override void Draw(net.awt.Graphics g,bool pctChange) {
	if(!drawOK)
	    return;

	int? startIndex=dataHandler.panel.innerChart.timeAxis.clippedStartIndex;
	int? endIndex=dataHandler.panel.innerChart.timeAxis.clippedEndIndex;
	
	// With no clipped end reported, the window runs to the display count.
	if(!endIndex.HasValue) {
	    windowEnd=GetDisplayCount();
	    endIndex=windowEnd;
	}
	if(!startIndex.HasValue) {
	    windowStart=0;
	    startIndex=0;
	} else if (startIndex.HasValue && endIndex.HasValue) {
	    if(startIndex.Value!=windowStart || endIndex.Value!=windowEnd) {
		    windowStart=startIndex.Value;
		    // The stored end is one less than the axis end, while priorEnd keeps the axis value;
		    // DoHistogram treats windowEnd as exclusive.
		    windowEnd=endIndex.Value-1;
	    }
	}
	// Nullable Equals compares values, so a repeated null on both sides does not trigger a
	// recalculation.
	if(!startIndex.Equals(priorStart) || 
	   !endIndex.Equals(priorEnd)) {
	    Calculate();
	    priorStart=startIndex;
	    priorEnd=endIndex;
	    if(!drawOK)
		return;
	}

	GeometryTransform gPlotTransform=GetTransform();
	gc.SetLineColor(((Indicator)indicators[0]).GetColor());
	Color lineColor=gc.GetLineColor();
	g.SetColor(new Color(lineColor.GetRed(),lineColor.GetGreen(),
			     lineColor.GetBlue(),100));
	double high=maxWindowPrice;
	double low=minWindowPrice;
	double binStep=((high-low)/histogramValues.Length);

	// The largest bucket spans a third of the visible bars, computed in integer division: 100
	// visible bars give 33.
	double scale=((endIndex.Value-startIndex.Value)/3);
	for(int i=0;i<histogramValues.Length;
	    i++) {
	    // Row i steps down from the window high and reads histogramValues from the far end, so the
	    // highest-price bucket is drawn at the top; each bar starts half a bar left of the first
	    // visible bar.
	    Point p1=gPlotTransform.Point(startIndex.Value-0.5,high-binStep*i);
	    Point p2=gPlotTransform.Point(startIndex.Value+scale*(histogramValues[histogramValues.Length-(i+1)]/longestBar),high-binStep*(i+1));
	    g.FillRect(p1.x,p1.y,p2.x-p1.x,p2.y-p1.y);
	    g.FillRect(p1.x,globals.maxY-p1.y,p2.x-p1.x,p1.y-p2.y);
	}
    }

    protected internal void DoHistogram() {
	double[] prices=GetPrices();
	double[] volume=GetVolumes();
	double[] highs=GetHighs();
	double[] lows=GetLows();

	// Arrays longer than the display count are cut to it first, so windowStart and windowEnd index
	// the displayed bars.
	if(prices.Length>GetDisplayCount()) {
	    prices=TrimArray(prices,GetDisplayCount());
	    volume=TrimArray(volume,GetDisplayCount());
	    highs=TrimArray(highs,GetDisplayCount());
	    lows=TrimArray(lows,GetDisplayCount());
	}
	if(windowStart!=-1 && windowEnd!=-1) {
	    double []nPricesa=new double[Math.Min(windowEnd,prices.Length)-windowStart];
	    double []nVolumea=new double[nPricesa.Length];
	    double []hs=new double[nVolumea.Length];
	    double []ls=new double[nVolumea.Length];
	    // The new arrays and the copy also stop at the end of the data, so a window running past
	    // it adds no bars.
	    for(int i=windowStart,j=0;i<windowEnd && i<prices.Length;i++,j++) {
		nPricesa[j]=prices[i];
		nVolumea[j]=volume[i];
		hs[j]=highs[i];
		ls[j]=lows[i];
	    }
	    prices=nPricesa;
	    volume=nVolumea;
	    highs=hs;
	    lows=ls;
	}
	CalculateBins(prices,volume);
	CalculateMaxMinPrices(highs,lows);
	longestBar=-1;
	for(int i=0;i<histogramValues.Length;i++) {
	    longestBar=Math.Max(longestBar,histogramValues[i]);
	}
    }

    private void CalculateBins(double[] prices,double[] volumes) {
	double minPrice=double.MaxValue;
	double maxPrice=double.MinValue;
	for(int i=0;i<prices.Length;i++) {
	    minPrice=Math.Min(minPrice,prices[i]);
	    maxPrice=Math.Max(maxPrice,prices[i]);
	}
	histogramValues=new double[numberOfBins];
	// Dividing by numberOfBins-1 puts the top price in the last bucket: prices 10 to 20 with 6
	// buckets give size 2, so 20 maps to bucket 5 and 15 to bucket 2.
	double binSize=(maxPrice-minPrice)/(numberOfBins-1);
	for(int i=0;i<prices.Length;i++) {
	    int whichBin=binSize>0?(int)Math.Floor((prices[i]-minPrice)/binSize):0;
	    histogramValues[whichBin]+=volumes[i];
	}
	// CalculateMaxMinPrices replaces these right after with the window's high and low extremes.
	maxWindowPrice=maxPrice;
	minWindowPrice=minPrice;
    }

    private void CalculateMaxMinPrices(double[] h,double[] l) {
	minWindowPrice=double.MaxValue;
	maxWindowPrice=double.MinValue;
	for(int i=0;i<h.Length;i++) {
	    maxWindowPrice=Math.Max(maxWindowPrice,h[i]);
	    minWindowPrice=Math.Min(minWindowPrice,l[i]);
	}
    }

    public override void ClearDisplayValues() {
	// Clearing the prior window forces the next Draw to recalculate.
	priorStart=null;
	priorEnd=null;
    }
}}
