/*
 * The price side on which an auto-protect stop loss triggers. The settings table offers Bid,
 * Offer, Same and Opposite, ProtectionControl acts on BID, ASK, PRIMARY (the side opposite the
 * order's) and SECONDARY (the order's own side), and the white-label default picks
 * WithCardinalAffect or AgainstCardinalAffect; the names that mean one side share its value.
 * AutoProtectionConfig saves the name and parses it back with Enum.Parse.
 */
namespace Foundation.AutoProtectOrders
{
    public enum TriggerSide
    {
        BID,
        ASK,
        OPPOSITE,
        SAME,
        OFFER = ASK,
        PRIMARY = OPPOSITE,
        SECONDARY = SAME,
        WithCardinalAffect = OPPOSITE,
        AgainstCardinalAffect = SAME
    }
}
