/*
 * Lists the cross hair cursor styles; Undefined comes first, so it is the default zero value.
 */
namespace valrinex.prochart.control {
    /**
    * An enumeration defing valid cursor styles to be used by the ProChart cross hair cursor.
    */
    public enum CursorStyle {
        Undefined,
        Vertical,
        Horizontal,
        Crosshair,
        SlideRule,
        None
    }
}
