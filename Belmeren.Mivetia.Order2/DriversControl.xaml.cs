/*
 * Code-behind that reads its view model from the DataContext after the markup loads, and hands
 * initialization to that view model once the control is loaded.
 */
using Infragistics.Windows.DataPresenter;
using System.Windows;
using System.Windows.Controls;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Order2
{
	/// <summary>
	/// DriversControl.xaml の相互作用ロジック
	/// </summary>
	public partial class DriversControl : UserControl
	{
		private readonly DriversViewModel _viewModel;
		public DriversControl()
		{
			// Runs first so any DataContext the markup sets is in place before it is read.
			InitializeComponent();
			// ViewModelの参照
			_viewModel = this.DataContext as DriversViewModel;
		}

		private void OnLoaded(object sender, RoutedEventArgs e)
		{
			_viewModel.Initialize();
		}
	}
}
