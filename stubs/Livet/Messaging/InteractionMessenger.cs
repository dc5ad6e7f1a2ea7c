// Stand-in for Livet's InteractionMessenger: only the members this program calls.
using System;
using System.Collections.Generic;

namespace Livet.Messaging
{
	/// <summary>
	/// Delivers a view model's messages to the view's message triggers. Receivers are held weakly,
	/// so a closed view is not kept alive by its view model.
	/// </summary>
	public sealed class InteractionMessenger
	{
		private readonly List<WeakReference<Action<InteractionMessage>>> _receivers = new List<WeakReference<Action<InteractionMessage>>>();
		private readonly object _lock = new object();

		/// <summary>
		/// Hands the message to every receiver, one after another, and returns when all are done.
		/// </summary>
		public void Raise(InteractionMessage message)
		{
			if (message == null) {
				throw new ArgumentNullException(nameof(message));
			}
			var receivers = new List<Action<InteractionMessage>>();
			lock (_lock) {
				_receivers.RemoveAll(r => !r.TryGetTarget(out _));
				foreach (var reference in _receivers) {
					if (reference.TryGetTarget(out var receiver)) {
						receivers.Add(receiver);
					}
				}
			}
			foreach (var receiver in receivers) {
				receiver(message);
			}
		}

		/// <summary>
		/// Adds a receiver; the caller keeps the delegate alive as long as it wants messages.
		/// </summary>
		internal void Subscribe(Action<InteractionMessage> receiver)
		{
			lock (_lock) {
				_receivers.Add(new WeakReference<Action<InteractionMessage>>(receiver));
			}
		}

		internal void Unsubscribe(Action<InteractionMessage> receiver)
		{
			lock (_lock) {
				_receivers.RemoveAll(r => !r.TryGetTarget(out var target) || target == receiver);
			}
		}
	}
}
