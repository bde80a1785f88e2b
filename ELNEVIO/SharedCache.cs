/*
 * Five static Hashtables, created at type initialization, shared across the assembly.
 */
using System.Collections;

namespace ELNEVIO
{
	internal class SharedCache
	{
		/// <summary>
		/// Concurrent writers to any table need external locking.
		/// </summary>
		internal static Hashtable Table1 = new Hashtable();

		internal static Hashtable Table2 = new Hashtable();

		internal static Hashtable Table3 = new Hashtable();

		internal static Hashtable Table4 = new Hashtable();

		internal static Hashtable Table5 = new Hashtable();
	}
}
