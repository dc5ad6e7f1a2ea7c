// Stand-in for Livet's OpenFileDialogInteractionMessageAction: answers an OpeningFileSelectionMessage with an open dialog.
using System.Windows;
using Livet.Messaging.IO;
using Microsoft.Win32;
using Microsoft.Xaml.Behaviors;

namespace Livet.Behaviors.Messaging
{
	/// <summary>
	/// Shows an open dialog with the message's title, filter and multiple selection and puts the
	/// chosen file names in the message's Response, or null when the user cancels.
	/// </summary>
	public class OpenFileDialogInteractionMessageAction : TriggerAction<FrameworkElement>
	{
		protected override void Invoke(object parameter)
		{
			var message = parameter as OpeningFileSelectionMessage;
			if (message == null) {
				return;
			}
			var dialog = new OpenFileDialog { Multiselect = message.MultiSelect };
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
