// Stand-in for the report engine's GrapeCity.ActiveReports.Rdl.Tools namespace: the collection helper the program calls from it.
using System.Collections.Generic;

namespace GrapeCity.ActiveReports.Rdl.Tools
{
	/// <summary>Helpers for collections.</summary>
	public static class CollectionExtensions
	{
		/// <summary>Adds the items to the collection, in their order.</summary>
		public static void AddRange<T> (this ICollection<T> collection, IEnumerable<T> items)
		{
			foreach (var item in items) collection.Add (item);
		}
	}
}
