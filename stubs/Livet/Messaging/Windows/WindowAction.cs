// Stand-in for Livet's WindowAction: only the values this program uses.
namespace Livet.Messaging.Windows
{
	/// <summary>
	/// What a WindowActionMessage asks the window to do.
	/// </summary>
	public enum WindowAction
	{
		/// <summary>Close the window.</summary>
		Close
	}
}
