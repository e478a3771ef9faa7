/*
 * Codes for the data series that a DataRepresentation draws (its drawItem), under the names
 * TechnicalLine uses; they are the column identifiers of DataRepresentation, the median being its
 * typical price (high + low + close) / 3.
 */
using DataRepresentation = valrinex.prochart.chart.DataRepresentation;

namespace valrinex.prochart.data
{
    public class PlotItem
    {
        public const int CLOSE = DataRepresentation.CLOSE;
        public const int OPEN = DataRepresentation.OPEN;
        public const int HIGH = DataRepresentation.HIGH;
        public const int LOW = DataRepresentation.LOW;
        public const int MEDIAN = DataRepresentation.TYPICAL;
        public const int VOLUME = DataRepresentation.VOLUME;
    }
}
