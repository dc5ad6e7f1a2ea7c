/*
 * Customer group list window code-behind that takes its CustomerGroupListViewModel from the
 * DataContext set in XAML and hands it the XamDataGrid1 grid as its DataPresenter. The grid is
 * handed over again each time its data source changes, so the view model holds the presenter that
 * shows the current data. OperatorInfo is passed straight through to the view model.
 */
using System.Collections;
using System.Windows;
using Infragistics.Windows.DataPresenter;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// CustomerGroupListWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class CustomerGroupListWindow : BaseWindow
    {
        #region クラス・プロパティ

        CustomerGroupListViewModel _ViewModel;

        #endregion

        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public CustomerGroupListWindow()
        {
            InitializeComponent();

            // Relies on the XAML setting a CustomerGroupListViewModel as DataContext during
            // InitializeComponent, because the next line dereferences it.
            ViewModel = DataContext as CustomerGroupListViewModel;
            ViewModel.DataPresenter = XamDataGrid1;
        }

        #endregion

        #region プロパティ

        /// <summary>
        /// オペレータ情報を取得、設定します
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get { return _ViewModel.OperatorInfo; }
            set
            {
                // Setting the same reference again returns early and leaves the view model
                // untouched.
                if (value == _ViewModel.OperatorInfo) return;

                _ViewModel.OperatorInfo = value;
            }
        }

        /// <summary>
        /// ViewModelを取得、設定します。
        /// </summary>
        public CustomerGroupListViewModel ViewModel
        {
            get { return _ViewModel; }
            set
            {
                if (value == _ViewModel) return;

                _ViewModel = value;
            }
        }

        #endregion

        #region イベントハンドラ

        /// <summary>
        /// DataSourceが変更された時に呼ばれます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void OnDataSourceChanged(object sender, RoutedPropertyChangedEventArgs<IEnumerable> e)
        {
            // Skips the hand-over while ViewModel is still null.
            if (ViewModel != null)
            {
                ViewModel.DataPresenter = XamDataGrid1;
            }
        }

        #endregion
    }
}
