/*
 * A pending limit order on the chart: one line at its limit rate.
 */
namespace obmelor.client.app.charting.prochart.orders.core
{
	public class SimpleOrder : AbstractOrder
	{
		public SimpleOrder(ProchartOrderContainer container, object bo, double price, OrderInfo_Constants.BuySell buySell, int amount)
			: base(container, bo, price, buySell, amount)
		{
		}

		protected internal override string GetKindKey()
		{
			return "SimpleOrder.kind";
		}
	}
}
