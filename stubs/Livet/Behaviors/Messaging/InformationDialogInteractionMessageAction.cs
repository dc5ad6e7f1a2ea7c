// Stand-in for Livet's InformationDialogInteractionMessageAction: shows an InformationMessage in a message box.
using System.Windows;
using Livet.Messaging;
using Microsoft.Xaml.Behaviors;

namespace Livet.Behaviors.Messaging
{
	/// <summary>
	/// Shows the message's text, caption and image in a message box owned by the element's window.
	/// </summary>
	public class InformationDialogInteractionMessageAction : TriggerAction<FrameworkElement>
	{
		protected override void Invoke(object parameter)
		{
			var message = parameter as InformationMessage;
			if (message == null) {
				return;
			}
			var owner = AssociatedObject as Window ?? Window.GetWindow(AssociatedObject);
			if (owner != null) {
				MessageBox.Show(owner, message.Text, message.Caption, MessageBoxButton.OK, message.Image);
			} else {
				MessageBox.Show(message.Text, message.Caption, MessageBoxButton.OK, message.Image);
			}
		}
	}
}
