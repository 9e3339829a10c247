/*
 * Loads, edits and saves the console's soundtrack database, from a local file, a stream or over
 * FTP through Xbox. The file has a 512-byte header, then soundtrack records, then song group
 * records from 0xCA00. The groups list holds one soundtrack entry per group slot, and its order is
 * the order in which groups are written. Open parses the stream, or downloads it first when only a
 * console is set. Save rebuilds the bytes into the stream, and Upload sends that stream.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using EnterpriseDT.Net.Ftp;

namespace StDB
{
	[Serializable]
	public class SoundtrackDB : CollectionBase, IDisposable
	{
		public const string		DllVersion = "0.7.2";
		public const int		MaxSoundtrackCount = 100;

		/// <summary>
		/// count is the soundtrack count from the file. nextId and nextSongId are the counters for
		/// new soundtrack ids and new song ids.
		/// </summary>
		private int				count, nextId, nextSongId;
		private Stream			stream = null;
		private Xbox			xbox = null;
		private SoundtrackCollection groups = new SoundtrackCollection ();
		private int[]			ids = new int[MaxSoundtrackCount];

		public SoundtrackDB (string path)
		{
			this.stream = new FileStream (path, FileMode.Open);
		}
		public SoundtrackDB (Stream stream)
		{
			this.stream = stream;
		}
		public SoundtrackDB (Xbox xbox)
		{
			this.xbox = xbox;
		}
		public SoundtrackDB ()
		{
			Reset ();
		}

		public Soundtrack this [int index]
		{
			get { return (Soundtrack) this.List[index]; }
		}
		public Xbox Xbox
		{
			get { return xbox; }
		}

		internal SoundtrackCollection Groups {
			get { return groups; }
			set { groups = value; }
		}

		public void Reset ()
		{
			base.Clear ();
			groups.Clear ();
			this.count = 0;
			this.ids = new int[MaxSoundtrackCount];
			this.nextId = 0;
			this.nextSongId = 0;
		}
		public void Open ()
		{
			Reset ();
			if (stream != null) {
				BinaryReader reader = new BinaryReader (stream);
				// Header: one int that Save writes as 1, then count, next id, 100 soundtrack ids,
				// next song id and 96 padding bytes, 512 bytes in all.
				reader.ReadInt32 ();
				count = reader.ReadInt32 ();
				nextId = reader.ReadInt32 ();
				for (int i = 0; i < MaxSoundtrackCount; i++) {
					ids[i] = reader.ReadInt32 ();
				}
				nextSongId = reader.ReadInt32 ();
				reader.ReadBytes (96);
				for (int i = 0; i < count; i++) {
					// During load, count holds the file's total while the list fills, so Add
					// treats these soundtracks as existing and gives them no new id.
					Add (new Soundtrack (reader));
				}

				if (count > 0) {
					// Group records start after the 512-byte header and 100 soundtrack records of
					// 512 bytes each: 512 + 51200 = 0xCA00.
					reader.BaseStream.Position = 0x00CA00;
					long eof = reader.BaseStream.Length;
					// Records are read up to the end of the stream. Invalid records, and records
					// naming an unknown soundtrack, are skipped.
					while (reader.BaseStream.Position < eof) {
						SongGroup group = new SongGroup (reader);
						if (group.IsValid) {
							Soundtrack soundtrack = GetSoundtrackById (group.SoundtrackId);
							if (soundtrack != null) {
								soundtrack.AddGroup (group);
							}
						}
					}
				}
			} else if (xbox != null) {
				// Downloads the file into a memory stream and calls back here, and the second call
				// takes the stream branch.
				Open (xbox);

			} else {
				throw new ApplicationException ("Can't open db.");
			}
		}
		public void Open (string path)
		{
			stream = new FileStream (path, FileMode.Open);
			try {
				Open ();
			} finally {
				stream.Close ();
				stream = null;
			}
		}
		public void Open (Xbox xbox)
		{
			this.xbox = xbox;
			xbox.Connect (); 
			xbox.ChDir ("/e/");
			try {
				xbox.ChDir ("tdata/fffe0000/music");
				byte[] data = xbox.Download ("st.db");
				stream = new MemoryStream (data, true);
				
				Open ();
			} catch (FTPException ex) {
				// An FTP error while changing folder or downloading is printed to the console
				// rather than thrown.
				Console.WriteLine (ex.Message);
			}

			stream = null;
		}
		
		public void Save (string path)
		{
			stream = new FileStream (path, FileMode.Create);
			Save ();
			stream.Close ();
		}
		public void Save (Stream stream)
		{
			if (!stream.CanWrite) {
				throw new ArgumentException ("Stream isn't writable", "stream");
			}
			this.stream = stream;
			Save ();
		}
		public void Save ()
		{
			// When there is no writable stream, the bytes go to a new memory stream that Upload
			// can send later.
			if (this.stream == null || !stream.CanWrite) {
				stream = new MemoryStream ();
			}
			stream.Position = 0;
			BinaryWriter writer = new BinaryWriter (stream);
			writer.Write (1);
			writer.Write (count);
			writer.Write (nextId);
			for (int i = 0; i < MaxSoundtrackCount; i++) {
				writer.Write (ids[i]);
			}
			writer.Write (nextSongId);
			stream.Position += 96;

			foreach (Soundtrack soundtrack in List) {
				soundtrack.Write (writer);
				// Rewinds each soundtrack's group cursor so that the loop below starts with its
				// first group.
				soundtrack.ResetGroups ();
			}

			// Sets the soundtrack area to its fixed size, since fewer than 100 records may have
			// been written.
			stream.SetLength (0x00CA00);
			stream.Position = 0x00CA00;

			// Each entry writes its soundtrack's next group, so a soundtrack listed three times
			// writes its groups 0, 1 and 2 in list order.
			foreach (Soundtrack soundtrack in groups) {
				soundtrack.WriteGroup (writer);
			}

			// Drops any bytes left past the last group.
			stream.SetLength (stream.Position);
		}

		public void Upload (Xbox xbox)
		{
			this.xbox = xbox;
			Upload ();
		}
		public void Upload ()
		{
			if (!xbox.IsConnected) {
				xbox.Connect ();
			}
			if (! xbox.Pwd ().EndsWith ("music")) {
				Browse ();
			}

			stream.Position = 0;
			xbox.Upload (stream, "st.db");
		}

		internal void Browse ()
		{
			xbox.ChDir ("/e/");
			try {
				// If the path is missing, each level is created in turn, and MkDir errors such as
				// an existing folder are ignored.
				xbox.ChDir ("tdata/fffe0000/music");
			} catch (FTPException) {
				try { xbox.MkDir ("tdata"); } catch (FTPException) {}
				xbox.ChDir ("tdata");
				try { xbox.MkDir ("fffe0000"); } catch (FTPException) {}
				xbox.ChDir ("fffe0000");
				try { xbox.MkDir ("music"); } catch (FTPException) {}
				xbox.ChDir ("music");
			}
		}

		public Soundtrack Add (string name)
		{
			Soundtrack s = new Soundtrack (name);
			Add (s);
			return s;
		}
		/// <summary>
		/// A soundtrack counts as new only when the stored count equals the list size, which is
		/// true after loading, so loaded ones get no new id and no remote folder. Without a console
		/// no remote folder is made.
		/// </summary>
		public int Add (Soundtrack soundtrack)
		{
			if (soundtrack == null) {
				throw new ArgumentNullException ("soundtrack");
			}
			if (Count == MaxSoundtrackCount) {
				throw new ArgumentException ("Soundtrack limit reached.", "soundtrack");
			}

			int r;
			if (count == Count) { // count == Count implies the added soundtrack is new
				count++;
				soundtrack.Id = nextId++;
				// The index of the new group slot becomes the soundtrack's group id 0.
				soundtrack.GroupIds[0] = groups.Add (soundtrack);
				if (xbox != null) {
					Browse ();
					xbox.MkDir (soundtrack.Path);
				}
			}
			soundtrack.Db = this;
			r = base.List.Add (soundtrack);
			ids[r] = soundtrack.Id;
			return r;
		}
		internal short GetNextSongId ()
		{
			// Song keeps only the low 16 bits of this value and puts the soundtrack id in the bits
			// above them.
			return (short) nextSongId++;
		}

		public bool Contains (Soundtrack soundtrack)
		{
			return base.List.Contains (soundtrack);
		}

		public Soundtrack[] ToArray ()
		{
			Soundtrack[] array = new Soundtrack[Count];
			List.CopyTo (array, 0);
			return array;
		}
		public Soundtrack GetSoundtrackById (int id)
		{
			foreach (Soundtrack soundtrack in base.List) {
				if (soundtrack.Id == id) {
					return soundtrack;
				}
			}
			return null;
		}

		public void Fill (TreeView tree)
		{
			tree.BeginUpdate ();
			tree.Nodes.Clear ();
			TreeNode tn = new TreeNode ("Xbox Soundtracks");
			foreach (Soundtrack s in this.List) {
				tn.Nodes.Add (s.GetNode ());
			}
			tree.Nodes.Add (tn);
			tn.ExpandAll ();
			tree.EndUpdate ();
		}
		public static void SoundtrackChanged (TreeNode node, ListView list)
		{
			// The root node has no Soundtrack tag, so selecting it leaves the list as it is.
			if (node != null && node.Tag is Soundtrack) {
				((Soundtrack) node.Tag).Fill (list);
			}
		}

		public void Dispose ()
		{
			if (stream != null) stream.Close ();
			GC.SuppressFinalize (this);
		}
	}
}
