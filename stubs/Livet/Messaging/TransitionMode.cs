// Stand-in for Livet's TransitionMode: only the value this program sets, plus the default.
namespace Livet.Messaging
{
	/// <summary>
	/// How a transition action shows the window it opens.
	/// </summary>
	public enum TransitionMode
	{
		UnKnown,
		Modal
	}
}
