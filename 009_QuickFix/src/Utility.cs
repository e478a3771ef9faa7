/*
 * Static helpers for sleeping, path joining, directory and file housekeeping, and IPv4
 * TCP sockets. socket_createpair builds a connected loopback pair by listening on an OS-chosen
 * port, connecting to it and accepting. It returns the connecting end first.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Net;
using System.Globalization;
using System.Threading;

namespace QuickFix
{
	public class Utility
	{
        public static void process_sleep (int s)
        {
            // The argument is in seconds, so 2 sleeps for 2000 ms.
            Thread.Sleep(s*1000);
        }

		public static CultureInfo g_enUSCulture = new CultureInfo("en-US", false);
		public static void file_mkdir(string path)
		{
			if (Directory.Exists(path))
				return;
			Directory.CreateDirectory(path);
		}

		public static string file_appendpath(string path, string file)
		{
			// The path must be non-empty, since its last character is read. A backslash or a
			// slash counts as a separator; otherwise the system's separator is put between them,
			// so logs and a.txt give logs\a.txt on Windows and logs/a.txt elsewhere.
			char lastChar = path[path.Length - 1];
			if (lastChar == '\\' || lastChar == '/')
				return path + file;
			return path + Path.DirectorySeparatorChar + file;
		}
		public static void file_unlink(string path)
		{
			if (File.Exists(path))
				File.Delete(path);
		}

		public static KeyValuePair<Socket, Socket> socket_createpair()
		{
			// Port 0 asks the OS for any free port, which is read back from the bound endpoint.
			Socket acceptor = socket_createAcceptor(0, true);
			try
			{
				int port = ((IPEndPoint)acceptor.LocalEndPoint).Port;
				Socket connector = socket_createConnector();
				connector.Connect("127.0.0.1", port);
				Socket aSock = acceptor.Accept();
				return new KeyValuePair<Socket, Socket>(connector, aSock);
			}
			finally
			{
				acceptor.Close();
			}
		}

		public static Socket socket_createAcceptor(int port, bool reuse)
		{
			Socket lpSocket = null;

			lpSocket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
			if (lpSocket == null)
				return null;

			IPEndPoint sin = new IPEndPoint(IPAddress.Any, port);
			if (reuse)
			{
				lpSocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
			}
			lpSocket.Bind(sin);
			lpSocket.Listen(Int32.MaxValue);
			return lpSocket;
		}

		public static Socket socket_createConnector()
		{
			return new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
		}

		public static int socket_connect(Socket socket, string address, int port)
		{
			socket.Connect(address, port);
			return 0;
		}

		public static Socket socket_accept(Socket s)
		{
			try
			{
				// A null socket and a SocketException both yield null, so callers cannot tell them
				// apart.
				if (s != null)
				{
					return s.Accept();
				}
			}
			catch (SocketException)
			{
				//do nothing here
			}
			return null;
		}
	}
}
