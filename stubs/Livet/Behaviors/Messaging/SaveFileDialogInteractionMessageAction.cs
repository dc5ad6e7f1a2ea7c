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
			FileDialogAnswer.Show(new SaveFileDialog(), message, AssociatedObject);
		}
	}
}
