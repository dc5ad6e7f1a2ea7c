// Stand-in for Microsoft.Xaml.Behaviors' BehaviorCollection: the behaviours of one element.
using System.Windows;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// The behaviours set on an element with Interaction.Behaviors.
	/// </summary>
	public sealed class BehaviorCollection : AttachableCollection<Behavior>
	{
		internal BehaviorCollection()
		{
		}

		protected override Freezable CreateInstanceCore()
		{
			return new BehaviorCollection();
		}
	}
}
