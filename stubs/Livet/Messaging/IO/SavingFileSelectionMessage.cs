// Stand-in for Livet's SavingFileSelectionMessage: only the members this program calls.
namespace Livet.Messaging.IO
{
	/// <summary>
	/// Asks the view for a file name to save to.
	/// </summary>
	public class SavingFileSelectionMessage : FileSelectionMessage
	{
		public SavingFileSelectionMessage(string messageKey) : base(messageKey)
		{
		}
	}
}
