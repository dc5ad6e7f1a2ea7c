/*
 * Code-behind that binds the window to the OperatorAuthoritiesViewModel set as its DataContext,
 * passes OperatorInfo straight through to it, and then calls AddListeners from the base window.
 */
using System.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sys
{
	/// <summary>
	/// OperatorAuthoritiesWindow.xaml の相互作用ロジック
	/// </summary>
	public partial class OperatorAuthoritiesWindow : BaseWindow
	{
		private OperatorAuthoritiesViewModel _viewModel;

		#region プロパティ

		public override OperatorInfo OperatorInfo
		{
			get
			{
				return _viewModel.OperatorInfo;
			}
			set
			{

				// There is no equality check, so even the same object is assigned to the view
				// model again.
				_viewModel.OperatorInfo = value;
			}
		}

		#endregion

		#region コンストラクタ

		public OperatorAuthoritiesWindow()
		{
            InitializeComponent();

			_viewModel = DataContext as OperatorAuthoritiesViewModel;
			AddListeners();
		}

		#endregion
	}
}
