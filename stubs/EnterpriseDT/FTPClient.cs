// Stand-in for the EnterpriseDT FTP client, which no registry serves: only the members that StDB
// calls, handing the work on to FluentFTP.
using System;
using System.IO;
using System.Net;
using EnterpriseDT.Util.Debug;
using FluentFTP;

namespace EnterpriseDT.Net.Ftp
{
	public enum FTPConnectMode { PASV, ACTIVE }

	public enum FTPTransferType { ASCII, BINARY }

	public class FTPException : Exception
	{
		public FTPException (string message) : base (message) {}
	}

	public class BytesTransferredEventArgs : EventArgs
	{
		private long byteCount;

		public BytesTransferredEventArgs (long byteCount)
		{
			this.byteCount = byteCount;
		}

		/// <summary>The bytes transferred so far.</summary>
		public long ByteCount {
			get { return byteCount; }
		}
	}

	public delegate void BytesTransferredHandler (object ftpClient, BytesTransferredEventArgs e);

	/// <summary>
	/// Every failed reply or transfer throws FTPException with the server's message. The transfer
	/// events are raised on the calling thread; TransferComplete only once the server has confirmed
	/// the transfer, so a handler may start the next one.
	/// </summary>
	public class FTPClient
	{
		private FtpClient client;
		private FTPConnectMode connectMode = FTPConnectMode.PASV;
		private FTPTransferType transferType;

		public event EventHandler TransferStarted;
		public event BytesTransferredHandler BytesTransferred;
		public event EventHandler TransferComplete;

		public FTPClient (IPAddress address, int port)
		{
			client = new FtpClient (address.ToString (), port);
			client.Config.DataConnectionType = FtpDataConnectionType.PASV;
			client.LegacyLogger = (level, text) => Logger.Log (text);
			// Transfers start in text mode until the caller asks for binary.
			TransferType = FTPTransferType.ASCII;
		}

		public bool StrictReturnCodes { get; set; }

		public FTPConnectMode ConnectMode {
			get { return connectMode; }
			set {
				connectMode = value;
				client.Config.DataConnectionType = value == FTPConnectMode.ACTIVE
					? FtpDataConnectionType.PORT : FtpDataConnectionType.PASV;
			}
		}

		public FTPTransferType TransferType {
			get { return transferType; }
			set {
				transferType = value;
				FtpDataType type = value == FTPTransferType.BINARY ? FtpDataType.Binary : FtpDataType.ASCII;
				client.Config.UploadDataType = type;
				client.Config.DownloadDataType = type;
			}
		}

		public void Login (string user, string password)
		{
			client.Credentials = new NetworkCredential (user, password);
			Run (() => { client.Connect (); return true; });
		}

		public string GetSystem ()
		{
			return Command ("SYST");
		}

		public void ChDir (string dir)
		{
			Run (() => { client.SetWorkingDirectory (dir); return true; });
		}

		public void CdUp ()
		{
			// CWD .. rather than CDUP keeps the client's own record of the folder right.
			ChDir ("..");
		}

		public string Pwd ()
		{
			return Run (() => client.GetWorkingDirectory ());
		}

		public void MkDir (string dir)
		{
			Command ("MKD " + dir);
		}

		public void QuitImmediately ()
		{
			client.Dispose ();
		}

		public void Put (Stream data, string remote)
		{
			Transfer (() => client.UploadStream (data, remote, FtpRemoteExists.Overwrite, false, Progress) != FtpStatus.Failed);
		}

		public void Put (string local, string remote)
		{
			using (FileStream data = File.OpenRead (local)) {
				Put (data, remote);
			}
		}

		public void Get (Stream dest, string remote)
		{
			Transfer (() => client.DownloadStream (dest, remote, 0, Progress));
		}

		public void Get (string local, string remote)
		{
			using (FileStream dest = File.Create (local)) {
				Get (dest, remote);
			}
		}

		public byte[] Get (string remote)
		{
			MemoryStream dest = new MemoryStream ();
			Get (dest, remote);
			return dest.ToArray ();
		}

		private string Command (string command)
		{
			FtpReply reply = Run (() => client.Execute (command));
			if (!reply.Success) {
				throw new FTPException (reply.Message);
			}
			return reply.Message;
		}

		private void Transfer (Func<bool> transfer)
		{
			if (TransferStarted != null) {
				TransferStarted (this, EventArgs.Empty);
			}
			if (!Run (transfer)) {
				throw new FTPException ("Transfer failed.");
			}
			if (TransferComplete != null) {
				TransferComplete (this, EventArgs.Empty);
			}
		}

		private void Progress (FtpProgress progress)
		{
			if (BytesTransferred != null) {
				BytesTransferred (this, new BytesTransferredEventArgs (progress.TransferredBytes));
			}
		}

		private static T Run<T> (Func<T> call)
		{
			try {
				return call ();
			} catch (Exception ex) {
				throw new FTPException (ex.GetBaseException ().Message);
			}
		}
	}
}
