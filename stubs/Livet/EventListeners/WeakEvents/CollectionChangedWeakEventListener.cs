// Stand-in for Livet's CollectionChangedWeakEventListener: only the members this program calls.
using System;
using System.Collections.Specialized;

namespace Livet.EventListeners.WeakEvents
{
	/// <summary>
	/// Listens weakly to a collection's CollectionChanged and runs the handler on every change.
	/// Disposing it stops listening.
	/// </summary>
	public sealed class CollectionChangedWeakEventListener : IDisposable
	{
		private readonly LivetWeakEventListener<NotifyCollectionChangedEventHandler, NotifyCollectionChangedEventArgs> _listener;

		public CollectionChangedWeakEventListener(INotifyCollectionChanged source, NotifyCollectionChangedEventHandler handler)
		{
			if (source == null) {
				throw new ArgumentNullException(nameof(source));
			}
			if (handler == null) {
				throw new ArgumentNullException(nameof(handler));
			}
			_listener = new LivetWeakEventListener<NotifyCollectionChangedEventHandler, NotifyCollectionChangedEventArgs>(
				h => new NotifyCollectionChangedEventHandler(h),
				h => source.CollectionChanged += h,
				h => source.CollectionChanged -= h,
				(sender, e) => handler(sender, e));
		}

		public void Dispose()
		{
			_listener.Dispose();
		}
	}
}
