// Stand-in for Microsoft.Xaml.Behaviors' EventTrigger: runs its actions when the element raises the named event.
using System;
using System.Reflection;
using System.Windows;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// Listens to the event named by EventName on the element it is attached to and runs its
	/// actions with the event's arguments.
	/// </summary>
	public class EventTrigger : TriggerBase<DependencyObject>
	{
		public static readonly DependencyProperty EventNameProperty =
			DependencyProperty.Register("EventName", typeof(string), typeof(EventTrigger),
				new FrameworkPropertyMetadata("Loaded", OnEventNameChanged));

		private EventInfo _event;
		private Delegate _handler;

		/// <summary>
		/// The name of the element's event, "Loaded" unless set.
		/// </summary>
		public string EventName
		{
			get { return (string)GetValue(EventNameProperty); }
			set { SetValue(EventNameProperty, value); }
		}

		protected override void OnAttached()
		{
			base.OnAttached();
			Subscribe();
		}

		protected override void OnDetaching()
		{
			Unsubscribe();
			base.OnDetaching();
		}

		private static void OnEventNameChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var trigger = (EventTrigger)d;
			if (trigger.AssociatedObject != null) {
				trigger.Unsubscribe();
				trigger.Subscribe();
			}
		}

		private void Subscribe()
		{
			var source = AssociatedObject;
			if (source == null || string.IsNullOrEmpty(EventName)) {
				return;
			}
			var eventInfo = source.GetType().GetEvent(EventName);
			if (eventInfo == null) {
				throw new ArgumentException("The event '" + EventName + "' is not found on " + source.GetType().Name + ".");
			}
			var method = typeof(EventTrigger).GetMethod("OnEvent", BindingFlags.NonPublic | BindingFlags.Instance);
			_handler = Delegate.CreateDelegate(eventInfo.EventHandlerType, this, method);
			eventInfo.AddEventHandler(source, _handler);
			_event = eventInfo;
		}

		private void Unsubscribe()
		{
			if (_event != null && AssociatedObject != null) {
				_event.RemoveEventHandler(AssociatedObject, _handler);
			}
			_event = null;
			_handler = null;
		}

		private void OnEvent(object sender, EventArgs e)
		{
			InvokeActions(e);
		}
	}
}
