/*
 * Default bridge between chart orders and a trading back end. Each order or OCO command writes one
 * text line to standard output, with every field wrapped in dollar signs. The list, GUI and stop
 * hooks are empty or return -1. Every member is virtual, so a subclass can supply real server
 * calls while callers keep the same entry points.
 */
using valrinex.prochart;
using valrinex.prochart.studies;

namespace valrinex.prochart.orders
{
    using System;
    using ILOG.J2CsMapping.Collections;
    using ILOG.J2CsMapping.Util;


    public class ConnectorCommands
    {

        /// <summary>The creator of the order provides and handles a unique string for each order
        /// in order to manipulate the order in the internal data structures. As soon as
        /// some orders demand fro replacement they are automatically replaced. The current
        /// interface does not allow manual replacing. </summary>
        public virtual void AddOrder(Order order)
        {
            // Fields follow the command word in dollar signs, e.g. price 101.5 and id 7 appear as
            // $101.5$ and $7$, so one parser can split any command line.
            System.Console.Out.WriteLine("Connector API command: ADD $" + order.kind.ToString() + "$ $" + order.price + "$ $" + order.id + "$");
        }


        public virtual void RemoveOrder(Order order)
        {
            // Uses the same layout as AddOrder with the REMOVE word, so both commands parse alike.
            System.Console.Out.WriteLine("Connector API command: REMOVE $" + order.kind.ToString() + "$ $" + order.price + "$ $" + order.id + "$");
        }


        /// <summary>Returns the ID of the internal component where the orders are listed and can be manipulated manually. </summary>
        public virtual long GetInternalOrderListID()
        {
            // No order list exists in this base class, so it always answers -1.
            return -1;
        }


        /// <summary>Does or should lead to removal of an order item with specified ID. </summary>
        public virtual void RemoveFromOrderList(long id)
        {
        }


        /// <summary>Requests the server to update the two orders for the oco relation </summary>
        public virtual void RequestOco(Order one, Order two)
        {
            // Only the two order IDs are sent, because kind and price are not needed to link them.
            System.Console.Out.WriteLine("Connector API command: OCO $" + one.id + "$ $" + two.id + "$");
        }


        /// <summary>
        /// Counterpart of RequestOco; it writes both IDs in the same dollar-wrapped form under a
        /// different command word.
        /// </summary>
        public virtual void RequestRemoveOco(Order one, Order two)
        {
            System.Console.Out.WriteLine("Connector API command: DISCARD YCO $" + one.id + "$ $" + two.id + "$");
        }


        /// <summary>Informs GUI that the is no data available. </summary>
        public virtual void LockGui()
        {
        }


        /// <summary>
        /// Empty here, like LockGui, so calls do nothing unless overridden.
        /// </summary>
        public virtual void UnlockGui()
        {
        }


        public virtual void Stop()
        {
        }
    }
}
