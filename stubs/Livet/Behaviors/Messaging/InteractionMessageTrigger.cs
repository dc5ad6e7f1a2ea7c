// Stand-in for Livet's InteractionMessageTrigger: runs its actions for a view model's messages.
using System;
using System.Windows;
using Livet.Messaging;
using Microsoft.Xaml.Behaviors;

namespace Livet.Behaviors.Messaging
{
	/// <summary>
	/// Receives the messages raised on Messenger and, for those whose MessageKey matches (every
	/// message when MessageKey is empty), runs its actions with the message on the element's
	/// thread. The view model's Raise returns after the actions are done.
	/// </summary>
	public class InteractionMessageTrigger : TriggerBase<FrameworkElement>
	{
		public static readonly DependencyProperty MessengerProperty =
			DependencyProperty.Register("Messenger", typeof(InteractionMessenger), typeof(InteractionMessageTrigger),
				new PropertyMetadata(null, OnMessengerChanged));

		public static readonly DependencyProperty MessageKeyProperty =
			DependencyProperty.Register("MessageKey", typeof(string), typeof(InteractionMessageTrigger), new PropertyMetadata(null));

		private readonly Action<InteractionMessage> _receiver;
		private InteractionMessenger _subscribed;

		public InteractionMessageTrigger()
		{
			_receiver = OnMessageRaised;
		}

		public InteractionMessenger Messenger
		{
			get { return (InteractionMessenger)GetValue(MessengerProperty); }
			set { SetValue(MessengerProperty, value); }
		}

		public string MessageKey
		{
			get { return (string)GetValue(MessageKeyProperty); }
			set { SetValue(MessageKeyProperty, value); }
		}

		protected override void OnAttached()
		{
			base.OnAttached();
			Resubscribe();
		}

		protected override void OnDetaching()
		{
			_subscribed?.Unsubscribe(_receiver);
			_subscribed = null;
			base.OnDetaching();
		}

		private static void OnMessengerChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			((InteractionMessageTrigger)d).Resubscribe();
		}

		private void Resubscribe()
		{
			_subscribed?.Unsubscribe(_receiver);
			_subscribed = AssociatedObject != null ? Messenger : null;
			_subscribed?.Subscribe(_receiver);
		}

		private void OnMessageRaised(InteractionMessage message)
		{
			if (CheckAccess()) {
				Deliver(message);
			} else {
				Dispatcher.Invoke(new Action(() => Deliver(message)));
			}
		}

		private void Deliver(InteractionMessage message)
		{
			if (AssociatedObject == null) {
				return;
			}
			if (!string.IsNullOrEmpty(MessageKey) && MessageKey != message.MessageKey) {
				return;
			}
			InvokeActions(message);
		}
	}
}
