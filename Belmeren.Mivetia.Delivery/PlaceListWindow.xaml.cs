/*
 * Code-behind that gives the place-list view model a reference to the window's grid and forwards
 * operator info to that view model. The grid is handed over once in the constructor and again each
 * time the data context is replaced.
 */
using Infragistics.Windows.DataPresenter.Events;
using Livet.Messaging;
using Livet.Messaging.Windows;
using System.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// PlaceListWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class PlaceListWindow : BaseWindow
    {
        private PlaceListViewModel _viewModel;

        public PlaceListWindow()
        {
            InitializeComponent();

            // The XAML must supply a PlaceListViewModel as the data context, because the next line
            // dereferences the cast result without a check.
            _viewModel = DataContext as PlaceListViewModel;
            _viewModel.DataPresenter = XamDataGrid1;
        }

        public override OperatorInfo OperatorInfo
        {
            get { return _viewModel.OperatorInfo; }
            set
            {
                if (_viewModel != null)
                    _viewModel.OperatorInfo = value;
            }
        }

        private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Before the grid exists there is nothing to hand over; the constructor wires the grid
            // once InitializeComponent has created it.
            if (XamDataGrid1 == null)
                return;

            _viewModel = DataContext as PlaceListViewModel;

            if (_viewModel != null)
                _viewModel.DataPresenter = XamDataGrid1;
        }
    }
}
