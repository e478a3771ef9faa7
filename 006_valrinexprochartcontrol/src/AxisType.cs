/*
 * Lists the axis scaling choices: linear, logarithmic and percent.
 */
namespace valrinex.prochart.control {
    
    /**
    * Enumerates axis types, as defined in <code>TimeAxis</code> and <code>PriceAxis</code>.
    */
    public enum AxisType {
        LinearAxis,
        LogAxis,
        PercentAxis
    }
}
