/*
 * Runs a DoWork handler from the caller on a BackgroundWorker as soon as it is constructed, and
 * exposes progress, message, result, cancel and error state for a progress window. Reported
 * progress is clamped into the Minimum to Maximum range, and the report's UserState becomes
 * Message. When the worker finishes, an error is shown and kept, a cancellation clears Result, and
 * otherwise the worker's result is stored. A Close message is raised in every case. Cancel raises
 * Close at once as well, so the window can close before the work stops.
 */
using System;
using System.ComponentModel;
using System.Windows;

using Livet;
using Livet.Commands;
using Livet.Messaging;
using Livet.Messaging.Windows;

namespace Belmeren.Mivetia.Reports
{
    public sealed class ProgressViewModel : ViewModel
    {
        #region Field

        /// <summary>
        /// Reports progress and accepts cancellation, so DoWork may call ReportProgress and check
        /// CancellationPending.
        /// </summary>
        private BackgroundWorker _backGroundWorker;
        private Exception _Error;
        private bool _HasError;
        private bool _IsCanceled;
        private int _Maximum;
        private string _Message;
        private int _Minimum;
        private object _Result;
        private string _Title;
        private double _Value;

        /// <summary>
        /// Kept so that Dispose unhooks the same delegate the constructor attached.
        /// </summary>
        private DoWorkEventHandler _doWork;

        #endregion Field

        #region Constructor

        public ProgressViewModel(string title, DoWorkEventHandler doWork, int minimum = 0, int maximum = 100)
        {
            // The bounds are set before the worker starts, so the first progress report is clamped
            // against them.
            Title = title;
            Minimum = minimum;
            Maximum = maximum;

            _backGroundWorker = new BackgroundWorker()
            {
                WorkerReportsProgress = true,
                WorkerSupportsCancellation = true
            };
            _doWork = doWork;
            _backGroundWorker.DoWork += _doWork;
            _backGroundWorker.ProgressChanged += ProgressChanged;
            _backGroundWorker.RunWorkerCompleted += RunWorkerCompleted;
            // Work starts during construction, before any view is bound. DoWork runs on a
            // thread-pool thread and must not touch UI objects.
            _backGroundWorker.RunWorkerAsync();
        }

        #endregion Constructor

        #region Dispose

        /// <summary>
        /// Unhooks the three handlers the constructor attached, then disposes the worker.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);

            if (disposing)
            {
                _backGroundWorker.DoWork -= _doWork;
                _backGroundWorker.ProgressChanged -= ProgressChanged;
                _backGroundWorker.RunWorkerCompleted -= RunWorkerCompleted;
                _backGroundWorker.Dispose();
            }
        }

        #endregion Dispose

        #region Property

        /// <summary>
        /// Set only by the completion handler when DoWork threw, and null otherwise.
        /// </summary>
        public Exception Error
        {
            get
            {
                return _Error;
            }
        }

        public bool HasError
        {
            get
            {
                return _HasError;
            }
            set
            {
                if (_HasError == value)
                {
                    return;
                }

                _HasError = value;
                RaisePropertyChanged();
            }
        }

        public bool IsCanceled
        {
            get
            {
                return _IsCanceled;
            }
            set
            {
                if (_IsCanceled == value)
                {
                    return;
                }

                _IsCanceled = value;
                RaisePropertyChanged();
                // Makes the cancel command re-query CanCancel, so the command disables once
                // cancellation is requested.
                CancelCommand.RaiseCanExecuteChanged();
            }
        }

        public int Maximum
        {
            get
            {
                return _Maximum;
            }
            set
            {
                if (_Maximum == value)
                {
                    return;
                }

                _Maximum = value;
                RaisePropertyChanged();
            }
        }

        public string Message
        {
            get
            {
                return _Message;
            }
            set
            {
                if (_Message == value)
                {
                    return;
                }

                _Message = value;
                RaisePropertyChanged();
            }
        }

        public int Minimum
        {
            get
            {
                return _Minimum;
            }
            set
            {
                if (_Minimum == value)
                {
                    return;
                }

                _Minimum = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// The value DoWork put in e.Result. It is null while running, after a cancellation or
        /// after an error.
        /// </summary>
        public object Result
        {
            get
            {
                return _Result;
            }
        }

        public string Title
        {
            get
            {
                return _Title;
            }
            set
            {
                if (_Title == value)
                {
                    return;
                }

                _Title = value;
                RaisePropertyChanged();
            }
        }

        public double Value
        {
            get
            {
                return _Value;
            }
            set
            {
                if (_Value == value)
                {
                    return;
                }

                _Value = value;
                RaisePropertyChanged();
            }
        }

        #endregion Property

        #region Private method

        /// <summary>
        /// Example with Minimum 0 and Maximum 100: 120 becomes 100, -5 becomes 0 and 40 stays 40.
        /// </summary>
        private void ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (e.ProgressPercentage < Minimum)
            {
                Value = Minimum;
            }
            else if (Maximum < e.ProgressPercentage)
            {
                Value = Maximum;
            }
            else
            {
                Value = e.ProgressPercentage;
            }
            // A cast, so UserState must be a string or null. ReportProgress without a state sets
            // Message to null.
            Message = (string)e.UserState;
        }

        /// <summary>
        /// Error is checked first and Cancelled second, because reading e.Result throws when either
        /// is set. That is why Result is read only in the last branch.
        /// </summary>
        private void RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
            {
                // The key "MessageBox" must match a message action in the view for the dialog to
                // appear.
                Messenger.Raise(new InformationMessage("エラーが発生しました。\n\n" + e.Error.Message, "エラー", MessageBoxImage.Error, "MessageBox"));
                HasError = true;
                _Error = e.Error;
            }
            else if (e.Cancelled)
            {
                _Result = null;
            }
            else
            {
                _Result = e.Result;
            }
            // Closes for every outcome, and callers read HasError, IsCanceled and Result
            // afterwards.
            Close();
        }

        #endregion Private method

        #region CancelCommand

        private ViewModelCommand _CancelCommand;

        public ViewModelCommand CancelCommand
        {
            get
            {
                if (_CancelCommand == null)
                {
                    _CancelCommand = new ViewModelCommand(Cancel, CanCancel);
                }
                return _CancelCommand;
            }
        }

        /// <summary>
        /// Cancel is offered only once: when IsCanceled turns true, the command disables.
        /// </summary>
        private bool CanCancel()
        {
            return !IsCanceled;
        }

        /// <summary>
        /// Closes without waiting for DoWork. If DoWork ends without setting e.Cancel, the
        /// completion handler still stores its result and raises Close again.
        /// </summary>
        public void Cancel()
        {
            IsCanceled = true;
            _backGroundWorker.CancelAsync();
            Close();
        }

        #endregion CancelCommand

        #region CloseCommand

        private ViewModelCommand _CloseCommand;

        public ViewModelCommand CloseCommand
        {
            get
            {
                if (_CloseCommand == null)
                {
                    _CloseCommand = new ViewModelCommand(Close);
                }
                return _CloseCommand;
            }
        }

        public void Close()
        {
            // The key "Close" must match a window action in the view.
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
        }

        #endregion CloseCommand
    }
}
