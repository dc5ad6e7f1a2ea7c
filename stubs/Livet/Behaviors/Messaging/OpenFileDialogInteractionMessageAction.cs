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
			FileDialogAnswer.Show(new OpenFileDialog { Multiselect = message.MultiSelect }, message, AssociatedObject);
		}
	}
}
