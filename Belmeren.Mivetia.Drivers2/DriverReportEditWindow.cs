/*
 * Code-behind for a BaseWindow that loads its XAML and keeps its DataContext as a
 * DriverReportEditViewModel; the field is null when the cast fails.
 */
using Belmeren.Mivetia.Windows;
using Infragistics.Windows.DataPresenter;
using System.Windows;

namespace Belmeren.Mivetia.Drivers2
{
    public partial class DriverReportEditWindow : BaseWindow
    {
        private readonly DriverReportEditViewModel _viewModel;

        public DriverReportEditWindow()
        {
            InitializeComponent();
            _viewModel = this.DataContext as DriverReportEditViewModel;
        }
    }
}
