/*
 * A pending order of the trading client as the chart shows it: a line at its rate in the price
 * window, drawn by the ProchartOrderContainer that holds it. Dragging the line moves the rate;
 * the container then reports the order to the host, and CancelModify puts the line back at the
 * last accepted rate. bo is the client's own order object, handed through untouched for the
 * host's handlers.
 */
using System;
using valrinex.prochart;

namespace obmelor.client.app.charting.prochart.orders.core
{
	public abstract class AbstractOrder
	{
		/// <summary>The client's order this line stands for.</summary>
		public object bo;
		/// <summary>Decimals the rates are rounded to, as the instrument quotes them.</summary>
		public int SignificantDigits;

		protected internal readonly ProchartOrderContainer container;
		protected internal readonly OrderInfo_Constants.BuySell buySell;
		/// <summary>The rate the line is drawn at; dragging changes it.</summary>
		protected internal double rate;
		/// <summary>The last rate the host accepted; CancelModify returns to it.</summary>
		protected internal double acceptedRate;

		/// <summary>amount is the number of orders the line stands for; the host always passes 1.</summary>
		protected AbstractOrder(ProchartOrderContainer container, object bo, double price, OrderInfo_Constants.BuySell buySell, int amount)
		{
			this.container = container;
			this.bo = bo;
			this.buySell = buySell;
			rate = price;
			acceptedRate = price;
		}

		public double GetPrimaryRate()
		{
			return Math.Round(rate, SignificantDigits);
		}

		/// <summary>The limit of the order; for orders with one rate it is the primary rate.</summary>
		public virtual double GetLimitRate()
		{
			return GetPrimaryRate();
		}

		public void CancelModify()
		{
			rate = acceptedRate;
			container.Redraw();
		}

		/// <summary>Key of the order kind's name in the UI strings.</summary>
		protected internal abstract string GetKindKey();

		/// <summary>The line's label, for example "Buy limit @ 1.2345".</summary>
		protected internal string GetLabel()
		{
			string side = Strings.GetString(buySell == OrderInfo_Constants.BuySell.BuyString ? "AbstractOrder.buy" : "AbstractOrder.sell");
			return side + " " + Strings.GetString(GetKindKey()) + " @ " + GetPrimaryRate().ToString("F" + SignificantDigits, Strings.locale);
		}
	}
}
