// Stand-in for Livet's OpeningFileSelectionMessage: only the members this program calls.
namespace Livet.Messaging.IO
{
	/// <summary>
	/// Asks the view for files to open. Response holds the chosen file names, or null when the
	/// user cancelled or no view answered.
	/// </summary>
	public class OpeningFileSelectionMessage : InteractionMessage
	{
		public OpeningFileSelectionMessage(string messageKey) : base(messageKey)
		{
		}

		public string Title { get; set; }

		public string Filter { get; set; }

		public bool MultiSelect { get; set; }

		public string[] Response { get; set; }
	}
}
