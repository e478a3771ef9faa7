/*
 * Shared constants. RetailAccountsRequestType is handed to
 * Utilities.Utils.GetRetailAccountsRequestDataType, where 0 asks for every kind of information.
 */
namespace Foundation
{
    public static class constants
    {
        public enum RetailAccountsRequestType
        {
            Unspecified = 0
        }
    }
}
