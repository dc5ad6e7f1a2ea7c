/*
 * Regular list window code-behind that takes its RegularListViewModel from the DataContext set
 * during InitializeComponent and forwards OperatorInfo to it. Unlike the customer and standby
 * lists, it gives no grid to the view model, and it registers no event handlers of its own.
 */
using System.Windows;
using System.Windows.Interop;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Livet;
using Livet.EventListeners.WeakEvents;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// RegularListWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class RegularListWindow : BaseWindow
    {
        #region クラス・プロパティ

        RegularListViewModel _ViewModel;

        #endregion

        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public RegularListWindow()
        {
            InitializeComponent();

            // Relies on the XAML having set a RegularListViewModel; any other DataContext leaves
            // ViewModel null, and OperatorInfo would then throw on access.
            ViewModel = DataContext as RegularListViewModel;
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
                // Setting the same reference again returns without touching the view model.
                if (value == _ViewModel.OperatorInfo) return;

                _ViewModel.OperatorInfo = value;
            }
        }

        /// <summary>
        /// ViewModelを取得、設定します。
        /// </summary>
        public RegularListViewModel ViewModel
        {
            get { return _ViewModel; }
            set
            {
                if (value == _ViewModel) return;

                _ViewModel = value;
            }
        }

        #endregion
    }
}
