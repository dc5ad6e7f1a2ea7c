/*
 * Code-behind that takes the OperatorListViewModel from the DataContext after InitializeComponent
 * and forwards OperatorInfo to it on every get and set, with no equality check on assignment.
 */
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Sys
{
    /// <summary>
    /// OperatorListWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class OperatorListWindow : BaseWindow
    {
		#region フィールド

		private OperatorListViewModel _viewModel;

		#endregion

		#region プロパティ

		public override OperatorInfo OperatorInfo
		{
			get
			{
				return _viewModel.OperatorInfo;
			}
			set
			{
				_viewModel.OperatorInfo = value;
			}
		}

		#endregion

		#region コンストラクタ

		public OperatorListWindow()
        {
            InitializeComponent();

            _viewModel = DataContext as OperatorListViewModel;
        }

		#endregion
    }
}
