/*
 * Draws a comparison line for another instrument over the main price plot area. CreateDataHandler
 * must run before Draw, because it builds the overlay's own data handler and axis. That handler
 * copies interval, duration and pre-bars from the base handler and starts real-time updates if the
 * base has them. Draw then plots the line either on its own rescaled axis or as percentage change
 * on the main price axis.
 */
using System;
using valrinex.prochart.chart;
using net.awt;
namespace valrinex.prochart
{
	
	public class Overlay
	{
		private DataHandler baseDataHandler;
		public Axis overlayAxis;
		public Axis priceAxis;
		private Plotarea pricePlotarea;
		private DateTimeAxis timeAxis;
		private valrinex.prochart.chart.TechnicalLine dataRepresentation = null;
		public DataHandler dataHandler = null;
		public string isin = null;
		public Color color = null;
		public string description = null;
		public bool visible = true;
		public bool usePercentageAxis = false;
		internal static int colorIndex = 0;
		
		internal Color[] colors = new Color[]{Color.pink.Darker(), new Color((System.Int32) 0xe65c00), Color.red.Darker(), Color.green.Darker(), Color.gray};
		public Overlay(string isin, DateTimeAxis xAxis, Plotarea plotarea, DataHandler baseDataHandler, Axis priceAxis)
		{
			this.baseDataHandler = baseDataHandler;
			// Each overlay takes the next trend colour from the panel's command processor.
			this.color = baseDataHandler.panel.commandProcessor.GetNextTrendColor();
			this.isin = isin;
			this.timeAxis = xAxis;
			this.pricePlotarea = plotarea;
			this.priceAxis = priceAxis;
		}
		
		public string GetSymbol()
		{
			return isin;
		}
		
		public string GetDescription()
		{
			return description;
		}
		
		public void  CreateDataHandler()
		{
			dataHandler = new DataHandler(baseDataHandler.panel, baseDataHandler, false);
			dataHandler.SetRequestedInterval(baseDataHandler.r_chartInterval);
			dataHandler.SetRequestedDuration(baseDataHandler.r_duration);
			dataHandler.SetRequestedISIN(isin);
			dataHandler.requiredPreBars = baseDataHandler.requiredPreBars;
			dataHandler.DoSynchronousDataBuild();
			
			if (baseDataHandler.realtimeActive)
				dataHandler.StartRealTime();
			description = dataHandler.GetISIN();
			
			overlayAxis = new Axis(dataHandler, false, pricePlotarea);
		}
		
		public void  ResetDataInterval(int interval, int duration, int preBars)
		{
			dataHandler.SetRequestedInterval(interval);
			dataHandler.SetRequestedDuration(duration);
			dataHandler.SetPreBars(preBars);
			dataHandler.ClearCurrentData();
		}
		
		public void  Draw(Graphics clipGraphics, Graphics unClippedGraphics)
		{
			if (!visible)
				return ;
			
			// The line object is created once and reused, so colour and axis are applied again on
			// every draw.
			if (dataRepresentation == null)
			{
				dataRepresentation = new valrinex.prochart.chart.TechnicalLine(dataHandler, timeAxis, overlayAxis, pricePlotarea);
			}
			
			dataRepresentation.gc.SetLineColor(color);
			dataRepresentation.gc.SetFillColor(color);
			
			if (usePercentageAxis)
			{
				dataRepresentation.SetYAxis(priceAxis);
				// In percentage mode, the base instrument's first trimmed close price is passed as
				// the reference value, and the line shares the main price axis.
				dataRepresentation.SetIsPercentageChangeOverlay(true, baseDataHandler.GetTrimmedClosePrices()[0]);
			}
			else
			{
				dataRepresentation.SetIsPercentageChangeOverlay(false, 1);
				// Otherwise the overlay's own axis is rescaled on every draw before the line uses
				// it.
				overlayAxis.strictEnds = true;
				overlayAxis.scaleType = 2;
				overlayAxis.Scale();
				dataRepresentation.SetYAxis(overlayAxis);
			}
			dataRepresentation.Draw(clipGraphics);
		}
	}
}
