/*
 * Paints a one-line status strip: the symbol in bold at the left, an alert icon after it when the
 * chart panel has alerts, and the time stamp, bid and ask right-aligned. SetChartPanel supplies
 * the style constants, data handler and alert list that Paint reads, so it must run before the
 * first paint. SetVals resets the symbol and prices, UpdateTick stores each new quote and marks
 * the strip active, and both trigger a repaint. The price format takes its decimal count from the
 * data handler once one is set.
 */
using System;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Text;
using ILOG.J2CsMapping.Util.Logging;
using net.awt;
using net.awt.events;
namespace valrinex.prochart
{
	
	public class StreamingBidAskInfoPanel : StreamingInfoPanel, net.awt.events.MouseListener
	{
        internal double bid;
        internal double ask;
        /// <summary>
        /// The bid and ask as they were before the latest tick.
        /// </summary>
        internal double priorBid;
        internal double priorAsk;
        /// <summary>
        /// Shared by all instances and loaded by the first one constructed.
        /// </summary>
        private static net.awt.Image alertImage;
        public valrinex.prochart.ui.StyleConstants styleConstants;
        internal string timeStamp = "";
        internal string symbol = "";
        internal bool isActive = false;
        internal DummyFormat priceFormat = DummyFormat.GetInstance(Strings.locale);
        internal bool useChangeColors = false;
        internal string bidLabel = Strings.GetString("StreamingBidAskInfoPanel.bidLabel");
        internal string askLabel = Strings.GetString("StreamingBidAskInfoPanel.askLabel");
        public net.awt.Color labelColor = valrinex.prochart.ui.StyleConstants.inactiveTextColor;
        public net.awt.Color numberColor = valrinex.prochart.ui.StyleConstants.inactiveTextColor;
        public net.awt.Color upColor = valrinex.prochart.ui.StyleConstants.inactiveTextColor;
        public net.awt.Color downColor = valrinex.prochart.ui.StyleConstants.inactiveTextColor;
        /// <summary>
        /// Horizontal centre of the alert icon, updated each time the icon is drawn.
        /// </summary>
        private int alertLoc = 0;
        internal ChartPanel chartPanel = null;
        internal DataHandler dataHandler = null;
        /// <summary>
        /// Gap in pixels between the time stamp, the bid group and the ask group.
        /// </summary>
        internal int SPACE = 7;
        internal int rightMargin = 5;
        public StreamingBidAskInfoPanel():base(new net.awt.FlowLayout(net.awt.FlowLayout.RIGHT))
        {
            SetPreferredSize(new net.awt.Dimension(100, 20));
            if (alertImage == null)
            {
                // MediaTracker blocks until the image has loaded, so its width is known when Paint
                // places the icon; a failed wait is ignored.
                alertImage = valrinex.prochart.PChart.GetImage(typeof(valrinex.prochart.alerts.Condition), "alert.gif");
                net.awt.MediaTracker tracker = new net.awt.MediaTracker(this);
                tracker.AddImage(alertImage, 0);
                try
                {
                    tracker.WaitForAll();
                }
                catch (System.Exception)
                {
                }
            }
            this.AddMouseListener(this);
            // Three decimals are used until a data handler supplies its own count.
            priceFormat.SetMinimumFractionDigits(3);
            priceFormat.SetMaximumFractionDigits(3);
        }
        
        /// <summary>
        /// cp must not be null; the background is taken from its style constants straight away.
        /// </summary>
        public override void SetChartPanel(ChartPanel cp)
        {
            chartPanel = cp;
            dataHandler = cp.dataHandler;
            styleConstants = cp.styleConstants;
            SetBackground(styleConstants.backgroundColor);
        }
        
        /// <summary>
        /// Repaints so the text colours switch between active and inactive.
        /// </summary>
        public void SetIsActive(bool isActive)
        {
            this.isActive = isActive;
            Repaint();
        }
        
        public bool GetIsActive()
        {
            return isActive;
        }
        
        /// <summary>
        /// Sizes, last, percent and volume are accepted but not shown. The previous bid and ask
        /// move to the prior fields before the new ones are stored, and any tick marks the strip
        /// active.
        /// </summary>
        public override void UpdateTick(string timeStamp, double bid, double bidSize, double ask, double askSize, double last, double percent, double vol)
        {
            priorBid = this.bid;
            priorAsk = this.ask;
            this.bid = bid;
            this.ask = ask;
            this.timeStamp = timeStamp;
            isActive = true;
            Repaint();
        }
        
        public override void  Paint(net.awt.Graphics g)
        {
            // Active text uses the axis label colour; inactive text uses the shared inactive
            // colour.
            if (isActive)
            {
                labelColor = styleConstants.axisLabelColor;
                numberColor = styleConstants.axisLabelColor;
                upColor = styleConstants.axisLabelColor;
                downColor = styleConstants.axisLabelColor;
            }
            else
            {
                net.awt.Color c = valrinex.prochart.ui.StyleConstants.inactiveTextColor;
                downColor = c;
                upColor = c;
                numberColor = c;
                labelColor = c;
            }
            net.awt.Dimension size = GetSize();
            // The text baseline sits 5 pixels above the bottom, which is 15 at the preferred
            // height of 20.
            int baseLine = size.height - 5;
            g.SetColor(styleConstants.backgroundColor);
            g.FillRect(0, 0, size.width, size.height);
            g.SetFont(styleConstants.GetMediumTextFont());
            net.awt.FontMetrics fm = g.GetFontMetrics();
            // The decimal count is refreshed on every paint, so a change in the data handler shows
            // on the next repaint.
            if (dataHandler != null)
            {
                priceFormat.SetMinimumFractionDigits(dataHandler.decimals);
                priceFormat.SetMaximumFractionDigits(dataHandler.decimals);
            }
            string bidS = priceFormat.Format(bid);
            string askS = priceFormat.Format(ask);
            // Width of the whole right-hand group: the five strings plus two gaps, with each label
            // placed directly before its number.
            int len = fm.StringWidth(timeStamp) + SPACE + fm.StringWidth(bidLabel) + fm.StringWidth(bidS) + SPACE + fm.StringWidth(askLabel) + fm.StringWidth(askS);
            // Right-aligns the group; for example, a 400-pixel strip with a 250-pixel group starts
            // at 400 - 250 - 5 = 145.
            int x = size.width - len;
            x -= rightMargin;
            g.SetColor(numberColor);
            g.DrawString(timeStamp, x, baseLine);
            x += fm.StringWidth(timeStamp) + SPACE;
            g.SetColor(labelColor);
            g.DrawString(bidLabel, x, baseLine);
            x += fm.StringWidth(bidLabel);
            g.SetColor(numberColor);
            g.DrawString(bidS, x, baseLine);
            x += fm.StringWidth(bidS) + SPACE;
            g.SetColor(labelColor);
            g.DrawString(askLabel, x, baseLine);
            x += fm.StringWidth(askLabel);
            g.SetColor(numberColor);
            g.DrawString(askS, x, baseLine);
            x += fm.StringWidth(askS) + SPACE;
            int symbolLength = fm.StringWidth(symbol);
            // Clears a strip from the left edge that is as wide as the symbol plus 17 pixels, so
            // the symbol stays readable when the right-aligned group runs into it.
            g.SetColor(styleConstants.backgroundColor);
            g.FillRect(0, 0, symbolLength + 17, size.height);
            // The symbol is drawn bold, but fm still measures the regular font, so the clearing
            // width and the icon position use the regular width.
            g.SetFont(new net.awt.Font(valrinex.prochart.ui.StyleConstants.mediumTextFont.GetFamily(), net.awt.Font.BOLD, valrinex.prochart.ui.StyleConstants.mediumTextFont.GetSize()));
            g.SetColor(styleConstants.axisLabelColor);
            g.DrawString(symbol, 15, baseLine - 1);
            // chartPanel must be set by now, since its alert count decides whether the icon is
            // drawn; alertLoc keeps its last value when there are no alerts.
            if (chartPanel.alerts.Count > 0)
            {
                g.DrawImage(alertImage, 15 + fm.StringWidth(symbol) + 5, - 2, this);
                alertLoc = fm.StringWidth(symbol) + 15 + 5 + alertImage.GetWidth(this) / 2;
            }
        }
        
        /// <summary>
        /// Setting the prior values equal to the current ones leaves no change between them until
        /// the next tick.
        /// </summary>
        public override void SetVals(string symbol, double last, double bid, double ask, double vol)
        {
            this.symbol = symbol;
            this.bid = this.priorBid = bid;
            this.ask = this.priorAsk = ask;
            if (dataHandler != null)
            {
                priceFormat.SetMinimumFractionDigits(dataHandler.decimals);
                priceFormat.SetMaximumFractionDigits(dataHandler.decimals);
            }
            Repaint();
        }
        
        virtual public void MouseClicked(net.awt.events.MouseEvent arg0)
        {
        }
        
        virtual public void MouseEntered(net.awt.events.MouseEvent arg0)
        {
        }
        
        virtual public void MouseExited(net.awt.events.MouseEvent arg0)
        {
        }
        
        virtual public void MousePressed(net.awt.events.MouseEvent arg0)
        {
        }
        
        virtual public void MouseReleased(net.awt.events.MouseEvent e)
        {
        }
    }
}
