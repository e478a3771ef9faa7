/*
 * Socket-shaped class whose constructors and methods only pass "Socket" to test.Debug.Api. None of
 * them opens a connection, and ToString, GetInputStream and GetOutputStream return null.
 */
using System.IO;
using ILOG.J2CsMapping.Util;
namespace net.io{
	public class Socket
	{
		public Socket()
		{
		test.Debug.Api("Socket");
		}

		public Socket(string p1, int p2)
		{
		test.Debug.Api("Socket");

		}

		public Socket(InetAddress p1, int p2)
		{
		test.Debug.Api("Socket");

		}

		public Socket(string p1, int p2, InetAddress p3, int p4)
		{
		test.Debug.Api("Socket");

		}

		public Socket(InetAddress p1, int p2, InetAddress p3, int p4)
		{
		test.Debug.Api("Socket");

		}

		public Socket(string p1, int p2, bool p3)
		{
		test.Debug.Api("Socket");

		}

		public Socket(InetAddress p1, int p2, bool p3)
		{
		test.Debug.Api("Socket");

		}

		public override string ToString()
		{
		test.Debug.Api("Socket");

		return default(string);
		}

		/// <summary>
		/// Close is synchronized on the instance, so concurrent calls run one at a time.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void  Close()
		{
		test.Debug.Api("Socket");
		}

		public Stream GetInputStream()
		{
		test.Debug.Api("Socket");

		return default(Stream);
		}

		public TextWriter GetOutputStream()
		{
		test.Debug.Api("Socket");

		return default(TextWriter);
		}
	}
}
