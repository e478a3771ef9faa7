/*
 * Chart scroll bar that asks the chart panel's data handler for older data when the user presses
 * the decrement arrow while the bar is already at zero.
 */
namespace valrinex.prochart.ui{

	[System.Serializable]
	public class PrependScrollBar : net.swing.JScrollBar
	{
		internal PChart chart;
		
		public PrependScrollBar(int orientation, PChart chart) : base(orientation)
		{
			this.chart = chart;
			
			((System.Windows.Forms.ScrollBar) netControl).Scroll += new System.Windows.Forms.ScrollEventHandler(ScrollHandler);
		}
		
		private void ScrollHandler(object sender, System.Windows.Forms.ScrollEventArgs e)
		{
			// Scrolling back at the very start asks for older data
			if (e.OldValue == 0 && e.NewValue == 0 && e.Type == System.Windows.Forms.ScrollEventType.SmallDecrement) {
				// The bar does not move in this case, so each repeated click sends another
				// request.
				chart.GetChartPanel().dataHandler.PrependRequest();
			}
		}
	}
}
