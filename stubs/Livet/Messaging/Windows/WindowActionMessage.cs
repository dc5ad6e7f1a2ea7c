// Stand-in for Livet's WindowActionMessage: only the members this program calls.
namespace Livet.Messaging.Windows
{
	/// <summary>
	/// Asks the view's window to do something, such as close.
	/// </summary>
	public class WindowActionMessage : InteractionMessage
	{
		public WindowActionMessage(WindowAction action, string messageKey) : base(messageKey)
		{
			Action = action;
		}

		public WindowAction Action { get; set; }
	}
}
