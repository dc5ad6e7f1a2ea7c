// Stand-in for Livet's LivetCompositeDisposable: only the members this program calls.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Livet
{
	/// <summary>
	/// Holds disposable objects and disposes them all, in the order they were added, when it is
	/// disposed. An object added after that is disposed at once.
	/// </summary>
	public class LivetCompositeDisposable : IEnumerable<IDisposable>, IDisposable
	{
		private readonly List<IDisposable> _items = new List<IDisposable>();
		private readonly object _lock = new object();
		private bool _disposed;

		public void Add(IDisposable item)
		{
			if (item == null) {
				throw new ArgumentNullException(nameof(item));
			}
			lock (_lock) {
				if (!_disposed) {
					_items.Add(item);
					return;
				}
			}
			item.Dispose();
		}

		/// <summary>Disposes the objects held so far and forgets them; later objects are held again.</summary>
		public void Clear()
		{
			List<IDisposable> items;
			lock (_lock) {
				items = new List<IDisposable>(_items);
				_items.Clear();
			}
			foreach (var item in items) {
				item.Dispose();
			}
		}

		/// <summary>Forgets the object without disposing it; false when it was not held.</summary>
		public bool Remove(IDisposable item)
		{
			lock (_lock) {
				return _items.Remove(item);
			}
		}

		public IEnumerator<IDisposable> GetEnumerator()
		{
			lock (_lock) {
				return new List<IDisposable>(_items).GetEnumerator();
			}
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		public void Dispose()
		{
			lock (_lock) {
				if (_disposed) {
					return;
				}
				_disposed = true;
			}
			Clear();
		}
	}
}
