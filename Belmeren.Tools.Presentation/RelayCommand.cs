/*
 * ICommand adapter that runs a parameterless delegate when executed and asks a parameterless
 * predicate whether it may run; the command parameter is ignored throughout. Bound controls
 * re-query availability only when RaiseCanExecuteChanged is called, since nothing else raises the
 * event.
 */
using System;
using System.Windows;
using System.Windows.Input;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// ボタンイベントのバインドで使用するデリゲード
    /// </summary>
    public sealed class RelayCommand : ICommand
    {
        private Func<bool> _canExecuteAction;
        private Action _executeAction;

        public event EventHandler CanExecuteChanged;

        public Action ExecuteAction
        {
            get
            {
                return _executeAction;
            }
            set
            {
                _executeAction = value;
            }
        }

        /// <summary>
        /// Replacing the predicate does not notify bound controls; call RaiseCanExecuteChanged
        /// afterwards so they re-query.
        /// </summary>
        public Func<bool> CanExecuteFunc
        {
            get
            {
                return _canExecuteAction;
            }
            set
            {
                _canExecuteAction = value;
            }
        }

        public RelayCommand(Action executeAction)
        {
            _executeAction = executeAction;
            // With no predicate supplied, the command always reports that it can run.
            _canExecuteAction = () => true;
        }

        public RelayCommand(Action executeAction, Func<bool> canExecuteAction)
        {
            _executeAction = executeAction;
            _canExecuteAction = canExecuteAction;
        }

        public bool CanExecute(object parameter)
        {
            // The predicate runs again on every query from a bound control.
            var result = _canExecuteAction();

            return result;
        }

        public void Execute(object parameter)
        {
            // With a null action, executing does nothing, even though CanExecute may still report
            // true.
            if (_executeAction != null)
            {
                try
                {
                    _executeAction();
                }
                catch (System.Exception)
                {
                    throw;
                }
            }
        }

        public void RaiseCanExecuteChanged()
        {
            if (CanExecuteChanged != null)
            {
                CanExecuteChanged(this, EventArgs.Empty);
            }
        }
    }
}
