// Stand-in for Livet's NotificationObject: only the members this program calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;

namespace Livet
{
	/// <summary>
	/// Base of objects that tell bindings when a property changes.
	/// </summary>
	[Serializable]
	public class NotificationObject : INotifyPropertyChanged
	{
		[field: NonSerialized]
		public event PropertyChangedEventHandler PropertyChanged;

		/// <summary>
		/// Raises PropertyChanged for the named property; without a name, for the calling property.
		/// </summary>
		protected virtual void RaisePropertyChanged([CallerMemberName] string propertyName = "")
		{
			PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
		}

		/// <summary>
		/// Stores value in source and raises PropertyChanged, only when the two differ.
		/// Returns whether the value changed.
		/// </summary>
		/// <summary>
		/// Raises PropertyChanged for the property the expression reads, e.g. () => Name.
		/// </summary>
		protected void RaisePropertyChanged<T>(Expression<Func<T>> propertyExpression)
		{
			if (propertyExpression == null) {
				throw new ArgumentNullException(nameof(propertyExpression));
			}
			var member = propertyExpression.Body as MemberExpression;
			if (member == null) {
				throw new NotSupportedException("The expression must read a property.");
			}
			RaisePropertyChanged(member.Member.Name);
		}

		protected bool RaisePropertyChangedIfSet<T>(ref T source, T value, [CallerMemberName] string propertyName = "")
		{
			return RaisePropertyChangedIfSet(ref source, value, null, propertyName);
		}

		/// <summary>
		/// Stores value in source and raises PropertyChanged for the property and then for each
		/// related property, only when the two differ. Returns whether the value changed.
		/// </summary>
		protected bool RaisePropertyChangedIfSet<T>(ref T source, T value, string[] relatedProperties, [CallerMemberName] string propertyName = "")
		{
			if (EqualityComparer<T>.Default.Equals(source, value)) {
				return false;
			}
			source = value;
			RaisePropertyChanged(propertyName);
			if (relatedProperties != null) {
				foreach (var related in relatedProperties) {
					RaisePropertyChanged(related);
				}
			}
			return true;
		}
	}
}
