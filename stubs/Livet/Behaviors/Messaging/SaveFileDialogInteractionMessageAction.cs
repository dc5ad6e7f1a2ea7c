// Stand-in for Livet's SaveFileDialogInteractionMessageAction: answers a SavingFileSelectionMessage with a save dialog.
using System.Windows;
using Livet.Messaging.IO;
using Microsoft.Win32;
using Microsoft.Xaml.Behaviors;

namespace Livet.Behaviors.Messaging
{
	/// <summary>
	/// Shows a save dialog with the message's title and filter and puts the chosen file names in
	/// the message's Response, or null when the user cancels.
	/// </summary>
	public class SaveFileDialogInteractionMessageAction : TriggerAction<FrameworkElement>
	{
		protected override void Invoke(object parameter)
		{
			var message = parameter as SavingFileSelectionMessage;
			if (message == null) {
				return;
			}
			var dialog = new SaveFileDialog();
			if (!string.IsNullOrEmpty(message.Title)) {
				dialog.Title = message.Title;
			}
			if (!string.IsNullOrEmpty(message.Filter)) {
				dialog.Filter = message.Filter;
			}
			var owner = AssociatedObject as Window ?? Window.GetWindow(AssociatedObject);
			var accepted = owner != null ? dialog.ShowDialog(owner) : dialog.ShowDialog();
			message.Response = accepted == true ? dialog.FileNames : null;
		}
	}
}
