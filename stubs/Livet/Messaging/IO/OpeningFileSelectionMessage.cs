// Stand-in for Livet's OpeningFileSelectionMessage: only the members this program calls.
namespace Livet.Messaging.IO
{
	/// <summary>
	/// Asks the view for files to open.
	/// </summary>
	public class OpeningFileSelectionMessage : FileSelectionMessage
	{
		public OpeningFileSelectionMessage(string messageKey) : base(messageKey)
		{
		}

		public bool MultiSelect { get; set; }
	}
}
