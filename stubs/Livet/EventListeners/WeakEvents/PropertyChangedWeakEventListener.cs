// Stand-in for Livet's PropertyChangedWeakEventListener: only the members this program calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Livet.EventListeners.WeakEvents
{
	/// <summary>
	/// Listens weakly to an object's PropertyChanged and runs the handlers added for the changed
	/// property (all of them when the name is empty, which means every property changed).
	/// Disposing it stops listening.
	/// </summary>
	public sealed class PropertyChangedWeakEventListener : IDisposable
	{
		private readonly Dictionary<string, List<PropertyChangedEventHandler>> _handlers = new Dictionary<string, List<PropertyChangedEventHandler>>();
		private readonly List<PropertyChangedEventHandler> _allHandlers = new List<PropertyChangedEventHandler>();
		private readonly object _lock = new object();
		private readonly LivetWeakEventListener<PropertyChangedEventHandler, PropertyChangedEventArgs> _listener;

		/// <summary>
		/// Listens to every change of the source's properties with one handler.
		/// </summary>
		public PropertyChangedWeakEventListener(INotifyPropertyChanged source, PropertyChangedEventHandler handler) : this(source)
		{
			if (handler == null) {
				throw new ArgumentNullException(nameof(handler));
			}
			_allHandlers.Add(handler);
		}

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
				toRun.AddRange(_allHandlers);
				if (string.IsNullOrEmpty(e.PropertyName)) {
					foreach (var list in _handlers.Values) {
						toRun.AddRange(list);
					}
				} else if (_handlers.TryGetValue(e.PropertyName, out var list)) {
					toRun.AddRange(list);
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
