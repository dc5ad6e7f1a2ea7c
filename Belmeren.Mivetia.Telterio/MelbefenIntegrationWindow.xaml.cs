/*
 * Binds CustomerIntegrationViewModel to its XamDataGrid1 grid, so the view model's bulk actions
 * read the grid's filtered rows. The binding is made after InitializeComponent and made again in
 * OnDataContextChanged when a new non-null DataContext arrives, and OperatorInfo forwards to the
 * current view model.
 */
using System.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Telterio
{
	/// <summary>
	/// MelbefenIntegrationWindow.xaml の相互作用ロジック
	/// </summary>
	public partial class MelbefenIntegrationWindow : BaseWindow
	{
		private CustomerIntegrationViewModel _viewModel;

		public MelbefenIntegrationWindow()
		{
			InitializeComponent();
			this._viewModel = this.DataContext as CustomerIntegrationViewModel;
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

		/// <summary>
		/// Skips the rebind while the grid does not exist yet and when the DataContext is cleared.
		/// </summary>
		private void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
		{
			if (XamDataGrid1 == null)
			{
				return;
			}
			if (e.NewValue == null)
			{
				return;
			}
			this._viewModel = this.DataContext as CustomerIntegrationViewModel;
			this._viewModel.DataPresenter = this.XamDataGrid1;
		}
	}
}
