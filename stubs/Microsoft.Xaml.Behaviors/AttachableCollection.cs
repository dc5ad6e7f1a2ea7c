// Stand-in for Microsoft.Xaml.Behaviors' attachable collections: items follow the collection's element.
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Windows;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// A collection whose items are attached to the element the collection is attached to,
	/// also when they are added or removed later.
	/// </summary>
	public abstract class AttachableCollection<T> : FreezableCollection<T>, IAttachable where T : DependencyObject
	{
		private List<T> _attachedItems = new List<T>();

		internal AttachableCollection()
		{
			((INotifyCollectionChanged)this).CollectionChanged += OnCollectionChanged;
		}

		private DependencyObject _associatedObject;

		void IAttachable.Attach(DependencyObject dependencyObject)
		{
			if (ReferenceEquals(_associatedObject, dependencyObject)) {
				return;
			}
			((IAttachable)this).Detach();
			_associatedObject = dependencyObject;
			if (dependencyObject != null) {
				SyncItems();
			}
		}

		void IAttachable.Detach()
		{
			foreach (var item in _attachedItems) {
				((IAttachable)item).Detach();
			}
			_attachedItems.Clear();
			_associatedObject = null;
		}

		private void OnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
		{
			if (_associatedObject != null) {
				SyncItems();
			}
		}

		/// <summary>
		/// Detaches the items that left the collection and attaches the ones that came in.
		/// </summary>
		private void SyncItems()
		{
			var current = this.ToList();
			foreach (var item in _attachedItems.Where(i => !current.Contains(i)).ToList()) {
				((IAttachable)item).Detach();
			}
			foreach (var item in current.Where(i => !_attachedItems.Contains(i))) {
				((IAttachable)item).Attach(_associatedObject);
			}
			_attachedItems = current;
		}
	}
}
