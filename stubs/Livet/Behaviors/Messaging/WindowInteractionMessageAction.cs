// Stand-in for Livet's WindowInteractionMessageAction: does what a WindowActionMessage asks of the window.
using System.Windows;
using Livet.Messaging.Windows;
using Microsoft.Xaml.Behaviors;

namespace Livet.Behaviors.Messaging
{
	/// <summary>
	/// Closes the window that holds the element when a WindowActionMessage asks for it.
	/// </summary>
	public class WindowInteractionMessageAction : TriggerAction<FrameworkElement>
	{
		protected override void Invoke(object parameter)
		{
			var message = parameter as WindowActionMessage;
			if (message == null) {
				return;
			}
			var window = AssociatedObject as Window ?? Window.GetWindow(AssociatedObject);
			if (window == null) {
				return;
			}
			switch (message.Action) {
				case WindowAction.Close:
					window.Close();
					break;
			}
		}
	}
}
