/*
 * Starts the xbox-ftp script under /bin/sh as a separate process, serving a new folder on a free
 * loopback port, and stops the process and deletes the folder on Dispose.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace StDB.Tests
{
	/// <summary>
	/// Runs stubs/xbox-ftp on a free port over a new, empty root folder.
	/// </summary>
	public sealed class XboxStandIn : IDisposable
	{
		public readonly string Root = Path.Combine (Path.GetTempPath (), Path.GetRandomFileName ());
		public readonly int Port;
		private readonly Process server;

		/// <summary>A port on this machine that nothing listens on.</summary>
		public static int FreePort ()
		{
			// Port 0 lets the system choose a port, and the listener is stopped at once so the
			// server can take it.
			TcpListener listener = new TcpListener (IPAddress.Loopback, 0);
			listener.Start ();
			int port = ((IPEndPoint) listener.LocalEndpoint).Port;
			listener.Stop ();
			return port;
		}

		public XboxStandIn ()
		{
			Port = FreePort ();
			string dir = AppDomain.CurrentDomain.BaseDirectory;
			// Walks up from the test binaries' folder to the first folder that holds
			// stubs/xbox-ftp.
			while (!File.Exists (Path.Combine (dir, "stubs", "xbox-ftp"))) {
				dir = Path.GetDirectoryName (dir);
			}
			server = Process.Start (new ProcessStartInfo ("/bin/sh",
				Path.Combine (dir, "stubs", "xbox-ftp") + " " + Root + " " + Port) { UseShellExecute = false });
			// Tries to connect every 100 ms, up to 100 times, and returns as soon as the server
			// accepts.
			for (int i = 0; i < 100; i++) {
				try {
					new TcpClient ("127.0.0.1", Port).Close ();
					return;
				} catch (SocketException) {
					Thread.Sleep (100);
				}
			}
		}

		public string Music {
			get { return Path.Combine (Root, "e", "tdata", "fffe0000", "music"); }
		}

		public void Dispose ()
		{
			// The server is stopped and waited for before its folder is deleted.
			server.Kill ();
			server.WaitForExit ();
			Directory.Delete (Root, true);
		}
	}
}
