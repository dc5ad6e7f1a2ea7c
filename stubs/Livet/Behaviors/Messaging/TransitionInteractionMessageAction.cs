// Stand-in for Livet's TransitionInteractionMessageAction: opens a window for a TransitionMessage.
using System;
using System.Windows;
using Livet.Messaging;
using Microsoft.Xaml.Behaviors;

namespace Livet.Behaviors.Messaging
{
	/// <summary>
	/// Opens a new window of WindowType as a dialog owned by the element's window, with the
	/// message's view model as its DataContext, and returns when it is closed.
	/// </summary>
	public class TransitionInteractionMessageAction : TriggerAction<FrameworkElement>
	{
		public static readonly DependencyProperty WindowTypeProperty =
			DependencyProperty.Register("WindowType", typeof(Type), typeof(TransitionInteractionMessageAction), new PropertyMetadata(null));

		public Type WindowType
		{
			get { return (Type)GetValue(WindowTypeProperty); }
			set { SetValue(WindowTypeProperty, value); }
		}

		public static readonly DependencyProperty ModeProperty =
			DependencyProperty.Register("Mode", typeof(TransitionMode), typeof(TransitionInteractionMessageAction), new PropertyMetadata(TransitionMode.UnKnown));

		/// <summary>
		/// Modal, or UnKnown (the default): either way the window is shown as a dialog.
		/// </summary>
		public TransitionMode Mode
		{
			get { return (TransitionMode)GetValue(ModeProperty); }
			set { SetValue(ModeProperty, value); }
		}

		protected override void Invoke(object parameter)
		{
			var message = parameter as TransitionMessage;
			var windowType = message?.WindowType ?? WindowType;
			if (message == null || windowType == null) {
				return;
			}
			if (!typeof(Window).IsAssignableFrom(windowType)) {
				throw new InvalidOperationException(windowType.Name + " is not a Window.");
			}
			var window = (Window)Activator.CreateInstance(windowType);
			if (message.TransitionViewModel != null) {
				window.DataContext = message.TransitionViewModel;
			}
			var owner = AssociatedObject as Window ?? Window.GetWindow(AssociatedObject);
			if (owner != null && owner.IsVisible) {
				window.Owner = owner;
			}
			window.ShowDialog();
		}
	}
}
