/*
 * Immutable pair of a host name and TCP port, used to carry the address of a FIX server or proxy.
 */
namespace QuickFixConversionEx
{
    public class HostAndPort
    {
        public HostAndPort(string host, int port)
        {
            this.host = host;
            this.port = port;
        }

        public string Host
        {
            get { return host; }
        }

        public int Port
        {
            get { return port; }
        }

        readonly string host;
        readonly int port;
    }
}
