using System.IO;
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
					rock.Add (125000 + i, "Song " + i);
				}
				db.Add ("Jazz").Add (61000, "Blue");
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
				Assert.Equal ("00000006.wma", read[0][6].Filename);
				Assert.Equal ("00010007.wma", read[1][0].Filename);
				Assert.Equal ("Blue (1:01)", read[1][0].ToString ());

				MemoryStream again = new MemoryStream ();
				read.Save (again);
				Assert.Equal (File.ReadAllBytes (path), again.ToArray ());
			}
		}

		[Fact]
		public void FailedUploadEndsAsFailedTransfer ()
		{
			using (XboxStandIn standIn = new XboxStandIn ()) {
				Xbox xbox = new Xbox ("127.0.0.1", "xbox", "xbox", standIn.Port);
				xbox.Connect ();
				XboxEventArgs result = null;
				xbox.OnTransferComplete += (sender, e) => result = e;

				xbox.Upload (new MemoryStream (new byte[10]), "missing/00000000.wma");
				Assert.True (result.Failed);
				Assert.IsType<EnterpriseDT.Net.Ftp.FTPException> (result.Exception);

				xbox.Upload (new MemoryStream (new byte[10]), "e/00000000.wma");
				Assert.False (result.Failed);
				Assert.Equal (10, new FileInfo (Path.Combine (standIn.Root, "e", "00000000.wma")).Length);
			}
		}
	}
}
