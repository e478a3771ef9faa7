/*
 * Side of a pending order shown by the chart-order overlay: BuyString or SellString, chosen by
 * the host from the order's symbol type.
 */
namespace obmelor.client.app.charting.prochart.orders.core
{
	public class OrderInfo_Constants
	{
		public enum BuySell
		{
			BuyString,
			SellString
		}
	}
}
