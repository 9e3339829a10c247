/*
 * Wraps an FTP client for one console. Connect logs in, switches to binary transfers and reads the
 * SYST reply to pick the dashboard and, for some, active mode. Directory, upload and download
 * calls pass straight to the client, so Connect must run first. The client's transfer events are
 * relayed as this object's own events, with inProgress set when a transfer starts and cleared when
 * it completes. A stream upload turns an FTP error into a failed completion event, the same path
 * Song's worker thread uses for its failures.
 */
using System;
using System.Threading;
using System.Net;
using System.IO;
using EnterpriseDT.Net.Ftp;
using EnterpriseDT.Util.Debug;

namespace StDB
{
	/// <summary>
	/// FindDashboard sets one of these from the SYST reply; Unknown remains when no known text
	/// matches.
	/// </summary>
	public enum Dashboard
	{
		Avalaunch, XBMC, EvoXorMXM, UIX, UnleashX, AnOdX, Unknown
	}

	public class XboxEventArgs : EventArgs
	{
		/// <summary>
		/// Failed is true only through the two-argument constructor; the no-argument form is what a
		/// successful completion sends.
		/// </summary>
		private bool				failed;
		private Exception			exception;

		public XboxEventArgs ()
		{
			failed = false;
			exception = null;
		}
		public XboxEventArgs (bool failed, Exception exception)
		{
			this.failed = failed;
			this.exception = exception;
		}

		public bool Failed {
			get { return failed; }
		}
		public Exception Exception {
			get { return exception; }
		}
	}

	/// <summary>
	/// byteCount is taken from the FTP client's BytesTransferred event arguments.
	/// </summary>
	public delegate void XboxProgressDelegate (Xbox sender, long byteCount);
	public delegate void XboxEventDelegate (Xbox sender, XboxEventArgs e);
	public delegate void XboxFoundDelegate (Xbox xbox);

	/// <summary>
	/// An FTP connection to one console; its static constructor logs every FTP call to ftp.log.
	/// </summary>
	[Serializable]
	public class Xbox
	{
		static Xbox () {
			Logger.CurrentLevel = Level.ALL;
			Logger.AddAppender (new FileAppender ("ftp.log"));
		}

		private IPAddress			ip;
		private string				name = "";
		/// <summary>
		/// Defaults used by the constructors that take only an address, together with port 21.
		/// </summary>
		private string				username = "xbox", password = "xbox";
		private int					port = 21;
		private FTPClient			client = null;
		private Dashboard			dashboard = Dashboard.Unknown;
		/// <summary>
		/// Only ClientTransferStarted sets this and only ClientTransferComplete clears it.
		/// </summary>
		private bool				inProgress = false;

		public event XboxProgressDelegate OnTransferProgress;
		public event EventHandler OnTransferStarted;
		public event XboxEventDelegate OnTransferComplete;

		public Xbox (IPAddress ip)
		{
			this.ip = ip;
		}
		/// <summary>
		/// IPAddress.Parse throws on text that is not an address, so no object is built.
		/// </summary>
		public Xbox (string ip) : this (IPAddress.Parse (ip)) {}

		public Xbox (IPAddress ip, string username, string password)
		{
			this.ip = ip;
			this.username = username;
			this.password = password;
		}
		public Xbox (string ip, string username, string password)
				: this (IPAddress.Parse (ip), username, password) {}

		public Xbox (IPAddress ip, string username, string password, int port)
		{
			this.ip = ip;
			this.username = username;
			this.password = password;
			this.port = port;
		}
		public Xbox (string ip, string username, string password, int port)
				: this (IPAddress.Parse (ip), username, password, port) {}

		public Xbox (string name, IPAddress ip, string username, string password, int port)
		{
			this.name = name;
			this.ip = ip;
			this.username = username;
			this.password = password;
			this.port = port;
		}
		public Xbox (string name, string ip, string username, string password, int port)
				: this (name, IPAddress.Parse (ip), username, password, port) {}
	
		public string Name {
			get { return name; }
		}
		public string Username {
			get { return username; }
		}
		public string Password {
			get { return password; }
		}
		public int Port {
			get { return port; }
		}
		public IPAddress Ip {
			get { return ip; }
		}
		public Dashboard Dashboard {
			get { return dashboard; }
		}
		public bool IsConnected {
			// The client is set by Connect and cleared by Disconnect or a failed login; this
			// checks only for null, not the socket.
			get { return client != null; }
		}
		public bool InProgress {
			get { return inProgress; }
		}

		/// <summary>
		/// StrictReturnCodes is turned off only after login, and every transfer is binary. The
		/// dashboard is then found from the SYST reply, followed by a short pause. A failed login
		/// closes the connection again.
		/// </summary>
		public void Connect ()
		{
			client = new FTPClient (ip, port);
			// Handlers are attached before login, so every later transfer on this client reports
			// through this object's events.
			client.BytesTransferred += new BytesTransferredHandler (ClientBytesTransferred);
			client.TransferComplete += new EventHandler (ClientTransferComplete);
			client.TransferStarted += new EventHandler (ClientTransferStarted);
			try {
				client.Login (username, password);
			} catch (FTPException) {
				// The client is reset to null so IsConnected reads false, then the login exception
				// is rethrown to the caller.
				client.QuitImmediately ();
				client = null;
				throw;
			}
			client.StrictReturnCodes = false;
			client.TransferType = FTPTransferType.BINARY;

			FindDashboard ();
			Thread.Sleep (500);
		}
		public void Disconnect ()
		{
			// Needs a prior Connect; afterwards IsConnected is false until Connect runs again.
			client.QuitImmediately ();
			client = null;
		}

		public void Upload (string local)
		{
			// The remote name starts at the first backslash: "C:\music\a.wma" gives
			// "\music\a.wma". With no backslash, IndexOf gives -1, Max makes it 0, and the whole
			// string is used.
			string remote = local.Substring (Math.Max (local.IndexOf ("\\"), 0));
			client.Put (local, remote);
		}
		public void Upload (string local, string remote)
		{
			client.Put (local, remote);
		}
		/// <summary>
		/// An FTP failure is raised as a failed TransferComplete event, not as an exception.
		/// </summary>
		public void Upload (Stream data, string remote)
		{
			// Binary mode is set again before each stream upload, matching what Connect sets.
			client.TransferType = FTPTransferType.BINARY;

			try {
				client.Put (data, remote);
			} catch (FTPException ex) {
				// The sender passed here is ignored, since ClientTransferComplete always reports
				// this Xbox as the sender.
				ClientTransferComplete (this, new XboxEventArgs (true, ex));
			}
		}

		public void Download (Stream dest, string remote)
		{
			client.Get (dest, remote);
		}
		public void Download (string local, string remote)
		{
			client.Get (local, remote);
		}
		public byte[] Download (string remote)
		{
			// Returns the whole remote file in memory; SoundtrackDB.Open(Xbox) reads st.db this
			// way.
			return client.Get (remote);
		}

		public void ChDir (string dir)
		{
			client.ChDir (dir);
		}
		public void CdUp ()
		{
			client.CdUp ();
		}
		public string Pwd ()
		{
			return client.Pwd ();
		}

		/// <summary>
		/// Avalaunch, UnleashX and the "Type: L8" server get active mode; the others keep the
		/// client's default mode.
		/// </summary>
		private void FindDashboard ()
		{
			// Detection runs only while the dashboard is Unknown, so a later Connect on the same
			// object skips the SYST query.
			if (dashboard == Dashboard.Unknown) {
				string response = client.GetSystem ();
				if (Contains (response, "Avalaunch")) {
					client.ConnectMode = FTPConnectMode.ACTIVE;
					dashboard = Dashboard.Avalaunch;
					
				} else if (Contains (response, "UnleashX")) {
					client.ConnectMode = FTPConnectMode.ACTIVE;
					dashboard = Dashboard.UnleashX;
					
				} else if (Contains (response, "FileZilla")) {
					dashboard = Dashboard.XBMC;
					
				} else if (Contains (response, "Type: L8")) {
					client.ConnectMode = FTPConnectMode.ACTIVE;
					dashboard = Dashboard.EvoXorMXM;
					
				} else if (Contains (response, "AnOd-X")) {
					dashboard = Dashboard.AnOdX;
					
				} else if (Contains (response, "u s e r . i n t e r f a c e . x")) {
					dashboard = Dashboard.UIX;
				}
			}
			Console.WriteLine ("Dashboard: " + dashboard);
		}
		private bool Contains (string text, string find)
		{
			// The search is case-sensitive, so each marker must appear in the reply with exactly
			// this spelling and case.
			return text.IndexOf (find) != -1;
		}

		public void MkDir (string dir)
		{
			client.MkDir (dir);
		}

		private void ClientBytesTransferred (object ftpClient, BytesTransferredEventArgs e)
		{
			// The event fires only when it has subscribers; with none, progress is dropped.
			if (OnTransferProgress != null) {
				OnTransferProgress (this, e.ByteCount);
			}
		}
		private void ClientTransferStarted (object sender, EventArgs e)
		{
			inProgress = true;
			if (OnTransferStarted != null) {
				OnTransferStarted (this, e);
			}
		}
		/// <summary>
		/// A failed upload passes its own XboxEventArgs on to listeners; any other event gets a new
		/// success argument.
		/// </summary>
		internal void ClientTransferComplete (object sender, EventArgs e)
		{
			// inProgress is cleared before listeners run, so a handler that reads InProgress sees
			// false.
			inProgress = false;
			if (OnTransferComplete != null) {
				if (e is XboxEventArgs) {
					OnTransferComplete (this, (XboxEventArgs) e);
				} else {
					OnTransferComplete (this, new XboxEventArgs ());
				}
			}
		}
	}
}
