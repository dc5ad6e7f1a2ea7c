// Stand-in for Livet's ListenerCommand<T>: only the members this program calls.
using System;
using System.Windows.Input;

namespace Livet.Commands
{
	/// <summary>
	/// A command that passes its parameter to a view model's method.
	/// </summary>
	public sealed class ListenerCommand<T> : ICommand
	{
		private readonly Action<T> _execute;

		public ListenerCommand(Action<T> execute)
		{
			_execute = execute ?? throw new ArgumentNullException(nameof(execute));
		}

		public event EventHandler CanExecuteChanged;

		bool ICommand.CanExecute(object parameter)
		{
			return true;
		}

		void ICommand.Execute(object parameter)
		{
			_execute(parameter == null ? default(T) : (T)parameter);
		}

		public void Execute(T parameter)
		{
			_execute(parameter);
		}
	}
}
