/*
 * Lists the draw assist modes: snap to close, snap to high or low, or none.
 */
namespace valrinex.prochart.control {
    /**
    * An enumeration defining the draw assist types.
    */
    public enum DrawAssistType {
        SnapToClose,
        SnapToHiLo,
        None
    }
}
