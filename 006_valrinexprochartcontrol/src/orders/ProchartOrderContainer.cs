/*
 * Annotation of the price window that draws the client's pending orders as horizontal lines at
 * their rates, coloured by side and labelled with side, kind and rate. It joins the panel's user
 * mouse tools, so a press on a line starts a drag that moves the order's rate. On release at a new
 * rate the host's callback hears ConfirmRedisplay (the host may ask the user and call
 * CancelModify), and then, unless the order was put back, Modify. The line's context menu reports
 * Cancel (cancel the order) and Execution (open the order for editing). The callback is the host's
 * delegate taking (AbstractOrder, update type); the update type is the enum of the delegate's
 * second parameter, given by its member name.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using net.awt;
using valrinex.prochart;
using valrinex.prochart.tools;

namespace obmelor.client.app.charting.prochart.orders.core
{
	public class ProchartOrderContainer : Annotation, HasPopupMenu
	{
		/// <summary>Pixels above and below a line that still hit it.</summary>
		private const int HIT_DISTANCE = 4;

		private readonly Delegate callback;
		private readonly List<AbstractOrder> orders = new List<AbstractOrder>();
		/// <summary>The order whose line is being dragged, null otherwise.</summary>
		private AbstractOrder dragged;
		/// <summary>The order whose context menu is open.</summary>
		private AbstractOrder menuOrder;
		private readonly ContextMenuStrip menu = new ContextMenuStrip();

		public ProchartOrderContainer(ChartPanel panel, Delegate callback) : base(0, 0, panel)
		{
			this.callback = callback;
			menu.ShowImageMargin = false;
			menu.Items.Add(Strings.GetString("ProchartOrderContainer.cancelOrder"), null, delegate { Report(menuOrder, "Cancel"); });
			menu.Items.Add(Strings.GetString("ProchartOrderContainer.modifyOrder"), null, delegate { Report(menuOrder, "Execution"); });
			panel.AddUserToolAction(this);
		}

		public void AddOrder(AbstractOrder order)
		{
			orders.Add(order);
		}

		public void RemoveOrder(AbstractOrder order)
		{
			orders.Remove(order);
			m_chart.RedrawChart();
		}

		internal void Redraw()
		{
			m_chart.RedrawChart();
		}

		/// <summary>Screen row of a rate in the price window.</summary>
		private int RowOf(double rate)
		{
			return m_innerChart.GetGlobals().GetMaxY() - GetTransform().Point(0, rate).y;
		}

		private AbstractOrder OrderAt(Point p)
		{
			foreach (AbstractOrder order in orders)
			{
				if (Math.Abs(RowOf(order.rate) - p.y) <= HIT_DISTANCE)
					return order;
			}
			return null;
		}

		private void Report(AbstractOrder order, string updateType)
		{
			Type type = callback.GetType().GetMethod("Invoke").GetParameters()[1].ParameterType;
			callback.DynamicInvoke(order, Enum.Parse(type, updateType));
		}

		protected override void DoDraw(Graphics2D g)
		{
			int left = m_innerChart.GetWindow(m_window).GetLeftEdge();
			int right = m_innerChart.GetWindow(m_window).GetRightEdge();
			foreach (AbstractOrder order in orders)
			{
				int y = RowOf(order.rate);
				g.SetColor(order.buySell == OrderInfo_Constants.BuySell.BuyString ? m_chart.styleConstants.upColor : m_chart.styleConstants.downColor);
				g.DrawLine(left, y, right, y);
				g.DrawString(order.GetLabel(), left + 10, y - 3);
			}
		}

		public override bool Contains(Point p)
		{
			return OrderAt(p) != null;
		}

		public override int ProcessMousePress(net.awt.events.MouseEvent e)
		{
			dragged = OrderAt(e.GetPoint());
			return dragged == null ? MouseActionProcessor_Constants.ACTION_IGNORED : MouseActionProcessor_Constants.ACTION_CONSUMED;
		}

		public override int ProcessMouseDrag(net.awt.events.MouseEvent e)
		{
			if (dragged == null)
				return MouseActionProcessor_Constants.ACTION_IGNORED;
			dragged.rate = GetTransform().YValue(m_innerChart.GetGlobals().GetMaxY() - e.GetY());
			m_chart.RedrawChart();
			return MouseActionProcessor_Constants.ACTION_CONSUMED;
		}

		public override int ProcessMouseRelease(net.awt.events.MouseEvent e)
		{
			AbstractOrder order = dragged;
			if (order == null)
				return MouseActionProcessor_Constants.ACTION_IGNORED;
			dragged = null;
			double moved = order.rate;
			if (order.GetPrimaryRate() != Math.Round(order.acceptedRate, order.SignificantDigits))
			{
				Report(order, "ConfirmRedisplay");
				if (order.rate == moved)
					Report(order, "Modify");
				if (order.rate == moved)
					order.acceptedRate = moved;
			}
			else
			{
				order.rate = order.acceptedRate;
			}
			m_chart.RedrawChart();
			return MouseActionProcessor_Constants.ACTION_COMPLETE;
		}

		public void ShowPopupMenu(AWTComponent c, int x, int y)
		{
			menuOrder = OrderAt(new Point(x, y));
			if (menuOrder != null)
				menu.Show(c.netControl, new System.Drawing.Point(x, y));
		}

		public override void Highlight(Graphics g)
		{
		}

		public override void LaunchConfigurationDialog()
		{
		}

		protected override string GenerateDescription()
		{
			return "";
		}

		public override long GetID()
		{
			return 0;
		}

		public override bool Equals(object o)
		{
			return ReferenceEquals(this, o);
		}

		public override int GetHashCode()
		{
			return System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(this);
		}
	}
}
