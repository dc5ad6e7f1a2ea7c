using System.Reflection;
using System.Windows;

using Livet.Commands;

using Microsoft.Xaml.Behaviors;

namespace Belmeren.Tools.Presentation
{
	/// <summary>
	/// ViewModelCommandを実行する添付ビヘイビアです。
	/// </summary>
	public sealed class ExecuteCommandAction : TriggerAction<FrameworkElement>
	{
		/// <summary>
		/// コマンド名
		/// </summary>
		public string Command { get; set; }

		/// <summary>
		/// Invoke.
		/// </summary>
		/// <param name="o">object.</param>
		protected override void Invoke(object o)
		{
			// Not set.
			if (this.Command == null) {
				return;
			}

			// Get DataContext
			var dataContext = AssociatedObject.DataContext;
			if (dataContext == null) {
				return;
			}

			// Get PropertyInfo
			var propInfo = dataContext.GetType().GetProperty(this.Command);
			// Command names a public property on the DataContext. If the name is missing, nothing
			// happens and no error is raised.
			if (propInfo == null) {
				return;
			}

			// Get ViewModelCommand
			if (!(propInfo.GetValue(dataContext, null) is ViewModelCommand command)) {
				// The property must hold a ViewModelCommand. Any other value, including null,
				// makes the trigger do nothing.
				return;
			}

			// Execute ViewModelCommand
			if (command.CanExecute) {
				command.Execute();
			}
		}
	}
}
