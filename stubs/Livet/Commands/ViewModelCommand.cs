// Stand-in for Livet's ViewModelCommand: only the members this program calls.
using System;
using System.Windows.Input;

namespace Livet.Commands
{
	/// <summary>
	/// A command without a parameter that runs a view model's method, enabled as long as the
	/// given condition (if any) holds.
	/// </summary>
	public sealed class ViewModelCommand : ICommand
	{
		private readonly Action _execute;
		private readonly Func<bool> _canExecute;

		public ViewModelCommand(Action execute) : this(execute, null)
		{
		}

		public ViewModelCommand(Action execute, Func<bool> canExecute)
		{
			_execute = execute ?? throw new ArgumentNullException(nameof(execute));
			_canExecute = canExecute;
		}

		public event EventHandler CanExecuteChanged;

		/// <summary>
		/// True when no condition was given or the condition holds now.
		/// </summary>
		public bool CanExecute
		{
			get { return _canExecute == null || _canExecute(); }
		}

		/// <summary>
		/// Runs the command's method.
		/// </summary>
		public void Execute()
		{
			_execute();
		}

		/// <summary>
		/// Tells the bound controls to read CanExecute again.
		/// </summary>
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
			Execute();
		}
	}
}
