/*
 * Code-behind for the branch list window. It takes the BranchListViewModel set as DataContext in
 * XAML, gives it the data grid as DataPresenter and forwards OperatorInfo to it. Whenever the
 * grid's data source changes, the grid is handed to the view model again.
 */
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using Infragistics.Windows.DataPresenter;
using Belmeren.Mivetia.Windows;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Master
{
	/// <summary>
	/// BranchListWindow.xaml の相互作用ロジック
	/// </summary>
	public partial class BranchListWindow : BaseWindow
	{
		#region フィールドの宣言  JP
		private BranchListViewModel _ViewModel; // View Model 
		#endregion

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public BranchListWindow()
		{
			InitializeComponent();

			// DataContext must already be a BranchListViewModel here, since the next line
			// dereferences the result.
			ViewModel = DataContext as BranchListViewModel;
			ViewModel.DataPresenter = this.XamDataGrid;
		}

		#region プロパティの宣言  

		/// <summary>
		/// オペレーター情報を取得または設定します。
		/// </summary>
		public override OperatorInfo OperatorInfo
		{
			get
			{
				// Operator info is kept only in the view model; the window stores no copy.
				return _ViewModel.OperatorInfo;
			}
			set
			{
				if (value == _ViewModel.OperatorInfo)
				{
					return;
				}
				_ViewModel.OperatorInfo = value;
			}
		}

		/// <summary>
		/// View Model を取得または設定します。
		/// </summary>
		public BranchListViewModel ViewModel
		{
			get
			{
				return _ViewModel;
			}
			set
			{
				if (value == this._ViewModel)
				{
					return;
				}
				_ViewModel = value;
			}
		}
		#endregion

		/// <summary>
		/// DataGrid 変更イベントハンドラです。
		/// </summary>
		/// <param name="sender">送信元のオブジェクトです。</param>
		/// <param name="e">イベントパラメータです。</param>
		private void OnDataSourceChanged(object sender, RoutedPropertyChangedEventArgs<IEnumerable> e)
		{
			if (ViewModel == null) return;

			ViewModel.DataPresenter = this.XamDataGrid;
		}
	}
}
