/*
 * Typed list of soundtracks. The database uses it as its group table, where a soundtrack appears
 * once per group slot. Soundtrack equality is by id, so Contains, IndexOf and Remove match the
 * first entry with that id.
 */
using System;
using System.Collections.Generic;
using System.Collections;

namespace StDB
{
	public class SoundtrackCollection : CollectionBase
	{
		public Soundtrack this[int index]
		{
			get { return (Soundtrack) List[index]; }
			set { List[index] = value; }
		}
		
		public int Add (Soundtrack soundtrack)
		{
			return List.Add (soundtrack);
		}
		public void Remove (Soundtrack soundtrack)
		{
			List.Remove (soundtrack);
		}
		public int IndexOf (Soundtrack soundtrack)
		{
			return List.IndexOf (soundtrack);
		}
		public bool Contains (Soundtrack soundtrack)
		{
			return List.Contains (soundtrack);
		}
		public void CopyTo (Soundtrack[] array)
		{
			List.CopyTo (array, 0);
		}
		public void CopyTo (Soundtrack[] array, int index)
		{
			List.CopyTo (array, index);
		}
	}
}
