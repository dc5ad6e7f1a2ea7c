// Stand-in for Microsoft.Xaml.Behaviors' TriggerAction and TriggerAction<T>: only the members this program calls.
using System;
using System.Windows;
using System.Windows.Media.Animation;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// An action that a trigger runs. A Freezable, so bindings on it see the element's DataContext.
	/// </summary>
	public abstract class TriggerAction : Animatable, IAttachable
	{
		private readonly Type _associatedType;

		internal TriggerAction(Type associatedType)
		{
			_associatedType = associatedType;
		}

		/// <summary>
		/// The element the action's trigger is attached to, or null.
		/// </summary>
		protected DependencyObject AssociatedObject { get; private set; }

		/// <summary>
		/// Does the action; parameter is what the trigger passes (event args, a message).
		/// </summary>
		protected abstract void Invoke(object parameter);

		internal void CallInvoke(object parameter)
		{
			if (AssociatedObject != null) {
				Invoke(parameter);
			}
		}

		void IAttachable.Attach(DependencyObject dependencyObject)
		{
			if (ReferenceEquals(AssociatedObject, dependencyObject)) {
				return;
			}
			if (AssociatedObject != null) {
				throw new InvalidOperationException("This action is already attached to another element.");
			}
			if (dependencyObject != null && !_associatedType.IsInstanceOfType(dependencyObject)) {
				throw new InvalidOperationException(GetType().Name + " cannot be attached to " + dependencyObject.GetType().Name + ".");
			}
			AssociatedObject = dependencyObject;
		}

		void IAttachable.Detach()
		{
			AssociatedObject = null;
		}

		protected override Freezable CreateInstanceCore()
		{
			return (Freezable)Activator.CreateInstance(GetType());
		}
	}

	/// <summary>
	/// An action for elements of type T.
	/// </summary>
	public abstract class TriggerAction<T> : TriggerAction where T : DependencyObject
	{
		protected TriggerAction() : base(typeof(T))
		{
		}

		/// <summary>
		/// The element the action's trigger is attached to, or null.
		/// </summary>
		protected new T AssociatedObject
		{
			get { return (T)base.AssociatedObject; }
		}
	}
}
