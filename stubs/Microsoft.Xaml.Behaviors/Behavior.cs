// Stand-in for Microsoft.Xaml.Behaviors' Behavior and Behavior<T>: only the members this program calls.
using System;
using System.Windows;
using System.Windows.Media.Animation;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// Adds behaviour to the element it is attached to. A Freezable, so bindings on it see the
	/// element's DataContext.
	/// </summary>
	public abstract class Behavior : Animatable, IAttachable
	{
		private readonly Type _associatedType;

		internal Behavior(Type associatedType)
		{
			_associatedType = associatedType;
		}

		/// <summary>
		/// The element this behaviour is attached to, or null.
		/// </summary>
		protected DependencyObject AssociatedObject { get; private set; }

		/// <summary>
		/// Called after the behaviour is attached; AssociatedObject is set.
		/// </summary>
		protected virtual void OnAttached()
		{
		}

		/// <summary>
		/// Called before the behaviour is detached; AssociatedObject is still set.
		/// </summary>
		protected virtual void OnDetaching()
		{
		}

		void IAttachable.Attach(DependencyObject dependencyObject)
		{
			if (ReferenceEquals(AssociatedObject, dependencyObject)) {
				return;
			}
			if (AssociatedObject != null) {
				throw new InvalidOperationException("This behavior is already attached to another element.");
			}
			if (dependencyObject != null && !_associatedType.IsInstanceOfType(dependencyObject)) {
				throw new InvalidOperationException(GetType().Name + " cannot be attached to " + dependencyObject.GetType().Name + ".");
			}
			AssociatedObject = dependencyObject;
			if (dependencyObject != null) {
				OnAttached();
			}
		}

		void IAttachable.Detach()
		{
			if (AssociatedObject == null) {
				return;
			}
			OnDetaching();
			AssociatedObject = null;
		}

		protected override Freezable CreateInstanceCore()
		{
			return (Freezable)Activator.CreateInstance(GetType());
		}
	}

	/// <summary>
	/// A behaviour for elements of type T.
	/// </summary>
	public abstract class Behavior<T> : Behavior where T : DependencyObject
	{
		protected Behavior() : base(typeof(T))
		{
		}

		/// <summary>
		/// The element this behaviour is attached to, or null.
		/// </summary>
		protected new T AssociatedObject
		{
			get { return (T)base.AssociatedObject; }
		}
	}
}
