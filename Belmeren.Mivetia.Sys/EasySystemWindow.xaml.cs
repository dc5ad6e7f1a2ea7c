/*
 * Window code-behind that takes its view model from the DataContext after InitializeComponent and
 * forwards OperatorInfo to it, skipping the assignment when the same object is passed again.
 */
using Belmeren.dss.Forms2;
using Belmeren.dss.Map;
using Belmeren.Mivetia.Sys.ViewModels;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Sys
{
	/// <summary>
	/// EasySystemWindow.xaml の相互作用ロジック
	/// </summary>
	public sealed partial class EasySystemWindow : BaseWindow
	{
		#region フィールド

		EasySystemViewModel _viewModel;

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
				if ( value == _viewModel.OperatorInfo )
					return;

				_viewModel.OperatorInfo = value;
			}
		}

		#endregion

		#region コンストラクタ

		public EasySystemWindow()
		{
            InitializeComponent();

			// This must follow InitializeComponent, which loads the markup that sets the
			// DataContext; if that is not an EasySystemViewModel, _viewModel is null and
			// OperatorInfo throws on first use.
			_viewModel = DataContext as EasySystemViewModel;
		}
		#endregion
	}
}
