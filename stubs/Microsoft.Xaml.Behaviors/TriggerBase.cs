// Stand-in for Microsoft.Xaml.Behaviors' TriggerBase and TriggerBase<T>: only the members this program calls.
using System;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Media.Animation;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// Runs its actions when something happens on the element it is attached to. A Freezable, so
	/// bindings on it and on its actions see the element's DataContext.
	/// </summary>
	[ContentProperty("Actions")]
	public abstract class TriggerBase : Animatable, IAttachable
	{
		private static readonly DependencyPropertyKey ActionsPropertyKey =
			DependencyProperty.RegisterReadOnly("Actions", typeof(TriggerActionCollection), typeof(TriggerBase),
				new FrameworkPropertyMetadata(null));

		public static readonly DependencyProperty ActionsProperty = ActionsPropertyKey.DependencyProperty;

		private readonly Type _associatedType;

		internal TriggerBase(Type associatedType)
		{
			_associatedType = associatedType;
			SetValue(ActionsPropertyKey, new TriggerActionCollection());
		}

		/// <summary>
		/// The actions this trigger runs, in order.
		/// </summary>
		public TriggerActionCollection Actions
		{
			get { return (TriggerActionCollection)GetValue(ActionsProperty); }
		}

		/// <summary>
		/// The element this trigger is attached to, or null.
		/// </summary>
		protected DependencyObject AssociatedObject { get; private set; }

		/// <summary>
		/// Runs every action with the given parameter.
		/// </summary>
		protected void InvokeActions(object parameter)
		{
			foreach (var action in Actions) {
				action.CallInvoke(parameter);
			}
		}

		/// <summary>
		/// Called after the trigger is attached; AssociatedObject is set.
		/// </summary>
		protected virtual void OnAttached()
		{
		}

		/// <summary>
		/// Called before the trigger is detached; AssociatedObject is still set.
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
				throw new InvalidOperationException("This trigger is already attached to another element.");
			}
			if (dependencyObject != null && !_associatedType.IsInstanceOfType(dependencyObject)) {
				throw new InvalidOperationException(GetType().Name + " cannot be attached to " + dependencyObject.GetType().Name + ".");
			}
			AssociatedObject = dependencyObject;
			if (dependencyObject != null) {
				((IAttachable)Actions).Attach(dependencyObject);
				OnAttached();
			}
		}

		void IAttachable.Detach()
		{
			if (AssociatedObject == null) {
				return;
			}
			OnDetaching();
			((IAttachable)Actions).Detach();
			AssociatedObject = null;
		}

		protected override Freezable CreateInstanceCore()
		{
			return (Freezable)Activator.CreateInstance(GetType());
		}
	}

	/// <summary>
	/// A trigger for elements of type T.
	/// </summary>
	public abstract class TriggerBase<T> : TriggerBase where T : DependencyObject
	{
		protected TriggerBase() : base(typeof(T))
		{
		}

		/// <summary>
		/// The element this trigger is attached to, or null.
		/// </summary>
		protected new T AssociatedObject
		{
			get { return (T)base.AssociatedObject; }
		}
	}
}
