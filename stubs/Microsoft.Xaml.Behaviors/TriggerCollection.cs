// Stand-in for Microsoft.Xaml.Behaviors' TriggerCollection: the triggers of one element.
using System.Windows;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// The triggers set on an element with Interaction.Triggers.
	/// </summary>
	public sealed class TriggerCollection : AttachableCollection<TriggerBase>
	{
		internal TriggerCollection()
		{
		}

		protected override Freezable CreateInstanceCore()
		{
			return new TriggerCollection();
		}
	}
}
