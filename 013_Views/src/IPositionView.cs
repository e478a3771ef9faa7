/*
 * Contract for showing a position's figures. UnrealizedTerm is nullable, so it can be left
 * unknown, while UnrealizedHome is a plain double and always holds a number.
 */
using Utilities;

namespace Views
{
    public interface IPositionView
    {
        string Currency { get; }
        double Size { get; set; }
        decimal Vwap { get; set; }
        double Realized { get; set; }
        double? UnrealizedTerm { get; set; }
        double UnrealizedHome { get; set; }
        double MarginRequirement { get; set; }
        string PositionID { get; set; }
    }
}
