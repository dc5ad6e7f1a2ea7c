/*
 * Takes the MelbefenGenerateViewModel from DataContext after InitializeComponent and gives it
 * XamDataGrid1 as its DataPresenter. OperatorInfo is forwarded to that view model, and its setter
 * does nothing while there is none.
 */
using System.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Telterio
{
	/// <summary>
	/// MelbefenGenerateWindow.xaml の相互作用ロジック
	/// </summary>
	public partial class MelbefenGenerateWindow : BaseWindow
	{
		private readonly MelbefenGenerateViewModel _viewModel;

		public MelbefenGenerateWindow()
		{
			InitializeComponent();
			this._viewModel = this.DataContext as MelbefenGenerateViewModel;
			this._viewModel.DataPresenter = this.XamDataGrid1;
		}

		public override OperatorInfo OperatorInfo
		{
			get
			{
				return this._viewModel.OperatorInfo;
			}
			set
			{
				if (this._viewModel != null)
				{
					this._viewModel.OperatorInfo = value;
				}
			}
		}
	}
}
