/*
 * Fibonacci chart drawing tool that places retracement, fan, arc or expansion levels from two
 * anchors, or three anchors for expansion. While the tool is being placed, ProcessMousePress
 * records one or two presses and ProcessMouseMove tracks the cursor so Paint can draw an XOR
 * preview. The final press goes to AddToChart, which converts the points to Datum anchors, builds
 * the level trendlines and registers the tool with the chart. Arc style draws its arcs directly
 * from the anchors' pixel positions; the other styles draw and hit-test through the Trendline
 * list. Editing runs StartMove, then Move for each drag step, then FinishMove, and all three share
 * the anchor pixel points, drag deltas and editing flags. The ratio arrays returned by
 * FiboValues() are read and changed in place by saving, configuration and SetChartPanel.
 */
namespace valrinex.prochart.tools{using System.Collections;using valrinex.prochart.chart;using System;using ILOG.J2CsMapping.Util;using ILOG.J2CsMapping.Text;using ILOG.J2CsMapping.Collections;using net.awt.events;using net.awt;
/// <summary>
/// The static ratios only seed the per-instance arrays below: fibo0 to fibo4 for the non-expansion
/// styles and efibo0 to efibo2 for expansion.
/// </summary>
public class Fibonacci:valrinex.prochart.Pickable,valrinex.prochart.tools.MouseActionProcessor,valrinex.prochart.Saveable,valrinex.prochart.tools.Configurable,valrinex.prochart.Paintable,valrinex.prochart.Moveable{static internal double fibo0=0.236;static internal double fibo1=0.382;static internal double fibo2=0.5;static internal double fibo3=0.618;static internal double fibo4=0.764;static internal double efibo0=0.618;static internal double efibo1=1.0;static internal double efibo2=1.618;
/// <summary>
/// Clipped time-axis range seen by the previous Draw; when it differs, the anchor pixel points are
/// recomputed because the same data now sits at other pixels.
/// </summary>
System.Nullable<int> axisStartOnLastDraw, axisEndOnLastDraw;
public virtual bool IsDrawTool(){
return true;
}
public virtual void  SetWindow(int id){
window=id;
}
/// <summary>
/// Level lines built by GenerateTrendlines; non-arc styles draw and hit-test only through this
/// list.
/// </summary>
internal System.Collections.ArrayList trendlines=new System.Collections.ArrayList();
/// <summary>
/// Anchors in data coordinates, where X is scaled by 10000 into DateTime ticks wherever a date is
/// needed; outside expansion style dat3 is set to dat2.
/// </summary>
internal valrinex.prochart.chart.Datum dat1, dat2, dat3;
internal ChartPanel panel;
internal valrinex.prochart.chart.FinanceChart chart;
public const  int RETRACEMENT=0;
public const  int FAN=1;
public const  int ARC=2;
public const  int TIME=3;
public const  int EXPANSION=4;
internal ILOG.J2CsMapping.Text.DummyFormat f=ILOG.J2CsMapping.Text.DummyFormat.GetInstance(Strings.locale);
/// <summary>
/// Formats the ratio labels; GenerateTrendlines sets it to two fraction digits.
/// </summary>
internal ILOG.J2CsMapping.Text.DummyFormat pctFormat=ILOG.J2CsMapping.Text.DummyFormat.GetPercentInstance(Strings.locale);
public int style=RETRACEMENT;
public bool extendRight=true;
public bool useLabels=true;
public bool anchorLines=true;
/// <summary>
/// These arrays belong to the instance and are overwritten element by element through FiboValues(),
/// so the static seeds stay unchanged.
/// </summary>
public double[] defaultFiboValues=new double[]{fibo0, fibo1, fibo2, fibo3, fibo4};
public double[] expansionFiboValues=new double[]{efibo0, efibo1, efibo2};
public Color color=valrinex.prochart.ui.StyleConstants.subtleTextColor;
public int lineWidth=Trendline.defaultLineWidth;
public int window=1;
/// <summary>
/// rVals, degrees and centerPoint are written by the last arc Draw and read back by Contains.
/// </summary>
internal double[] rVals=null;
internal double degrees=0;
internal net.awt.Point centerPoint=null;
internal String defaultName=Strings.GetString("Fibonacci.defaultDescription");
/// <summary>
/// Trendline that the last Contains call hit; GetDescription reports it.
/// </summary>
private Trendline trendlineOfInterest=null;
internal net.awt.Point firstMousePress=null;
internal net.awt.Point secondMousePress=null;
internal net.awt.Point mouseMovePoint;
/// <summary>
/// True while anchors are being edited; it freezes the anchor pixel points that the drag deltas are
/// added to.
/// </summary>
internal bool isMoving=false;
internal int moveDeltaX=0;
internal int moveDeltaY=0;
/// <summary>
/// 18x18 pixel hit boxes centred on the displaced anchors, rebuilt on each editing Paint.
/// </summary>
internal net.awt.Rectangle editAnchorOneBox=null;
internal net.awt.Rectangle editAnchorTwoBox=null;
internal net.awt.Rectangle editAnchorThreeBox=null;
/// <summary>
/// Window pixel positions of the anchors, with y flipped through GetMaxY.
/// </summary>
internal net.awt.Point anchorPointOne=null;
internal net.awt.Point anchorPointTwo=null;
internal net.awt.Point anchorPointThree=null;
internal bool editingAnchorOne=false;
internal bool editingAnchorTwo=false;
internal bool editingAnchorThree=false;
public Fibonacci()
{
}
public Fibonacci(valrinex.prochart.chart.Datum one, valrinex.prochart.chart.Datum two, valrinex.prochart.chart.Datum three, ChartPanel panel_0)
{
dat1=one;
dat2=two;
dat3=three;
panel=panel_0;
chart=panel_0.innerChart;
}
/// <summary>
/// Rebuilds the level trendlines from the anchors; the list ends up with 7 lines, or 3 for
/// expansion plus 2 connecting lines when anchorLines is set.
/// </summary>
public void  GenerateTrendlines()
{
pctFormat.SetMinimumFractionDigits(2);
trendlines.Clear();
double a=dat1.GetY();
double b=dat2.GetY();
double c=dat3.GetY();
double x1=dat1.GetX();
double x2=dat2.GetX();
double x3=dat3.GetX();
// Outside expansion, puts the left anchor first and swaps the prices with the times, so after this
// a is the left price and b the right price.
if(style!=EXPANSION && x2 < x1 )
{
double tmp;
tmp=x1;
x1=x2;
x2=tmp;
tmp=b;
b=a;
a=tmp;
}
// Non-expansion levels start from the right price: with left 100 and right 200, ratio 0.382 gives
// 200 + 0.382 * (100 - 200) = 161.8, and v[0] is 200.
double[] v=style == EXPANSION?FiboValues(a, b, c):FiboValues(b, a, c);
Color cl=color;
if(style == EXPANSION && anchorLines)
{
// Solid, unlabelled lines joining anchor 1 to 2 and 2 to 3, added ahead of the level lines.
Trendline t=new Trendline(dat1, dat2, 0, cl, panel, window);
t.extendRight=false;
t.extendLeft=false;
t.useLabel=false;
t.descriptionString=defaultName;
trendlines.Add(t);
t=new Trendline(dat2, dat3, 0, cl, panel, window);
t.extendRight=false;
t.extendLeft=false;
t.useLabel=false;
t.descriptionString=defaultName;
trendlines.Add(t);
}
for(int i=0; i < v.Length; i++)
{
valrinex.prochart.chart.Datum dm1=new valrinex.prochart.chart.Datum(x1, v[i], null);
if(style == FAN)
dm1.SetY(a);
// Expansion levels run to the third anchor's time; the other styles run to the second anchor's
// time.
valrinex.prochart.chart.Datum dm2=new valrinex.prochart.chart.Datum((style == EXPANSION?x3:x2), v[i], null);
Trendline l=new Trendline(dm1, dm2, 0, cl, panel, window);
// The two anchor-price lines (i 0 and 1) stay solid; ratio levels and every expansion level are
// dotted.
if(i > 1||style == EXPANSION)
l.lineStyle=Trendline.DOT;
l.extendRight=extendRight;
l.extendLeft=false;
l.useLabel=useLabels;
l.type=Trendline.FIBO;
l.isFiboRetracement=style == RETRACEMENT||style == EXPANSION;
// The visible percentage is added to the description only for retracement and expansion, but
// fiboString is set for every style.
l.descriptionString=defaultName + " " + f.Format(v[i]);
if(style == EXPANSION)
{
// Expansion has exactly three values and three ratios, so index i labels itself.
l.descriptionString+=("(" + pctFormat.Format(FiboValues()[i]) + ")");
l.fiboString="(" + pctFormat.Format(FiboValues()[i]) + ")";
}
else if(i == 0)
{
// v[0] is the right anchor's price and is labelled 0%, while v[1], the left price, is labelled
// 100%.
if(style == RETRACEMENT)
l.descriptionString+="(0.00%)";
l.fiboString="(0.00%)";
}
else if(i == 1)
{
if(style == RETRACEMENT)
l.descriptionString+="(100.00%)";
l.fiboString="(100.00%)";
}
else if(i > 1)
{
// Ratio levels begin at v[2], so the ratio index is i - 2.
if(style == RETRACEMENT)
l.descriptionString+=("(" + pctFormat.Format(FiboValues()[i - 2]) + ")");
l.fiboString="(" + pctFormat.Format(FiboValues()[i - 2]) + ")";
}
l.lineWidth=lineWidth;
l.window=window;
l.panel=panel;
trendlines.Add(l);
}
}
public virtual void  Draw(net.awt.Graphics g)
{
Draw(g, false);
}
public virtual void  Highlight(net.awt.Graphics g)
{
Draw(g, true);
}
/// <summary>
/// Shared body of Draw and Highlight; highlight switches to cyan XOR mode.
/// </summary>
private void  Draw(net.awt.Graphics g, bool highlight)
{
// While editing, the anchor points are left alone because Paint and RecalculateAnchors add the
// drag delta to them.
if(!isMoving)
CreateMoveAnchorPoints();
if(style == ARC)
{
// X is scaled into DateTime ticks, then turned into a bar index that the window transform accepts.
System.DateTime start=new System.DateTime((long)dat1.GetX() * 10000);
System.DateTime end=new System.DateTime((long)dat2.GetX() * 10000);
double xStart=chart.GetIndexForTime(start);
double xEnd=chart.GetIndexForTime(end);
Transform trans=GetTransform();
g=GetClippedWindow(g);
Point startWindowPoint=trans.Point(xStart, dat1.GetY());
Point endWindowPoint=trans.Point(xEnd, dat2.GetY());
// The radius is the pixel distance between the anchors: a 30 by 40 pixel offset gives r = 50 and
// arc radii 0, 50, 11.8, 19.1, 25, 30.9 and 38.2.
double r=System.Math.Sqrt(System.Math.Pow(System.Math.Abs(endWindowPoint.y - startWindowPoint.y), 2) + System.Math.Pow(System.Math.Abs(endWindowPoint.x - startWindowPoint.x), 2));
double sine=(endWindowPoint.y - startWindowPoint.y) / r;
double rads=System.Math.Asin(sine);
// The angle is taken from the transform's y before the flip to screen coordinates below; the arcs
// span 90 degrees centred on it.
degrees=180 * rads / System.Math.PI;
int maxY=chart.GetGlobals().GetMaxY();
startWindowPoint.y=maxY - startWindowPoint.y;
endWindowPoint.y=maxY - endWindowPoint.y;
// An end anchor left of the start mirrors the angle to the other side.
if(endWindowPoint.x < startWindowPoint.x)
degrees=180 - degrees;
rVals=FiboValues(0, r, 0);
if(highlight)
g.SetXORMode(Color.cyan);
else
{
g.SetColor(color);
Stroke bss=new BasicStroke(lineWidth, BasicStroke.CAP_BUTT, BasicStroke.JOIN_MITER, 10.0f, null, 0.0f);
((Graphics2D) g).SetStroke(bss);
}
for(int i=0; i < rVals.Length; i++)
{
int rr=(int) rVals[i];
g.DrawArc(startWindowPoint.x - rr, startWindowPoint.y - rr, rr * 2, rr * 2, (int) degrees - 45, 90);
}
// Screen centre kept so Contains can measure the mouse against the arcs.
centerPoint=startWindowPoint;
}
else
{
IIterator i=new ILOG.J2CsMapping.Collections.IteratorAdapter(trendlines.GetEnumerator());
while (i.HasNext())
{
Trendline t=(Trendline) i.Next();
if(highlight)
t.Highlight(g);
else
t.Draw(g);
}
}
// if axis has changed, call create anchor again
System.Nullable<int> currentStart=chart.timeAxis.clippedStartIndex;
System.Nullable<int> currentEnd=chart.timeAxis.clippedEndIndex;
// A missing clipped index stands for the full axis range, from 0 to the number of date values.
if(currentStart==null)
currentStart=new System.Nullable<int>(0);
if(currentEnd==null)
currentEnd=new System.Nullable<int> (chart.timeAxis.dateTimeValues.Length);
if(!currentStart.Equals(axisStartOnLastDraw)
|| !currentEnd.Equals(axisEndOnLastDraw))
{
CreateMoveAnchorPoints();
axisStartOnLastDraw=currentStart;
axisEndOnLastDraw=currentEnd;
}
}
internal valrinex.prochart.chart.Transform GetTransform()
{
return chart.GetWindow(window).GetGeometryTransform();
}
internal net.awt.Graphics GetClippedWindow(net.awt.Graphics g)
{
return chart.GetWindow(window).GetClippedWindow(g);
}
/// <summary>
/// Arc style checks both angle and radius against the last drawn arcs; the other styles hit when
/// any trendline contains the point.
/// </summary>
public virtual bool Contains(net.awt.Point p)
{
if(style == ARC)
{
// first test if the point lies within a certain radius
double r=System.Math.Sqrt(System.Math.Pow(p.y - centerPoint.y, 2) + System.Math.Pow(p.x - centerPoint.x, 2));
double sine=(p.y - centerPoint.y) / r;
double rads=System.Math.Asin(sine);
// The mouse angle is converted to counterclockwise degrees in 0 to 360: left-half points get 180
// plus the angle, right-half points are negated and wrapped.
double mouseDregrees=180 * rads / System.Math.PI;
if(p.x < centerPoint.x)
{
mouseDregrees=180 + mouseDregrees;
}
else
{
mouseDregrees=- mouseDregrees;
if(mouseDregrees < 0)
mouseDregrees=360 + mouseDregrees;
}
double limit1=degrees - 45;
double limit2=degrees + 45;
if(limit1 < 0)
{
// find value needed to push limit to zero
limit2+=(- limit1);
// Example: degrees 20 gives limits -25 to 65, which are shifted to 0 to 90, and a mouse angle of
// 350 becomes 375 % 360 = 15, which lies inside.
mouseDregrees+=(- limit1);
mouseDregrees%=360;
limit1=0;
}
if(mouseDregrees < limit1 || mouseDregrees > limit2)
return false;
for(int i=0; i < rVals.Length; i++)
{
// A point within 5 pixels of any level radius counts, and since rVals[0] is 0 that includes the
// area around the centre.
if(System.Math.Abs(rVals[i] - r) < 5)
{
return true;
}
}
return false;
}
else
{
IIterator i=new ILOG.J2CsMapping.Collections.IteratorAdapter(trendlines.GetEnumerator());
while (i.HasNext())
{
Trendline t=(Trendline) i.Next();
if(t.Contains(p))
{
trendlineOfInterest=t;
return true;
}
}
trendlineOfInterest=null;
return false;
}
}
/// <summary>
/// The arc description is "|"-separated: a title, then the start and end dates.
/// </summary>
public virtual String GetDescription()
{
if(style == ARC)
{
System.Text.StringBuilder sb=new System.Text.StringBuilder(Strings.GetString("FibonacciArcs.defaultDescription"));
sb.Append("|" + Strings.GetString("FibonacciArcs.start") + " " + Trendline.dateFormat.Format(new System.DateTime((long)dat1.GetX() * 10000)));
sb.Append("|" + Strings.GetString("FibonacciArcs.end") + " " + Trendline.dateFormat.Format(new System.DateTime((long)dat2.GetX() * 10000)));
return sb.ToString();
}
else if(trendlineOfInterest != null)
return trendlineOfInterest.GetDescription();
else
return "Fibonacci";
}
/// <summary>
/// Registering as the panel's paintable lets Paint draw the editable anchors; the panel is taken
/// from the data handler when none is set.
/// </summary>
public virtual void  SetOpenForEditing(bool open)
{
isMoving=open;
if(panel == null)
{
panel=chart.timeAxis.dataHandler.panel;
}
if(panel != null)
{
panel.SetPaintable(open ? this : null);
panel.Repaint();
}
}
public virtual bool  IsOpenForEditing()
{
return isMoving;
}
/// <summary>
/// The record is semicolon-separated: "FID", style, date and price for each anchor (three for
/// expansion), colour, extendRight and useLabels as 1 or 0, anchorLines for expansion only, each
/// ratio, window and line width; dates keep minute resolution.
/// </summary>
public virtual String GetSaveString()
{
System.Text.StringBuilder ret=new System.Text.StringBuilder("FID;" + style + ";");
ILOG.J2CsMapping.Text.SimpleDateFormat df=new ILOG.J2CsMapping.Text.SimpleDateFormat("yyyy MMdd HH:mm");
String s=df.Format(new System.DateTime((long)dat1.GetX() * 10000));
ret.Append(s + ";" + CommandProcessor.saveFormatter.Format(dat1.GetY()) + ";");
s=df.Format(new System.DateTime((long)dat2.GetX() * 10000));
ret.Append(s + ";" + CommandProcessor.saveFormatter.Format(dat2.GetY()) + ";");
if(style == EXPANSION)
{
s=df.Format(new System.DateTime((long)dat3.GetX() * 10000));
ret.Append(s + ";" + CommandProcessor.saveFormatter.Format(dat3.GetY()) + ";");
}
ret.Append(panel.commandProcessor.GetColorSaveString(color));
ret.Append(";");
if(extendRight == true)
ret.Append("1;");
else
ret.Append("0;");
if(useLabels == true)
ret.Append("1;");
else
ret.Append("0;");
if(style == EXPANSION)
{
if(anchorLines == true)
ret.Append("1;");
else
ret.Append("0;");
}
for(int i=0; i < FiboValues().Length; i++)
{
ret.Append(CommandProcessor.saveFormatter.Format(FiboValues()[i]) + ";");
}
ret.Append(window + ";");
ret.Append(lineWidth);
return ret.ToString();
}
/// <summary>
/// Replaces the current ratios in place with the command processor's defaults, indices 25 to 27 for
/// expansion and 0 to 4 otherwise.
/// </summary>
public virtual void  SetChartPanel(ChartPanel p)
{
panel=p;
chart=p.innerChart;
if(style == EXPANSION)
{
FiboValues()[0]=double.Parse(panel.commandProcessor.GetDefault(25), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat);
FiboValues()[1]=double.Parse(panel.commandProcessor.GetDefault(26), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat);
FiboValues()[2]=double.Parse(panel.commandProcessor.GetDefault(27), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat);
}
else
{
FiboValues()[0]=double.Parse(panel.commandProcessor.GetDefault(0), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat);
FiboValues()[1]=double.Parse(panel.commandProcessor.GetDefault(1), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat);
FiboValues()[2]=double.Parse(panel.commandProcessor.GetDefault(2), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat);
FiboValues()[3]=double.Parse(panel.commandProcessor.GetDefault(3), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat);
FiboValues()[4]=double.Parse(panel.commandProcessor.GetDefault(4), ILOG.J2CsMapping.Util.NumberFormatProvider.NumberFormat);
}
}
/// <summary>
/// Starts an edit only when the press is within 5 pixels of the tool; otherwise it leaves editing
/// and clears the anchor boxes.
/// </summary>
public virtual bool StartMove(net.awt.Point start)
{
if(panel == null)
{
panel=chart.timeAxis.dataHandler.panel;
}
// test for close-ness to this tool
if(DistanceFromMouse(start.x, start.y) > 5)
{
if(panel != null)
{
panel.SetPaintable(null);
panel.Repaint();
}
isMoving=false;
editAnchorOneBox=editAnchorTwoBox=editAnchorThreeBox=null;
return false;
}
isMoving=true;
editingAnchorOne=true;
editingAnchorTwo=true;
// By default every anchor follows the drag, and a press inside an anchor box limits the drag to
// that anchor, with box one checked first.
editingAnchorThree=(style == EXPANSION);
// assume we want to move them all, with one exception
if(editAnchorOneBox != null && editAnchorOneBox.Contains(start))
{
editingAnchorTwo=false;
editingAnchorThree=false;
}
else if(editAnchorTwoBox != null && editAnchorTwoBox.Contains(start))
{
editingAnchorOne=false;
editingAnchorThree=false;
}
else if(style == EXPANSION)
{
if(editAnchorThreeBox != null && editAnchorThreeBox.Contains(start))
{
editingAnchorOne=false;
editingAnchorTwo=false;
}
}
if(panel == null)
{
panel=chart.timeAxis.dataHandler.panel;
}
if(panel != null)
{
panel.SetPaintable(this);
panel.Repaint();
}
return true;
}
/// <summary>
/// Returns 0 strictly inside the anchors' bounding box or inside any anchor box; otherwise the
/// smallest Trendline.VDistanceFromMouse over all lines, or Int32.MaxValue when the list is empty.
/// </summary>
private int DistanceFromMouse(int x, int y)
{
// test anchors
if(anchorPointOne != null && anchorPointTwo != null)
{
double minX=System.Math.Min(anchorPointOne.x, anchorPointTwo.x);
double maxX=System.Math.Max(anchorPointOne.x, anchorPointTwo.x);
double minY=System.Math.Min(anchorPointOne.y, anchorPointTwo.y);
double maxY=System.Math.Max(anchorPointOne.y, anchorPointTwo.y);
if(style == EXPANSION)
{
minX=System.Math.Min(minX, anchorPointThree.x);
maxX=System.Math.Max(maxX, anchorPointThree.x);
minY=System.Math.Min(minY, anchorPointThree.y);
maxY=System.Math.Max(maxY, anchorPointThree.y);
}
if(x > minX && x < maxX && y > minY && y < maxY)
{
return 0;
}
}
if(editAnchorOneBox != null && editAnchorOneBox.Contains(new net.awt.Point(x, y)))
{
return 0;
}
else if(editAnchorTwoBox != null && editAnchorTwoBox.Contains(new net.awt.Point(x, y)))
{
return 0;
}
else if(style == EXPANSION)
{
if(editAnchorThreeBox != null && editAnchorThreeBox.Contains(new net.awt.Point(x, y)))
{
return 0;
}
}
int best=System.Int32.MaxValue;
IIterator i=new ILOG.J2CsMapping.Collections.IteratorAdapter(trendlines.GetEnumerator());
while (i.HasNext())
{
Trendline t=(Trendline) i.Next();
best=System.Math.Min(t.VDistanceFromMouse(x, y), best);
}
return best;
}
/// <summary>
/// Maps each anchor to a bar index and then through the window transform to pixels, flipping y;
/// dat3 must be set even when it only repeats dat2.
/// </summary>
private void  CreateMoveAnchorPoints()
{
Transform t=panel.GetWindowTransform(window);
System.Nullable<System.DateTime> date1=new System.DateTime((long)dat1.GetX() * 10000);
int x1=chart.GetIndexForTime(date1);
Point p1=t.Point(x1, dat1.GetY());
date1=new System.DateTime((long)dat2.GetX() * 10000);
int x2=chart.GetIndexForTime(date1);
Point p2=t.Point(x2, dat2.GetY());
date1=new System.DateTime((long)dat3.GetX() * 10000);
int x3=chart.GetIndexForTime(date1);
Point p3=t.Point(x3, dat3.GetY());
p1.y=chart.GetGlobals().GetMaxY() - p1.y;
p2.y=chart.GetGlobals().GetMaxY() - p2.y;
p3.y=chart.GetGlobals().GetMaxY() - p3.y;
anchorPointOne=p1;
anchorPointTwo=p2;
anchorPointThree=p3;
}
/// <summary>
/// In editing mode, draws an XOR outline through the displaced anchors with markers, puts a cross
/// on the third, and rebuilds the hit boxes 9 pixels around each anchor; otherwise it draws the
/// placement preview.
/// </summary>
public virtual void  Paint(net.awt.Graphics g)
{
if(isMoving)
{
g=GetClippedWindow(g);
g.SetColor(panel.xorColor);
net.awt.Point p1=new net.awt.Point(anchorPointOne.x, anchorPointOne.y);
net.awt.Point p2=new net.awt.Point(anchorPointTwo.x, anchorPointTwo.y);
net.awt.Point p3=new net.awt.Point(anchorPointThree.x, anchorPointThree.y);
if(editingAnchorOne == true)
p1=new net.awt.Point(anchorPointOne.x + moveDeltaX, anchorPointOne.y + moveDeltaY);
if(editingAnchorTwo == true)
p2=new net.awt.Point(anchorPointTwo.x + moveDeltaX, anchorPointTwo.y + moveDeltaY);
if(editingAnchorThree == true)
p3=new net.awt.Point(anchorPointThree.x + moveDeltaX, anchorPointThree.y + moveDeltaY);
g.DrawLine(p1.x, p1.y, p2.x, p2.y);
if(style == EXPANSION)
g.DrawLine(p2.x, p2.y, p3.x, p3.y);
ChartPanel.DrawMarker(g, p1);
ChartPanel.DrawMarker(g, p2);
if(style == EXPANSION)
{
ChartPanel.DrawMarker(g, p3);
g.SetColor(Color.darkGray);
g.DrawLine(p3.x - 3, p3.y - 3, p3.x + 3, p3.y + 3);
g.DrawLine(p3.x - 3, p3.y + 3, p3.x + 3, p3.y - 3);
}
editAnchorOneBox=new net.awt.Rectangle(p1.x - 9, p1.y - 9, 18, 18);
editAnchorTwoBox=new net.awt.Rectangle(p2.x - 9, p2.y - 9, 18, 18);
editAnchorThreeBox=new net.awt.Rectangle(p3.x - 9, p3.y - 9, 18, 18);
}
else
{
DrawFiboLines(g, mouseMovePoint);
}
}
/// <summary>
/// Converts the displaced pixel points of the edited anchors back to data with snap style 2, then
/// restores the panel's own snap style.
/// </summary>
private void  RecalculateAnchors()
{
int snapStyle=panel.GetSnapStyle();
panel.SetSnapStyle(2);
if(editingAnchorOne == true)
{
net.awt.Point p1=new net.awt.Point(anchorPointOne.x + moveDeltaX, anchorPointOne.y + moveDeltaY);
dat1=panel.DatumForPoint(p1, window);
}
if(editingAnchorTwo == true)
{
net.awt.Point p2=new net.awt.Point(anchorPointTwo.x + moveDeltaX, anchorPointTwo.y + moveDeltaY);
dat2=panel.DatumForPoint(p2, window);
}
if(editingAnchorThree == true)
{
net.awt.Point p2=new net.awt.Point(anchorPointThree.x + moveDeltaX, anchorPointThree.y + moveDeltaY);
dat3=panel.DatumForPoint(p2, window);
}
panel.SetSnapStyle(snapStyle);
}
/// <summary>
/// The vertical delta is stored at once, but a horizontal step is dropped whenever any edited
/// anchor would reach or pass the window's left or right edge.
/// </summary>
public virtual void  Move(net.awt.Point from, net.awt.Point to)
{
int dx=to.x - from.x;
moveDeltaY=to.y - from.y;
int right=chart.GetWindow(window).GetRightEdge();
int left=chart.GetWindow(window).GetLeftEdge();
if(style == EXPANSION && editingAnchorThree == true && (anchorPointThree.x + dx >= right || anchorPointThree.x + dx <= left))
{
return;
}
if(editingAnchorTwo == true && (anchorPointTwo.x + dx >= right || anchorPointTwo.x + dx <= left))
{
return;
}
if(editingAnchorOne == true && (anchorPointOne.x + dx >= right || anchorPointOne.x + dx <= left))
{
return;
}
moveDeltaX=dx;
RecalculateAnchors();
GenerateTrendlines();
panel.RedrawChart();
}
/// <summary>
/// Rebases the anchor pixel points on the moved data and clears the deltas and flags; isMoving is
/// left unchanged.
/// </summary>
public virtual void  FinishMove(net.awt.Point from, net.awt.Point to)
{
CreateMoveAnchorPoints();
moveDeltaX=moveDeltaY=0;
editingAnchorOne=false;
editingAnchorTwo=false;
editingAnchorThree=false;
}
/// <summary>
/// Placement state machine: the first press stores the start, expansion uses a second press for the
/// middle anchor, and the next press finishes; a null assisted point returns ACTION_IGNORED so the
/// press is retried.
/// </summary>
public virtual int ProcessMousePress(net.awt.events.MouseEvent e)
{
if(firstMousePress == null)
{
panel.SetPaintable(this);
firstMousePress=panel.GetAssistedPoint(e.GetPoint());
if(firstMousePress == null)
return MouseActionProcessor_Constants.ACTION_IGNORED;
return MouseActionProcessor_Constants.ACTION_CONSUMED;
}
else if(secondMousePress == null && style == EXPANSION)
{
secondMousePress=panel.GetAssistedPoint(e.GetPoint());
if(secondMousePress == null)
return MouseActionProcessor_Constants.ACTION_IGNORED;
return MouseActionProcessor_Constants.ACTION_CONSUMED;
}
else
{
net.awt.Point p=e.GetPoint();
p=Trendline.LimitPoint(p, chart, window);
// The tool reports completion even if AddToChart returns early.
AddToChart(panel.GetAssistedPoint(p));
panel.SetPaintable(null);
return MouseActionProcessor_Constants.ACTION_COMPLETE;
}
}
/// <summary>
/// The final point decides the window and becomes dat3; for expansion without a second press, dat2
/// and dat3 are both the final point.
/// </summary>
private void  AddToChart(net.awt.Point p)
{
if(p == null || firstMousePress == null)
{
return;
}
window=chart.GetWindow(p);
dat1=null;
dat2=null;
dat1=panel.DatumForPoint(firstMousePress, window);
dat2=panel.DatumForPoint(p, window);
dat3=dat2;
if(style == EXPANSION)
{
if(secondMousePress != null)
dat2=panel.DatumForPoint(secondMousePress, window);
}
if(dat1 == null || dat2 == null || dat3 == null)
{
return;
}
// Non-expansion anchors are ordered by time so the first is on the left.
if(style != EXPANSION && dat1.GetX() > dat2.GetX())
{
Datum d=dat1;
dat1=dat2;
dat2=d;
}
color=panel.commandProcessor.GetNextTrendColor();
if(style != ARC)
{
// Arc style builds no trendlines here because Draw computes its arcs directly.
GenerateTrendlines();
}
chart.AddForegroundDrawObject(this, window);
}
/// <summary>
/// Rubber-band preview from the first press to cursor point p, drawn in the panel's XOR colour; any
/// exception is swallowed so painting carries on.
/// </summary>
private void  DrawFiboLines(net.awt.Graphics g, net.awt.Point p)
{
valrinex.prochart.chart.Datum d1=null;
valrinex.prochart.chart.Datum d2=null;
valrinex.prochart.chart.Datum d3=null;
try
{
net.awt.Point p1=firstMousePress;
net.awt.Point p2=p;
if(style != EXPANSION && p2.x < p1.x)
{
p1=p;
p2=firstMousePress;
}
d1=panel.DatumForPoint(p1, window);
d2=panel.DatumForPoint(p2, window);
d3=d2;
if(style == EXPANSION)
{
if(secondMousePress != null)
d2=panel.DatumForPoint(secondMousePress, window);
}
GeometryTransform trans=panel.GetWindowTransform(window);
if(d1 == null || d2 == null || d3 == null)
return;
if(style == ARC)
{
double r=System.Math.Sqrt(System.Math.Pow(System.Math.Abs(p2.y - p1.y), 2) + System.Math.Pow(System.Math.Abs(p2.x - p1.x), 2));
// These are already screen points, so the sine uses p1.y - p2.y without the GetMaxY flip that Draw
// needs.
double sine=(p1.y - p2.y) / r;
double rads=System.Math.Asin(sine);
double degrees=180 * rads / System.Math.PI;
if(p2.x < p1.x)
degrees=180 - degrees;
double[] rVals=FiboValues(0, r, 0);
g.SetColor(panel.xorColor);
for(int i=0; i < rVals.Length; i++)
{
int rr=(int) rVals[i];
g.DrawArc(p1.x - rr, p1.y - rr, rr * 2, rr * 2, (int) degrees - 45, 90);
}
}
else
{
int maxY=chart.GetGlobals().GetMaxY();
double[] vals=FiboValues(d1.GetY(), d2.GetY(), d3.GetY());
g.SetColor(panel.xorColor);
for(int i=0; i < vals.Length; i++)
{
// Only the y of each level is used: it is mapped to pixels and flipped, then drawn as a fan ray
// from p1 or as a horizontal line between the two x values.
net.awt.Point fiboPoint=trans.Point(0, vals[i]);
if(style == FAN)
g.DrawLine(p1.x, p1.y, p2.x, maxY - fiboPoint.y);
else
g.DrawLine(p1.x, maxY - fiboPoint.y, p2.x, maxY - fiboPoint.y);
}
}
if(style == EXPANSION)
{
// Expansion preview: the legs run first press to second press (or to the cursor) and second press
// to cursor, with a cross on the third anchor.
p1=firstMousePress;
p2=secondMousePress;
if(secondMousePress == null)
p2=p;
g.DrawLine(p1.x, p1.y, p2.x, p2.y);
if(secondMousePress != null)
g.DrawLine(p2.x, p2.y, p.x, p.y);
ChartPanel.DrawMarker(g, p1);
ChartPanel.DrawMarker(g, p2);
if(secondMousePress != null)
{
ChartPanel.DrawMarker(g, p);
g.SetColor(Color.darkGray);
g.DrawLine(p.x - 3, p.y - 3, p.x + 3, p.y + 3);
g.DrawLine(p.x - 3, p.y + 3, p.x + 3, p.y - 3);
}
}
}
catch(System.Exception)
{
}
}
/// <summary>
/// Returns the live array for the current style, so writing to its elements changes the tool's
/// ratios.
/// </summary>
public double[] FiboValues()
{
if(style == EXPANSION)
return expansionFiboValues;
return defaultFiboValues;
}
/// <summary>
/// Expansion projects from z by b - a, for example a=100, b=150, z=130 with ratio 1.618 gives 130 +
/// 80.9 = 210.9; the other styles return a, b, then a + ratio * (b - a) for each of the five
/// ratios.
/// </summary>
public double[] FiboValues(double a, double b, double z)
{
if(style == EXPANSION)
{
double[] ret=new double[3];
ret[0]=z + FiboValues()[0]*(b - a);
ret[1]=z + FiboValues()[1]*(b - a);
ret[2]=z + FiboValues()[2]*(b - a);
return ret;
}
else
{
double[] ret=new double[7];
ret[0]=a;
ret[1]=b;
ret[2]=a + FiboValues()[0]*(b - a);
ret[3]=a + FiboValues()[1]*(b - a);
ret[4]=a + FiboValues()[2]*(b - a);
ret[5]=a + FiboValues()[3]*(b - a);
ret[6]=a + FiboValues()[4]*(b - a);
return ret;
}
}
public virtual int ProcessMouseClick(net.awt.events.MouseEvent e)
{
return MouseActionProcessor_Constants.ACTION_IGNORED;
}
public virtual int ProcessMouseRelease(net.awt.events.MouseEvent e)
{
return MouseActionProcessor_Constants.ACTION_IGNORED;
}
/// <summary>
/// Drags are handled exactly like moves.
/// </summary>
public virtual int ProcessMouseDrag(net.awt.events.MouseEvent e)
{
return ProcessMouseMove(e);
}
/// <summary>
/// Before the first press the tool ignores movement; afterwards it stores the clamped, assisted
/// cursor point for the preview and also updates window from it.
/// </summary>
public virtual int ProcessMouseMove(net.awt.events.MouseEvent e)
{
if(firstMousePress == null)
return MouseActionProcessor_Constants.ACTION_IGNORED;
net.awt.Point p=e.GetPoint();
window=chart.GetWindow(p);
p=Trendline.LimitPoint(p, chart, window);
p=panel.GetAssistedPoint(p);
mouseMovePoint=p;
return MouseActionProcessor_Constants.ACTION_CONSUMED;
}
/// <summary>
/// Items are keyed by localized strings, and UpdateConfiguration reads the same keys under the same
/// style conditions.
/// </summary>
public virtual ToolConfiguration GetConfiguration()
{
ToolConfiguration tc=new ToolConfiguration();
tc.commandProcessor=panel.commandProcessor;
tc.AddItem(Strings.GetString("Fibonacci.anchorOne"), dat1);
tc.AddItem(Strings.GetString("Fibonacci.anchorTwo"), dat2);
if(style == EXPANSION)
tc.AddItem(Strings.GetString("Fibonacci.anchorThree"), dat3);
for(int i=0; i < FiboValues().Length; i++)
{
// Ratios are listed as Fibonacci.fibo0 upwards, one per element of the current style's array.
tc.AddItem(Strings.GetString("Fibonacci.fibo" + i), (System.Nullable<double>)(FiboValues()[i]));
}
tc.AddItem(Strings.GetString("Fibonacci.color"), color);
tc.AddItem(Strings.GetString("Fibonacci.lineWidth"), new LineWidth(lineWidth));
if(style != ARC)
{
tc.AddItem(Strings.GetString("Fibonacci.extendRight"), extendRight);
tc.AddItem(Strings.GetString("Fibonacci.useLabels"), useLabels);
}
if(style == EXPANSION)
tc.AddItem(Strings.GetString("Fibonacci.anchorLines"), anchorLines);
return tc;
}
public virtual void  UpdateConfiguration(ToolConfiguration tc)
{
// The casts expect the value types that GetConfiguration stored; outside expansion, dat3 is reset
// to dat2.
dat1=(valrinex.prochart.chart.Datum) tc.GetValue(Strings.GetString("Fibonacci.anchorOne"));
dat2=(valrinex.prochart.chart.Datum) tc.GetValue(Strings.GetString("Fibonacci.anchorTwo"));
if(style == EXPANSION)
dat3=(valrinex.prochart.chart.Datum) tc.GetValue(Strings.GetString("Fibonacci.anchorThree"));
else
dat3=dat2;
for(int i=0; i < FiboValues().Length; i++)
{
FiboValues()[i]=((System.Nullable<double>) tc.GetValue(Strings.GetString("Fibonacci.fibo" + i))).Value;
}
color=(net.awt.Color) tc.GetValue(Strings.GetString("Fibonacci.color"));
lineWidth=((valrinex.prochart.tools.LineWidth) tc.GetValue(Strings.GetString("Fibonacci.lineWidth"))).IntValue();
if(style != ARC)
{
extendRight=((bool) tc.GetValue(Strings.GetString("Fibonacci.extendRight")));
useLabels=((bool) tc.GetValue(Strings.GetString("Fibonacci.useLabels")));
}
if(style == EXPANSION)
anchorLines=((bool) tc.GetValue(Strings.GetString("Fibonacci.anchorLines")));
// The level lines are rebuilt from the new anchors, ratios and flags.
GenerateTrendlines();
}
}
}
