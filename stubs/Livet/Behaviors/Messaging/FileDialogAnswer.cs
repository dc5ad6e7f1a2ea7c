// What the open and save dialog actions share: the dialog shown over the window and its answer put in the message.
using System.Windows;
using Livet.Messaging.IO;
using Microsoft.Win32;

namespace Livet.Behaviors.Messaging
{
	internal static class FileDialogAnswer
	{
		/// <summary>
		/// Shows the dialog with the message's title and filter over the element's window and puts the
		/// chosen file names in the message's Response, or null when the user cancels.
		/// </summary>
		internal static void Show(FileDialog dialog, FileSelectionMessage message, FrameworkElement element)
		{
			if (!string.IsNullOrEmpty(message.Title)) {
				dialog.Title = message.Title;
			}
			if (!string.IsNullOrEmpty(message.Filter)) {
				dialog.Filter = message.Filter;
			}
			var owner = element as Window ?? Window.GetWindow(element);
			var accepted = owner != null ? dialog.ShowDialog(owner) : dialog.ShowDialog();
			message.Response = accepted == true ? dialog.FileNames : null;
		}
	}
}
