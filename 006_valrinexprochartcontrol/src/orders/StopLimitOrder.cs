/*
 * A pending stop-limit order on the chart: the line sits at the stop rate, and the limit keeps its
 * distance from the stop when the line is dragged. The starting limit is the LimitPrice of the
 * client's order; an order without one starts with the limit at the stop.
 */
using System;

namespace obmelor.client.app.charting.prochart.orders.core
{
	public class StopLimitOrder : AbstractOrder
	{
		/// <summary>Limit rate minus stop rate, as the order came in.</summary>
		private readonly double limitOffset;

		public StopLimitOrder(ProchartOrderContainer container, object bo, double price, OrderInfo_Constants.BuySell buySell, int amount)
			: base(container, bo, price, buySell, amount)
		{
			System.Reflection.PropertyInfo limit = bo == null ? null : bo.GetType().GetProperty("LimitPrice");
			if (limit != null)
				limitOffset = Convert.ToDouble(limit.GetValue(bo, null)) - price;
		}

		public override double GetLimitRate()
		{
			return Math.Round(rate + limitOffset, SignificantDigits);
		}

		protected internal override string GetKindKey()
		{
			return "StopLimitOrder.kind";
		}
	}
}
