/*
 * Reads a flag live, so a config built with it follows the current value of its owner.
 */
namespace Foundation.AutoProtectOrders
{
    public delegate bool BooleanGetter();
}
