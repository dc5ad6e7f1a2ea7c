// Stand-in for Livet's Livet.Messaging.Controls namespace: the program imports it and calls nothing in it.
namespace Livet.Messaging.Controls
{
	/// <summary>
	/// Holds the namespace in the assembly so that an import of it resolves.
	/// </summary>
	internal static class ControlsNamespace
	{
	}
}
