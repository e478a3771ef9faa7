/*
 * Base for studies in their own panel whose vertical range comes from the indicator values visible
 * on the time axis. The axis getters recalculate the study and its meta indicators when
 * needsRecalc is set. RecalcHighLow rescans the indicators only when the time axis start or end
 * has moved since its last scan.
 */
using System;
using net.awt;
using System.Collections;
using ILOG.J2CsMapping.Collections;
using valrinex.prochart.chart;

namespace valrinex.prochart.studies {

public abstract class Oscillator:Study {
    /// <summary>
    /// The high starts below the low until the first scan sets a real range.
    /// </summary>
    protected internal double axisHigh=0.0;
    protected internal double axisLow=1.0;
    protected internal bool showAxisLabels=true;
    public bool pctLabels=false;
    private double axisEnd=0;
    private double axisStart=0;
    
    public virtual double GetAxisHigh() {
	if(needsRecalc) {
	    Calculate();
	    CalculateMetaIndicators();
	    RecalcHighLow();
	}
	return axisHigh;
    }
    public virtual double GetAxisLow() {
	if(needsRecalc) {
	    Calculate();
	    CalculateMetaIndicators();
	    RecalcHighLow();
	}
	return axisLow;
    }
    /// <summary>
    /// Horizontal lines widen the range by .01 on each side, so a line at 70 forces 69.99 to 70.01
    /// into view. Other indicators contribute their maximum and minimum between the axis start and
    /// end.
    /// </summary>
    private void RecalcHighLow() {
	if(axisEnd==xAxis.GetAxisEnd() && 
	   axisStart==xAxis.GetAxisStart())
	    return;
	axisEnd=xAxis.GetAxisEnd();
	axisStart=xAxis.GetAxisStart();
	axisHigh=double.MinValue;
	axisLow=double.MaxValue;
	ArrayList all=new ArrayList(indicators);
	ILOG.J2CsMapping.Collections.Collections.AddAll(metaIndicators,all);
	for(int i=0;i<all.Count;i++) {
	    Indicator temp=(Indicator)all[i];
	    if(temp is HorizontalLine) {
		axisHigh=Math.Max(((HorizontalLine)temp).GetValue()+.01,axisHigh);
		axisLow=Math.Min(((HorizontalLine)temp).GetValue()-.01,axisLow);
	    }
	    else {
		axisHigh=Math.Max(temp.GetMaxValue((int?)axisStart,(int?)axisEnd),axisHigh);
		axisLow=Math.Min(temp.GetMinValue((int?)axisStart,(int?)axisEnd),axisLow);
	    }
	}
    }
    public bool GetShowAxisLabels() {
	if(needsRecalc) {
	    Calculate();
	    CalculateMetaIndicators();
	}
	if(axisEnd!=xAxis.GetAxisEnd() || axisStart!=xAxis.GetAxisStart()) {
	    RecalcHighLow();
	}
	return showAxisLabels;
    }
    
    public void DrawAlternateLabels(net.awt.Graphics g,int xLoc,int topEdge,int bottomEdge) {
	// Alternate labels are drawn only when axis labels are hidden, and each horizontal line draws
	// its own.
	if(showAxisLabels)
	    return;
	GeometryTransform gt=GetTransform();
	for(IIterator iter=new IteratorAdapter(indicators.GetEnumerator());iter.HasNext();) {
	    object temp=iter.Next();
	    if(temp is HorizontalLine) {
		((HorizontalLine)temp).DrawLabels(g,xLoc,topEdge,bottomEdge,gt);
	    }
	}
    }
    public void CalculateAxisHighLow(double[] arr) {}
    public void CalculateAxisHighLow(double[][] arr) {}
}}
