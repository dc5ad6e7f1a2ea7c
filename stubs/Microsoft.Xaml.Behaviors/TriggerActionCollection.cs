// Stand-in for Microsoft.Xaml.Behaviors' TriggerActionCollection: the actions of one trigger.
using System.Windows;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// The actions a trigger runs.
	/// </summary>
	public sealed class TriggerActionCollection : AttachableCollection<TriggerAction>
	{
		internal TriggerActionCollection()
		{
		}

		protected override Freezable CreateInstanceCore()
		{
			return new TriggerActionCollection();
		}
	}
}
