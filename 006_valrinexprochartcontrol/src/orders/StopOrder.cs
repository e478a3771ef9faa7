/*
 * A pending stop order on the chart: one line at its stop rate.
 */
namespace obmelor.client.app.charting.prochart.orders.core
{
	public class StopOrder : AbstractOrder
	{
		public StopOrder(ProchartOrderContainer container, object bo, double price, OrderInfo_Constants.BuySell buySell, int amount)
			: base(container, bo, price, buySell, amount)
		{
		}

		protected internal override string GetKindKey()
		{
			return "StopOrder.kind";
		}
	}
}
