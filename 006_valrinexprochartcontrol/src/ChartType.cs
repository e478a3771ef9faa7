/*
 * Lists the chart styles, each backed by a character code; for example, Candle's underlying value
 * is that of 'C', which is 67.
 */
namespace valrinex.prochart.control {
    /**
     * Enumerates chart types.
     */
    public enum ChartType {
        Candle = 'C',
        Dot = 'D',
        Bar = 'B',
        Line = 'L',
        Step = 'S',
        Histogram = 'H',
        Invisible = 'I',
        HeikenAshi = 'A',
        PointFigure = 'P',
        Renko = 'R',
        Kagi = 'K',
        LineBreak = 'T'
    }
}
