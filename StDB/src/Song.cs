/*
 * Holds one song's id, length in milliseconds and display name, and sends its audio to the console
 * on a worker thread. The soundtrack the song joins gives it its id, which also names the remote
 * file. Uploads run one at a time because each locks the shared Xbox object while it picks the
 * soundtrack folder and sends the file.
 */
using System;
using System.Text;
using System.IO;
using System.Windows.Forms;
using System.Threading;

namespace StDB
{
	public class Song
	{
		/// <summary>
		/// -1 means the song has no id yet, and the Soundtrack setter then assigns one.
		/// </summary>
		private int id = -1;
		private int	time;
		private string name;
		private Soundtrack soundtrack = null;
		private Stream local = null;

		internal Song (int id, int time, string name)
		{
			this.id = id;
			this.time = time;
			Name = name;
		}
		public Song (int time, string name) : this (-1, time, name) {}

		internal int Id {
			get { return id; }
			set { id = value; }
		}
		public int Time {
			get { return time; }
		}
		public string TimeText {
			get {
				StringBuilder sb = new StringBuilder ();
				// Time is in milliseconds. For 185000, 185000 / 60000 = 3 minutes and 185 % 60 = 5
				// seconds, so the text is "3:05".
				sb.Append (time / 60000);
				sb.Append (':');
				sb.Append ((time / 1000 % 60).ToString ("00"));
				return sb.ToString ();
			}
		}
		public string Name {
			get { return name; }
			set {
				name = value;
				if (name.Length > SongGroup.MaxSongName) {
					name = name.Substring (0, SongGroup.MaxSongName);
				}
			}
		}
		public string Filename {
			get { return id.ToString ("X8") + ".wma"; }
		}
		internal Soundtrack Soundtrack {
			get { return soundtrack; }
			set {
				soundtrack = value;
				if (id == -1) {
					// The low 16 bits take the database's next song id and the high bits take the
					// soundtrack id. Soundtrack 3 with song counter 5 gives 0x00030005, so
					// Filename is "00030005.wma".
					id = soundtrack.Db.GetNextSongId () + (short) soundtrack.Id * 0x10000;
				}
			}
		}

		public override string ToString ()
		{
			return name + " (" + TimeText + ")";
		}

		public void Upload (string local)
		{
			Upload (new FileStream (local, FileMode.Open));
		}
		/// <summary>
		/// Starts the upload on a new thread and returns at once; the stream is closed when the
		/// transfer ends or fails. Uploads wait for each other, and a failure is raised as a
		/// failed TransferComplete event.
		/// </summary>
		public void Upload (Stream local)
		{
			this.local = local;
			
			Thread t = new Thread (new ThreadStart (FtpUpload));
			t.Start ();
		}

		private void FtpUpload ()
		{
			Xbox xbox = soundtrack.Db.Xbox;

			try {
				// Browse changes the current folder of the shared connection, so Browse and the
				// upload sit under one lock; otherwise another upload could move the folder in
				// between.
				lock (xbox) {
					soundtrack.Browse ();

					xbox.Upload (local, Filename);
				}
			} catch (Exception ex) {
				xbox.ClientTransferComplete (this, new XboxEventArgs (true, ex));
			} finally {
				local.Close ();
				local = null;
			}
		}

		internal ListViewItem GetItem ()
		{
			ListViewItem lvi = new ListViewItem (name);
			lvi.SubItems.Add (TimeText);
			lvi.Tag = this;
			return lvi;
		}
	}
}
