// Stand-in for Livet's SavingFileSelectionMessage: only the members this program calls.
namespace Livet.Messaging.IO
{
	/// <summary>
	/// Asks the view for a file name to save to. Response holds the chosen file names, or null
	/// when the user cancelled or no view answered.
	/// </summary>
	public class SavingFileSelectionMessage : InteractionMessage
	{
		public SavingFileSelectionMessage(string messageKey) : base(messageKey)
		{
		}

		public string Title { get; set; }

		public string Filter { get; set; }

		public string[] Response { get; set; }
	}
}
