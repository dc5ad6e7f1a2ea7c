/*
 * Code-behind for the subcontract window. It hands XamDataGrid1 to the SubcontractViewModel from
 * the DataContext, both at construction and whenever the DataContext changes, and forwards
 * OperatorInfo to that view model.
 */
using System;
using System.Linq;
using System.Windows;
using Belmeren.Mivetia.Gantt.Models;
using Belmeren.Mivetia.Gantt.ViewModels;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// SubcontractWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class SubcontractWindow : BaseWindow
    {
        private SubcontractViewModel _viewModel;

        public SubcontractWindow()
        {
            InitializeComponent();

            // データバインド
            _viewModel = DataContext as SubcontractViewModel;
            _viewModel.DataPresenter = XamDataGrid1;
        }

        public override OperatorInfo OperatorInfo { get => _viewModel.OperatorInfo; set { if (ReferenceEquals(value, _viewModel.OperatorInfo)) return; _viewModel.OperatorInfo = value; } }

        /// <summary>
        /// After the content is first rendered, an empty Subcontracts collection is replaced with
        /// the result of Subcontracts.Create(null). A null view model, or one that already has
        /// entries, is left as is.
        /// </summary>
        private void OnContentRendered(object sender, EventArgs e)
        {
            if (_viewModel != null
                    && !_viewModel.Subcontracts.Any())
            {
                _viewModel.Subcontracts = Subcontracts.Create(null);
            }
        }

        private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // A context of another type leaves _viewModel null, which also turns the
            // content-rendered step into a no-op.
            _viewModel = DataContext as SubcontractViewModel;

            // データプレゼンター設定
            if(_viewModel != null
             && XamDataGrid1 != null)
            {
                _viewModel.DataPresenter = XamDataGrid1;
            }
        }
    }
}
