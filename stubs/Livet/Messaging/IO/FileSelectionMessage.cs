// Stand-in for Livet's FileSelectionMessage: what the open and save file messages share.
namespace Livet.Messaging.IO
{
	/// <summary>
	/// Asks the view for file names. Response holds the chosen file names, or null when the user
	/// cancelled or no view answered.
	/// </summary>
	public abstract class FileSelectionMessage : InteractionMessage
	{
		protected FileSelectionMessage(string messageKey) : base(messageKey)
		{
		}

		public string Title { get; set; }

		public string Filter { get; set; }

		public string[] Response { get; set; }
	}
}
