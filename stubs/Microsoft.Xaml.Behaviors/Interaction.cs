// Stand-in for Microsoft.Xaml.Behaviors' Interaction: the attached Triggers and Behaviors collections.
using System.Windows;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// Holds the triggers and behaviours of an element; each collection is made on first read and
	/// attached to that element.
	/// </summary>
	public static class Interaction
	{
		private static readonly DependencyProperty TriggersProperty =
			DependencyProperty.RegisterAttached("ShadowTriggers", typeof(TriggerCollection), typeof(Interaction),
				new FrameworkPropertyMetadata(null, OnCollectionChanged));

		private static readonly DependencyProperty BehaviorsProperty =
			DependencyProperty.RegisterAttached("ShadowBehaviors", typeof(BehaviorCollection), typeof(Interaction),
				new FrameworkPropertyMetadata(null, OnCollectionChanged));

		public static TriggerCollection GetTriggers(DependencyObject obj)
		{
			var triggers = (TriggerCollection)obj.GetValue(TriggersProperty);
			if (triggers == null) {
				triggers = new TriggerCollection();
				obj.SetValue(TriggersProperty, triggers);
			}
			return triggers;
		}

		public static BehaviorCollection GetBehaviors(DependencyObject obj)
		{
			var behaviors = (BehaviorCollection)obj.GetValue(BehaviorsProperty);
			if (behaviors == null) {
				behaviors = new BehaviorCollection();
				obj.SetValue(BehaviorsProperty, behaviors);
			}
			return behaviors;
		}

		private static void OnCollectionChanged(DependencyObject obj, DependencyPropertyChangedEventArgs e)
		{
			(e.OldValue as IAttachable)?.Detach();
			(e.NewValue as IAttachable)?.Attach(obj);
		}
	}
}
