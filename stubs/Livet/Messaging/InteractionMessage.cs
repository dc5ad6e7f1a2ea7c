// Stand-in for Livet's InteractionMessage: only the members this program calls.
namespace Livet.Messaging
{
	/// <summary>
	/// A message from a view model to its view; MessageKey picks the view's trigger that acts on it.
	/// </summary>
	public class InteractionMessage
	{
		public InteractionMessage(string messageKey)
		{
			MessageKey = messageKey;
		}

		/// <summary>
		/// Matched against the MessageKey of the view's message triggers.
		/// </summary>
		public string MessageKey { get; set; }
	}
}
