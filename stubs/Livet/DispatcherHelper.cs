// Stand-in for Livet's DispatcherHelper: only the members this program calls.
using System.Windows.Threading;

namespace Livet
{
	/// <summary>
	/// Holds the UI thread's dispatcher; the application sets it at start.
	/// </summary>
	public static class DispatcherHelper
	{
		/// <summary>
		/// The UI thread's dispatcher, or null until the application sets it.
		/// </summary>
		public static Dispatcher UIDispatcher { get; set; }
	}
}
