/*
 * Calendar window whose selected dates flow into a RegularCalendarViewModel taken from the
 * DataContext set in XAML. The constructor limits selection to a range starting today, and every
 * change in selection is passed to the view model. OperatorInfo is forwarded to the same view
 * model.
 */
using System.Windows;
using Infragistics.Controls.Editors;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// RegularCalendarWindow.xaml の相互作用ロジック
    /// </summary>
    public sealed partial class RegularCalendarWindow : BaseWindow
    {
        #region クラス・プロパティ

        RegularCalendarViewModel _ViewModel;

        #endregion

        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public RegularCalendarWindow()
        {
            InitializeComponent();

            _ViewModel = DataContext as RegularCalendarViewModel;
            calendar.MinDate = System.DateTime.Today;
            // Opened on any given day, MinDate is that day and MaxDate is 729 days later, so 730
            // days can be chosen; both bounds are fixed at construction and do not move if the
            // window stays open past midnight.
            calendar.MaxDate = System.DateTime.Today.AddDays(729);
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
        public RegularCalendarViewModel ViewModel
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
        /// 選択日が変更された時に呼び出されます
        /// </summary>
        /// <param name="sender">イベント発生元</param>
        /// <param name="e">イベントパラメータ</param>
        void Calendar_SelectedDatesChanged(object sender, SelectedDatesChangedEventArgs e)
        {
            // Replaces the view model's value on every change, so it follows the calendar's
            // current selection.
            _ViewModel.SelectedDates = calendar.SelectedDates;
        }

        #endregion
    }
}
