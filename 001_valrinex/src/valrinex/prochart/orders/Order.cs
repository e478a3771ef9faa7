/*
 * Represents a chart annotation at a time and price that tells registered OrderChangeListener
 * objects when it changes or is cancelled. OnOrderChange and OnOrderCancel each construct a
 * notification object whose constructor at once starts a new thread, and that thread walks
 * orderChangeListeners in registration order calling ChangeOrder or CancelOrder. Listeners
 * therefore run off the caller's thread, and two notifications can run at the same time against
 * the same list. Each thread walks a copy taken under the list's lock, so a listener added or
 * removed meanwhile does not disturb it.
 */
using valrinex.prochart.chart;
using net.lang;
using net.util;
using ILOG.J2CsMapping.Collections;
using ILOG.J2CsMapping.Util.Logging;

namespace valrinex.prochart.orders
{
	public abstract class Order : Annotation
	{
		internal System.Collections.ArrayList orderChangeListeners = new System.Collections.ArrayList();
		/// <summary>Order kind code, price and identifier as the connector commands report them.</summary>
		internal int kind;
		internal double price;
		internal long id;
		public Order(long timeStamp, double price, ChartPanel p):base(timeStamp,price,p)
		{
			this.price = price;
			this.id = timeStamp;
			
		}
		public void  AddOrderChangeListener(OrderChangeListener ocl)
		{
			lock (this.orderChangeListeners)
			{
				Collections.Add(this.orderChangeListeners, ocl);
			}
		}
		public void  RemoveOrderChangeListener(OrderChangeListener ocl)
		{
			lock (this.orderChangeListeners)
			{
				Collections.Remove(this.orderChangeListeners, ocl);
			}
		}
		protected internal void  OnOrderChange()
		{
			// The object is not kept; creating it is enough, because its constructor starts the
			// thread.
			new RunOrderChangeNotification(this);
		}
		protected internal void  OnOrderCancel()
		{
			new RunOrderCancelNotification(this);
		}

		protected internal class RunOrderChangeNotification:Runnable
		{
			
			internal Order orderToChange;
			internal RunOrderChangeNotification(Order o)
			{
				this.orderToChange = o;
				System.Threading.Thread t = new System.Threading.Thread(new System.Threading.ThreadStart(this.Run));
				t.Start();
			}
			
			public virtual void  Run()
			{
				System.Collections.ArrayList listeners;
				lock (orderToChange.orderChangeListeners)
				{
					listeners = new System.Collections.ArrayList(orderToChange.orderChangeListeners);
				}
				IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(listeners.GetEnumerator());
				while (it.HasNext())
				{
					OrderChangeListener ocl = (OrderChangeListener) it.Next();
					ocl.ChangeOrder(orderToChange);
				}
			}
		}

		protected internal class RunOrderCancelNotification:Runnable
		{
			
			internal Order orderToCancel;
			internal RunOrderCancelNotification(Order o)
			{
				this.orderToCancel = o;
				System.Threading.Thread t = new System.Threading.Thread(new System.Threading.ThreadStart(this.Run));
				t.Start();
			}
			
			public virtual void  Run()
			{
				System.Collections.ArrayList listeners;
				lock (orderToCancel.orderChangeListeners)
				{
					listeners = new System.Collections.ArrayList(orderToCancel.orderChangeListeners);
				}
				IIterator it = new ILOG.J2CsMapping.Collections.IteratorAdapter(listeners.GetEnumerator());
				while (it.HasNext())
				{
					OrderChangeListener ocl = (OrderChangeListener) it.Next();
					ocl.CancelOrder(orderToCancel);
				}
			}
		}		
	}
}
