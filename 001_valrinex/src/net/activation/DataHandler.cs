/*
 * The constructor only passes its signature text to test.Debug.Api and does not keep the data
 * source.
 */
using System.Drawing.Imaging;

namespace net.activation
{
    public class DataHandler
    {
        public DataHandler(DataSource ds)
        {
            test.Debug.Api("public net.activation.DataHandler(DataSource)");
        }
    }
}
