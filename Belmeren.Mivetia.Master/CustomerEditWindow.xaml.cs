/*
 * Customer edit window code-behind that hands operator info and the enable state to a
 * CustomerEditViewModel picked up from DataContext. The view model is not created here; it arrives
 * only through OnDataContextChanged, so OperatorInfo cannot be read or set before a DataContext of
 * that type is present, because _ViewModel is still null. After the content is rendered, the
 * account field is disabled when the view model reports the editor locked, and the code field
 * takes focus.
 */
using System;
using System.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// CustomerEditWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class CustomerEditWindow : BaseWindow
    {
        /// <summary>
        /// Assigned only through ViewModel from OnDataContextChanged; null until a DataContext
        /// arrives.
        /// </summary>
        CustomerEditViewModel _ViewModel;
  
        /// <summary>
        /// コンストラクタです。
        /// </summary>
        public CustomerEditWindow()
        {
            InitializeComponent();
        }

        /// <summary>
        /// オペレータ情報を取得、設定します
        /// </summary>
        public override OperatorInfo OperatorInfo
        {
            get { return _ViewModel.OperatorInfo; }
            set
            {
                if (value == _ViewModel.OperatorInfo) return;

                _ViewModel.OperatorInfo = value;
            }
        }

        /// <summary>
        /// ViewModelを取得、設定します
        /// </summary>
        public CustomerEditViewModel ViewModel
        {
            get { return _ViewModel; }
            set
            {
                if (value == _ViewModel) return;
          
                _ViewModel = value;
            }
        }

        /// <summary>
        /// ウィンドウを表示した時に呼び出されます
        /// </summary>
        /// <param name="e">イベントパラメータ</param>
        protected override void OnContentRendered(EventArgs e)
        {
            base.OnContentRendered(e);

            // Covers a window whose DataContext was never set or was not a CustomerEditViewModel.
            if (_ViewModel == null) return;

            if (_ViewModel.IsEditorLocked)
            {
                customerAccount.IsEnabled = false;
            }
            customerCode.Focus();
        }

        /// <summary>
        /// DataContextプロパティが変更されたイベントハンドラです
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントパラメータ</param>
        void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
           
            if (DataContext == null)
                return;
            // The as-cast yields null when DataContext is of another type.
            ViewModel = DataContext as CustomerEditViewModel;

            // Only the unlocked case sets IsEnabled; when SystemInfo reports a lock, the view
            // model's IsEnabled is left as it was.
            if (SystemInfo.IsCustomerEditerLocked == false)//顧客マスタ編集の制限が無い場合
            {
                ViewModel.IsEnabled = true;//ボタン有効
            }
        }
    }
}
