// Stand-in for Microsoft.Xaml.Behaviors: what behaviours, triggers and actions share to be attached to an element.
using System.Windows;

namespace Microsoft.Xaml.Behaviors
{
	/// <summary>
	/// An object that is attached to one element at a time.
	/// </summary>
	internal interface IAttachable
	{
		void Attach(DependencyObject dependencyObject);

		void Detach();
	}
}
