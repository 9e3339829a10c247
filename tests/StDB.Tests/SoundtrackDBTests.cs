/*
 * Tests SoundtrackDB, Soundtrack, Song and Xbox, some against an FTP server run by XboxStandIn and
 * some with no console at all. They cover saving and reopening a database byte for byte, the
 * limits on soundtracks and songs, the record layout after songs are removed, and how transfer
 * results come back through OnTransferComplete. Tests that upload in the background poll the
 * collected results with WaitFor instead of blocking on the uploads.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using Xunit;

namespace StDB.Tests
{
	public class SoundtrackDBTests
	{
		[Fact]
		public void SavedDatabaseOpensWithItsSoundtracksSongsAndGroups ()
		{
			using (XboxStandIn standIn = new XboxStandIn ()) {
				Xbox xbox = new Xbox ("127.0.0.1", "xbox", "xbox", standIn.Port);
				SoundtrackDB db = new SoundtrackDB (xbox);
				// A console with no music folder yet gives an empty list.
				db.Open (xbox);
				Assert.Empty (db);
				Assert.Equal (Dashboard.EvoXorMXM, xbox.Dashboard);

				Soundtrack rock = db.Add ("Rock");
				for (int i = 0; i < 7; i++) {
					// Times are in milliseconds: 125000 + 6 = 125006 ms is 125 s, which the reader
					// shows as 2:05.
					rock.Add (125000 + i, "Song " + i);
				}
				// 61450 ms holds a line feed byte, which a text-mode download would change.
				db.Add ("Jazz").Add (61450, "Blue");
				// With a console attached, adding a soundtrack makes its folder under music, and
				// Jazz is the second soundtrack, so its folder is 0001.
				Assert.True (Directory.Exists (Path.Combine (standIn.Music, "0001")));

				string path = Path.Combine (standIn.Root, "st.db");
				db.Save (path);
				// Header and records fill 0xCA00 bytes; Rock's seven songs take two groups of
				// six, Jazz one.
				Assert.Equal (0xCA00 + 3 * 512, new FileInfo (path).Length);

				SoundtrackDB read = new SoundtrackDB ();
				read.Open (path);
				Assert.Equal (new[] { "Rock", "Jazz" }, new[] { read[0].Name, read[1].Name });
				Assert.Equal ("0001", read[1].Path);
				Assert.Equal (7, read[0].Count);
				Assert.Equal ("Song 6", read[0][6].Name);
				Assert.Equal ("2:05", read[0][6].TimeText);
				Assert.Equal (125006, read[0][6].Time);
				// File names join the soundtrack id and the song id, four digits each. Song ids
				// run on across soundtracks, so Rock's seven songs use 0 to 6 and Jazz's Blue gets
				// 7.
				Assert.Equal ("00000006.wma", read[0][6].Filename);
				Assert.Equal ("00010007.wma", read[1][0].Filename);
				Assert.Equal ("Blue (1:01)", read[1][0].ToString ());

				MemoryStream again = new MemoryStream ();
				read.Save (again);
				// Saving what was read must give the same bytes, so a round trip loses or reorders
				// nothing.
				Assert.Equal (File.ReadAllBytes (path), again.ToArray ());

				// The console's own st.db, downloaded before any upload.
				db.Save ();
				db.Upload ();
				SoundtrackDB fromConsole = new SoundtrackDB ();
				fromConsole.Open (xbox);
				again = new MemoryStream ();
				fromConsole.Save (again);
				Assert.Equal (File.ReadAllBytes (path), again.ToArray ());
			}
		}

		[Fact]
		public void FullDatabaseWithoutConsoleSavesAndOpensAgain ()
		{
			SoundtrackDB db = new SoundtrackDB ();
			for (int i = 0; i < SoundtrackDB.MaxSoundtrackCount; i++) {
				db.Add ("Soundtrack " + i);
			}
			for (int i = 0; i < Soundtrack.MaxSongCount; i++) {
				db[0].Add (1000, "Song " + i);
			}
			// Both limits hold exactly at the maximum: one more soundtrack or one more song throws
			// ArgumentException.
			Assert.Throws<ArgumentException> (() => db.Add ("One more"));
			Assert.Throws<ArgumentException> (() => db[0].Add (1000, "One more"));

			string path = Path.GetTempFileName ();
			db.Save (path);
			SoundtrackDB read = new SoundtrackDB ();
			read.Open (path);
			Assert.Equal (SoundtrackDB.MaxSoundtrackCount, read.Count);
			Assert.Equal (Soundtrack.MaxSongCount, read[0].Count);
			File.Delete (path);
		}

		[Fact]
		public void RemovedSongsLeaveCountTimeAndGroupsRight ()
		{
			SoundtrackDB db = new SoundtrackDB ();
			Soundtrack rock = db.Add ("Rock");
			Song first = rock.Add (1000, "First"), second = rock.Add (1000, "Second");
			for (int i = 0; i < 6; i++) {
				rock.Add (1000, "Song " + i);
			}
			rock.Remove (first);
			rock.Remove (second);
			// Eight songs added, two removed and one more added leave seven songs of 1000 ms each,
			// so the record should hold a count of 7 and a total of 7000.
			rock.Add (1000, "Late");

			MemoryStream saved = new MemoryStream ();
			db.Save (saved);
			BinaryReader record = new BinaryReader (saved);
			// The first soundtrack record follows the 512-byte header: magic, id, song count, 84
			// group ids, total time.
			saved.Position = 512 + 8;
			Assert.Equal (7, record.ReadInt32 ());
			// 512 + 12 + 84 * 4 = 860 skips the magic, id and count, then the 84 group ids.
			saved.Position = 512 + 12 + 84 * 4;
			Assert.Equal (7000, record.ReadInt32 ());
			Assert.Equal (0xCA00 + 2 * 512, saved.Length);
		}

		[Fact]
		public void FailedUploadEndsAsFailedTransfer ()
		{
			using (XboxStandIn standIn = new XboxStandIn ()) {
				Xbox xbox = new Xbox ("127.0.0.1", "xbox", "xbox", standIn.Port);
				xbox.Connect ();
				XboxEventArgs result = null;
				xbox.OnTransferComplete += (sender, e) => result = e;

				// No missing folder exists under the root, so this upload fails. The failure
				// arrives through the event with an FTPException instead of being thrown by
				// Upload.
				xbox.Upload (new MemoryStream (new byte[10]), "missing/00000000.wma");
				Assert.True (result.Failed);
				Assert.IsType<EnterpriseDT.Net.Ftp.FTPException> (result.Exception);

				xbox.Upload (new MemoryStream (new byte[10]), "e/00000000.wma");
				Assert.False (result.Failed);
				Assert.Equal (10, new FileInfo (Path.Combine (standIn.Root, "e", "00000000.wma")).Length);

				// A file name with no folder goes to the console's current folder.
				string here = Environment.CurrentDirectory;
				Environment.CurrentDirectory = Path.Combine (standIn.Root, "e");
				xbox.Upload ("00000000.wma");
				Environment.CurrentDirectory = here;
				Assert.Equal (10, new FileInfo (Path.Combine (standIn.Root, "00000000.wma")).Length);
			}
		}

		[Fact]
		public void SongsUploadedTogetherAllArriveAndFailuresAreReported ()
		{
			using (XboxStandIn standIn = new XboxStandIn ()) {
				Xbox xbox = new Xbox ("127.0.0.1", "xbox", "xbox", standIn.Port);
				SoundtrackDB db = new SoundtrackDB (xbox);
				db.Open (xbox);
				Soundtrack rock = db.Add ("Rock");
				List<XboxEventArgs> results = new List<XboxEventArgs> ();
				// Completions are added under a lock because uploads started through a Song may
				// finish on other threads.
				xbox.OnTransferComplete += (sender, e) => { lock (results) results.Add (e); };

				for (int i = 0; i < 4; i++) {
					byte[] data = new byte[200000];
					data[0] = (byte) i;
					rock.Add (1000, "Song " + i).Upload (new MemoryStream (data));
				}
				WaitFor (results, 4);
				Assert.All (results, e => Assert.False (e.Failed));
				for (int i = 0; i < 4; i++) {
					// Rock is soundtrack 0000 and holds songs 0 to 3, giving 00000000.wma through
					// 00000003.wma.
					byte[] uploaded = File.ReadAllBytes (Path.Combine (standIn.Music, "0000", "0000000" + i + ".wma"));
					Assert.Equal (new[] { 200000, i }, new[] { uploaded.Length, uploaded[0] });
				}

				// The soundtrack's folder is gone from the console.
				Directory.Delete (Path.Combine (standIn.Music, "0000"), true);
				rock.Add (1000, "Lost").Upload (new MemoryStream (new byte[10]));
				WaitFor (results, 5);
				Assert.True (results[4].Failed);
				Assert.IsType<EnterpriseDT.Net.Ftp.FTPException> (results[4].Exception);
			}
		}

		private static void WaitFor (List<XboxEventArgs> results, int count)
		{
			// Polls every 100 ms for at most 300 rounds, about 30 seconds, then asserts the exact
			// count, so an extra result also fails.
			for (int i = 0; i < 300 && results.Count < count; i++) {
				Thread.Sleep (100);
			}
			Assert.Equal (count, results.Count);
		}
	}
}
