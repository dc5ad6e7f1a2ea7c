/*
 * Progress dialog that creates a ProgressViewModel, which starts the work at once. After the
 * dialog closes, it passes the view model's error, cancel and result state on to the caller.
 */
using System;
using System.ComponentModel;
using System.Windows;

namespace Belmeren.Mivetia.Reports
{
    public sealed partial class ProgressWindow
    {
        private ProgressViewModel _viewModel;

        public ProgressWindow(string title, DoWorkEventHandler doWork, int minimum = 0, int maximum = 100)
        {
            InitializeComponent();

            // The work starts inside this constructor, before the window is shown.
            _viewModel = new ProgressViewModel(title, doWork, minimum, maximum);
            DataContext = _viewModel;
        }

        public Exception Error
        {
            get
            {
                return _viewModel.Error;
            }
        }

        public bool HasError
        {
            get
            {
                return _viewModel.HasError;
            }
        }

        public bool IsCanceled
        {
            get
            {
                return _viewModel.IsCanceled;
            }
        }

        public object Result
        {
            get
            {
                return _viewModel.Result;
            }
        }
    }
}
