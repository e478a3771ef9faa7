/*
 * Codes for the data series that a DataRepresentation draws (its drawItem), under the names Stick
 * uses; they are the column identifiers of DataRepresentation, the median being its typical price
 * (high + low + close) / 3.
 */
namespace valrinex.prochart.chart
{
    public class DataHandler_Constants
    {
        public const int PRICE_DI = DataRepresentation.CLOSE;
        public const int OPENS_DI = DataRepresentation.OPEN;
        public const int HIGHS_DI = DataRepresentation.HIGH;
        public const int LOWS_DI = DataRepresentation.LOW;
        public const int MEDIAN_DI = DataRepresentation.TYPICAL;
        public const int VOLUMES_DI = DataRepresentation.VOLUME;
    }
}
