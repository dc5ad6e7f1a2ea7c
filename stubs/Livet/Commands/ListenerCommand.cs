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
		private readonly Func<bool> _canExecute;

		public ListenerCommand(Action<T> execute) : this(execute, null)
		{
		}

		public ListenerCommand(Action<T> execute, Func<bool> canExecute)
		{
			_execute = execute ?? throw new ArgumentNullException(nameof(execute));
			_canExecute = canExecute;
		}

		public event EventHandler CanExecuteChanged;

		public bool CanExecute
		{
			get { return _canExecute == null || _canExecute(); }
		}

		public void RaiseCanExecuteChanged()
		{
			CanExecuteChangedRaiser.Raise(this, CanExecuteChanged);
		}

		bool ICommand.CanExecute(object parameter)
		{
			return CanExecute;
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
