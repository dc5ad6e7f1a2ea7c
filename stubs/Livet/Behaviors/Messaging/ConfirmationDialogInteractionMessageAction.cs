// Stand-in for Livet's ConfirmationDialogInteractionMessageAction: answers a ConfirmationMessage with a message box.
using System.Windows;
using Livet.Messaging;
using Microsoft.Xaml.Behaviors;

namespace Livet.Behaviors.Messaging
{
	/// <summary>
	/// Shows the message's question in a message box owned by the element's window and puts the
	/// answer in the message's Response: true for Yes or OK, false for No, null otherwise.
	/// </summary>
	public class ConfirmationDialogInteractionMessageAction : TriggerAction<FrameworkElement>
	{
		protected override void Invoke(object parameter)
		{
			var message = parameter as ConfirmationMessage;
			if (message == null) {
				return;
			}
			var owner = AssociatedObject as Window ?? Window.GetWindow(AssociatedObject);
			var result = owner != null
				? MessageBox.Show(owner, message.Text, message.Caption, message.Button, message.Image, message.DefaultResult)
				: MessageBox.Show(message.Text, message.Caption, message.Button, message.Image, message.DefaultResult);
			switch (result) {
				case MessageBoxResult.Yes:
				case MessageBoxResult.OK:
					message.Response = true;
					break;
				case MessageBoxResult.No:
					message.Response = false;
					break;
				default:
					message.Response = null;
					break;
			}
		}
	}
}
