// Stand-in for Livet's LivetWeakEventListener: only the members this program calls.
using System;
using System.Threading;

namespace Livet.EventListeners.WeakEvents
{
	/// <summary>
	/// Subscribes a handler to an event through the given add and remove actions, and unsubscribes
	/// it when disposed. The event source reaches the handler only through a weak reference to this
	/// listener, so the source does not keep the listener's owner alive.
	/// </summary>
	public class LivetWeakEventListener<THandler, TEventArgs> : IDisposable where TEventArgs : EventArgs
	{
		private readonly EventHandler<TEventArgs> _handler;
		private readonly THandler _subscribed;
		private Action<THandler> _remove;

		/// <param name="conversion">Turns an EventHandler&lt;TEventArgs&gt; into the event's handler type.</param>
		/// <param name="add">Adds the converted handler to the event.</param>
		/// <param name="remove">Removes the converted handler from the event.</param>
		/// <param name="handler">What runs when the event is raised.</param>
		public LivetWeakEventListener(Func<EventHandler<TEventArgs>, THandler> conversion, Action<THandler> add, Action<THandler> remove, EventHandler<TEventArgs> handler)
		{
			if (conversion == null) throw new ArgumentNullException(nameof(conversion));
			if (add == null) throw new ArgumentNullException(nameof(add));
			if (remove == null) throw new ArgumentNullException(nameof(remove));
			if (handler == null) throw new ArgumentNullException(nameof(handler));

			_handler = handler;
			_remove = remove;
			_subscribed = conversion(CreateForwarder(new WeakReference<LivetWeakEventListener<THandler, TEventArgs>>(this)));
			add(_subscribed);
		}

		/// <summary>
		/// Made in a static method so the forwarder holds the listener only weakly.
		/// </summary>
		private static EventHandler<TEventArgs> CreateForwarder(WeakReference<LivetWeakEventListener<THandler, TEventArgs>> listener)
		{
			return (sender, e) => {
				if (listener.TryGetTarget(out var target) && target._remove != null) {
					target._handler(sender, e);
				}
			};
		}

		/// <summary>
		/// Removes the handler from the event; later calls do nothing.
		/// </summary>
		public void Dispose()
		{
			var remove = Interlocked.Exchange(ref _remove, null);
			remove?.Invoke(_subscribed);
		}
	}
}
