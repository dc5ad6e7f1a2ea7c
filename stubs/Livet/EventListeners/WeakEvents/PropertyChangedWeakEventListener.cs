// Stand-in for Livet's PropertyChangedWeakEventListener: only the members this program calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;

namespace Livet.EventListeners.WeakEvents
{
	/// <summary>
	/// Listens weakly to an object's PropertyChanged and runs the handlers added for the changed
	/// property (all of them when the name is empty, which means every property changed), and
	/// those added for every property.
	/// Disposing it stops listening.
	/// </summary>
	public sealed class PropertyChangedWeakEventListener : IEnumerable<KeyValuePair<string, List<PropertyChangedEventHandler>>>, IDisposable
	{
		private readonly Dictionary<string, List<PropertyChangedEventHandler>> _handlers = new Dictionary<string, List<PropertyChangedEventHandler>>();
		private readonly object _lock = new object();
		private readonly LivetWeakEventListener<PropertyChangedEventHandler, PropertyChangedEventArgs> _listener;

		public PropertyChangedWeakEventListener(INotifyPropertyChanged source)
		{
			if (source == null) {
				throw new ArgumentNullException(nameof(source));
			}
			_listener = new LivetWeakEventListener<PropertyChangedEventHandler, PropertyChangedEventArgs>(
				h => new PropertyChangedEventHandler(h),
				h => source.PropertyChanged += h,
				h => source.PropertyChanged -= h,
				OnPropertyChanged);
		}

		/// <summary>
		/// Listens to source and runs handler for every property change.
		/// </summary>
		public PropertyChangedWeakEventListener(INotifyPropertyChanged source, PropertyChangedEventHandler handler)
			: this(source)
		{
			Add(string.Empty, handler);
		}

		/// <summary>Adds a handler for every property change.</summary>
		public void Add(PropertyChangedEventHandler handler)
		{
			Add(string.Empty, handler);
		}

		public IEnumerator<KeyValuePair<string, List<PropertyChangedEventHandler>>> GetEnumerator()
		{
			lock (_lock) {
				return new List<KeyValuePair<string, List<PropertyChangedEventHandler>>>(_handlers).GetEnumerator();
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		/// <summary>
		/// Runs handler whenever the named property changes.
		/// </summary>
		public void Add(string propertyName, PropertyChangedEventHandler handler)
		{
			if (handler == null) {
				throw new ArgumentNullException(nameof(handler));
			}
			lock (_lock) {
				if (!_handlers.TryGetValue(propertyName ?? string.Empty, out var list)) {
					list = new List<PropertyChangedEventHandler>();
					_handlers.Add(propertyName ?? string.Empty, list);
				}
				list.Add(handler);
			}
		}

		private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			var toRun = new List<PropertyChangedEventHandler>();
			lock (_lock) {
				if (string.IsNullOrEmpty(e.PropertyName)) {
					foreach (var list in _handlers.Values) {
						toRun.AddRange(list);
					}
				} else {
					if (_handlers.TryGetValue(e.PropertyName, out var list)) {
						toRun.AddRange(list);
					}
					if (_handlers.TryGetValue(string.Empty, out var all)) {
						toRun.AddRange(all);
					}
				}
			}
			foreach (var handler in toRun) {
				handler(sender, e);
			}
		}

		public void Dispose()
		{
			_listener.Dispose();
		}
	}
}
