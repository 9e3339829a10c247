/*
 * Reads and writes the fixed-size 512-byte records of the soundtrack database and keeps each
 * soundtrack's songs. A SongGroup holds up to six songs and is tied to its soundtrack by id; on
 * load the database attaches each valid group through AddGroup. Adding songs asks the database for
 * new group slots as the list grows. On save the database calls ResetGroups, then calls WriteGroup
 * once per group slot, and each call packs the next six songs into a fresh SongGroup.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Windows.Forms;
using System.Collections;

namespace StDB
{
	internal class SongGroup : CollectionBase
	{
		public const int MaxSongName = 32;
		private const int SongGroupMagic = 200819;

		private int				magic;
		private int				soundtrackId, id;
		private int[]			songId = new int[6], songTime = new int[6];
		private string[]		songName = new string[6];

		public SongGroup (BinaryReader br)
		{
			Read (br);
		}
		public SongGroup (Soundtrack soundtrack, int id)
		{
			magic = SongGroupMagic;
			this.soundtrackId = soundtrack.Id;
			this.id = id;
		}

		public bool IsValid {
			// The database loader attaches a group only when this is true, so a record with the
			// wrong magic or no named songs is dropped.
			get { return magic == SongGroupMagic && Count > 0; }
		}

		public int SoundtrackId {
			get { return soundtrackId; }
		}
		public Song this[int index]
		{
			get { return (Song) List[index]; }
		}

		internal void Read (BinaryReader br)
		{
			// Layout: four ints (magic, soundtrack id, group id and one more), six ids, six times,
			// six 64-byte names and 64 padding bytes, so 16 + 24 + 24 + 384 + 64 = 512 bytes.
			// Songs fill slots from the front, so the first empty name ends the group.
			magic = br.ReadInt32 ();
			soundtrackId = br.ReadInt32 ();
			id = br.ReadInt32 ();
			br.ReadInt32 ();
			
			for (int i = 0; i < 6; i++) {
				songId[i] = br.ReadInt32 ();
			}
			for (int i = 0; i < 6; i++) {
				songTime[i] = br.ReadInt32 ();
			}
			for (int i = 0; i < 6; i++) {
				songName[i] = Soundtrack.ReadUnicode (br, 64);
			}
			br.ReadBytes (64);

			for (int i = 0; i < 6; i++) {
				if (songName[i].Length <= 0) {
					break;
				}
				Add (new Song (songId[i], songTime[i], songName[i]));
			}
		}

		internal void Write (BinaryWriter writer)
		{
			writer.Write (magic);
			writer.Write (soundtrackId);
			writer.Write (id);
			// The fourth int is written as 1 here, and Read discards it.
			writer.Write (1);

			// Unused slots get a zero id, a zero time and an empty name, and Read treats the empty
			// name as the end of the group.
			for (int i = 0; i < 6; i++) {
				if (i < Count) {
					writer.Write (this[i].Id);
				} else {
					writer.Write (0);
				}
			}
			for (int i = 0; i < 6; i++) {
				if (i < Count) {
					writer.Write (this[i].Time);
				} else {
					writer.Write (0);
				}
			}
			for (int i = 0; i < 6; i++) {
				if (i < Count) {
					Soundtrack.WriteUnicode (writer, this[i].Name, 64);
				} else {
					Soundtrack.WriteUnicode (writer, "", 64);
				}
			}
			writer.BaseStream.Position += 64;
		}

		public int Add (Song song)
		{
			if (song == null) {
				throw new ArgumentNullException ("song");
			}
			return List.Add (song);
		}
		public void Remove (Song song)
		{
			List.Remove (song);
		}
		public bool Contains (Song song)
		{
			return List.Contains (song);
		}
	}

	[Serializable]
	public class Soundtrack : CollectionBase
	{
		public const int		MaxSongCount = 500;
		private const int		MaxSoundtrackName = 32;
		private const int		SoundtrackMagic = 0x021371;
		private const int		GroupCount = 84;

		/// <summary>
		/// currentGroup is the next group that WriteGroup will emit. groupCount is how many group
		/// slots the database has given this soundtrack.
		/// </summary>
		private int				magic, currentGroup = 0;
		private int				groupCount = 0;
		private SoundtrackDB	db = null;
		private int				id = 0;
		/// <summary>
		/// count is the song count stored in the file. It is kept apart from the list's Count so
		/// that songs attached during load are not counted twice.
		/// </summary>
		private uint			count = 0;
		private int[]			groupIds = new int[GroupCount];
		private int				totalTime = 0;
		private string			name = "";

		public Soundtrack (string name)
		{
			Name = name;
			magic = SoundtrackMagic;
			// The database takes the first group when it adds a new soundtrack.
			groupCount = 1;
		}

		internal Soundtrack (BinaryReader reader)
		{
			Read (reader);
		}

		public string Name 	{
			get { return name; }
			set {
				name = value;
				if (name == null || name.Length == 0) {
					throw new ArgumentException ("Name should be a valid string.");
				}
				if (name.Length > MaxSoundtrackName) {
					name = name.Substring (0, MaxSoundtrackName);
				}
			}
		}

		internal int Id {
			get { return id; }
			set { id = value; }
		}

		internal int[] GroupIds {
			get { return groupIds; }
			set { groupIds = value; }
		}

		public bool IsValid {
			get { return magic == SoundtrackMagic; }
		}
		public string Path {
			get { return id.ToString ("X4"); }
		}
		public Song this[int index]
		{
			get { return (Song) List[index]; }
		}

		internal SoundtrackDB Db {
			get { return db; }
			set { db = value; }
		}

		public void Reset ()
		{
			base.Clear ();
			this.totalTime = 0;
			this.magic = SoundtrackMagic;
			this.name = "";
			this.count = 0;
			this.groupCount = 0;
		}
		internal void Read (BinaryReader reader)
		{
			magic = reader.ReadInt32 ();
			// Layout: magic, id, song count, 84 group ids, total time, a 64-byte name and 96
			// padding bytes, so 12 + 336 + 4 + 64 + 96 = 512 bytes.
			id = reader.ReadInt32 ();
			count = reader.ReadUInt32 ();
			for (int i = 0; i < GroupCount; i++) {
				groupIds[i] = reader.ReadInt32 ();
			}
			totalTime = reader.ReadInt32 ();
			name = ReadUnicode (reader, 0x40);
			reader.ReadBytes (96);
		}
		internal void Write (BinaryWriter writer)
		{
			writer.Write (magic);
			writer.Write (id);
			writer.Write (count);
			for (int i = 0; i < GroupCount; i++) {
				writer.Write (groupIds[i]);
			}
			writer.Write (totalTime);
			WriteUnicode (writer, name, 0x40);
			writer.BaseStream.Position += 96;
		}

		internal void ResetGroups ()
		{
			currentGroup = 0;
		}
		internal void WriteGroup (BinaryWriter writer)
		{
			int c = 6;
			// With 14 songs, group 2 gives (2 + 1) * 6 = 18 > 14, so it takes 14 % 6 = 2 songs, at
			// indexes 12 and 13.
			if ((currentGroup + 1) * 6 > Count) {
				c = Count % 6;
			}
			SongGroup group = new SongGroup (this, currentGroup);
			for (int i = 0; i < c; i++) {
				group.Add (this [currentGroup * 6 + i]);
			}
			group.Write (writer);
			currentGroup++;
		}
		internal void Browse ()
		{
			Xbox xbox = db.Xbox;
			db.Browse ();
			xbox.ChDir (this.Path);
		}

		internal void AddGroup (SongGroup group)
		{
			if (group == null) {
				throw new ArgumentNullException ("group");
			}
			foreach (Song song in group) {
				Add (song);
			}
		}

		public Song Add (int time, string name)
		{
			Song s = new Song (time, name);
			Add (s);
			return s;
		}
		/// <summary>
		/// Needs Db set first. A new group slot is taken when the soundtrack has no group yet and
		/// before every seventh, thirteenth and later song, unless the soundtrack kept that group
		/// from before songs were removed.
		/// </summary>
		public int Add (Song song)
		{
			if (song == null) {
				throw new ArgumentNullException ("song");
			}
			if (Count == MaxSongCount) {
				throw new ArgumentException ("Soundtrack is full.", "song");
			}
			
			if (count == Count) { // count == Count implies the added song is new
				count++;
				this.totalTime += song.Time;
			}
			
			// With six songs and groupCount 1, Count / 6 = 1 ≥ 1, so groupIds[1] gets the slot
			// index from db.Groups and groupCount becomes 2. A loaded soundtrack is not in Groups
			// yet, so its first song takes slot 0.
			if (!db.Groups.Contains (this) || Count != 0 && Count % 6 == 0 && Count / 6 >= groupCount) {
				groupIds[Count / 6] = db.Groups.Add (this);
				groupCount++;
			}
			// For a song whose id is -1, this setter gives it an id using the database's song
			// counter.
			song.Soundtrack = this;
			return List.Add (song);
		}
		/// <summary>
		/// The total time and the stored count go down; the groups keep their size.
		/// </summary>
		public void Remove (Song song)
		{
			totalTime -= song.Time;
			List.Remove (song);
			count--;
		}

		public int IndexOf (Song song)
		{
			return base.List.IndexOf (song);
		}
		public bool Contains (Song song)
		{
			return base.List.Contains (song);
		}

		public override string ToString()
		{
			return name;
		}
		public override bool Equals(object obj)
		{
			return obj is Soundtrack && Equals ((Soundtrack) obj);
		}
		public bool Equals (Soundtrack soundtrack)
		{
			// Identity is the id alone, so lookups in the database's soundtrack and group lists
			// match any soundtrack that has the same id.
			return id == soundtrack.id;
		}
		public override int GetHashCode()
		{
			return id.GetHashCode ();
		}

		internal TreeNode GetNode ()
		{
			TreeNode tn = new TreeNode (name);
			tn.Tag = this;
			return tn;
		}
		public void Fill (ListView list)
		{
			list.BeginUpdate ();
			list.Items.Clear ();
			foreach (Song song in List) {
				list.Items.Add (song.GetItem ());
			}
			list.EndUpdate ();
		}

		public static string ReadUnicode (BinaryReader br, int count)
		{
			UnicodeEncoding u = new UnicodeEncoding ();
			byte[] bytes = br.ReadBytes (count);
			string r = u.GetString (bytes);
			// The bytes are decoded as little-endian UTF-16 and the text is cut at the first NUL,
			// so a 64-byte field holds up to 32 characters.
			if (r.IndexOf ('\0') >= 0) {
				r = r.Substring (0, r.IndexOf ('\0'));
			}
			return r;
		}
		public static void WriteUnicode (BinaryWriter bw, string text, int count)
		{
			UnicodeEncoding u = new UnicodeEncoding ();
			byte[] bytes = new byte[count];
			byte[] btext = u.GetBytes (text);
			// The text's bytes must fit in count. Names are capped at 32 characters, which is 64
			// bytes in UTF-16, and the rest of the field stays zero.
			btext.CopyTo (bytes, 0);
			bw.Write (bytes);
		}
	}
}
