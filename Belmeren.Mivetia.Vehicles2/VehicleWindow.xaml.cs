/*
 * Code-behind for a vehicle window whose only logic is forwarding operator info to the
 * VehicleViewModel found in its DataContext.
 */
using System.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

#pragma warning disable CS0618 // Type or member is obsolete
namespace Belmeren.Mivetia.Vehicles2
{
    public partial class VehicleWindow : BaseWindow
    {
        /// <summary>
        /// Set only in the constructor, and null if the DataContext is not a VehicleViewModel, in
        /// which case the OperatorInfo setter ignores assignments.
        /// </summary>
        private VehicleViewModel _viewModel;

        public VehicleWindow()
        {
            InitializeComponent();

            _viewModel = DataContext as VehicleViewModel;
        }

        public override OperatorInfo OperatorInfo
        {
            get => _viewModel.OperatorInfo;
            set
            {
                if (_viewModel != null)
                {
                    _viewModel.OperatorInfo = value;
                }
            }
        }
    }
}
#pragma warning restore CS0618 // Type or member is obsolete
