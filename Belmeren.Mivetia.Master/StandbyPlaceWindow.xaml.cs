/*
 * Standby place window code-behind that takes a StandbyPlaceViewModel from DataContext in the
 * constructor, gives it XamDataGrid1 as its DataPresenter, and forwards OperatorInfo to it. Unlike
 * the customer group list, it hands the grid over only once and does not repeat this when the data
 * source changes.
 */
using System.Windows;
using Infragistics.Windows.DataPresenter;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// StandbyPlaceWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class StandbyPlaceWindow : BaseWindow
    {
        #region クラス・プロパティ

        StandbyPlaceViewModel _ViewModel;

        #endregion

        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public StandbyPlaceWindow()
        {
            InitializeComponent();

            ViewModel = DataContext as StandbyPlaceViewModel;
            // Depends on the XAML having set the DataContext; the presenter is assigned once, at
            // construction.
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
                if (value == _ViewModel.OperatorInfo) return;

                _ViewModel.OperatorInfo = value;
            }
        }

        /// <summary>
        /// ViewModelを取得、設定します。
        /// </summary>
        public StandbyPlaceViewModel ViewModel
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
